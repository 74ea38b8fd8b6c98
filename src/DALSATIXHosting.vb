' Keeps the list of upload server connections and moves it between the current user's registry, an
' ini file under the kernel's ScnPath, and several other sources. Save and Load use the same
' layout: a count plus numbered Connection subkeys, and the default connection name and remote
' folder in the ini file. The other loaders add connections from the open project's FTP settings,
' from ftpcopydir.json, from another tool's saved settings, and from hosting accounts that the web
' API returns for this serial and activation key. Every loader appends to the shared m_servers
' list, so LoadAllServers clears it before it calls Load and then the fetch.
Imports Microsoft.Win32
Imports System.Web

Public Class DALSATIXHosting
    Public m_lastError As String = ""
    Public m_servers As New ArrayList
    ''' <summary>
    ''' Save encrypts each password and Load decrypts it with the same "Password" key, so a stored
    ''' password comes back unchanged. The provider is picked by casting 0 to the Providers enum.
    ''' </summary>
    Public g_crypto As New LMWebCreatorKernelRes11.Crypto(CType(0, LMWebCreatorKernelRes11.Crypto.Providers))
    Public m_defaultCon As String = ""
    Public m_remoteFolder As String = ""
    ''' <summary>
    ''' The serial and activation key are read once at construction and later sent to FetchHosting.
    ''' </summary>
    Dim m_serial As String
    Dim m_key As String
    Public m_proj As LMHypAppWRP11.CLMProject

    Public Sub New(proj As LMHypAppWRP11.CLMProject)
        m_serial = LMWebCreatorCommon.Context.CoreCtx.SerialNumber
        m_key = LMWebCreatorCommon.Context.CoreCtx.ActivationKey
        m_proj = proj
    End Sub

    Public Sub Save()
        ' Nothing is written when there is no list or no project.
        If (m_servers Is Nothing) Then Exit Sub
        If (m_proj Is Nothing) Then Exit Sub
        If (m_defaultCon Is Nothing) Then m_defaultCon = ""

        Dim serversKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\DALSATIX\GALLETO")
        ' The count is written first. Load reads only Connection1 through Connection{count}, so
        ' any higher subkeys left from an earlier, longer list are ignored.
        serversKey.SetValue("count", m_servers.Count)
        ' Numbering starts at 1 to match the loop in Load.
        Dim i As Integer = 1

        For Each srv As DALSATIXHostingServer In m_servers
            Dim connectionKey As Microsoft.Win32.RegistryKey = serversKey.CreateSubKey("Connection" & i.ToString)
            connectionKey.SetValue("displayName", srv.displayName)
            connectionKey.SetValue("domain", srv.domain)
            connectionKey.SetValue("host", srv.host)
            connectionKey.SetValue("port", srv.port)
            ' Enums are stored as integers. GetValue in Load accepts both numeric and text values.
            connectionKey.SetValue("authType", CInt(srv.authType))
            connectionKey.SetValue("username", srv.username)
            connectionKey.SetValue("password", g_crypto.Encrypt(srv.password, "Password"))
            connectionKey.SetValue("folder", srv.folder)
            connectionKey.SetValue("defaultFolder", srv.defaultFolder)
            connectionKey.SetValue("type", CInt(srv.type))
            ' A date such as 5 March 2021 is stored as "2021-03-05" and split back on the dashes
            ' in Load.
            connectionKey.SetValue("creationDate", srv.creationDate.ToString("yyyy-MM-dd"))
            connectionKey.Close()
            i += 1
        Next
        serversKey.Close()

        Dim Path As String = CType(LMWebCreatorCommon.Context.AppCtx.Kernel, LMHypKernelWrp11.ILMKernel).ScnPath & "galleto.ini"
        ' The name is trimmed before it is stored, so spaces around it are not saved.
        m_defaultCon = m_defaultCon.Trim
        WritePrivateProfileString("Connection", "DisplayName", m_defaultCon, Path)
        WritePrivateProfileString("Connection", "RemoteFolder", m_remoteFolder, Path)
    End Sub

    ''' <summary>
    ''' The Unicode declaration binds to the W variant, so .NET strings pass as UTF-16.
    ''' </summary>
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (
                                     ByVal lpApplicationName As String,
                                     ByVal lpKeyName As String,
                                     ByVal lpString As String,
                                     ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' The caller passes a preallocated buffer of nSize characters. The function copies the value
    ''' into it and ends it with a null character.
    ''' </summary>
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (
                                     ByVal lpApplicationName As String,
                                     ByVal lpKeyName As String,
                                     ByVal lpDefault As String,
                                     ByVal lpReturnedString As String,
                                     ByVal nSize As Integer,
                                     ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' The result is "public_html", or "public_html/mobile" in the mobile context.
    ''' </summary>
    Public Function GetDefaultRemoteFolder() As String
        Dim result As String = "public_html"
        If (LMWebCreatorCommon.Context.CoreCtx.IsMobile) Then
            result += "/mobile"
        End If
        Return result
    End Function

    Public Sub Load()
        ' The key is opened read-only. If it was never saved, the result is Nothing and the list
        ' is left as it was.
        Dim serversKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\DALSATIX\GALLETO")
        If (serversKey Is Nothing) Then Exit Sub
        Dim totalcon As Integer = CInt(serversKey.GetValue("count", 0))

        For i As Integer = 1 To totalcon
            'Leemos la conexion
            Dim connectionKey As Microsoft.Win32.RegistryKey = serversKey.OpenSubKey("Connection" & i.ToString)
            If (connectionKey Is Nothing) Then Continue For

            ' The server starts with port 21, no authentication and the custom type, and then each
            ' field is replaced by the stored value when there is one.
            Dim srv As DALSATIXHostingServer = New DALSATIXHostingServer("", "", "", 21, AuthenticationType.NONE, "", "", "", GetDefaultRemoteFolder(), ConnectionType.CUSTOM, Nothing)
            srv.domain = CStr(connectionKey.GetValue("domain", ""))
            ' A missing display name falls back to the domain that was just read.
            srv.displayName = CStr(connectionKey.GetValue("displayName", srv.domain))
            srv.host = CStr(connectionKey.GetValue("host", ""))
            srv.port = CInt(connectionKey.GetValue("port", 21))
            srv.username = CStr(connectionKey.GetValue("username", ""))
            srv.password = g_crypto.Decrypt(CStr(connectionKey.GetValue("password", "")), "Password")
            srv.folder = CStr(connectionKey.GetValue("folder", ""))
            srv.defaultFolder = CStr(connectionKey.GetValue("defaultFolder", ""))
            srv.type = GetValue(connectionKey, "type", ConnectionType.CUSTOM)
            ' A missing auth type is inferred from the port: 22 gives SFTP, any other port gives
            ' NONE.
            srv.authType = GetValue(connectionKey, "authType", If(srv.port = 22, AuthenticationType.SFTP, AuthenticationType.NONE))

            Dim dateStr As String = CStr(connectionKey.GetValue("creationDate", "0001-01-01"))
            Dim dataParts As String() = dateStr.Split("-"c)
            ' "2021-03-05" splits into three parts and sets the date. The default "0001-01-01" is
            ' skipped, so creationDate keeps the Nothing passed to the constructor.
            If (dataParts.Count = 3) And (dataParts(0) <> "0001") Then
                srv.creationDate = New Date(CInt(dataParts(0)), CInt(dataParts(1)), CInt(dataParts(2)))
            End If
            connectionKey.Close()

            m_servers.Add(srv)
        Next
        serversKey.Close()

        Dim Path As String = CType(LMWebCreatorCommon.Context.AppCtx.Kernel, LMHypKernelWrp11.ILMKernel).ScnPath & "galleto.ini"
        ' The buffer is 250 spaces. The API writes the value followed by a null character, and
        ' Left keeps only the text before that null.
        Dim Buffer As String = Space(250)
        GetPrivateProfileString("Connection", "DisplayName", "", Buffer, 250, Path)
        Dim pos As Integer = Buffer.IndexOf(vbNullChar)
        m_defaultCon = Left(Buffer, pos)

        Buffer = Space(250)
        GetPrivateProfileString("Connection", "RemoteFolder", "", Buffer, 250, Path)
        pos = Buffer.IndexOf(vbNullChar)
        m_remoteFolder = Left(Buffer, pos)
    End Sub

    Public Sub LoadProjectConnection()
        If (m_proj.FTPaddress <> "") And (m_proj.FTPaddress <> "ftp://") Then
            Dim srv As DALSATIXHostingServer
            srv = New DALSATIXHostingServer(m_proj.FTPaddress, m_proj.FTPaddress, m_proj.FTPaddress, m_proj.FTPport, AuthenticationType.NONE, m_proj.FTPuser, m_proj.FTPpassword, m_proj.FTPremotedir, m_proj.FTPremotedir, ConnectionType.CUSTOM, Nothing)
            m_servers.Add(srv)
        End If
    End Sub

    ''' <summary>
    ''' Reads the FTPCopyDir connection from ftpcopydir.json in the project folder, one
    ''' "key": "value", pair a line. Without the file, or without a host, nothing is added.
    ''' </summary>
    Public Sub LoadFTPCopyDirConnection()
        Dim Path As String = CType(LMWebCreatorCommon.Context.AppCtx.Kernel, LMHypKernelWrp11.ILMKernel).ScnPath & "ftpcopydir.json"
        If Not IO.File.Exists(Path) Then Exit Sub
        ' The file is split into trimmed lines. Each field is found by its quoted key and read
        ' from the text after the first colon.
        Dim lines As New StringArray(IO.File.ReadAllText(Path))
        Dim Value = Function(tag As String) As String
                        ' The key is searched with its quotes, so "host" does not match inside a
                        ' longer key such as "hostname". A key that is missing yields "".
                        Dim i As Integer = lines.LocateTag("""" & tag & """")
                        If i = -1 Then Return ""
                        Return lines.ParseValue(lines(i))
                    End Function
        Dim host As String = Value("host")
        If host = "" Then Exit Sub
        Dim port As Integer
        ' A missing or non-numeric port falls back to 21. Port 22 then selects SFTP
        ' authentication.
        If Not Integer.TryParse(Value("port"), port) Then port = 21
        Dim srv As New DALSATIXHostingServer(host, host, host, port, If(port = 22, AuthenticationType.SFTP, AuthenticationType.NONE), Value("username"), Value("password"), Value("remoteFolder"), Value("remoteFolder"), ConnectionType.CUSTOM, Nothing)
        m_servers.Add(srv)
    End Sub

    Public Sub LoadSiteManagerServers()
        ' GetSetting reads the Visual Basic program settings area of the current user's registry,
        ' under the given application name, with numbered Connection sections.
        Dim Total As Integer = CInt(GetSetting("DALSATIX FTP Site Manager", "Connections", "count", "0"))
        Dim srv As DALSATIXHostingServer
        For i As Integer = 1 To Total
            srv = New DALSATIXHostingServer("", "", "", 21, AuthenticationType.NONE, "", "", "", "", ConnectionType.CUSTOM, Nothing)
            srv.displayName = GetSetting("DALSATIX FTP Site Manager", "Connections\Connection" & i, "EntryName", "")
            srv.domain = ""
            srv.host = GetSetting("DALSATIX FTP Site Manager", "Connections\Connection" & i, "HostName", "")
            srv.port = CInt(GetSetting("DALSATIX FTP Site Manager", "Connections\Connection" & i, "Port", "21"))
            srv.username = GetSetting("DALSATIX FTP Site Manager", "Connections\Connection" & i, "Username", "")
            ' These passwords are decrypted with a different key from the one Save uses. The
            ' domain is left blank and the default folder copies the remote directory.
            srv.password = g_crypto.Decrypt(GetSetting("DALSATIX FTP Site Manager", "Connections\Connection" & i, "Password", ""), "DalsaTix.GalleTo.Globals")
            srv.folder = GetSetting("DALSATIX FTP Site Manager", "Connections\Connection" & i, "RemoteDir", "")
            srv.defaultFolder = srv.folder
            m_servers.Add(srv)
        Next
    End Sub

    ''' <summary>
    ''' Reads an enum from the registry whether it was stored as text or as a number, and returns
    ''' defaultValue when the value is missing or unreadable.
    ''' </summary>
    Private Function GetValue(Of TEnum As Structure)(sKey As RegistryKey, name As String, defaultValue As TEnum) As TEnum
        If Not GetType(TEnum).IsEnum Then Throw New ArgumentException("TEnum must be an Enum type.")
        Try
            ' Si el valor se guardó como texto
            If sKey.GetValueKind(name) = RegistryValueKind.String Then
                Dim strValue As String = DirectCast(sKey.GetValue(name, ""), String)
                If String.IsNullOrEmpty(strValue) Then Return defaultValue
                Dim result As TEnum = defaultValue
                ' A text value is parsed by enum member name, for example "SFTP". Text that does
                ' not parse returns the default.
                If [Enum].TryParse(strValue, result) Then
                    Return result
                Else
                    Return defaultValue
                End If
            Else
                ' Lo leyó como número
                Return CType(sKey.GetValue(name, defaultValue), TEnum)
            End If
        Catch err As IO.IOException
            ' GetValueKind throws IOException when the named value does not exist, so a missing
            ' value returns the default.
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' The list is rebuilt from scratch: saved connections first, then the API merge, which can
    ''' update them. The fetch does not show errors.
    ''' </summary>
    Public Async Function LoadAllServers() As Task
        m_servers = New ArrayList
        Load()
        Await FetchWebSolutions(True)
    End Function

    Public Delegate Function FetchWebSolutionsDelegate(silentFail As Boolean) As Task
    Public Async Function FetchWebSolutions(silentFail As Boolean) As Task
        Using f As New FormWait()
            ' When the call arrives off the UI thread it is re-invoked through the form and this
            ' call returns at once.
            If (f.InvokeRequired) Then
                Dim d As New FetchWebSolutionsDelegate(AddressOf FetchWebSolutions)
                f.Invoke(d, New Object() {silentFail})
                Return
            Else
                f.Show()
                ' DoEvents lets the wait form paint before the network call starts.
                Application.DoEvents()
            End If

            Try
                Dim Api As New LMWebCreatorKernelRes11.ApiClient()
                Dim res As LMWebCreatorKernelRes11.FetchHostingResponse = Await Api.FetchHosting(m_serial, m_key)
                For Each hostingItem As LMWebCreatorKernelRes11.FetchHostingResponse.FetchHostingItem In res
                    Dim found As Boolean = False
                    For Each srv As DALSATIXHostingServer In m_servers
                        ' A hosting item updates every saved server with the same domain that has
                        ' one of the two hosting types. Its password, default folder and creation
                        ' date are refreshed, and the other fields keep their saved values.
                        If (hostingItem.Domain = srv.domain) And ((srv.type = ConnectionType.WEBSOLUTION) Or (srv.type = ConnectionType.LMSOFTHOSTING)) Then
                            found = True
                            srv.password = hostingItem.Password
                            srv.defaultFolder = hostingItem.RemoteFolder
                            srv.creationDate = hostingItem.Regdate
                        End If
                    Next

                    If (Not found) Then
                        ' A domain not yet in the list is added as a hosting connection on port 22
                        ' with SFTP, and the server name from the response is used as the host.
                        Dim servidor As New DALSATIXHostingServer(hostingItem.Domain, hostingItem.Domain, hostingItem.Servername, 22, AuthenticationType.SFTP, hostingItem.Username, hostingItem.Password, hostingItem.RemoteFolder, hostingItem.RemoteFolder, ConnectionType.LMSOFTHOSTING, hostingItem.Regdate)
                        m_servers.Add(servidor)
                    End If
                Next
            Catch exh As HttpException
                ' HTTP errors show a message box only when silentFail is False. Any other
                ' exception ends the merge without a message.
                If (Not silentFail) Then MessageBox.Show(exh.Message, strings.RES_ERROR, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception

            Finally
                ' The wait form is hidden on every path before Using disposes it.
                f.Hide()
            End Try
        End Using
    End Function
End Class

''' <summary>
''' Holds one connection's settings as public fields, so loaders can fill them one at a time after
''' construction.
''' </summary>
Public Class DALSATIXHostingServer
    Public displayName As String
    Public domain As String
    Public host As String
    Public port As Integer
    Public authType As AuthenticationType
    Public username As String
    Public password As String
    Public folder As String
    Public defaultFolder As String
    Public type As ConnectionType
    Public creationDate As Date

    ''' <summary>
    ''' Passing Nothing for p_creation gives Date.MinValue, the same 0001-01-01 value that Load
    ''' treats as "no date".
    ''' </summary>
    Public Sub New(p_displayName As String, p_domain As String, p_host As String, p_port As Integer, p_authType As AuthenticationType, p_username As String, p_password As String, p_folder As String, p_defaultFolder As String, p_type As ConnectionType, p_creation As Date)
        displayName = p_displayName
        domain = p_domain
        host = p_host
        port = p_port
        authType = p_authType
        username = p_username
        password = p_password
        folder = p_folder
        defaultFolder = p_defaultFolder
        type = p_type
        creationDate = p_creation
    End Sub

    ''' <summary>
    ''' Anything that formats the object as text shows its display name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return displayName
    End Function
End Class

''' <summary>
''' Splits a text buffer into trimmed lines and looks them up by case-insensitive substring, which
''' is enough for files with one "key": "value" pair per line.
''' </summary>
Public Class StringArray
    Inherits ArrayList

    'convert a buffer to string array
    Public Sub New(ByVal buff As String)
        Dim strings() As String
        Dim temp As String
        ' The text is split on line feeds only. The Trim that follows removes any carriage return
        ' left from CRLF line endings.
        strings = buff.Split(vbLf)
        For Each temp In strings
            Add(temp.Trim)
        Next
    End Sub

    Public Function LocateTag(ByVal tag As String) As Integer
        Return LocateTag(tag, 0)
    End Function

    ''' <summary>
    ''' Returns the index of the first line at or after start that contains tag, ignoring case, or
    ''' -1 when no line does.
    ''' </summary>
    Public Function LocateTag(ByVal tag As String, ByVal start As Integer) As Integer
        Dim i As Integer
        For i = start To Count - 1
            If Item(i).ToString.ToUpper.Contains(tag.ToUpper) Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Takes the text after the first colon, so a value that itself contains a colon stays whole.
    ''' </summary>
    Public Function ParseValue(ByVal tag As String) As String
        Dim pos As Integer
        Dim value As String
        pos = tag.IndexOf(":")
        If pos = -1 Then
            Return ""
        End If
        value = tag.Substring(pos + 1)
        ' Removes surrounding spaces, quotes and commas, so the line "port": "2121", gives 2121.
        value = value.Trim(" "c, """"c, ","c)
        Return value
    End Function
End Class
