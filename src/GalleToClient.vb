Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Xceed.FileSystem
Imports Xceed.Ftp
Imports Xceed.SSH.Client
Imports Xceed.SSH.Core
Imports System.Resources
Imports LMObjectsFactoryCommon


Public Class GalleToClient

    ''' <summary>
    ''' Serves the plain and TLS/SSL connection types; its State drives the busy and connected
    ''' checks whenever no SFTP session exists.
    ''' </summary>
    Private WithEvents m_ftpClient As FtpClient
    Private WithEvents m_sshClient As SSHClient

    ''' <summary>
    ''' Not Nothing only while an SFTP connection is open; each transfer method tests it to choose
    ''' SFTP over FTP, so closing must reset it to Nothing.
    ''' </summary>
    Private WithEvents m_sftpSession As SFtpSession

    ''' <summary>
    ''' Passed to CopyTo in SendFile so SFTP uploads report progress through
    ''' m_events_ByteProgression.
    ''' </summary>
    Private WithEvents m_events As New FileSystemEvents()
    Private m_resman As New ResourceManager("GALLETO.strings", Me.GetType().Assembly)
    Private m_cultureInfo As CultureInfo

    ''' <summary>
    ''' Returned by FtpOperationInProgress while an SFTP session exists.
    ''' </summary>
    Private m_operationInProgress As Boolean = False
    ''' <summary>
    ''' Remote folder tracked on the client side for SFTP calls, which build paths from it; Connect
    ''' resets it to ".".
    ''' </summary>
    Private m_currentPath As String

    ''' <summary>
    ''' One progress event for both protocols, so listeners need not know which transfer path is
    ''' active.
    ''' </summary>
    Public Event FileTransferStatusEvent(ByVal sender As Object, ByVal e As FileTransferStatusEventArgs)

    Public Class FileTransferStatusEventArgs
        Inherits EventArgs

        Public Property BytesTransferred As Long
        Public Property BytesPerSecond As Long
    End Class


    Public ReadOnly Property FtpOperationInProgress() As Boolean
        Get
            ' In FTP mode, busy means any client state other than Disconnected, Connected or None,
            ' such as a transfer in progress.
            If (m_sftpSession Is Nothing) Then
                'Either FTP is active or SFTP is active
                Return (m_ftpClient.State <> FtpClientState.Disconnected) And (m_ftpClient.State <> FtpClientState.Connected) And (m_ftpClient.State <> FtpClientState.None)
            Else
                Return m_operationInProgress
            End If
        End Get
    End Property

    Public ReadOnly Property CurrentlyConnected() As Boolean
        Get
            ' Any exception while reading a client state is reported as not connected.
            Try
                If (m_sftpSession Is Nothing) Then
                    'Either FTP is active or SFTP is active
                    Return (m_ftpClient.State <> FtpClientState.None)
                Else
                    Return (m_sshClient.State <> SSHConnectionManager.States.Idle)
                End If
            Catch
                Return False
            End Try

        End Get
    End Property

    Public Sub New()
        m_cultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        ' A failure to set the license keys only shows a warning; the clients are still created
        ' below.
        Try
            Xceed.Ftp.Licenser.LicenseKey = "<XCEED-FTP-LICENSE-KEY>"
            Xceed.SSH.Client.Licenser.LicenseKey = "<XCEED-SFTP-LICENSE-KEY>"
        Catch ex As Exception
            MsgBox(m_resman.GetString("RES_XCEED_LICENSE_ERROR"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, m_resman.GetString("RES_WARNING"))
        End Try

        m_ftpClient = New FtpClient()
        ' Both clients get the same value of 300; the SSH client's property is in seconds.
        m_ftpClient.Timeout = 300

        m_sshClient = New Xceed.SSH.Client.SSHClient
        m_sshClient.TimeoutSeconds = 300
    End Sub


    ''' <summary>
    ''' Tears down any open FTP or SFTP connection first, returning False if a client does not get
    ''' back to its idle state, then connects by server.authType; returns True only when no
    ''' exception was thrown during connection and login.
    ''' </summary>
    Public Function Connect(ByVal server As DALSATIXHostingServer) As Boolean
        Dim finalHost As String

        If m_ftpClient.State = FtpClientState.Connected Then
            Try
                CloseFtp()
            Catch ex As FtpException
                ' The message shows the reply text from an inner FtpReplyException when present,
                ' otherwise the outer message plus any inner one.
                If (ex.InnerException Is Nothing) Then
                    MsgBox(m_resman.GetString("DisconnectFailed") & vbCrLf & vbCrLf & m_resman.GetString("ServerMsg") & vbCrLf & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                ElseIf (TypeOf (ex.InnerException) Is Xceed.Ftp.FtpReplyException) Then
                    MsgBox(m_resman.GetString("DisconnectFailed") & vbCrLf & vbCrLf & m_resman.GetString("ServerMsg") & vbCrLf & ex.InnerException.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                Else
                    MsgBox(m_resman.GetString("DisconnectFailed") & vbCrLf & vbCrLf & m_resman.GetString("ServerMsg") & vbCrLf & ex.Message & vbCrLf & ex.InnerException.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                End If
            Catch ex As Exception
                MsgBox(m_resman.GetString("DisconnectFailed") & vbCrLf & vbCrLf & m_resman.GetString("ServerMsg") & vbCrLf & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                ' Only a non-FTP exception aborts here; an FtpException falls through to the state
                ' check below.
                Return False
            End Try
        End If
        ' The FTP client must be back in the None state before a new connection; otherwise the
        ' user is asked to abort first.
        If (m_ftpClient.State <> FtpClientState.None) Then
            MsgBox(m_resman.GetString("AbortBeforeDisconnect"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Return False
        End If

        ' A leftover session object also triggers cleanup even when the SSH client no longer
        ' reports Connected.
        If (m_sshClient.State = SSHConnectionManager.States.Connected) Or (m_sftpSession IsNot Nothing) Then
            Try
                CloseSFtp()
            Catch ex As FtpException
                If (ex.InnerException Is Nothing) Then
                    MsgBox(m_resman.GetString("DisconnectFailed") & vbCrLf & vbCrLf & m_resman.GetString("ServerMsg") & vbCrLf & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                ElseIf (TypeOf (ex.InnerException) Is Xceed.Ftp.FtpReplyException) Then
                    MsgBox(m_resman.GetString("DisconnectFailed") & vbCrLf & vbCrLf & m_resman.GetString("ServerMsg") & vbCrLf & ex.InnerException.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                Else
                    MsgBox(m_resman.GetString("DisconnectFailed") & vbCrLf & vbCrLf & m_resman.GetString("ServerMsg") & vbCrLf & ex.Message & vbCrLf & ex.InnerException.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                End If
            Catch ex As Exception
                MsgBox(m_resman.GetString("DisconnectFailed") & vbCrLf & vbCrLf & m_resman.GetString("ServerMsg") & vbCrLf & TranslateXceedMsg(ex.Message, 0), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                Return False
            End Try
        End If
        ' The SSH client must be Idle before connecting again.
        If (m_sshClient.State <> SSHConnectionManager.States.Idle) Then
            MsgBox(m_resman.GetString("AbortBeforeDisconnect"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Return False
        End If

        ' Binary mode, passive transfers and a 15 keep-alive interval are set again before every
        ' connection.
        m_ftpClient.RepresentationType = RepresentationType.Binary
        m_ftpClient.PassiveTransfer = True
        m_ftpClient.KeepAliveInterval = 15

        finalHost = server.host.ToLower
        finalHost = Replace(finalHost, "ftp://", "")
        finalHost = Replace(finalHost, "http://", "")
        finalHost = Replace(finalHost, "https://", "")

        Try
            ' Every TLS and SSL choice negotiates TLS1; the explicit kinds connect in plain first
            ' and upgrade with Authenticate before Login, the implicit kinds negotiate inside
            ' Connect.
            Select Case server.authType
                Case AuthenticationType.NONE
                    m_ftpClient.Connect(finalHost, server.port)
                    m_ftpClient.Login(server.username, server.password)

                Case AuthenticationType.TLS_EXPLICIT
                    m_ftpClient.Connect(finalHost, server.port)
                    m_ftpClient.Authenticate(AuthenticationMethod.TLS1, VerificationFlags.None, Nothing)
                    m_ftpClient.Login(server.username, server.password)

                Case AuthenticationType.TLS_IMPLICIT
                    m_ftpClient.Connect(finalHost, server.port, AuthenticationMethod.TLS1, VerificationFlags.None, Nothing)
                    m_ftpClient.Login(server.username, server.password)

                Case AuthenticationType.SSL_EXPLICIT
                    m_ftpClient.Connect(finalHost, server.port)
                    m_ftpClient.Authenticate(AuthenticationMethod.TLS1, VerificationFlags.None, Nothing)
                    m_ftpClient.Login(server.username, server.password)

                Case AuthenticationType.SSL_IMPLICIT
                    m_ftpClient.Connect(finalHost, server.port, AuthenticationMethod.TLS1, VerificationFlags.None, Nothing)
                    m_ftpClient.Login(server.username, server.password)

                Case AuthenticationType.SFTP

                    ' The session is created only after SSH authentication succeeds, and from then
                    ' on the other methods use SFTP.
                    m_sshClient.Connect(finalHost, server.port)
                    m_sshClient.Authenticate(server.username, server.password)
                    m_sftpSession = New SFtpSession(m_sshClient)
                    m_sftpSession.Timeout = 300

            End Select

        Catch ex As FtpException
            If (ex.InnerException Is Nothing) Then
                MsgBox(m_resman.GetString("ConnectionFailed") & " (" & finalHost & ")" & vbCrLf & vbCrLf & m_resman.GetString("ServerMsg") & vbCrLf & ex.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            ElseIf (TypeOf (ex.InnerException) Is Xceed.Ftp.FtpReplyException) Then
                MsgBox(m_resman.GetString("ConnectionFailed") & " (" & finalHost & ")" & vbCrLf & vbCrLf & m_resman.GetString("ServerMsg") & vbCrLf & ex.InnerException.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            Else
                MsgBox(m_resman.GetString("ConnectionFailed") & " (" & finalHost & ")" & vbCrLf & vbCrLf & m_resman.GetString("ServerMsg") & vbCrLf & ex.Message & vbCrLf & ex.InnerException.Message, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            End If
            ' Closes whatever got partly opened so the next Connect starts from a clean state.
            If (m_ftpClient.State = FtpClientState.Connected) Then
                CloseFtp()
            End If
            If (m_sshClient.State = SSHConnectionManager.States.Connected) Then
                CloseSFtp()
            End If
            Return False
        Catch ex As Exception
            MsgBox(m_resman.GetString("ConnectionFailed") & " (" & finalHost & ")" & vbCrLf & vbCrLf & m_resman.GetString("ServerMsg") & vbCrLf & TranslateXceedMsg(ex.Message, 0), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
            If (m_ftpClient.State = FtpClientState.Connected) Then
                CloseFtp()
            End If
            If (m_sshClient.State = SSHConnectionManager.States.Connected) Then
                CloseSFtp()
            End If
            Return False
        End Try

        ' FTP keeps its own current folder on the server; this path is used only for building SFTP
        ' paths.
        m_currentPath = "."
        Return True
    End Function

    ''' <summary>
    ''' Closes only a client that reports Connected; the SFTP close also releases the session.
    ''' </summary>
    Public Sub Disconnect()
        If (m_ftpClient.State = FtpClientState.Connected) Then
            CloseFtp()
        End If
        If (m_sshClient.State = SSHConnectionManager.States.Connected) Then
            CloseSFtp()
        End If
    End Sub

    Public Sub ChangeCurrentFolder(ByVal folder As String)
        ' A leading slash is treated as rooted, so "/www" gives "./www"; any other name is joined
        ' to the current path with Path.Combine.
        If (folder.StartsWith("/")) Then
            m_currentPath = "." & folder
        Else
            m_currentPath = Path.Combine(m_currentPath, folder)
        End If

        ' With SFTP only the local path changes; with FTP the server is told as well.
        If (m_sftpSession Is Nothing) Then
            m_ftpClient.ChangeCurrentFolder(folder)
        End If
    End Sub

    Public Sub CreateFolder(ByVal folder As String)
        If (m_sftpSession Is Nothing) Then
            m_ftpClient.CreateFolder(folder)
        Else
            ' The SFTP folder is created only when it does not yet exist, so repeating the call
            ' for the same name has no effect.
            Dim sFolder = New SFtpFolder(m_sftpSession, Path.Combine(m_currentPath, folder))
            If Not sFolder.Exists Then
                sFolder.Create()
            End If
        End If
    End Sub

    Public Sub SendFile(ByVal localFileName As String, ByVal remoteFilename As String)
        If (m_sftpSession Is Nothing) Then
            ' The FTP client sends relative to the server's current folder set by
            ' ChangeCurrentFolder.
            m_ftpClient.SendFile(localFileName, remoteFilename, False)
        Else
            Dim local As New Xceed.FileSystem.DiskFile(localFileName)

            ' The remote file is resolved inside m_currentPath, so ChangeCurrentFolder must have
            ' run before the upload.
            Dim remoteFolder As AbstractFolder = New SFtpFolder(m_sftpSession, m_currentPath)
            Dim remote As AbstractFile = remoteFolder.GetFile(remoteFilename)
            ' Passing m_events makes the copy raise ByteProgression, which feeds
            ' FileTransferStatusEvent.
            local.CopyTo(m_events, Nothing, remote, True)
        End If
    End Sub

    Public Sub DeleteFile(ByVal filename As String)
        If (m_sftpSession Is Nothing) Then
            m_ftpClient.DeleteFile(filename)
        Else
            ' As with SendFile, the name is resolved inside m_currentPath.
            Dim remoteFolder As AbstractFolder = New SFtpFolder(m_sftpSession, m_currentPath)
            Dim remote As AbstractFile = remoteFolder.GetFile(filename)
            remote.Delete()
        End If
    End Sub

    ''' <summary>
    ''' Acts on the FTP client only.
    ''' </summary>
    Public Sub Abort()
        m_ftpClient.Abort()
    End Sub

    ''' <summary>
    ''' Looks up "XCeedMsg_" plus the number, for example "XCeedMsg_0" for the 0 that every shown
    ''' caller passes, and falls back to the untranslated message when the resource is missing.
    ''' </summary>
    Private Function TranslateXceedMsg(ByVal englishMsg As String, ByVal errNum As Integer) As String
        Dim strFinalMsg As String

        strFinalMsg = m_resman.GetString("XCeedMsg_" & errNum)
        If (strFinalMsg Is Nothing) Then
            strFinalMsg = englishMsg
        End If
        Return strFinalMsg
    End Function

    Private Sub CloseFtp()
        ' Aborting first stops any running transfer before the disconnect.
        m_ftpClient.Abort()
        m_ftpClient.Disconnect()
    End Sub

    Private Sub CloseSFtp()
        ' The session is disconnected and disposed before the SSH client, and the field is cleared
        ' so later calls return to FTP mode.
        If (m_sftpSession IsNot Nothing) Then
            m_sftpSession.Disconnect()
            m_sftpSession.Dispose()
            m_sftpSession = Nothing
        End If

        m_sshClient.Disconnect()
    End Sub

    Private Sub m_ftpClient_FileTransferStatus(sender As Object, e As Xceed.Ftp.FileTransferStatusEventArgs) Handles m_ftpClient.FileTransferStatus
        Dim newArgs As FileTransferStatusEventArgs = New FileTransferStatusEventArgs()
        ' Both speed and byte count are copied from the FTP event.
        newArgs.BytesPerSecond = e.BytesPerSecond
        newArgs.BytesTransferred = e.BytesTransferred

        RaiseEvent FileTransferStatusEvent(Me, newArgs)
    End Sub

    Private Sub m_events_ByteProgression(sender As Object, e As Xceed.FileSystem.ByteProgressionEventArgs) Handles m_events.ByteProgression
        Dim newArgs As FileTransferStatusEventArgs = New FileTransferStatusEventArgs()
        ' Only the current file's processed byte count is set; BytesPerSecond keeps its default of
        ' 0 for SFTP uploads.
        newArgs.BytesTransferred = e.CurrentFileBytes.Processed

        RaiseEvent FileTransferStatusEvent(Me, newArgs)
    End Sub
End Class
