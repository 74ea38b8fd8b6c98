' Stand-in for the SSH/SFTP part of the commercial Xceed FTP/SFTP component (Xceed.SSH.Client,
' Xceed.SSH.Core, Xceed.Sftp), written over SSH.NET. Only the members GALLETO calls are here.
Imports Renci.SshNet
Imports Xceed.FileSystem
Imports Xceed.SSH.Core

Namespace Xceed.SSH.Core

    Public NotInheritable Class SSHConnectionManager
        Private Sub New()
        End Sub

        Public Enum States
            ''' <summary>Before Connect and after Disconnect.</summary>
            Idle
            Connected
        End Enum
    End Class

End Namespace

Namespace Xceed.SSH.Client

    ''' <summary>The same refusal as Xceed.Ftp.Licenser: every key is refused.</summary>
    Public NotInheritable Class Licenser
        Inherits Xceed.Ftp.Licenser
    End Class

    ''' <summary>
    ''' Connect records the server; Authenticate opens the SSH.NET SFTP connection (SSH.NET takes
    ''' the credentials when it connects). Any host key is accepted.
    ''' </summary>
    Public Class SSHClient
        Private m_host As String
        Private m_port As Integer
        Private m_sftp As SftpClient
        Private m_home As String
        Private m_state As SSHConnectionManager.States = SSHConnectionManager.States.Idle

        Public Property TimeoutSeconds As Integer = 120

        ''' <summary>Idle also once SSH.NET's connection is lost.</summary>
        Public ReadOnly Property State As SSHConnectionManager.States
            Get
                If m_sftp IsNot Nothing AndAlso Not m_sftp.IsConnected Then Return SSHConnectionManager.States.Idle
                Return m_state
            End Get
        End Property

        Public Sub Connect(host As String, port As Integer)
            If State <> SSHConnectionManager.States.Idle Then Throw New InvalidOperationException("The client is already connected.")
            If m_sftp IsNot Nothing Then m_sftp.Dispose() ' a lost connection
            m_sftp = Nothing
            m_host = host
            m_port = port
            m_state = SSHConnectionManager.States.Connected
        End Sub

        Public Sub Authenticate(user As String, password As String)
            If m_state <> SSHConnectionManager.States.Connected OrElse m_sftp IsNot Nothing Then
                Throw New InvalidOperationException("Authenticate must come once, after Connect.")
            End If
            Dim client As New SftpClient(m_host, m_port, user, password)
            client.ConnectionInfo.Timeout = TimeSpan.FromSeconds(TimeoutSeconds)
            AddHandler client.HostKeyReceived, Sub(sender, e) e.CanTrust = True
            Try
                client.Connect()
                m_home = client.WorkingDirectory
            Catch
                client.Dispose()
                Throw
            End Try
            m_sftp = client
        End Sub

        Public Sub Disconnect()
            m_state = SSHConnectionManager.States.Idle
            Dim client = m_sftp
            m_sftp = Nothing
            If client Is Nothing Then Return
            Try
                client.Disconnect()
            Finally
                client.Dispose()
            End Try
        End Sub

        Friend ReadOnly Property Sftp As SftpClient
            Get
                If m_sftp Is Nothing Then Throw New InvalidOperationException("The SSH client is not authenticated.")
                Return m_sftp
            End Get
        End Property

        ''' <summary>The login folder: where "." leads.</summary>
        Friend ReadOnly Property HomeFolder As String
            Get
                Return m_home
            End Get
        End Property
    End Class

    Public Class SFtpSession
        Implements IDisposable

        Private ReadOnly m_client As SSHClient
        Private m_open As Boolean = True

        Public Sub New(client As SSHClient)
            m_client = client
        End Sub

        ''' <summary>Seconds.</summary>
        Public WriteOnly Property Timeout As Integer
            Set(value As Integer)
                Sftp.OperationTimeout = TimeSpan.FromSeconds(value)
            End Set
        End Property

        ''' <summary>Closes this session; the SSH connection stays until SSHClient.Disconnect.</summary>
        Public Sub Disconnect()
            m_open = False
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Disconnect()
        End Sub

        Friend ReadOnly Property Sftp As SftpClient
            Get
                If Not m_open Then Throw New ObjectDisposedException(NameOf(SFtpSession))
                Return m_client.Sftp
            End Get
        End Property

        ''' <summary>
        ''' SSH.NET wants absolute paths: relative ones ("./a/b", "a") start at the login folder;
        ''' "." and ".." segments are resolved, "\" counts as "/".
        ''' </summary>
        Friend Function FullPath(path As String) As String
            Dim parts As New List(Of String)
            If Not path.StartsWith("/") Then path = m_client.HomeFolder & "/" & path
            For Each part In path.Split("/"c, "\"c)
                If part = "" OrElse part = "." Then Continue For
                If part = ".." Then
                    If parts.Count > 0 Then parts.RemoveAt(parts.Count - 1)
                Else
                    parts.Add(part)
                End If
            Next
            Return "/" & String.Join("/", parts)
        End Function
    End Class

    ''' <summary>A remote folder; its path is relative to the login folder unless it starts with "/".</summary>
    Public Class SFtpFolder
        Inherits AbstractFolder

        Private ReadOnly m_session As SFtpSession
        Private ReadOnly m_path As String

        Public Sub New(session As SFtpSession, path As String)
            m_session = session
            m_path = path
        End Sub

        Public ReadOnly Property Exists As Boolean
            Get
                Return m_session.Sftp.Exists(m_session.FullPath(m_path))
            End Get
        End Property

        ''' <summary>Creates this folder (its parent must exist); fails when it exists.</summary>
        Public Sub Create()
            m_session.Sftp.CreateDirectory(m_session.FullPath(m_path))
        End Sub

        Public Overrides Function GetFile(name As String) As AbstractFile
            Return New SFtpFile(m_session, m_session.FullPath(m_path & "/" & name))
        End Function
    End Class

    Friend Class SFtpFile
        Inherits AbstractFile

        Private ReadOnly m_session As SFtpSession
        Private ReadOnly m_fullPath As String

        Friend Sub New(session As SFtpSession, fullPath As String)
            m_session = session
            m_fullPath = fullPath
        End Sub

        Public Overrides Sub Delete()
            m_session.Sftp.DeleteFile(m_fullPath)
        End Sub

        ''' <summary>
        ''' Uploads source. SSH.NET reports progress on pool threads, possibly late and out of
        ''' order, so its callback only records the count; ByteProgression is raised here, on the
        ''' caller's thread, while the upload runs and once at the end.
        ''' </summary>
        Friend Overrides Sub Write(source As Stream, events As FileSystemEvents, overwrite As Boolean)
            Dim sftp = m_session.Sftp
            Dim uploaded As Long = 0
            Dim upload = Task.Run(Sub() sftp.UploadFile(source, m_fullPath, overwrite, Sub(n) Interlocked.Exchange(uploaded, CLng(n))))
            Dim finished = CType(upload, IAsyncResult).AsyncWaitHandle
            Dim reported As Long = -1
            Try
                Do
                    Dim done = finished.WaitOne(50)
                    Dim current = If(done AndAlso upload.Status = TaskStatus.RanToCompletion, source.Length, Interlocked.Read(uploaded))
                    If events IsNot Nothing AndAlso current > reported Then
                        reported = current
                        events.OnByteProgression(current)
                    End If
                    If done Then Exit Do
                Loop
            Finally
                finished.WaitOne() ' never leave the upload running on a stream the caller closes
            End Try
            upload.GetAwaiter().GetResult()
        End Sub
    End Class

End Namespace
