' The example host: makes the host's kernel and project, puts the kernel into the host context and
' calls UploadSite on the UI thread with a message loop running, as the website-building program does.
' Arguments: site folder, project folder [, the project's FTP address, port, user, password, folder].
Imports GALLETO
Imports LMHypAppWRP11
Imports LMHypKernelWrp11

Module Program
    <STAThread>
    Sub Main(args As String())
        Dim kernel As New CLMKernel With {.WebPath = args(0), .ScnPath = args(1)}
        If Not kernel.ScnPath.EndsWith(IO.Path.DirectorySeparatorChar) Then kernel.ScnPath &= IO.Path.DirectorySeparatorChar
        Dim project As New CLMProject(kernel)
        If args.Length >= 7 Then
            project.FTPaddress = args(2) : project.FTPport = CInt(args(3)) : project.FTPuser = args(4)
            project.FTPpassword = args(5) : project.FTPremotedir = args(6)
        End If
        LMWebCreatorCommon.Context.AppCtx.Kernel = kernel

        ' UploadSite runs on this UI thread, its awaits coming back to it through the message loop.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Threading.SynchronizationContext.Current.Post(Async Sub(state)
                                                           Try
                                                               Await New LMUploader().UploadSite(Nothing, kernel, project, True)
                                                           Catch ex As Exception
                                                               Console.Error.WriteLine(ex)
                                                           End Try
                                                           Application.ExitThread()
                                                       End Sub, Nothing)
        Application.Run()
    End Sub
End Module
