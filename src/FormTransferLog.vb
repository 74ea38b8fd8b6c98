' Collects FTP transfer entries that failed, lists the failed files, and lets the user pick which
' entries to retry or send in an error report. The owner calls PushDirEntry for each failure,
' reads ShowRequired to decide whether the form is worth showing, and reads RetriesCollection once
' the form hides. Retry all, retry selected and close each set that collection before hiding, and
' close sets it to Nothing.
Imports Xceed.Ftp
Imports LMHypKernelWrp11
Imports LMHypAppWRP11
Imports LMWebCreatorKernelRes11
Imports LMWebCreatorCommon

Public Class FormTransferLog

  Public Sub New(ByVal frmmain As FormMain2)
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

    'Add any initialization after the InitializeComponent() call

    ' travasa su variabili private dei componenti utilizzati
    m_frmmain = frmmain
    Dim objPrj As ILMProject
    Dim objKernel As Object

    objPrj = m_frmmain.m_hosting.m_proj
    Call objPrj.GetKernel(objKernel)

    ' On mobile builds the window icon is loaded from mobile.ico in the executable's folder.
    If Context.CoreCtx.IsMobile Then
      Dim fiApp As New IO.FileInfo(Application.ExecutablePath)
      Me.Icon = New Icon(fiApp.Directory.FullName & "\mobile.ico")
    End If

  End Sub

  ' travasa su variabili private dei componenti utilizzati
  Private m_frmmain As FormMain2

  ''' <summary>
  ''' VB Collection indexing is 1-based, so the loops over it run from 1 to Count.
  ''' </summary>
  Private m_colFailed As Collection = New Collection

  Private m_retriesCollection As Collection = Nothing

  Friend Sub PushDirEntry(ByRef de As DirEntry, ByVal ex As Exception, ByVal errorMsg As String)

    ' Directories are kept here but never listed, so the user cannot deselect them.
    m_colFailed.Add(de)
    If de.dType = DirEntryType.DET_DIRECTORY Then Exit Sub

    Dim item As ListViewItem
    item = lvwLog.Items.Add(de.filename)

    item.SubItems.Add(Replace(errorMsg, vbCrLf, ""))
    ' The exception stays on the first subitem's Tag so the error report can add its full text to
    ' the log.
    item.SubItems(0).Tag = ex ' will be printed in the press button 2013-02-02
    item.Tag = de

  End Sub

  Public ReadOnly Property ShowRequired() As Boolean
    Get
      Dim cc As Integer
      Dim de As DirEntry

      ' True as soon as any file entry is found; failures that are only directories never ask for
      ' the form.
      For cc = 1 To m_colFailed.Count
        de = m_colFailed.Item(cc)
        If de.dType = DirEntryType.DET_FILE Then Return True
      Next cc
      Return False
    End Get
  End Property

  Public ReadOnly Property RetriesCollection() As Collection
    Get
      Return m_retriesCollection
    End Get
  End Property

  Private Sub butRetryAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRetryAll.Click
    ' Hands over the same collection object, so directories and every listed file are all retried.
    m_retriesCollection = m_colFailed
    Me.Hide()
  End Sub

  Private Sub butRetrySelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRetrySelected.Click
    Dim cc As Integer
    Dim de As DirEntry
    m_retriesCollection = New Collection

    For cc = 1 To m_colFailed.Count
      de = m_colFailed.Item(cc)
      ' Directories go in first, then the selected files in list order.
      If de.dType = DirEntryType.DET_DIRECTORY Then m_retriesCollection.Add(de)
    Next cc

    For cc = 0 To lvwLog.Items.Count - 1
      If lvwLog.Items(cc).Selected Then
        de = lvwLog.Items(cc).Tag
        m_retriesCollection.Add(de)
      End If
    Next cc

    Me.Hide()
  End Sub

  Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
    m_retriesCollection = Nothing
    Me.Hide()
  End Sub

  Private Sub lvwLog_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwLog.SelectedIndexChanged
    butRetrySelected.Enabled = (lvwLog.SelectedIndices.Count >= 1)
  End Sub

  Private Sub btnReportErrors_Click()

    Dim kernel As CLMKernel
    ' travasa su variabili private dei componenti utilizzati
    Dim objKernel As Object
    Dim objPrj As ILMProject
    objPrj = m_frmmain.m_hosting.m_proj
    objPrj.GetKernel(objKernel)

    kernel = CType(objKernel, CLMKernel)
    Dim appLanguage = ""
    kernel.GetAppliactionLanguage(appLanguage)

    Dim apiClient As New ApiClient


    ' With failures on a.htm and b.htm, ErrorDescription becomes "FTP error", a line break, a.htm,
    ' a line break, b.htm; LogText joins each stored exception's text the same way.
    Dim report As New NewCrashReportRequest With {
        .SerialNumber = Context.CoreCtx.SerialNumber,
        .ErrorDescription = "FTP error" & lvwLog.Items.OfType(Of ListViewItem).Select(Function(item) item.SubItems(0).Text).Aggregate("", Function(current, nextItem) current & vbCrLf & nextItem),
        .ProductVersion = Me.ProductVersion,
        .ProductLanguage = appLanguage,
        .ProductName = Me.ProductName,
        .SecondsUsedFor = 0,
        .LogText = lvwLog.Items.OfType(Of ListViewItem).Select(Function(item) CType(item.SubItems(0).Tag, Exception)).Aggregate("", Function(current, nextItem) current & vbCrLf & nextItem.ToString())
          }
    apiClient.SendCrashReport(report)
    MessageBox.Show(Me, strings.ErrorReportedMessaage, strings.ErrorReported, MessageBoxButtons.OK, MessageBoxIcon.Information)

  End Sub
End Class
