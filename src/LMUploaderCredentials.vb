''' <summary>
''' Enumerations for connection kind, FTP/SFTP security mode and directory entry kind, plus a
''' DirEntry record holding a listed entry's name, path, kind, size and date text.
''' </summary>
Public Enum ConnectionType
    WEBSOLUTION
    LMSOFTHOSTING
    <Obsolete("This type is not supported anymore")>
    TRIAL
    CUSTOM
End Enum
Public Enum AuthenticationType
    NONE
    TLS_EXPLICIT
    TLS_IMPLICIT
    SSL_EXPLICIT
    SSL_IMPLICIT
    [SFTP]
End Enum
Public Enum DirEntryType
    DET_FILE
    DET_DIRECTORY
End Enum
Public Class DirEntry
    Public filename As String
    Public fullpath As String
    Public dType As DirEntryType
    Public lSize As Long
    Public sDate As String
End Class
