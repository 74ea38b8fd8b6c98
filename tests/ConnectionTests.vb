Imports GALLETO
Imports LMWebCreatorCommon
Imports LMWebCreatorKernelRes11

''' <summary>The connection jobs, through FormMain2 and FormConnection as UploadSite builds them.</summary>
Public Class ConnectionTests
    Inherits UiTest

    ''' <summary>
    ''' Readiness check for FormMain2. The combo fills only once the saved connections are loaded,
    ''' so acting earlier would see an empty list.
    ''' </summary>
    Private Shared ReadOnly HasItems As Func(Of FormMain2, Boolean) = Function(f) f.ComboBox1.Items.Count > 0

    <Test>
    Public Sub ClosingSavesTheDefaultAndFilterThatTheNextUploadSiteReads()
        ' beta is the default and www/beta the remembered folder. alpha carries its own folder, so
        ' selecting it visibly changes the remote folder field.
        SaveConnections("beta", "www/beta", Server("alpha", folder:="public_html/alpha"), Server("beta"))
        Dim first As String = "", folder As String = "", offers As Boolean = True
        OnForm(Of FormMain2)(Sub(f)
                                 ' This is captured before any change: the default name, the
                                 ' remembered folder, and the local folder, which must be the
                                 ' kernel's site path.
                                 first = f.ComboBox1.Text & "|" & f.txtRemoteFolder.Text & "|" & f.txtLocalDir.Text
                                 offers = f.panOffers.Visible
                                 ' Selecting alpha replaces the remote folder with alpha's own
                                 ' folder, which is read on the next line.
                                 f.ComboBox1.SelectedIndex = 0
                                 folder = f.txtRemoteFolder.Text
                                 f.chkDatetimeFilter.Checked = True
                                 f.dtDate.Value = New Date(2024, 3, 5)
                                 ' Quit writes the selection, folder and date filter to
                                 ' galleto.ini. ReadIni inspects that file once UploadSite
                                 ' returns.
                                 f.ButQuit.PerformClick()
                             End Sub, HasItems)
        ' With ftpOffer False, the offers panel stays hidden on this first run. The second run
        ' uses the default True and shows it.
        UploadSite(ftpOffer:=False)
        Assert.That(first, [Is].EqualTo("beta|www/beta|" & SiteDir))
        Assert.That(offers, [Is].False)
        Assert.That(folder, [Is].EqualTo("public_html/alpha"))
        Assert.That(ReadIni("Connection", "DisplayName"), [Is].EqualTo("alpha"))
        Assert.That(ReadIni("Connection", "RemoteFolder"), [Is].EqualTo("public_html/alpha"))
        Assert.That(ReadIni("Filter", "Active"), [Is].EqualTo("True"))
        ' The date is stored in year-month-day form, independent of the picker's display format.
        Assert.That(ReadIni("Filter", "Date"), [Is].EqualTo("2024-03-05"))

        Dim again As String = ""
        OnForm(Of FormMain2)(Sub(f)
                                 ' The second UploadSite reads the ini back. It restores alpha,
                                 ' the filter flag, the picker enabled because the filter is on,
                                 ' the same date, and the offers panel.
                                 again = f.ComboBox1.Text & "|" & f.chkDatetimeFilter.Checked & "|" & f.dtDate.Enabled & "|" & f.dtDate.Value.ToString("yyyy-MM-dd") & "|" & f.panOffers.Visible
                                 f.ButQuit.PerformClick()
                             End Sub, HasItems)
        UploadSite()
        Assert.That(again, [Is].EqualTo("alpha|True|True|2024-03-05|True"))
        ' The registry copy of the password must be neither the plain text nor empty. Load below
        ' still returns the plain text for both entries.
        Dim stored As String = CStr(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\DALSATIX\GALLETO\Connection1").GetValue("password"))
        Assert.That(stored, [Is].Not.EqualTo("secret").And.Not.Empty)
        Dim hosting As New DALSATIXHosting(Project)
        hosting.Load()
        Assert.That(hosting.m_servers.Cast(Of DALSATIXHostingServer).Select(Function(s) s.displayName & ":" & s.password), [Is].EqualTo({"alpha:secret", "beta:secret"}))
    End Sub

    <Test>
    Public Sub AnEmptyListTakesTheProjectsFtpSettingsOrOpensTheNewConnectionDialog()
        Dim opened As Boolean = False, count As Integer = -1
        ' This is queued first because, with no saved connection, the new-connection dialog opens
        ' before FormMain2 shows. Quitting it leaves the list empty.
        OnForm(Of FormConnection)(Sub(f)
                                      opened = True
                                      f.ButQuit.PerformClick()
                                  End Sub)
        ' There is no ready check here, since the list is expected to stay empty.
        OnForm(Of FormMain2)(Sub(f)
                                 count = f.ComboBox1.Items.Count
                                 f.ButQuit.PerformClick()
                             End Sub)
        UploadSite()
        Assert.That(opened, [Is].True)
        Assert.That(count, [Is].EqualTo(0))

        ' The project now has an FTP address but there are still no saved connections. The list
        ' takes one entry named after that address, and the dialog does not open.
        Project.FTPaddress = "ftp.project.org"
        Project.FTPuser = "proj"
        Dim listed As String = ""
        OnForm(Of FormMain2)(Sub(f)
                                 listed = f.ComboBox1.Items(0).ToString()
                                 f.ButQuit.PerformClick()
                             End Sub, HasItems)
        UploadSite()
        Assert.That(listed, [Is].EqualTo("ftp.project.org"))
    End Sub

    <Test>
    Public Sub NewConnectionIsCheckedAddedSelectedAndSaved()
        ' alpha is the only existing entry, so a new entry named ALPHA counts as a duplicate.
        SaveConnections("", "", Server("alpha"))
        Dim ports As String = "", selected As String = ""
        ' This opens the new-connection dialog. Every following FormConnection step acts on it
        ' while FormMain2 waits in its modal loop.
        OnForm(Of FormMain2)(Sub(f) f.butNewServer.PerformClick(), HasItems)
        ' Each change is followed by OK, which refuses the entry with the next check's message.
        Dim changes As Action(Of FormConnection)() = {
            Sub(f) f.ComboBox1.SelectedIndex = 2, Sub(f) f.txtDisplayName.Text = "ALPHA",
            Sub(f)
                ' gamma passes the name checks, but type index 0 is refused with the purchase
                ' message.
                f.txtDisplayName.Text = "gamma"
                f.ComboBox1.SelectedIndex = 0
            End Sub,
            Sub(f) f.ComboBox1.SelectedIndex = 2, Sub(f) f.txtDomain.Text = "gamma.org", Sub(f) f.txtHost.Text = "ftp.gamma.org"}
        ' The six changes yield six refusals, traced in order: missing name, duplicate, purchase,
        ' missing domain, missing host, missing username. ALPHA is refused although alpha is
        ' stored in lower case, so the duplicate check ignores case.
        For Each change As Action(Of FormConnection) In changes
            OnForm(Of FormConnection)(Sub(f)
                                          change(f)
                                          f.ButOK.PerformClick()
                                      End Sub)
            ' Each refusal opens one message box. Answering it returns focus to the dialog so the
            ' next change can find it active.
            Answer()
        Next
        OnForm(Of FormConnection)(Sub(f)
                                      f.txtUsername.Text = "bob"
                                      f.txtPassword.Text = "pw"
                                      ' This walks all six authentication choices and records the
                                      ' port each one fills in. Indices 0 to 5 give 21, 21, 990,
                                      ' 21, 990 and 22.
                                      For Each i As Integer In {0, 1, 2, 3, 4, 5}
                                          f.cbAuthType.SelectedIndex = i
                                          ports &= f.txtPort.Text & " "
                                      Next
                                      ' Index 1 is explicit TLS on port 21, the values checked on
                                      ' the saved entry.
                                      f.cbAuthType.SelectedIndex = 1
                                      f.ButOK.PerformClick()
                                  End Sub)
        OnForm(Of FormMain2)(Sub(f)
                                 selected = f.ComboBox1.Text
                                 f.ButQuit.PerformClick()
                             End Sub, Function(f) f.ComboBox1.Items.Count = 2)
        UploadSite()

        Assert.That(Messages, [Is].EqualTo({strings.ResourceManager.GetString("RES_NEEDDISPLAYNAME"), strings.ResourceManager.GetString("RES_CONALREADYEXISTS"),
            strings.ResourceManager.GetString("RES_MUSTBUYWEBSOL"), strings.ResourceManager.GetString("RES_PROVIDEDOMAIN"),
            strings.ResourceManager.GetString("RES_PROVIDEHOST"), strings.ResourceManager.GetString("RES_PROVIDEUSERNAME")}))
        Assert.That(ports, [Is].EqualTo("21 21 990 21 990 22 "))
        Assert.That(selected, [Is].EqualTo("gamma"))
        Dim hosting As New DALSATIXHosting(Project)
        hosting.Load()
        Dim gamma As DALSATIXHostingServer = hosting.m_servers.Cast(Of DALSATIXHostingServer).Single(Function(s) s.displayName = "gamma")
        ' The saved type is CUSTOM, matching combo index 2 chosen in the change list.
        Assert.That({gamma.host, gamma.username, gamma.password, CStr(gamma.port), gamma.authType.ToString(), gamma.type.ToString()},
                    [Is].EqualTo({"ftp.gamma.org", "bob", "pw", "21", "TLS_EXPLICIT", "CUSTOM"}))
    End Sub

    <Test>
    Public Sub EditingResortsTheEntryAndTheDefaultConnectionsFolder()
        ' beta is the default and uses explicit TLS on port 2121. The first edit keeps those and
        ' changes only its folder.
        SaveConnections("beta", "www/beta", Server("alpha"), Server("beta", auth:=AuthenticationType.TLS_EXPLICIT, port:=2121))
        Dim defaultFolder As String = "", shownFolder As String = "", order As String = ""
        ' With beta as the default it is the selected entry, so Edit opens beta.
        OnForm(Of FormMain2)(Sub(f) f.butEditServer.PerformClick(), HasItems)
        OnForm(Of FormConnection)(Sub(f)
                                      ' butDefault refills the remote folder from the server's
                                      ' default folder, which Server sets to public_html.
                                      f.butDefault.PerformClick()
                                      defaultFolder = f.txtRemoteDir.Text
                                      ' Changing the default connection's folder also updates the
                                      ' remembered folder that FormMain2 shows next.
                                      f.txtRemoteDir.Text = "www/new"
                                      f.ButOK.PerformClick()
                                  End Sub)
        OnForm(Of FormMain2)(Sub(f)
                                 shownFolder = f.txtRemoteFolder.Text
                                 ' Index 0 is alpha, which sorts before beta.
                                 f.ComboBox1.SelectedIndex = 0
                                 f.butEditServer.PerformClick()
                             End Sub)
        OnForm(Of FormConnection)(Sub(f)
                                      f.txtDisplayName.Text = "zulu"
                                      ' alpha is renamed to zulu and switched to type index 1,
                                      ' which saves it with SFTP on port 22. The list re-sorts so
                                      ' zulu follows beta and stays selected.
                                      f.ComboBox1.SelectedIndex = 1
                                      f.ButOK.PerformClick()
                                  End Sub)
        OnForm(Of FormMain2)(Sub(f)
                                 order = String.Join(",", f.ComboBox1.Items.Cast(Of Object)) & "|" & f.ComboBox1.Text
                                 f.ButQuit.PerformClick()
                             End Sub)
        UploadSite()
        Assert.That(defaultFolder, [Is].EqualTo("public_html"))
        Assert.That(shownFolder, [Is].EqualTo("www/new"))
        Assert.That(order, [Is].EqualTo("beta,zulu|zulu"))
        Dim hosting As New DALSATIXHosting(Project)
        hosting.Load()
        ' Sorted by name, so only the content of the stored list is checked, not its order.
        Assert.That(hosting.m_servers.Cast(Of DALSATIXHostingServer).OrderBy(Function(s) s.displayName).Select(Function(s) String.Join(" ", s.displayName, s.type, s.authType, s.port)),
                    [Is].EqualTo({"beta CUSTOM TLS_EXPLICIT 2121", "zulu LMSOFTHOSTING SFTP 22"}))
    End Sub

    <Test>
    Public Sub RemovingAsksFirstAndSavesTheList()
        SaveConnections("", "", Server("alpha"))
        Dim left As String = ""
        OnForm(Of FormMain2)(Sub(f)
                                 f.ComboBox1.SelectedIndex = 0
                                 ' Remove asks for confirmation first. The message names the
                                 ' connection.
                                 f.butRemoveServer.PerformClick()
                             End Sub, HasItems)
        ' No keeps alpha, so the second click asks again.
        Answer("No")
        OnForm(Of FormMain2)(Sub(f) f.butRemoveServer.PerformClick())
        Answer("Yes")
        OnForm(Of FormMain2)(Sub(f)
                                 ' With no entry left, the remove and edit buttons are hidden. The
                                 ' list count is 0.
                                 left = f.ComboBox1.Items.Count & "|" & f.butRemoveServer.Visible & "|" & f.butEditServer.Visible
                                 f.ButQuit.PerformClick()
                             End Sub)
        UploadSite()
        Assert.That(Messages(0), Does.Contain("alpha"))
        Assert.That(left, [Is].EqualTo("0|False|False"))
        ' Saving the emptied list writes a registry count of 0.
        Assert.That(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\DALSATIX\GALLETO").GetValue("count"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub RefreshCopiesTheWebSolutionWithTheSameDomain()
        ' The serial number links the fake API account registered below to this installation.
        Context.CoreCtx.SerialNumber = "SN-REFRESH"
        ' Server builds each domain from the name plus a fixed suffix. Only shop's domain equals
        ' the registered account's domain, so only shop can be refreshed.
        SaveConnections("", "", Server("shop", type:=ConnectionType.WEBSOLUTION), Server("other", type:=ConnectionType.WEBSOLUTION))
        Dim copied As String = ""
        OnForm(Of FormMain2)(Sub(f)
                                 ApiClient.RegisterAccount("SN-REFRESH", New FetchHostingResponse.FetchHostingItem With {
                                     .Domain = "shop.example.org", .Servername = "sftp.shop.org", .Username = "shopper", .Password = "pw2", .RemoteFolder = "www", .Regdate = New Date(2025, 1, 10)})
                                 ' Index 1 is shop, because other sorts before it.
                                 f.ComboBox1.SelectedIndex = 1
                                 f.butEditServer.PerformClick()
                             End Sub, HasItems)
        ' Refresh copies host, user, password, folder, domain and expiry from the account whose
        ' domain matches the entry's.
        OnForm(Of FormConnection)(Sub(f) f.ButtonRefresh.PerformClick())
        ' The ready check waits until the refreshed host has replaced the old one.
        OnForm(Of FormConnection)(Sub(f)
                                      ' m_server.defaultFolder is read from the dialog's server
                                      ' object, which takes the account's remote folder.
                                      copied = String.Join("|", f.txtHost.Text, f.txtUsername.Text, f.txtPassword.Text, f.txtPort.Text, f.lblDomainWS.Text, f.lblExpirationWS.Text, f.m_server.defaultFolder)
                                      f.ButQuit.PerformClick()
                                  End Sub, Function(f) f.txtHost.Text = "sftp.shop.org")
        OnForm(Of FormMain2)(Sub(f)
                                 f.ComboBox1.SelectedIndex = 0
                                 f.butEditServer.PerformClick()
                             End Sub)
        ' other's domain matches no account, so Refresh shows the refresh-failure message answered
        ' next.
        OnForm(Of FormConnection)(Sub(f) f.ButtonRefresh.PerformClick())
        Answer()
        OnForm(Of FormConnection)(Sub(f) f.ButQuit.PerformClick())
        OnForm(Of FormMain2)(Sub(f) f.ButQuit.PerformClick())
        UploadSite()
        ' Refreshing selects SFTP port 22. The expiry shown is one year after the registration
        ' date, in the current culture's long date format.
        Assert.That(copied, [Is].EqualTo("sftp.shop.org|shopper|pw2|22|shop.example.org|" & New Date(2026, 1, 10).ToLongDateString() & "|www"))
        Assert.That(Messages, [Is].EqualTo({strings.ResourceManager.GetString("RES_REFRESHWEBSOL")}))
    End Sub

    <Test>
    Public Sub ImportListsEverySourceAndFillsTheDialog()
        Context.CoreCtx.SerialNumber = "SN-IMPORT"
        ApiClient.RegisterAccount("SN-IMPORT", New FetchHostingResponse.FetchHostingItem With {.Domain = "ws.example.org", .Servername = "sftp.ws.org", .Username = "wsuser", .Password = "wspw", .RemoteFolder = "www", .Regdate = New Date(2025, 2, 1)})
        ' A JSON file in the project folder is one import source; its port is given as a string.
        File.WriteAllText(ProjectDir & "ftpcopydir.json", "{" & vbCrLf & "  ""host"": ""ftp.copydir.org""," & vbCrLf & "  ""port"": ""2121""," & vbCrLf & "  ""username"": ""cd""," & vbCrLf & "  ""password"": ""cdpw""," & vbCrLf & "  ""remoteFolder"": ""/site""" & vbCrLf & "}")
        Project.FTPaddress = "ftp.project.org"
        Project.FTPuser = "proj"
        ' The manager entries go under the Visual Basic program-settings key, which setup clears
        ' before each test.
        SaveSetting("DALSATIX FTP Site Manager", "Connections", "count", "1")
        SaveSetting("DALSATIX FTP Site Manager", "Connections\Connection1", "EntryName", "Manager entry")
        SaveSetting("DALSATIX FTP Site Manager", "Connections\Connection1", "HostName", "ftp.manager.org")
        ' The manager entry stores no port, so the default 21 applies.
        SaveSetting("DALSATIX FTP Site Manager", "Connections\Connection1", "Username", "mgr")
        ' The password is stored encrypted, in the form the import decrypts back to the plain
        ' text.
        SaveSetting("DALSATIX FTP Site Manager", "Connections\Connection1", "Password", New Crypto(0).Encrypt("mgrpw", "DalsaTix.GalleTo.Globals"))
        SaveSetting("DALSATIX FTP Site Manager", "Connections\Connection1", "RemoteDir", "/htdocs")
        Dim rows As String = "", filled As String = ""
        OnForm(Of FormMain2)(Sub(f) f.butNewServer.PerformClick(), HasItems)
        OnForm(Of FormConnection)(Sub(f) f.butImport.PerformClick())
        OnForm(Of FormImportedConnections)(Sub(f)
                                               ' Each row holds the source name, then subitem 2 for
                                               ' the user and subitem 3 for the folder. The
                                               ' project's settings carry no folder, so that part
                                               ' is empty.
                                               rows = String.Join(",", f.ListView1.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & ":" & i.SubItems(2).Text & ":" & i.SubItems(3).Text))
                                               ' OK with no row selected is refused with the
                                               ' select-one message, answered next.
                                               f.ButOK.PerformClick()
                                           End Sub)
        Answer()
        OnForm(Of FormImportedConnections)(Sub(f)
                                               f.ListView1.Items(0).Selected = True
                                               ' OnDoubleClick is protected, so it is invoked
                                               ' through reflection. This stands in for a
                                               ' double-click on the first row, the JSON source.
                                               f.ListView1.GetType().GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.ListView1, {EventArgs.Empty})
                                           End Sub)
        OnForm(Of FormConnection)(Sub(f)
                                      filled = String.Join("|", f.txtHost.Text, f.txtPort.Text, f.txtUsername.Text, f.txtPassword.Text, f.txtRemoteDir.Text)
                                      f.ButQuit.PerformClick()
                                  End Sub, Function(f) f.txtHost.Text <> "")
        OnForm(Of FormMain2)(Sub(f) f.ButQuit.PerformClick())
        UploadSite()
        Assert.That(rows, [Is].EqualTo("FTPCopyDir:cd:/site,FTP Site Uploader:proj:,FTP Site Manager:mgr:/htdocs,Web Solution:wsuser:www"))
        Assert.That(Messages, [Is].EqualTo({strings.ResourceManager.GetString("RES_SELECT1CON")}))
        ' Port 2121 and the folder come from the JSON file.
        Assert.That(filled, [Is].EqualTo("ftp.copydir.org|2121|cd|cdpw|/site"))
    End Sub

    <Test>
    Public Sub ImportWithNothingToImportSaysSo()
        ' No account is registered for this serial, and there is no project FTP address, JSON file
        ' or manager entry. Import therefore finds nothing.
        Context.CoreCtx.SerialNumber = "SN-EMPTY"
        ' A saved entry makes FormMain2 open with its list rather than the new-connection dialog.
        SaveConnections("", "", Server("alpha"))
        OnForm(Of FormMain2)(Sub(f) f.butNewServer.PerformClick(), HasItems)
        OnForm(Of FormConnection)(Sub(f) f.butImport.PerformClick())
        Answer()
        OnForm(Of FormConnection)(Sub(f) f.ButQuit.PerformClick())
        OnForm(Of FormMain2)(Sub(f) f.ButQuit.PerformClick())
        UploadSite()
        Assert.That(Messages, [Is].EqualTo({strings.ResourceManager.GetString("RES_NOIMPORTS")}))
    End Sub
End Class
