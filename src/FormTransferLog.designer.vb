Partial Class FormTransferLog
  Inherits System.Windows.Forms.Form

  'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Richiesto da Progettazione Windows Form
  Private components As System.ComponentModel.IContainer

  Friend WithEvents lvwLog As System.Windows.Forms.ListView
  Public WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
  Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents panButtons As System.Windows.Forms.Panel
  Friend WithEvents butClose As System.Windows.Forms.Button
  Friend WithEvents butRetryAll As System.Windows.Forms.Button
  Friend WithEvents butRetrySelected As System.Windows.Forms.Button
  Friend WithEvents btnReportErrors As System.Windows.Forms.Button
  Friend WithEvents panBtnClose As System.Windows.Forms.Panel
  Friend WithEvents panBtnReportErrors As System.Windows.Forms.Panel
  Friend WithEvents panButRetryAll As System.Windows.Forms.Panel
  Friend WithEvents panButRetrySelected As System.Windows.Forms.Panel
  Friend WithEvents Panel2 As System.Windows.Forms.Panel

  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTransferLog))
    Me.lvwLog = New System.Windows.Forms.ListView()
    Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
    Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.panButtons = New System.Windows.Forms.Panel()
    Me.panBtnReportErrors = New System.Windows.Forms.Panel()
    Me.btnReportErrors = New System.Windows.Forms.Button()
    Me.panButRetryAll = New System.Windows.Forms.Panel()
    Me.butRetryAll = New System.Windows.Forms.Button()
    Me.panButRetrySelected = New System.Windows.Forms.Panel()
    Me.butRetrySelected = New System.Windows.Forms.Button()
    Me.panBtnClose = New System.Windows.Forms.Panel()
    Me.butClose = New System.Windows.Forms.Button()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.Panel1.SuspendLayout()
    Me.panButtons.SuspendLayout()
    Me.panBtnReportErrors.SuspendLayout()
    Me.panButRetryAll.SuspendLayout()
    Me.panButRetrySelected.SuspendLayout()
    Me.panBtnClose.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.SuspendLayout()
    '
    'lvwLog
    '
    Me.lvwLog.CausesValidation = False
    Me.lvwLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
    resources.ApplyResources(Me.lvwLog, "lvwLog")
    Me.lvwLog.FullRowSelect = True
    Me.lvwLog.HideSelection = False
    Me.lvwLog.Name = "lvwLog"
    Me.lvwLog.UseCompatibleStateImageBehavior = False
    Me.lvwLog.View = System.Windows.Forms.View.Details
    '
    'ColumnHeader1
    '
    resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
    '
    'ColumnHeader2
    '
    resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.Label1)
    resources.ApplyResources(Me.Panel1, "Panel1")
    Me.Panel1.Name = "Panel1"
    '
    'Label1
    '
    resources.ApplyResources(Me.Label1, "Label1")
    Me.Label1.Name = "Label1"
    '
    'panButtons
    '
    Me.panButtons.Controls.Add(Me.panBtnReportErrors)
    Me.panButtons.Controls.Add(Me.panButRetryAll)
    Me.panButtons.Controls.Add(Me.panButRetrySelected)
    Me.panButtons.Controls.Add(Me.panBtnClose)
    resources.ApplyResources(Me.panButtons, "panButtons")
    Me.panButtons.Name = "panButtons"
    '
    'panBtnReportErrors
    '
    resources.ApplyResources(Me.panBtnReportErrors, "panBtnReportErrors")
    Me.panBtnReportErrors.Controls.Add(Me.btnReportErrors)
    Me.panBtnReportErrors.Name = "panBtnReportErrors"
    '
    'btnReportErrors
    '
    resources.ApplyResources(Me.btnReportErrors, "btnReportErrors")
    Me.btnReportErrors.Name = "btnReportErrors"
    AddHandler Me.btnReportErrors.Click, AddressOf Me.btnReportErrors_Click
    '
    'panButRetryAll
    '
    resources.ApplyResources(Me.panButRetryAll, "panButRetryAll")
    Me.panButRetryAll.Controls.Add(Me.butRetryAll)
    Me.panButRetryAll.Name = "panButRetryAll"
    '
    'butRetryAll
    '
    resources.ApplyResources(Me.butRetryAll, "butRetryAll")
    Me.butRetryAll.Name = "butRetryAll"
    '
    'panButRetrySelected
    '
    resources.ApplyResources(Me.panButRetrySelected, "panButRetrySelected")
    Me.panButRetrySelected.Controls.Add(Me.butRetrySelected)
    Me.panButRetrySelected.Name = "panButRetrySelected"
    '
    'butRetrySelected
    '
    resources.ApplyResources(Me.butRetrySelected, "butRetrySelected")
    Me.butRetrySelected.Name = "butRetrySelected"
    '
    'panBtnClose
    '
    resources.ApplyResources(Me.panBtnClose, "panBtnClose")
    Me.panBtnClose.Controls.Add(Me.butClose)
    Me.panBtnClose.Name = "panBtnClose"
    '
    'butClose
    '
    resources.ApplyResources(Me.butClose, "butClose")
    Me.butClose.Name = "butClose"
    '
    'Panel2
    '
    Me.Panel2.Controls.Add(Me.panButtons)
    resources.ApplyResources(Me.Panel2, "Panel2")
    Me.Panel2.Name = "Panel2"
    '
    'FormTransferLog
    '
    resources.ApplyResources(Me, "$this")
    Me.Controls.Add(Me.lvwLog)
    Me.Controls.Add(Me.Panel2)
    Me.Controls.Add(Me.Panel1)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FormTransferLog"
    Me.ShowInTaskbar = False
    Me.Panel1.ResumeLayout(False)
    Me.panButtons.ResumeLayout(False)
    Me.panButtons.PerformLayout()
    Me.panBtnReportErrors.ResumeLayout(False)
    Me.panBtnReportErrors.PerformLayout()
    Me.panButRetryAll.ResumeLayout(False)
    Me.panButRetryAll.PerformLayout()
    Me.panButRetrySelected.ResumeLayout(False)
    Me.panButRetrySelected.PerformLayout()
    Me.panBtnClose.ResumeLayout(False)
    Me.panBtnClose.PerformLayout()
    Me.Panel2.ResumeLayout(False)
    Me.ResumeLayout(False)
  End Sub
End Class
