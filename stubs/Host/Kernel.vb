' Stand-in for the host program's libraries LMHypKernelWrp11 and LMHypAppWRP11: the kernel
' (site and project folders) and the project (its FTP settings) that the host hands to the plug-in.
Namespace LMHypKernelWrp11
    Public Interface ILMKernel
        Property ScnPath As String
    End Interface

    Public Class CLMKernel
        Implements ILMKernel

        Public Property WebPath As String = ""
        Public Property ScnPath As String = "" Implements ILMKernel.ScnPath
        Public Property ApplicationLanguage As String = "en"

        Public Sub GetAppliactionLanguage(ByRef lang As String)
            lang = ApplicationLanguage
        End Sub
    End Class
End Namespace

Namespace LMHypAppWRP11
    Public Interface ILMProject
        Sub GetKernel(ByRef kernel As Object)
    End Interface

    Public Class CLMProject
        Implements ILMProject

        Private ReadOnly m_kernel As LMHypKernelWrp11.CLMKernel
        Public Property FTPaddress As String = ""
        Public Property FTPport As Integer = 21
        Public Property FTPuser As String = ""
        Public Property FTPpassword As String = ""
        Public Property FTPremotedir As String = ""

        Public Sub New(kernel As LMHypKernelWrp11.CLMKernel)
            m_kernel = kernel
        End Sub

        Public Sub GetKernel(ByRef kernel As Object) Implements ILMProject.GetKernel
            kernel = m_kernel
        End Sub
    End Class
End Namespace
