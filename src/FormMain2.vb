' Provides the upload window: the user picks or edits a saved server connection, a local folder
' and an optional date cutoff, and the upload handler walks the local tree, connects, and sends
' folders and newer files into the remote folder. Files are sent one at a time on a worker task
' while the UI thread keeps pumping messages. The client's progress event writes numbers and label
' strings into fields, and a 50 ms timer copies them into the progress panel. Shared counters
' (m_transferStart, m_totalTransfered, m_ftpOperationInProgress, m_abortBatch) tie these steps
' together, and the two in-progress properties are set in matched True/False pairs. Failed files
' go to a transfer log that can hand back a collection to send again.
Imports Microsoft.VisualBasic.FileSystem
Imports System.IO
Imports LMWebCreatorCommon
Imports LMWebCreatorCommon.Context
Imports LMObjectsFactoryCommon
Imports LMHypKernelWrp11
Imports LMHypAppWRP11
Imports System.Threading.Thread
Imports Xceed.FileSystem
Imports Xceed.Sftp
Imports System.Text

Partial Public Class FormMain2
    Inherits System.Windows.Forms.Form

    Public m_devmode As Integer = -1
    Public m_hosting As DALSATIXHosting

    ''' <summary>
    ''' Milliseconds since the system started; differences between two readings give the elapsed
    ''' times used for speed and for the 2-second refresh of the speed labels.
    ''' </summary>
    Private Declare Function GetTickCount Lib "Kernel32" () As Integer

    Private m_resman As System.Resources.ResourceManager
    Private m_cultureInfo As System.Globalization.CultureInfo

    ''' <summary>
    ''' Fixed-width, most significant part first, so comparing two of these strings as text orders
    ''' them by date; the upload date filter relies on that.
    ''' </summary>
    Private Const DATE_FORMAT As String = "yyyy-MM-dd HH:mm:ss"
    Private m_activated As Boolean = False
    Private m_UCProgress As UCProgress
    Private m_originalSize As New Size
    Private m_relativeLocalPath As String
    Private m_siteUploadDate As String = ""

    ''' <summary>
    ''' Nesting counter for FtpOperationInProgress; each True adds one and each False removes one.
    ''' </summary>
    Private m_ftpOperationInProgress As Long = 0
    ''' <summary>
    ''' Set by AbortFtpOperation and read by the upload loop and by the exception filter in
    ''' EstablishConnection, so errors raised by an abort are not reported as failures.
    ''' </summary>
    Private m_abortBatch As Boolean = False
    ''' <summary>
    ''' Tick count when the current transfer began, and 0 when none is running; TransferInProgress
    ''' and ResizeElements read it.
    ''' </summary>
    Private m_transferStart As Long
    Private m_lastUpdate As Long
    ''' <summary>
    ''' Bytes of files already fully sent in this batch; the progress event adds the current file's
    ''' bytes to it to get overall progress.
    ''' </summary>
    Private m_totalTransfered As Long = 0
    Private m_currentFileSize As Long = 0

    ''' <summary>
    ''' These fields hold a snapshot written by the progress event handler and read by m_timer_Tick,
    ''' which is the only place they reach the controls.
    ''' </summary>
    Private m_pbAllValue As Long = 0
    Private m_pbAllMaximum As Long = 0
    Private m_pbCurrentValue As Long = 0
    Private m_pbCurrentMaximum As Long = 0
    Private m_lblCurrentBytesText As String = ""
    Private m_lblAllBytesText As String = ""
    Private m_lblCurrentSpeedText As String = ""
    Private m_lblAvgSpeedText As String = ""
    Private m_lblCurrentTimeText As String = ""
    Private m_lblAllTimeText As String = ""
    Private WithEvents m_ftpClient As New GalleToClient()
    Private WithEvents m_timer As New System.Windows.Forms.Timer()


    ''' <summary>
    ''' Looks up a localized string under the key "XCeedMsg_" plus the error number, and falls back
    ''' to the English text when the resource has no such key. Callers without a COM error code pass
    ''' 0.
    ''' </summary>
    Private Function TranslateXceedMsg(ByVal englishMsg As String, ByVal errNum As Integer) As String
        Dim szTranslated As String = m_resman.GetString("XCeedMsg_" & errNum)
        If szTranslated Is Nothing Then
            Return englishMsg
        End If
        Return szTranslated
    End Function

    ''' <summary>
    ''' True when either the client reports an operation or the local counter is above zero; any
    ''' exception while asking the client reads as False.
    ''' </summary>
    Private Property FtpOperationInProgress() As Boolean
        Get
            Try
                If m_ftpClient.FtpOperationInProgress Then
                    Return True
                End If
                Return (m_ftpOperationInProgress > 0)
            Catch
                Return False
            End Try
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                m_ftpOperationInProgress += 1
                If m_ftpOperationInProgress = 1 Then
                End If
            Else
                ' A False without a matching earlier True throws instead of letting the counter go
                ' below zero.
                If m_ftpOperationInProgress = 0 Then
                    Throw New Exception("Abort requested but no operation is in progress")
                End If
                m_ftpOperationInProgress -= 1
                If m_ftpOperationInProgress = 0 Then
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Setting True records the start tick, resets labels, bars and the byte total, then shows the
    ''' progress panel; setting False clears the tick before hiding it. The tick is assigned before
    ''' ToggleTransferWindow so that ResizeElements already sees the new state and picks the
    ''' matching window size.
    ''' </summary>
    Private Property TransferInProgress() As Boolean
        Get
            If m_transferStart > 0 Then Return True Else Return False
        End Get
        Set(ByVal Value As Boolean)
            If Value = True Then
                m_transferStart = GetTickCount()
                m_lastUpdate = m_transferStart
                m_UCProgress.lblFilename.Text = m_resman.GetString("NA")
                m_UCProgress.lblAllBytes.Text = m_resman.GetString("NA")
                m_UCProgress.lblAllFiles.Text = m_resman.GetString("NA")
                m_UCProgress.lblAllTime.Text = m_resman.GetString("NA")
                m_UCProgress.lblCurrentBytes.Text = m_resman.GetString("NA")
                m_UCProgress.lblCurrentTime.Text = m_resman.GetString("NA")
                m_UCProgress.pbCurrent.Value = 0
                m_UCProgress.pbAll.Value = 0
                m_totalTransfered = 0
                m_UCProgress.TransferComplete = False
                ToggleTransferWindow(True)
            Else
                m_transferStart = 0
                m_UCProgress.TransferComplete = True
                ToggleTransferWindow(False)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Swaps the form between its normal panels and the progress panel, then resizes the client
    ''' area to fit whichever is shown. Does nothing until the constructor has created the progress
    ''' panel.
    ''' </summary>
    Public Sub ToggleTransferWindow(ByVal active As Boolean)
        If m_UCProgress Is Nothing = True Then Return
        If active Then
            panSource.Hide()
            panServer.Hide()
            panOffers.Hide()
            panBottom.Hide()
            m_UCProgress.Show()
            m_UCProgress.Focus()
            ResizeElements()
        Else
            m_UCProgress.Hide()
            panSource.Show()
            panServer.Show()
            panBottom.Show()
            ResizeElements()
        End If
    End Sub

    Public Sub New(ByVal hosting As DALSATIXHosting)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Dim fi As FileInfo
        ' On mobile installs the window icon is read from mobile.ico in the folder holding the
        ' executable.
        If CoreCtx.IsMobile = True Then
            fi = New FileInfo(Application.ExecutablePath)
            Me.Icon = New Icon(fi.Directory.FullName & "\mobile.ico")
        End If
        m_resman = New Resources.ResourceManager("GALLETO.strings", Me.GetType().Assembly)
        m_hosting = hosting
        ' Kept so the progress event handler can give its own thread the same culture, keeping
        ' number formats and strings consistent.
        m_cultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

        m_UCProgress = New UCProgress(Me)
        m_UCProgress.Location = New System.Drawing.Point(0, 0)
        m_UCProgress.Hide()
        Me.Controls.Add(m_UCProgress)
        m_UCProgress.BringToFront()
        ' The designer size is captured before the progress panel changes anything; ResizeElements
        ' restores it when no transfer runs.
        m_originalSize = Me.ClientSize
        ResizeElements()
    End Sub

    Private Sub ButUpload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButUpload.Click
        ' The outer Finally re-enables the buttons and cursor on every exit path, including each
        ' early Exit Sub in the checks below.
        Try
            ButUpload.Enabled = False
            ButQuit.Enabled = False
            Me.Cursor = Cursors.WaitCursor
            If ComboBox1.SelectedItem Is Nothing = True Then
                MsgBox(m_resman.GetString("RES_NOCONNECTION"))
                Exit Sub
            End If
            Dim server As DALSATIXHostingServer = ComboBox1.SelectedItem

            If server.host = "" Then
                MsgBox(m_resman.GetString("EmptyHostName"), MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If

            If server.username = "" Then
                MsgBox(m_resman.GetString("EmptyUsername"), MsgBoxStyle.Exclamation, "")
                Exit Sub
            End If

            Try
                Dim diSource As New DirectoryInfo(txtLocalDir.Text)
                If diSource.Exists = False Then
                    MsgBox(m_resman.GetString("InvalidSourceDir"), MsgBoxStyle.Exclamation, "")
                    Exit Sub
                End If
            Catch
                MsgBox(m_resman.GetString("InvalidSourceDir"), MsgBoxStyle.Exclamation, "")
                Exit Sub
            End Try
            If chkDatetimeFilter.Checked = True Then
                ' Built in the same layout as DATE_FORMAT, so RemoteUploadFiles can compare it to
                ' each file's date as plain text.
                m_siteUploadDate = Format(dtDate.Value, "yyyy-MM-dd") & " " & Format(dtTime.Value, "HH:mm:ss")
            Else
                m_siteUploadDate = ""
            End If

            If EstablishConnection() = False Then Return
            If m_ftpClient.CurrentlyConnected = False Then
                Return
            End If

            Try
                ' GetLocalFiles joins the folder path and the entry name with no separator, so the
                ' trailing backslash must be present before the walk.
                If txtLocalDir.Text.Length Then
                    If Not txtLocalDir.Text.EndsWith("\") Then
                        txtLocalDir.Text = txtLocalDir.Text & "\"
                    End If
                End If
                Dim files As New Collection
                GetLocalBranch(files, txtLocalDir.Text)
                ' After a fully successful upload the cutoff moves to now, so a later filtered
                ' upload sends only files changed since then.
                If RemoteUploadFiles(files) = True Then
                    dtDate.Value = Now()
                    dtTime.Value = Now()
                End If
            Catch ex As Exception
                MsgBox(m_resman.GetString("UploadFailed") & _
                vbCrLf & vbCrLf & _
                m_resman.GetString("ExceptionMsg") & vbCrLf & TranslateXceedMsg(ex.Message, 0), MsgBoxStyle.Exclamation, "")
            Finally
                ' Runs after success, failure or abort alike; Disconnect swallows its own errors,
                ' so it cannot replace the exception being reported.
                Disconnect()
            End Try
        Finally
            ButUpload.Enabled = True
            ButQuit.Enabled = True
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub ButQuit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButQuit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' With confirm set, the user can decline and nothing changes. The flag is raised before the
    ''' client is told to abort so that the exception the abort causes is already recognized as an
    ''' abort when it reaches the upload loop.
    ''' </summary>
    Public Function AbortFtpOperation(ByVal confirm As Boolean) As Boolean
        If confirm Then
            Dim r As Integer = MsgBox(m_resman.GetString("AbortConfirm"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, "")
            If r <> vbYes Then Return False
        End If
        m_abortBatch = True
        m_ftpClient.Abort()
        Return True
    End Function

    ''' <summary>
    ''' Returns the path without its last segment, using "/" as separator, and ignores one trailing
    ''' separator. Example "/www/mobile/" splits into "", "www", "mobile", ""; stop is 2, so ""
    ''' gives "/" and "www" gives "/www". "a\b\mobile" gives "a/b".
    ''' </summary>
    Private Function getParentDir(ByVal dir As String) As String
        Dim result As String = ""

        Dim parts As String() = dir.Split(New Char() {"\"c, "/"c})
        Dim [stop] As Integer = 0
        If (parts.Length > 1) AndAlso (parts(parts.Length - 1) = "") Then
            [stop] = parts.Length - 2
        ElseIf (parts.Length > 0) Then
            [stop] = parts.Length - 1
        End If

        If (parts.Length > 0) Then
            Dim part As String = ""
            For i As Integer = 0 To [stop] - 1
                part = parts(i)
                If part = "" Then
                    result = result & "/"
                Else
                    ' A separator is added only between two names, never at the start or after a
                    ' leading "/".
                    result = result & If(result = "" Or result.EndsWith("/"), "", "/") & part
                End If
            Next
        End If

        Return result

    End Function


    ''' <summary>
    ''' Returns True only when the connection is up and, if the server names a folder, that folder
    ''' is now current. Clearing m_abortBatch first keeps a previous abort from silencing this
    ''' attempt's errors.
    ''' </summary>
    Public Function EstablishConnection() As Boolean
        m_abortBatch = False
        EstablishConnection = False
        If ComboBox1.SelectedItem Is Nothing = True Then
            MsgBox(m_resman.GetString("RES_NOCONNECTION"))
            EstablishConnection = False
            Exit Function
        End If
        Dim server As DALSATIXHostingServer = ComboBox1.SelectedItem
        Try
            If Not m_ftpClient.Connect(server) Then
                Return False
            Else
                EstablishConnection = True
            End If
            If server.folder <> "" Then
                Try
                    m_ftpClient.ChangeCurrentFolder(server.folder)

                Catch ex6 As Exception
                    Dim bShow As Boolean = True
                    Dim parts As String() = server.folder.Split(New Char() {"\"c, "/"c})
                    ' A missing folder is created only when its last segment is "mobile" (with or
                    ' without a trailing separator): the client moves to the parent from
                    ' getParentDir, creates "mobile" and enters it. Any other missing folder, or a
                    ' failure here, shows the message and disconnects.
                    If (parts.Length > 0 AndAlso parts(parts.Length - 1) = "mobile") Or (parts.Length > 1 AndAlso parts(parts.Length - 1) = "" AndAlso parts(parts.Length - 2) = "mobile") Then
                        Dim parentDir As String = getParentDir(server.folder)
                        Try
                            m_ftpClient.ChangeCurrentFolder(parentDir)
                            m_ftpClient.CreateFolder("mobile")
                            m_ftpClient.ChangeCurrentFolder("mobile")
                            bShow = False
                        Catch ex7 As Exception

                        End Try
                    End If

                    If bShow Then
                        MsgBox(m_resman.GetString("RemoteDirMustExist"), MsgBoxStyle.Exclamation, "")
                        Disconnect()
                        Return False
                    End If
                End Try
            End If

            ' The current-speed label pair is hidden for SFTP connections and shown for every
            ' other type.
            Me.m_UCProgress.lblCurrentSpeed.Visible = (server.authType <> AuthenticationType.SFTP)
            Me.m_UCProgress.lblCurrentSpeedLabel.Visible = (server.authType <> AuthenticationType.SFTP)


            Return True

        Catch ex As Exception When m_abortBatch = True
            Exit Function

        Catch ex As Runtime.InteropServices.COMException
            MsgBox(m_resman.GetString("ExceptionMsg") & vbCrLf & TranslateXceedMsg(ex.Message, ex.ErrorCode), MsgBoxStyle.Critical, "")
        Catch ex As Exception
            MsgBox(m_resman.GetString("ExceptionMsg") & vbCrLf & TranslateXceedMsg(ex.Message, 0), MsgBoxStyle.Critical, "")
        End Try

    End Function

    ''' <summary>
    ''' Errors while disconnecting are ignored so callers can use it in cleanup paths.
    ''' </summary>
    Private Sub Disconnect()
        Try
            m_ftpClient.Disconnect()
        Catch ex As Exception
        End Try
    End Sub

    ' Gets all files in a directory
    Private Sub GetLocalFiles(ByRef colFiles As Collection, ByVal path As String, ByVal append As Boolean)
        If append = False Then colFiles = New Collection
        Dim sFile As String
        Dim diDir As DirectoryInfo
        Dim objFile As DirEntry
        ' Dir keeps a single enumeration state between calls, so this loop must finish before any
        ' other Dir listing starts; GetLocalBranch only calls this method again after it returns.
        sFile = Dir(path & "*.*", vbHidden + vbDirectory)

        ' file or directory found
        Do While sFile <> ""
            objFile = New DirEntry

            If m_relativeLocalPath <> "" Then
                objFile.filename = m_relativeLocalPath & "\" & sFile
            Else
                objFile.filename = sFile
            End If
            objFile.fullpath = path & sFile

            ' Folders get size 0, their creation time as date, and a trailing backslash on
            ' fullpath so the next GetLocalFiles call can append names directly.
            If (GetAttr(path & sFile) And FileAttribute.Directory) <> 0 Then
                diDir = New DirectoryInfo(path & sFile)
                objFile.dType = DirEntryType.DET_DIRECTORY
                objFile.lSize = 0
                objFile.sDate = Format(diDir.CreationTime, DATE_FORMAT)
                objFile.fullpath = objFile.fullpath & "\"
                diDir = Nothing
            Else
                objFile.dType = DirEntryType.DET_FILE
                objFile.lSize = FileLen(path & sFile)
                objFile.sDate = Format(FileDateTime(path & sFile), DATE_FORMAT)
            End If
            colFiles.Add(objFile)
            sFile = Dir()
        Loop
    End Sub

    ''' <summary>
    ''' Walks the whole tree without recursion: the index loop reads the same collection that each
    ''' folder's listing is appended to, so sub-folders are reached as the loop gets to them. Every
    ''' folder thus comes before its own contents, which RemoteUploadFiles needs to create a folder
    ''' before sending files into it.
    ''' </summary>
    Private Sub GetLocalBranch(ByRef colFiles As Collection, ByVal directory As String)
        GetLocalFiles(colFiles, directory, False)

        Dim i As Integer
        Dim objFile As DirEntry
        ' Collection indexes start at 1.
        i = 1
        While i <= colFiles.Count
            objFile = colFiles.Item(i)
            If objFile.dType = DirEntryType.DET_DIRECTORY Then
                ' Entries listed from this folder are named relative to the root through this
                ' prefix; it is cleared when the walk ends so later calls start from the root.
                m_relativeLocalPath = objFile.filename
                GetLocalFiles(colFiles, objFile.fullpath, True)
            End If
            i = i + 1
        End While
        m_relativeLocalPath = ""
    End Sub

    ''' <summary>
    ''' Sends the entries into the current remote folder: each folder is created, then each file
    ''' that passes the date filter is sent on a worker thread while the UI keeps pumping, so the
    ''' progress panel and its Abort button stay live. Failures go to the transfer log, which can
    ''' send them again. Returns True once every file was sent.
    ''' </summary>
    Private Function RemoteUploadFiles(ByVal colFiles As Collection) As Boolean
        Dim de As DirEntry
        Dim nbTotal As Integer = 0
        Dim nbFiles As Integer = 0
        Dim totalBytes As Long = 0
        ' First pass counts the files that pass the date filter and sums their sizes, giving the
        ' totals for the "n / total" label and the overall bar.
        For Each de In colFiles
            If de.dType = DirEntryType.DET_FILE And de.sDate >= m_siteUploadDate Then
                nbTotal += 1
                totalBytes += de.lSize
            End If
        Next
        If nbTotal = 0 Then
            MsgBox(m_resman.GetString("SiteUploadNoFiles"), MsgBoxStyle.Information, "")
            Return False
        End If

        Dim frmLog As New FormTransferLog(Me)
        FtpOperationInProgress = True
        TransferInProgress = True
        m_pbAllMaximum = totalBytes
        Try
            For Each de In colFiles
                If m_abortBatch Then Return False
                ' Relative local names use backslashes; the remote side gets forward slashes, e.g.
                ' "img\logo.png" becomes "img/logo.png".
                Dim remoteName As String = Replace(de.filename, "\", "/")
                Try
                    If de.dType = DirEntryType.DET_DIRECTORY Then
                        m_ftpClient.CreateFolder(remoteName)
                    ElseIf de.sDate >= m_siteUploadDate Then
                        m_UCProgress.lblFilename.Text = de.filename
                        m_UCProgress.lblAllFiles.Text = nbFiles & " / " & nbTotal
                        m_currentFileSize = de.lSize
                        Dim localName As String = de.fullpath
                        ' The send runs on a pool thread while this loop pumps messages every 10
                        ' ms, so the timer keeps refreshing the panel and an abort can be clicked
                        ' during a long file.
                        Dim send As Task = Task.Run(Sub() m_ftpClient.SendFile(localName, remoteName))
                        Do Until send.IsCompleted
                            Application.DoEvents()
                            System.Threading.Thread.Sleep(10)
                        Loop
                        ' Rethrows any exception from SendFile here, so the Catch below handles it
                        ' like a failure from a direct call.
                        send.GetAwaiter().GetResult()
                        ' Only added after the file completes, which is why the progress handler
                        ' adds the in-flight byte count on top of it.
                        m_totalTransfered += de.lSize
                        nbFiles += 1
                    End If
                Catch ex As Exception
                    ' A failure caused by an abort ends the batch; other failures are logged and
                    ' the loop goes on to the next entry unless the connection dropped.
                    If m_abortBatch Then Return False
                    frmLog.PushDirEntry(de, ex, TranslateXceedMsg(ex.Message, 0))
                    If m_ftpClient.CurrentlyConnected = False Then
                        MsgBoxDisconnected()
                        Return False
                    End If
                End Try
            Next
            If m_abortBatch Then Return False
        Finally
            TransferInProgress = False
            FtpOperationInProgress = False
        End Try

        If frmLog.ShowRequired Then
            frmLog.ShowDialog(Me)
            ' The log ends its dialog by hiding itself, which leaves its owner disabled under Mono.
            Me.Enabled = True
            If frmLog.RetriesCollection Is Nothing Then Return False
            ' The retry collection from the log is sent through this same method, so the retried
            ' files get a new count, progress run and log.
            Return RemoteUploadFiles(frmLog.RetriesCollection)
        End If
        MsgBox(m_resman.GetString("uploadSiteDone") & vbCrLf & m_resman.GetString("SiteUploadNbFiles") & " " & nbFiles, MsgBoxStyle.Information, "")
        Return True
    End Function

    ''' <summary>
    ''' Restores the normal panels before the message so the dialog does not appear over a frozen
    ''' progress view.
    ''' </summary>
    Private Sub MsgBoxDisconnected()
        ToggleTransferWindow(False)
        MessageBox.Show(Me, m_resman.GetString("ConnectionLost"), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' Formats with group separators and drops the last three characters, the decimal separator and
    ''' two decimals. Example 1234567 gives "1,234,567.00", returned as "1,234,567" in a culture
    ''' using those separators.
    ''' </summary>
    Public Function FormatBigNum(ByVal num As Long) As String
        FormatBigNum = Format(num, "Standard")
        FormatBigNum = Mid(FormatBigNum, 1, Len(FormatBigNum) - 3)
    End Function

    ''' <summary>
    ''' Splits a second count into hours, minutes and seconds. Example 3725 gives 1, 2 and 5. More
    ''' than 59 hours yields -1, which callers show as not available.
    ''' </summary>
    Private Sub DistributeSeconds(ByVal nbSeconds As ULong, ByRef hours As Long, ByRef minutes As ULong, ByRef seconds As ULong)
        hours = nbSeconds \ 3600
        minutes = (nbSeconds - hours * 3600) \ 60
        seconds = nbSeconds - hours * 3600 - minutes * 60

        If hours < 0 Then hours = 0
        If minutes < 0 Then minutes = 0
        If seconds < 0 Then seconds = 0

        If hours > 59 Then hours = -1 ' unknown
        If minutes > 59 Then minutes = 59
        If seconds > 59 Then seconds = 59
    End Sub

    ''' <summary>
    ''' Can be raised while SendFile runs on the worker task, so it only updates fields and strings;
    ''' m_timer_Tick moves them into the controls on the UI thread.
    ''' </summary>
    Private Sub m_ftpClient_FileTransferStatusEvent(ByVal sender As Object, ByVal e As GalleToClient.FileTransferStatusEventArgs) Handles m_ftpClient.FileTransferStatusEvent
        ' Ensure the caller's thread uses localized format strings
        Threading.Thread.CurrentThread.CurrentCulture = m_cultureInfo
        Threading.Thread.CurrentThread.CurrentUICulture = m_cultureInfo

        ' Maximums grow to whatever the client reports, so the percentages do not pass 100 when a
        ' file turns out larger than its listed size.
        If e.BytesTransferred > m_currentFileSize Then m_currentFileSize = e.BytesTransferred

        If m_totalTransfered + e.BytesTransferred > m_pbAllMaximum Then m_pbAllMaximum = m_totalTransfered + e.BytesTransferred

        If m_currentFileSize > 0 Then
            m_lblCurrentBytesText = FormatBigNum(e.BytesTransferred) & " / " & FormatBigNum(m_currentFileSize) & "  (" & FormatBigNum(CInt((e.BytesTransferred / m_currentFileSize) * 100)) & "%)"
        Else
            m_lblCurrentBytesText = "-"
        End If

        m_lblAllBytesText = FormatBigNum(m_totalTransfered + e.BytesTransferred) & " / " & FormatBigNum(m_pbAllMaximum) & _
        "  (" & FormatBigNum(CInt(((m_totalTransfered + e.BytesTransferred) / m_pbAllMaximum) * 100)) & "%)"

        ' Speeds and remaining times are recomputed only every 2 seconds, or on the very first
        ' event of a batch, so the labels do not flicker.
        If (GetTickCount - m_lastUpdate) > 2000 Or (m_totalTransfered = 0 And m_pbCurrentValue = 0) Then
            ' Average speed is bytes so far over elapsed seconds; e.g. 3,000,000 bytes in 6000 ms
            ' gives 500,000 B/s, shown as 488 KB/s. A zero result is raised to 1 so the divisions
            ' below stay defined.
            Dim avgSpeed As Long = (m_totalTransfered + m_pbCurrentValue) / ((GetTickCount - m_transferStart) / 1000)
            If avgSpeed = 0 Then avgSpeed = 1

            m_lblCurrentSpeedText = CInt(e.BytesPerSecond / 1024) & " " & m_resman.GetString("KBS")
            m_lblAvgSpeedText = CInt(avgSpeed / 1024) & " " & m_resman.GetString("KBS")

            ' Remaining time is remaining bytes over average speed; e.g. 1,000,000 bytes left at
            ' 500,000 B/s is 2 seconds.
            Dim allSeconds As ULong = (m_pbAllMaximum - (m_totalTransfered + e.BytesTransferred)) / avgSpeed
            Dim currentSeconds As ULong = (m_currentFileSize - e.BytesTransferred) / avgSpeed

            Dim hours As Long
            Dim minutes, seconds As ULong

            DistributeSeconds(allSeconds, hours, minutes, seconds)
            If hours = -1 Then
                m_lblAllTimeText = m_resman.GetString("NA")
            Else
                m_lblAllTimeText = hours & " " & m_resman.GetString("Hours") & "  " & _
                minutes & " " & m_resman.GetString("Minutes") & "  " & seconds & " " & m_resman.GetString("Seconds")
            End If

            DistributeSeconds(currentSeconds, hours, minutes, seconds)
            If hours = -1 Then
                m_lblCurrentTimeText = m_resman.GetString("NA")
            Else
                m_lblCurrentTimeText = hours & " " & m_resman.GetString("Hours") & "  " & _
                minutes & " " & m_resman.GetString("Minutes") & "  " & seconds & " " & m_resman.GetString("Seconds")
            End If

            m_lastUpdate = GetTickCount()
        End If

        m_pbCurrentMaximum = m_currentFileSize
        m_pbCurrentValue = e.BytesTransferred
        m_pbAllValue = m_totalTransfered + e.BytesTransferred
    End Sub

    ''' <summary>
    ''' Runs its body only on the first activation: it starts the 50 ms refresh timer and fills the
    ''' server list while the panels are disabled.
    ''' </summary>
    Private Sub FormMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If m_activated = True Then Exit Sub

        m_activated = True
        m_timer.Interval = 50
        m_timer.Start()

        System.Windows.Forms.Application.DoEvents()

        Me.Cursor = Cursors.WaitCursor
        Me.panSource.Enabled = False
        Me.panServer.Enabled = False
        Me.panBottom.Enabled = False

        RefreshServerCombo(False)
        ResizeElements()

        Me.panSource.Enabled = True
        Me.panServer.Enabled = True
        Me.panBottom.Enabled = True
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Resume Next keeps one rejected assignment, such as a value outside a bar's range, from
    ''' skipping the remaining updates in this tick.
    ''' </summary>
    Private Sub m_timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_timer.Tick
        On Error Resume Next

        m_UCProgress.pbCurrent.Maximum = m_pbCurrentMaximum
        If m_pbAllValue = 0 Then
            m_UCProgress.pbAll.Value = 0
        Else
            ' Overall progress is a ratio scaled by 10000; e.g. 250 of 1000 bytes sets 2500.
            m_UCProgress.pbAll.Value = (m_pbAllValue / m_pbAllMaximum) * 10000
        End If
        m_UCProgress.pbCurrent.Value = m_pbCurrentValue

        m_UCProgress.lblCurrentBytes.Text = m_lblCurrentBytesText
        m_UCProgress.lblAllBytes.Text = m_lblAllBytesText
        m_UCProgress.lblCurrentSpeed.Text = m_lblCurrentSpeedText
        m_UCProgress.lblAvgSpeed.Text = m_lblAvgSpeedText
        m_UCProgress.lblCurrentTime.Text = m_lblCurrentTimeText
        m_UCProgress.lblAllTime.Text = m_lblAllTimeText

    End Sub


    ''' <summary>
    ''' Leaves the list empty when the hosting data, its server list or its default name is missing.
    ''' An empty server list is first loaded from the project connection. The entry matching the
    ''' default name, ignoring case, is selected; with no entries at all, the new-server dialog
    ''' opens.
    ''' </summary>
    Private Sub RefreshServerCombo(ByVal showErrors As Boolean)
        Me.ComboBox1.Items.Clear()

        If m_hosting Is Nothing Then Return
        If m_hosting.m_servers Is Nothing Then Return
        If m_hosting.m_defaultCon Is Nothing Then Return

        If m_hosting.m_servers.Count = 0 Then m_hosting.LoadProjectConnection()
        For Each server As DALSATIXHostingServer In m_hosting.m_servers
            ComboBox1.Items.Add(server)
            If server.displayName.ToUpper = m_hosting.m_defaultCon.ToUpper Then ComboBox1.SelectedItem = server
        Next

        If ComboBox1.Items.Count > 0 And ComboBox1.SelectedItem Is Nothing Then

        ElseIf ComboBox1.Items.Count = 0 Then
            butNewServer_Click(Nothing, Nothing)
        End If

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start(links.Hosting)
    End Sub

    ''' <summary>
    ''' Chooses the size from TransferInProgress, so callers must set that state before calling it.
    ''' </summary>
    Private Sub ResizeElements()
        If TransferInProgress = True Then
            Me.ClientSize = m_UCProgress.Size
        Else
            Me.ClientSize = m_originalSize
        End If
    End Sub

    ''' <summary>
    ''' Edit and remove are offered only while an entry is selected. The project's default
    ''' connection shows the hosting object's remote folder instead of its own, and an empty folder
    ''' displays as "/".
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        If Not ComboBox1.SelectedIndex = -1 Then
            Me.butRemoveServer.Visible = True
            Me.butEditServer.Visible = True
        Else
            Me.butRemoveServer.Visible = False
            Me.butEditServer.Visible = False
        End If
        Dim connection As DALSATIXHostingServer = ComboBox1.SelectedItem
        If connection Is Nothing Then Return
        If connection.displayName = m_hosting.m_defaultCon Then ' WebCreator project connection settings
            Me.txtRemoteFolder.Text = m_hosting.m_remoteFolder
        Else
            Me.txtRemoteFolder.Text = connection.folder
        End If
        If txtRemoteFolder.Text = "" Then Me.txtRemoteFolder.Text = "/"
    End Sub

    Private Sub LinkLabel3_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel3.LinkClicked
        System.Diagnostics.Process.Start(links.BuyWebsolution)
    End Sub

    Private Sub chkDatetimeFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDatetimeFilter.Click
        Me.dtDate.Enabled = chkDatetimeFilter.Checked
        Me.dtTime.Enabled = chkDatetimeFilter.Checked
    End Sub

    ''' <summary>
    ''' Opens the connection dialog on a blank server with port 21, no authentication and the
    ''' default remote folder; only on OK is the result added, selected and saved with the hosting
    ''' list.
    ''' </summary>
    Private Sub butNewServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNewServer.Click
        Dim remoteFolder As String = m_hosting.GetDefaultRemoteFolder()
        Dim fC As New FormConnection(New DALSATIXHostingServer("", "", "", 21, AuthenticationType.NONE, "", "", remoteFolder, remoteFolder, ConnectionType.WEBSOLUTION, Date.MinValue), m_hosting.m_proj, True, m_hosting)
        If fC.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.ComboBox1.Items.Add(fC.m_server)
            Me.ComboBox1.SelectedItem = fC.m_server
            m_hosting.m_servers.Add(fC.m_server)
            m_hosting.Save()
        End If
    End Sub

    ''' <summary>
    ''' After removal the first remaining entry is selected so edit and remove stay tied to a real
    ''' connection.
    ''' </summary>
    Private Sub butRemoveServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butRemoveServer.Click
        Dim connection As DALSATIXHostingServer = Me.ComboBox1.SelectedItem
        If connection Is Nothing Then Return
        Dim result As DialogResult = MsgBox("Are you sure you want to remove " + Me.ComboBox1.Text + " from the server list?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "Deleting Server Connection")
        If result = Windows.Forms.DialogResult.Yes Then
            Me.ComboBox1.Items.Remove(connection)
            If Me.ComboBox1.Items.Count <> 0 Then Me.ComboBox1.SelectedIndex = 0
            m_hosting.m_servers.Remove(connection)
            m_hosting.Save()
        End If


    End Sub

    ''' <summary>
    ''' The old entry is replaced by the dialog's server object in both the list and the hosting
    ''' data, so it moves to the end of each. For the default connection its folder is also copied
    ''' to m_remoteFolder, which the selection handler shows for that entry.
    ''' </summary>
    Private Sub butEditServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butEditServer.Click
        Dim connection As DALSATIXHostingServer = Me.ComboBox1.SelectedItem
        If connection Is Nothing Then Return
        Dim fC As New FormConnection(connection, m_hosting.m_proj, False, m_hosting)
        If fC.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.ComboBox1.Items.Remove(connection)
            m_hosting.m_servers.Remove(connection)
            connection = fC.m_server
            If connection.displayName = m_hosting.m_defaultCon Then
                m_hosting.m_remoteFolder = connection.folder
            End If
            Me.ComboBox1.Items.Add(connection)
            Me.ComboBox1.SelectedItem = connection
            m_hosting.m_servers.Add(connection)
            m_hosting.Save()
        End If
    End Sub


End Class
