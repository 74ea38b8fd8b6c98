Imports GALLETO

''' <summary>GalleToClient, as FormMain2 uses it, in each mode against the loopback servers.</summary>
Public Class ClientTests
    Inherits UiTest

    ''' <summary>
    ''' Each case runs the same round trip over one protocol. TestServer picks the loopback port
    ''' from the authentication type, so explicit TLS shares the plain FTP port.
    ''' </summary>
    <TestCase(AuthenticationType.NONE)>
    <TestCase(AuthenticationType.TLS_EXPLICIT)>
    <TestCase(AuthenticationType.TLS_IMPLICIT)>
    <TestCase(AuthenticationType.SFTP)>
    Public Sub ConnectsCreatesSendsDeletesAndDisconnects(auth As AuthenticationType)
        ' A random eight-character folder name keeps runs that share the server root from
        ' colliding.
        Dim folder As String = "client-" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim local As String = Path.Combine(SiteDir, "page.html")
        ' A 100000-byte file gives the progress events a total that can be compared exactly.
        File.WriteAllText(local, New String("x"c, 100000))
        ' The file is read straight from the server's storage, so arrival is checked without going
        ' through the client.
        Dim onServer As String = Path.Combine(Environment.GetEnvironmentVariable("GALLETO_TEST_ROOT"), folder, "page.html")
        Dim sent As Long = 0, arrived As String = "", connected As Boolean = True
        Run(Function()
                Dim client As New GalleToClient()
                ' Progress events can report the running total more than once. Keeping the largest
                ' value leaves the final count, which is 100000 when the whole file went.
                AddHandler client.FileTransferStatusEvent, Sub(s, e) sent = Math.Max(sent, e.BytesTransferred)
                Assert.That(client.Connect(UploadTests.TestServer("loopback", auth, "")), [Is].True)
                client.CreateFolder(folder)
                client.ChangeCurrentFolder(folder)
                client.SendFile(local, "page.html")
                ' This read sits between SendFile and DeleteFile, the only span in which the file
                ' exists on the server.
                arrived = File.ReadAllText(onServer)
                client.DeleteFile("page.html")
                client.Disconnect()
                connected = client.CurrentlyConnected
                Return Task.CompletedTask
            End Function)
        Assert.That(arrived, [Is].EqualTo(File.ReadAllText(local)))
        Assert.That(sent, [Is].EqualTo(100000))
        Assert.That(File.Exists(onServer), [Is].False)
        Assert.That(connected, [Is].False)
        ' Each transfer client raises the licence warning once. UiTest's timer answers it and
        ' counts it here.
        Assert.That(LicenceWarnings, [Is].EqualTo(1))
    End Sub

    <TestCase(AuthenticationType.NONE)>
    <TestCase(AuthenticationType.SFTP)>
    Public Sub AWrongPasswordFailsAndLeavesItDisconnected(auth As AuthenticationType)
        Dim server As DALSATIXHostingServer = UploadTests.TestServer("loopback", auth, "")
        server.password = "wrong"
        Dim result As Boolean = True, connected As Boolean = True
        ' This is queued before Run, so the connection-failure message box is answered and its
        ' text recorded.
        Answer()
        Run(Function()
                Dim client As New GalleToClient()
                result = client.Connect(server)
                connected = client.CurrentlyConnected
                Return Task.CompletedTask
            End Function)
        Assert.That(result, [Is].False)
        Assert.That(connected, [Is].False)
        ' Only the start is checked: the resource text followed by the host in parentheses. Any
        ' detail after that may vary.
        Assert.That(Messages.Single(), Does.StartWith(strings.ResourceManager.GetString("ConnectionFailed") & " (" & server.host & ")"))
    End Sub
End Class

''' <summary>FormMobileInfo, the public dialog a host opens with its buy-now address.</summary>
Public Class MobileInfoTests
    Inherits UiTest

    <Test>
    Public Sub ShowsTheAddressAndClosesWithOk()
        Dim shown As String = "", result As DialogResult = DialogResult.None
        ' The step is queued before ShowDialog starts its modal loop. The timer then finds the
        ' dialog active and acts inside that loop.
        OnForm(Of FormMobileInfo)(Sub(f)
                                      shown = f.LinkLabelBuyNow.Text
                                      f.butClose.PerformClick()
                                  End Sub)
        Run(Function()
                result = New FormMobileInfo("https://shop.example.com/mobile").ShowDialog()
                Return Task.CompletedTask
            End Function)
        ' The link text ends with a space and then exactly the address passed to the constructor.
        Assert.That(shown, Does.EndWith(" https://shop.example.com/mobile"))
        Assert.That(result, [Is].EqualTo(DialogResult.OK))
    End Sub
End Class
