' Stand-in for the FTP part of the commercial Xceed FTP/SFTP component (Xceed.Ftp), written over
' FluentFTP. Only the members GALLETO calls are here.
Imports System.Diagnostics
Imports System.Linq
Imports System.Net.NetworkInformation
Imports System.Reflection
Imports System.Security.Cryptography.X509Certificates
Imports FluentFTP

Namespace Xceed.Ftp

    Public Enum FtpClientState
        ''' <summary>Before Connect and after Disconnect.</summary>
        None
        ''' <summary>Connected and idle.</summary>
        Connected
        ''' <summary>A command or a transfer is running.</summary>
        Busy
        ''' <summary>Part of the original component's states; this stand-in never enters it.</summary>
        Disconnected
    End Enum

    Public Enum RepresentationType
        Binary
    End Enum

    ''' <summary>Maps to the TLS versions the runtime negotiates by default.</summary>
    Public Enum AuthenticationMethod
        TLS1
    End Enum

    Public Enum VerificationFlags
        ''' <summary>Accept any server certificate.</summary>
        None
    End Enum

    Public Class Licenser
        Protected Sub New()
        End Sub

        ''' <summary>This stand-in has no licence keys: every key is refused.</summary>
        Public Shared WriteOnly Property LicenseKey As String
            Set(value As String)
                Throw New ArgumentException("The license key is not valid.")
            End Set
        End Property
    End Class

    ''' <summary>A failed FTP operation. A refusal by the server comes as an FtpReplyException inner exception.</summary>
    Public Class FtpException
        Inherits Exception

        Public Sub New(message As String, Optional innerException As Exception = Nothing)
            MyBase.New(message, innerException)
        End Sub
    End Class

    ''' <summary>The server's negative reply, e.g. "550 Create directory operation failed."</summary>
    Public Class FtpReplyException
        Inherits Exception

        Public Sub New(message As String, Optional innerException As Exception = Nothing)
            MyBase.New(message, innerException)
        End Sub
    End Class

    Public Class FileTransferStatusEventArgs
        Inherits EventArgs

        Public Sub New(bytesTransferred As Long, bytesPerSecond As Long)
            Me.BytesTransferred = bytesTransferred
            Me.BytesPerSecond = bytesPerSecond
        End Sub

        ''' <summary>Bytes of the current file sent so far.</summary>
        Public ReadOnly Property BytesTransferred As Long
        Public ReadOnly Property BytesPerSecond As Long
    End Class

    ''' <summary>
    ''' Connect and Authenticate only record the settings; Login opens the FluentFTP connection
    ''' (FluentFTP negotiates TLS and logs in within one Connect call).
    ''' </summary>
    Public Class FtpClient
        Private m_client As FluentFTP.FtpClient
        Private m_host As String
        Private m_port As Integer
        Private m_encryption As FtpEncryptionMode
        Private m_state As FtpClientState = FtpClientState.None
        Private m_abort As Integer

        Public Event FileTransferStatus As EventHandler(Of FileTransferStatusEventArgs)

        Shared Sub New()
            EnableMonoCloseNotify()
        End Sub

        Public ReadOnly Property State As FtpClientState
            Get
                Return m_state
            End Get
        End Property

        ''' <summary>Seconds.</summary>
        Public Property Timeout As Integer = 120
        ''' <summary>Recorded only: every transfer is binary.</summary>
        Public Property RepresentationType As RepresentationType = RepresentationType.Binary
        Public Property PassiveTransfer As Boolean = True
        ''' <summary>Seconds. Recorded only: this stand-in sends no keep-alive commands.</summary>
        Public Property KeepAliveInterval As Integer

        Public Sub Connect(host As String, port As Integer)
            If m_state <> FtpClientState.None Then Throw New FtpException("The client is already connected.")
            m_host = host
            m_port = port
            m_encryption = FtpEncryptionMode.None
            m_state = FtpClientState.Connected
        End Sub

        ''' <summary>Implicit TLS: the connection is encrypted from the start. GALLETO sends no client certificate.</summary>
        Public Sub Connect(host As String, port As Integer, method As AuthenticationMethod, flags As VerificationFlags, certificate As X509Certificate)
            Connect(host, port)
            m_encryption = FtpEncryptionMode.Implicit
        End Sub

        ''' <summary>Explicit TLS (AUTH TLS), between Connect and Login. GALLETO sends no client certificate.</summary>
        Public Sub Authenticate(method As AuthenticationMethod, flags As VerificationFlags, certificate As X509Certificate)
            If m_state <> FtpClientState.Connected OrElse m_client IsNot Nothing Then
                Throw New FtpException("Authenticate must come after Connect and before Login.")
            End If
            m_encryption = FtpEncryptionMode.Explicit
        End Sub

        Public Sub Login(user As String, password As String)
            Run("Login", Sub()
                             If m_client IsNot Nothing Then m_client.Dispose()
                             m_client = New FluentFTP.FtpClient(m_host, user, password, m_port)
                             Dim config = m_client.Config
                             config.EncryptionMode = m_encryption
                             config.ValidateAnyCertificate = True
                             config.DataConnectionType = If(PassiveTransfer, FtpDataConnectionType.AutoPassive, FtpDataConnectionType.AutoActive)
                             config.ConnectTimeout = Timeout * 1000
                             config.ReadTimeout = Timeout * 1000
                             config.DataConnectionConnectTimeout = Timeout * 1000
                             config.DataConnectionReadTimeout = Timeout * 1000
                             m_client.Connect()
                         End Sub)
        End Sub

        Public Sub ChangeCurrentFolder(folder As String)
            Command("CWD " & folder)
        End Sub

        ''' <summary>Fails when the folder exists already.</summary>
        Public Sub CreateFolder(folder As String)
            Command("MKD " & folder)
        End Sub

        Public Sub DeleteFile(remotePath As String)
            Command("DELE " & remotePath)
        End Sub

        ''' <summary>
        ''' Replaces remotePath (GALLETO never appends). Raises FileTransferStatus after each chunk.
        ''' Abort stops it between chunks.
        ''' </summary>
        Public Sub SendFile(localPath As String, remotePath As String, append As Boolean)
            RequireLogin()
            Run("Sending " & remotePath, Sub() Upload(localPath, remotePath))
        End Sub

        ''' <summary>
        ''' Stops a running SendFile (from any thread) between two chunks; the connection stays
        ''' usable. Does nothing when no operation runs.
        ''' </summary>
        Public Sub Abort()
            If m_state = FtpClientState.Busy Then Interlocked.Exchange(m_abort, 1)
        End Sub

        Public Sub Disconnect()
            If m_state = FtpClientState.Busy Then Throw New FtpException("An operation is in progress.")
            Dim client = m_client
            m_client = Nothing
            m_state = FtpClientState.None
            If client Is Nothing Then Return
            Try
                client.Disconnect()
            Catch ex As Exception
                Throw New FtpException("Disconnect failed: " & ex.Message, ex)
            Finally
                client.Dispose()
            End Try
        End Sub

        Private Sub Upload(localPath As String, remotePath As String)
            Using input = File.OpenRead(localPath)
                Dim output = m_client.OpenWrite(remotePath, FtpDataType.Binary, False)
                Dim aborted = False
                Dim sent As Long = 0
                Dim watch = Stopwatch.StartNew()
                Try
                    Dim buffer(65535) As Byte
                    Do
                        If Volatile.Read(m_abort) <> 0 Then
                            aborted = True
                            Exit Do
                        End If
                        Dim count = input.Read(buffer, 0, buffer.Length)
                        If count = 0 Then Exit Do
                        output.Write(buffer, 0, count)
                        sent += count
                        Dim seconds = Math.Max(watch.Elapsed.TotalSeconds, 0.001)
                        RaiseEvent FileTransferStatus(Me, New FileTransferStatusEventArgs(sent, CLng(sent / seconds)))
                    Loop
                Finally
                    output.Dispose()
                End Try
                Dim reply = m_client.GetReply()
                If aborted Then Throw New FtpException("The transfer of " & remotePath & " was aborted.")
                If Not reply.Success Then Throw ReplyError("Sending " & remotePath, reply)
            End Using
        End Sub

        Private Sub Command(text As String)
            RequireLogin()
            Run(text, Sub()
                          Dim reply = m_client.Execute(text)
                          If Not reply.Success Then Throw ReplyError(text, reply)
                      End Sub)
        End Sub

        Private Sub RequireLogin()
            If m_client Is Nothing Then Throw New FtpException("The client is not logged in.")
        End Sub

        ''' <summary>
        ''' Runs one operation in the Busy state and turns library errors into FtpException. After a
        ''' failure that is not the server's reply, the state goes back to None if the control
        ''' connection is lost.
        ''' </summary>
        Private Sub Run(what As String, action As Action)
            If m_state <> FtpClientState.Connected Then Throw New FtpException(what & ": the client is not connected or is busy.")
            m_state = FtpClientState.Busy
            Dim lost = False
            Try
                action()
            Catch ex As FtpException
                Throw
            Catch ex As FluentFTP.Exceptions.FtpCommandException
                Throw New FtpException(what & " failed.", New FtpReplyException(ex.Message, ex))
            Catch ex As Exception
                lost = Not ControlConnectionOpen()
                Throw New FtpException(what & " failed: " & ex.Message, ex)
            Finally
                Interlocked.Exchange(m_abort, 0)
                m_state = FtpClientState.Connected
                If lost Then
                    m_client.Config.DisconnectWithQuit = False ' no server to answer QUIT
                    m_client.Dispose()
                    m_client = Nothing
                    m_state = FtpClientState.None
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Whether FluentFTP's control connection is still open at both ends. FluentFTP itself only
        ''' notices a server that has closed it when its next command times out. A server that has
        ''' gone may close its end a moment after the failure, so the check watches for a second.
        ''' </summary>
        Private Function ControlConnectionOpen() As Boolean
            If Not m_client.IsConnected Then Return False
            Dim local = m_client.SocketLocalEndPoint
            Dim remote = m_client.SocketRemoteEndPoint
            Dim watch = Stopwatch.StartNew()
            Do
                If Not IPGlobalProperties.GetIPGlobalProperties().GetActiveTcpConnections().Any(
                    Function(c) c.State = TcpState.Established AndAlso c.LocalEndPoint.Equals(local) AndAlso c.RemoteEndPoint.Equals(remote)) Then Return False
                Thread.Sleep(50)
            Loop While watch.ElapsedMilliseconds < 1000
            Return True
        End Function

        Private Shared Function ReplyError(what As String, reply As FtpReply) As FtpException
            Return New FtpException(what & " failed.", New FtpReplyException(reply.Code & " " & reply.Message))
        End Function

        ''' <summary>
        ''' Mono's SslStream sends no TLS close_notify unless this internal setting is on; without it
        ''' vsftpd answers every FTPS upload with 426.
        ''' </summary>
        Private Shared Sub EnableMonoCloseNotify()
            If Type.GetType("Mono.Runtime") Is Nothing Then Return
            Dim settingsType = Type.GetType("Mono.Security.Interface.MonoTlsSettings, Mono.Security, Version=4.0.0.0, Culture=neutral, PublicKeyToken=0738eb9f132ed756")
            If settingsType Is Nothing Then Return
            Dim all = BindingFlags.Public Or BindingFlags.NonPublic
            Dim settings = settingsType.GetProperty("DefaultSettings", all Or BindingFlags.Static)?.GetValue(Nothing)
            Dim closeNotify = settingsType.GetProperty("SendCloseNotify", all Or BindingFlags.Instance)
            If settings IsNot Nothing AndAlso closeNotify IsNot Nothing Then closeNotify.SetValue(settings, True)
        End Sub
    End Class

End Namespace
