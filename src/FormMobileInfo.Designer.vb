<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMobileInfo
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMobileInfo))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LinkLabelBuyNow = New System.Windows.Forms.LinkLabel()
        Me.butClose = New System.Windows.Forms.Button()
        Me.chkDontShow = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'LinkLabelBuyNow
        '
        resources.ApplyResources(Me.LinkLabelBuyNow, "LinkLabelBuyNow")
        Me.LinkLabelBuyNow.Name = "LinkLabelBuyNow"
        Me.LinkLabelBuyNow.TabStop = True
        Me.LinkLabelBuyNow.UseCompatibleTextRendering = True
        '
        'butClose
        '
        Me.butClose.DialogResult = System.Windows.Forms.DialogResult.No
        resources.ApplyResources(Me.butClose, "butClose")
        Me.butClose.Name = "butClose"
        '
        'chkDontShow
        '
        resources.ApplyResources(Me.chkDontShow, "chkDontShow")
        Me.chkDontShow.Name = "chkDontShow"
        '
        'FormMobileInfo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.butClose)
        Me.Controls.Add(Me.chkDontShow)
        Me.Controls.Add(Me.LinkLabelBuyNow)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMobileInfo"
        Me.ShowIcon = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LinkLabelBuyNow As System.Windows.Forms.LinkLabel
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents chkDontShow As System.Windows.Forms.CheckBox

End Class
