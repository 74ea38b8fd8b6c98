' Shows the site upload dialog and saves the choices made in it. Hosting servers are loaded for
' the project, and the form is set up with the kernel's web folder and a date/time filter read
' from galleto.ini. After the modal dialog closes, the selected server becomes the hosting
' default, the filter is written back to the same INI section, and the hosting data is saved.
Imports LMWebCreatorKernelRes11
Imports System.Web
Imports LMObjectsFactoryCommon
Imports LMWebCreatorCommon
Imports LMHypKernelWrp11
Imports LMHypAppWRP11
Imports System.Threading.Tasks
Imports System.Windows.Forms


Public Class LMUploader

#Region "Ini File"
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (
      ByVal lpApplicationName As String,
      ByVal lpKeyName As String,
      ByVal lpString As String,
      ByVal lpFileName As String
    ) As Integer
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (
      ByVal lpApplicationName As String,
      ByVal lpKeyName As String,
      ByVal lpDefault As String,
      ByVal lpReturnedString As String,
      ByVal nSize As Integer,
      ByVal lpFileName As String
    ) As Integer
#End Region

    Public Async Function UploadSite(ByVal parent As Form, ByVal kernel As CLMKernel, ByVal project As CLMProject, ByVal ftpOffer As Boolean) As Task

        Dim ftphosting As New DALSATIXHosting(project)
        Await ftphosting.LoadAllServers()
        Dim _formFTP As New FormMain2(ftphosting)
        With _formFTP
            .txtLocalDir.Text = kernel.WebPath
            .panOffers.Visible = ftpOffer
        End With

        ' ScnPath is joined without a separator, so it must already end with one.
        Dim iniFile As String = kernel.ScnPath & "galleto.ini"
        Dim filterdate As String = Format(Now(), "yyyy-MM-dd")
        Dim filtertime As String = Format(Now(), "HH:mm:ss") 'Time
        Dim filteractive As String = "False"
        Dim index As Integer

        ' The returned text is cut at the first null character, and only the exact text True turns
        ' the filter on.
        GetPrivateProfileString("Filter", "Active", "False", filteractive, 6, iniFile)
        index = filteractive.IndexOf(Chr(0))
        If index >= 0 Then filteractive = Left(filteractive, index)

        GetPrivateProfileString("Filter", "Date", Format(Now(), "yyyy-MM-dd"), filterdate, 11, iniFile)

        GetPrivateProfileString("Filter", "Time", Format(Now(), "HH:mm:ss"), filtertime, 9, iniFile)

        Try
            ' Reads fixed positions of yyyy-MM-dd (year 0-3, month 5-6, day 8-9); any bad or short
            ' value falls back to the current date and time.
            _formFTP.dtDate.Value = New DateTime(filterdate.Substring(0, 4), filterdate.Substring(5, 2), filterdate.Substring(8, 2))
        Catch
            _formFTP.dtDate.Value = Now()
        End Try
        Try
            ' Only the hour, minute and second from HH:mm:ss are kept, and they are set on today's
            ' date.
            _formFTP.dtTime.Value = New DateTime(Now.Year, Now.Month, Now.Day, filtertime.Substring(0, 2), filtertime.Substring(3, 2), filtertime.Substring(6, 2))
        Catch
            _formFTP.dtTime.Value = Now()
        End Try
        Try
            _formFTP.chkDatetimeFilter.Checked = (filteractive = "True")
            _formFTP.dtDate.Enabled = _formFTP.chkDatetimeFilter.Checked
            _formFTP.dtTime.Enabled = _formFTP.chkDatetimeFilter.Checked
        Catch
            _formFTP.chkDatetimeFilter.Checked = False
        End Try

        ' Blocks until the dialog closes; the steps below run however it was closed.
        _formFTP.ShowDialog(parent)

        ' With no server selected, the default connection and remote folder are cleared.
        Dim serv As DALSATIXHostingServer = CType(_formFTP.ComboBox1.SelectedItem, DALSATIXHostingServer)
        If Not serv Is Nothing Then
            _formFTP.m_hosting.m_defaultCon = serv.displayName
            _formFTP.m_hosting.m_remoteFolder = serv.folder
        Else
            _formFTP.m_hosting.m_defaultCon = ""
            _formFTP.m_hosting.m_remoteFolder = ""
        End If

        ' These are written in the same formats the reads above parse, so the next call can read
        ' them back.
        filterdate = Format(_formFTP.dtDate.Value, "yyyy-MM-dd")
        filtertime = Format(_formFTP.dtTime.Value, "HH:mm:ss")
        If _formFTP.chkDatetimeFilter.Checked Then
            filteractive = "True"
        Else
            filteractive = "False"
        End If

        WritePrivateProfileString("Filter", "Active", filteractive, iniFile)
        WritePrivateProfileString("Filter", "Date", filterdate, iniFile)
        WritePrivateProfileString("Filter", "Time", filtertime, iniFile)

        _formFTP.m_hosting.Save()
        ' Dispose comes last because the form's controls and hosting object are read up to this
        ' point.
        _formFTP.Dispose()
    End Function

End Class
