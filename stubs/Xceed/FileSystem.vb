' Stand-in for the file-system part of the commercial Xceed FTP/SFTP component (Xceed.FileSystem):
' local files through System.IO; the SFTP side is in Sftp.vb. Only the members GALLETO calls are here.

Namespace Xceed.FileSystem

    Public MustInherit Class AbstractFolder
        Public MustOverride Function GetFile(name As String) As AbstractFile
    End Class

    Public MustInherit Class AbstractFile
        Public MustOverride Sub Delete()

        Friend MustOverride Sub Write(source As Stream, events As FileSystemEvents, overwrite As Boolean)
    End Class

    ''' <summary>A local file, the source of a copy (e.g. an upload to an SFTP file).</summary>
    Public Class DiskFile
        Private ReadOnly m_path As String

        Public Sub New(localPath As String)
            m_path = localPath
        End Sub

        ''' <summary>Copies this file's bytes to destination, raising events.ByteProgression as they go.</summary>
        Public Sub CopyTo(events As FileSystemEvents, userData As Object, destination As AbstractFile, overwrite As Boolean)
            Using source = File.OpenRead(m_path)
                destination.Write(source, events, overwrite)
            End Using
        End Sub
    End Class

    Public Class FileSystemEvents
        Public Event ByteProgression As EventHandler(Of ByteProgressionEventArgs)

        Friend Sub OnByteProgression(processed As Long)
            RaiseEvent ByteProgression(Me, New ByteProgressionEventArgs(New ByteProgressionInfo(processed)))
        End Sub
    End Class

    Public Class ByteProgressionEventArgs
        Inherits EventArgs

        Public Sub New(currentFileBytes As ByteProgressionInfo)
            Me.CurrentFileBytes = currentFileBytes
        End Sub

        Public ReadOnly Property CurrentFileBytes As ByteProgressionInfo
    End Class

    Public Class ByteProgressionInfo
        Public Sub New(processed As Long)
            Me.Processed = processed
        End Sub

        ''' <summary>Bytes of the current file copied so far.</summary>
        Public ReadOnly Property Processed As Long
    End Class

End Namespace
