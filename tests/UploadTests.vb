Imports GALLETO
Imports LMWebCreatorCommon

''' <summary>
''' The upload jobs, through ButUpload as the dialog runs it, against the loopback servers that
''' .ci/servers.sh starts; host, ports, user and password come from its GALLETO_TEST_* settings.
''' </summary>
Public Class UploadTests
    Inherits UiTest

    ''' <summary>
    ''' The loopback servers' storage on disk. Tests read and change it directly to check what
    ''' arrived.
    ''' </summary>
    Private Shared ReadOnly ServerRoot As String = Environment.GetEnvironmentVariable("GALLETO_TEST_ROOT")
    Private m_remote As String

    <SetUp>
    Public Sub PrepareRemoteFolder()
        ' Each test gets its own eight-character folder under the server root.
        m_remote = "site-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Directory.CreateDirectory(Path.Combine(ServerRoot, m_remote))
        ' The server process writes as its own user, so the folder is opened to everyone.
        Shell("chmod 777 " & Path.Combine(ServerRoot, m_remote))
    End Sub

    <TearDown>
    Public Sub RemoveRemoteFolder()
        ' Removes the test's folder and everything in it.
        Directory.Delete(Remote, True)
    End Sub

    Private Shared Sub Shell(command As String)
        ' The command runs under sh -c inside double quotes. The call blocks until it ends, so the
        ' next step sees its effect.
        Dim p As Process = Process.Start(New ProcessStartInfo("sh", "-c """ & command & """") With {.UseShellExecute = False})
        p.WaitForExit()
    End Sub

    Friend Shared Function TestServer(name As String, auth As AuthenticationType, folder As String) As DALSATIXHostingServer
        ' SFTP uses the SFTP port, implicit TLS the FTPS port, and every other type, explicit TLS
        ' included, the plain FTP port.
        Dim port As String = Environment.GetEnvironmentVariable(If(auth = AuthenticationType.SFTP, "GALLETO_TEST_SFTP_PORT", If(auth = AuthenticationType.TLS_IMPLICIT, "GALLETO_TEST_FTPS_PORT", "GALLETO_TEST_FTP_PORT")))
        ' The name serves as both display name and domain. The folder is used as both remote and
        ' default folder.
        Return New DALSATIXHostingServer(name, name, Environment.GetEnvironmentVariable("GALLETO_TEST_HOST"), CInt(port), auth, Environment.GetEnvironmentVariable("GALLETO_TEST_USER"),
                                         Environment.GetEnvironmentVariable("GALLETO_TEST_PASSWORD"), folder, folder, ConnectionType.CUSTOM, Nothing)
    End Function

    Private Sub WriteSite(ParamArray names As String())
        For Each name As String In names
            Dim local As String = Path.Combine(SiteDir, name)
            Directory.CreateDirectory(Path.GetDirectoryName(local))
            ' Each file's content names its path, so a Tree comparison checks content as well as
            ' layout.
            File.WriteAllText(local, "content of " & name)
        Next
    End Sub

    ''' <summary>A large file of zeros that takes no disk space.</summary>
    Private Sub WriteSparse(name As String, megabytes As Long)
        Dim local As String = Path.Combine(SiteDir, name)
        Directory.CreateDirectory(Path.GetDirectoryName(local))
        Using stream As New FileStream(local, FileMode.Create)
            ' SetLength sets the size in mebibytes: 1024 gives 1073741824 bytes without writing
            ' any data.
            stream.SetLength(megabytes * 1024 * 1024)
        End Using
    End Sub

    Private Shared Function CompletionMessage(files As Integer) As String
        ' The completion text is the done message, a line break, the file-count label, a space and
        ' the count.
        Return strings.ResourceManager.GetString("uploadSiteDone") & vbCrLf & strings.ResourceManager.GetString("SiteUploadNbFiles") & " " & files
    End Function

    ''' <summary>Relative paths and contents of every file and folder below a folder.</summary>
    Private Shared Function Tree(root As String) As String
        ' Ordinal sorting gives both trees the same order. Files show as path=content and folders
        ' end with a slash, so empty folders count too.
        Return String.Join(";", Directory.GetFileSystemEntries(root, "*", SearchOption.AllDirectories).OrderBy(Function(p) p, StringComparer.Ordinal).Select(
            Function(p) p.Substring(root.Length + 1) & If(File.Exists(p), "=" & File.ReadAllText(p), "/")))
    End Function

    Private ReadOnly Property Remote As String
        Get
            Return Path.Combine(ServerRoot, m_remote)
        End Get
    End Property

    ''' <summary>
    ''' The server is saved as the only and default connection. Upload is pressed once the list is
    ''' filled, and the completion box is answered. Quit is pressed only when it is enabled again
    ''' after the upload.
    ''' </summary>
    Private Sub UploadOnce(server As DALSATIXHostingServer, Optional prepare As Action(Of FormMain2) = Nothing)
        SaveConnections(server.displayName, server.folder, server)
        OnForm(Of FormMain2)(Sub(f)
                                 If prepare IsNot Nothing Then prepare(f)
                                 f.ButUpload.PerformClick()
                             End Sub, Function(f) f.ComboBox1.Items.Count > 0)
        Answer()
        OnForm(Of FormMain2)(Sub(f) f.ButQuit.PerformClick(), Function(f) f.ButQuit.Enabled)
        UploadSite()
    End Sub

    <TestCase(AuthenticationType.NONE)>
    <TestCase(AuthenticationType.SFTP)>
    Public Sub TheWholeTreeArrives(auth As AuthenticationType)
        WriteSite("index.html", "css/site.css", "css/img/logo.txt", "docs/readme.txt")
        Directory.CreateDirectory(Path.Combine(SiteDir, "empty"))
        ' The remote folder is given with a leading slash.
        UploadOnce(TestServer("loopback", auth, "/" & m_remote))
        ' The empty folder must arrive too.
        Assert.That(Tree(Remote), [Is].EqualTo(Tree(SiteDir)))
        ' Only the four files are counted, not the empty folder.
        Assert.That(Messages.Single(), Does.Contain(strings.ResourceManager.GetString("SiteUploadNbFiles") & " 4"))
    End Sub

    <Test>
    Public Sub TheDateFilterSendsOnlyNewerFiles()
        WriteSite("old.txt", "new.txt")
        ' old.txt is dated before the filter date and new.txt is written now, so only new.txt
        ' passes.
        File.SetLastWriteTime(Path.Combine(SiteDir, "old.txt"), New Date(2020, 1, 1))
        UploadOnce(TestServer("loopback", AuthenticationType.NONE, m_remote), Sub(f)
                                                                                  f.chkDatetimeFilter.Checked = True
                                                                                  f.dtDate.Value = New Date(2024, 1, 1)
                                                                              End Sub)
        Assert.That(Tree(Remote), [Is].EqualTo("new.txt=content of new.txt"))
    End Sub

    <Test>
    Public Sub ARefusedFileIsLoggedReportedAndSentAgainOnRetry()
        Context.CoreCtx.SerialNumber = "SN-UPLOAD"
        WriteSite("ok.txt", "locked.txt")
        ' A read-only file already on the server makes the overwrite of locked.txt fail.
        File.WriteAllText(Path.Combine(Remote, "locked.txt"), "old")
        Shell("chmod 444 " & Path.Combine(Remote, "locked.txt"))
        ' The old report file is removed so the content checked later comes only from this run.
        If File.Exists(LMWebCreatorKernelRes11.ApiClient.ReportFile) Then File.Delete(LMWebCreatorKernelRes11.ApiClient.ReportFile)
        SaveConnections("loopback", m_remote, TestServer("loopback", AuthenticationType.NONE, m_remote))
        Dim logged As String = ""
        OnForm(Of FormMain2)(Sub(f) f.ButUpload.PerformClick(), Function(f) f.ComboBox1.Items.Count > 0)
        ' The transfer log opens after the upload and lists each refused file.
        OnForm(Of FormTransferLog)(Sub(f)
                                       logged = String.Join(",", f.lvwLog.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
                                       f.btnReportErrors.PerformClick()
                                   End Sub)
        Answer()
        OnForm(Of FormTransferLog)(Sub(f)
                                       ' Write access is restored before the retry, so the retried
                                       ' file succeeds. The completion message then counts 1 file.
                                       Shell("chmod 666 " & Path.Combine(Remote, "locked.txt"))
                                       f.lvwLog.Items(0).Selected = True
                                       f.butRetrySelected.PerformClick()
                                   End Sub)
        Answer()
        OnForm(Of FormMain2)(Sub(f) f.ButQuit.PerformClick(), Function(f) f.ButQuit.Enabled)
        UploadSite()
        Assert.That(logged, [Is].EqualTo("locked.txt"))
        Assert.That(Messages, [Is].EqualTo({strings.ErrorReportedMessaage, CompletionMessage(1)}))
        Assert.That(File.ReadAllText(LMWebCreatorKernelRes11.ApiClient.ReportFile), Does.Contain("locked.txt").And.Contain("SN-UPLOAD"))
        ' Both files now match the site, with locked.txt overwritten.
        Assert.That(Tree(Remote), [Is].EqualTo(Tree(SiteDir)))
    End Sub

    <Test>
    Public Sub RetryAllSendsTheFailuresAgainAndCloseGivesUp()
        WriteSite("locked.txt")
        File.WriteAllText(Path.Combine(Remote, "locked.txt"), "old")
        ' The file stays read-only throughout, so every retry is refused.
        Shell("chmod 444 " & Path.Combine(Remote, "locked.txt"))
        SaveConnections("loopback", m_remote, TestServer("loopback", AuthenticationType.NONE, m_remote))
        Dim logs As Integer = 0
        OnForm(Of FormMain2)(Sub(f) f.ButUpload.PerformClick(), Function(f) f.ComboBox1.Items.Count > 0)
        OnForm(Of FormTransferLog)(Sub(f)
                                       logs += 1
                                       ' Retry All fails again and opens the log a second time.
                                       f.butRetryAll.PerformClick()
                                   End Sub)
        OnForm(Of FormTransferLog)(Sub(f)
                                       ' The count is 1 for the first log plus the one entry in
                                       ' the second, giving 2.
                                       logs += f.lvwLog.Items.Count
                                       f.butClose.PerformClick()
                                   End Sub)
        OnForm(Of FormMain2)(Sub(f) f.ButQuit.PerformClick(), Function(f) f.ButQuit.Enabled)
        UploadSite()
        Assert.That(logs, [Is].EqualTo(2))
        Assert.That(Messages, [Is].Empty)
        Assert.That(File.ReadAllText(Path.Combine(Remote, "locked.txt")), [Is].EqualTo("old"))
    End Sub

    <Test>
    Public Sub AbortStopsBeforeTheNextFile()
        ' A 1 GiB sparse file keeps the transfer running long enough for the abort to arrive
        ' mid-file.
        WriteSparse("big.bin", 1024)
        WriteSite("later/small.txt")
        SaveConnections("loopback", m_remote, TestServer("loopback", AuthenticationType.NONE, m_remote))
        OnForm(Of FormMain2)(Sub(f) f.ButUpload.PerformClick(), Function(f) f.ComboBox1.Items.Count > 0)
        ' The ready check waits until the progress control is visible, meaning the upload has
        ' started.
        OnForm(Of FormMain2)(Sub(f) f.Controls.OfType(Of UCProgress).Single().butAbort.PerformClick(), Function(f) f.Controls.OfType(Of UCProgress).Single().Visible)
        Answer("Yes")
        OnForm(Of FormMain2)(Sub(f) f.ButQuit.PerformClick(), Function(f) f.ButQuit.Enabled)
        UploadSite()
        Assert.That(Messages.Single(), [Is].EqualTo(strings.AbortConfirm))
        ' later/small.txt would follow big.bin, so its absence shows the upload stopped before the
        ' next file. big.bin is left shorter than its 1 GiB.
        Assert.That(File.Exists(Path.Combine(Remote, "later", "small.txt")), [Is].False)
        Assert.That(New FileInfo(Path.Combine(Remote, "big.bin")).Length, [Is].LessThan(1024L * 1024 * 1024))
    End Sub

    <Test>
    Public Sub AbortingTheLastFileOverSftpEndsWithoutTheCompletionMessage()
        WriteSite("first.txt")
        WriteSparse("last/big.bin", 300)
        SaveConnections("loopback", m_remote, TestServer("loopback", AuthenticationType.SFTP, m_remote))
        OnForm(Of FormMain2)(Sub(f) f.ButUpload.PerformClick(), Function(f) f.ComboBox1.Items.Count > 0)
        ' The ready check waits until the progress shows big.bin, the last file, so the abort hits
        ' the final transfer.
        OnForm(Of FormMain2)(Sub(f) f.Controls.OfType(Of UCProgress).Single().butAbort.PerformClick(), Function(f) f.Controls.OfType(Of UCProgress).Single().lblFilename.Text.EndsWith("big.bin"))
        Answer("Yes")
        OnForm(Of FormMain2)(Sub(f) f.ButQuit.PerformClick(), Function(f) f.ButQuit.Enabled)
        UploadSite()
        ' Only the abort confirmation appears; there is no completion message.
        Assert.That(Messages.Single(), [Is].EqualTo(strings.AbortConfirm))
    End Sub

    ''' <summary>The server's sessions are killed while the first file is sent, each half a second after its children; its listener stays. The next Upload uses the other protocol.</summary>
    <TestCase(AuthenticationType.NONE, "vsftpd-")>
    <TestCase(AuthenticationType.SFTP, "sshd")>
    Public Sub ALostConnectionStopsTheUploadAndTheNextUploadConnectsAgain(auth As AuthenticationType, listener As String)
        WriteSite("later/small.txt")
        WriteSparse("big.bin", 2048)
        ' The FTP listener's pid file name ends with its port; the SFTP one has no suffix.
        If auth = AuthenticationType.NONE Then listener &= Environment.GetEnvironmentVariable("GALLETO_TEST_FTP_PORT")
        Dim pidFile As String = Path.Combine(Environment.GetEnvironmentVariable("GALLETO_TEST_SERVERS"), listener & ".pid")
        Dim sentBefore As Boolean = True
        Dim other As AuthenticationType = If(auth = AuthenticationType.SFTP, AuthenticationType.NONE, AuthenticationType.SFTP)
        ' Both entries share the remote folder. other uses the other protocol, for the upload
        ' after the loss.
        SaveConnections("loopback", m_remote, TestServer("loopback", auth, m_remote), TestServer("other", other, m_remote))
        OnForm(Of FormMain2)(Sub(f) f.ButUpload.PerformClick(), Function(f) f.ComboBox1.Items.Count > 0)
        ' This waits until big.bin is on the server and non-empty. For each child of the listener,
        ' it stops the child, kills the child's own children, waits half a second, then kills the
        ' child.
        OnForm(Of FormMain2)(Sub(f) Shell("for c in $(pgrep -P $(cat " & pidFile & ")); do kill -STOP $c; for g in $(pgrep -P $c); do kill -9 $g; done; sleep 0.5; kill -9 $c; done"),
                             Function(f) File.Exists(Path.Combine(Remote, "big.bin")) AndAlso New FileInfo(Path.Combine(Remote, "big.bin")).Length > 0)
        ' Answers the connection-lost message.
        Answer()
        OnForm(Of FormMain2)(Sub(f)
                                 sentBefore = File.Exists(Path.Combine(Remote, "later", "small.txt"))
                                 ' big.bin is removed locally so the second upload sends only
                                 ' small.txt and its completion message counts 1.
                                 File.Delete(Path.Combine(SiteDir, "big.bin"))
                                 ' Removing later on the server makes the final check depend only
                                 ' on the second upload.
                                 If Directory.Exists(Path.Combine(Remote, "later")) Then Directory.Delete(Path.Combine(Remote, "later"), True)
                                 f.ComboBox1.SelectedIndex = f.ComboBox1.FindStringExact("other")
                                 f.ButUpload.PerformClick()
                             End Sub, Function(f) f.ButQuit.Enabled)
        Answer()
        OnForm(Of FormMain2)(Sub(f) f.ButQuit.PerformClick(), Function(f) f.ButQuit.Enabled)
        UploadSite()
        ' small.txt must not have arrived before the loss.
        Assert.That(sentBefore, [Is].False)
        Assert.That(Messages, [Is].EqualTo({strings.ConnectionLost, CompletionMessage(1)}))
        Assert.That(File.ReadAllText(Path.Combine(Remote, "later", "small.txt")), [Is].EqualTo("content of later/small.txt"))
    End Sub

    <Test>
    Public Sub ChecksBeforeSendingAndTheRemoteFolder()
        WriteSite("index.html")
        ' www exists and is writable, so www/mobile can be created. nope does not exist, so
        ' nope/mobile cannot.
        Directory.CreateDirectory(Path.Combine(Remote, "www"))
        Shell("chmod 777 " & Path.Combine(Remote, "www"))
        Dim noHost As DALSATIXHostingServer = TestServer("a-nohost", AuthenticationType.NONE, m_remote)
        noHost.host = ""
        Dim noUser As DALSATIXHostingServer = TestServer("b-nouser", AuthenticationType.NONE, m_remote)
        noUser.username = ""
        ' Names sort by prefix a to e, giving indices 0 nohost, 1 nouser, 2 c-missing, 3 d-mobile
        ' and 4 e-missing-mobile.
        SaveConnections("", "", noHost, noUser, TestServer("c-missing", AuthenticationType.NONE, m_remote & "/nope"),
                        TestServer("d-mobile", AuthenticationType.NONE, m_remote & "/www/mobile"), TestServer("e-missing-mobile", AuthenticationType.NONE, m_remote & "/nope/mobile"))
        ' The sequence gives: -1 no selection, 0 empty host, 1 empty user, 2 with a missing local
        ' folder, 2 missing remote folder, 4 missing parent of mobile. Index 3 then succeeds.
        For Each i As Integer In {-1, 0, 1, 2, 2, 4, 3}
            ' The index is copied into a local because the queued action runs later, on the timer.
            Dim index As Integer = i
            OnForm(Of FormMain2)(Sub(f)
                                     f.ComboBox1.SelectedIndex = index
                                     ' At the fourth step three messages are recorded, so the
                                     ' local folder points to a folder that does not exist.
                                     f.txtLocalDir.Text = If(Messages.Count = 3, SiteDir & "-missing", SiteDir)
                                     f.ButUpload.PerformClick()
                                 End Sub, Function(f) f.ComboBox1.Items.Count > 0 AndAlso f.ButQuit.Enabled)
            Answer()
        Next
        OnForm(Of FormMain2)(Sub(f) f.ButQuit.PerformClick(), Function(f) f.ButQuit.Enabled)
        UploadSite()
        Dim mustExist As String = strings.ResourceManager.GetString("RemoteDirMustExist")
        ' Only the six refusals are compared. The seventh message is the completion of the upload
        ' through index 3.
        Assert.That(Messages.Take(6), [Is].EqualTo({strings.ResourceManager.GetString("RES_NOCONNECTION"), strings.ResourceManager.GetString("EmptyHostName"),
            strings.ResourceManager.GetString("EmptyUsername"), strings.ResourceManager.GetString("InvalidSourceDir"), mustExist, mustExist}))
        ' The upload into www/mobile creates the mobile folder under www and sends the whole site
        ' into it.
        Assert.That(Tree(Path.Combine(Remote, "www", "mobile")), [Is].EqualTo(Tree(SiteDir)))
    End Sub
End Class
