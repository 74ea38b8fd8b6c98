Imports System.Reflection
Imports LMHypAppWRP11
Imports LMHypKernelWrp11
Imports LMWebCreatorCommon
Imports LMWebCreatorKernelRes11

<Assembly: Apartment(Threading.ApartmentState.STA)>

''' <summary>
''' Drives the dialogs as a person would: each queued step waits, on a WinForms timer that keeps
''' ticking inside the code's own modal loops, for its window to be active, then acts on it or
''' answers its message box. Every test gets its own site and project folders and an empty registry.
''' </summary>
Public MustInherit Class UiTest
    Protected Kernel As CLMKernel
    Protected Project As CLMProject
    Protected SiteDir As String
    Protected ProjectDir As String
    Protected Messages As New List(Of String)
    Protected LicenceWarnings As Integer
    Private ReadOnly m_steps As New Queue(Of Func(Of Action))
    Private m_lastStep As DateTime
    Private m_missed As String
    Private ReadOnly m_seenActive As New HashSet(Of Form)
    Private WithEvents m_timer As New Timer With {.Interval = 50}

    <SetUp>
    Public Sub PrepareHost()
        ' An exception in an event handler fails the test instead of opening a dialog.
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.ThrowException)
        SiteDir = NewFolder()
        ProjectDir = NewFolder() & "/"
        Kernel = New CLMKernel With {.WebPath = SiteDir, .ScnPath = ProjectDir}
        Project = New CLMProject(Kernel)
        Context.AppCtx.Kernel = Kernel
        Context.CoreCtx.SerialNumber = ""
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\DALSATIX", False)
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\VB and VBA Program Settings", False)
        ApiClient.ClearAccounts()
        Messages.Clear()
        LicenceWarnings = 0
        m_steps.Clear()
        m_seenActive.Clear()
    End Sub

    Protected Shared Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "galleto-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Saves connections to the registry and galleto.ini through the code's own Save.</summary>
    Protected Function SaveConnections(defaultCon As String, remoteFolder As String, ParamArray servers As GALLETO.DALSATIXHostingServer()) As GALLETO.DALSATIXHosting
        Dim hosting As New GALLETO.DALSATIXHosting(Project)
        hosting.m_servers.AddRange(servers)
        hosting.m_defaultCon = defaultCon
        hosting.m_remoteFolder = remoteFolder
        hosting.Save()
        Return hosting
    End Function

    Protected Shared Function Server(name As String, Optional host As String = "ftp.example.org", Optional user As String = "user", Optional folder As String = "public_html", Optional type As GALLETO.ConnectionType = GALLETO.ConnectionType.CUSTOM, Optional auth As GALLETO.AuthenticationType = GALLETO.AuthenticationType.NONE, Optional port As Integer = 21) As GALLETO.DALSATIXHostingServer
        Return New GALLETO.DALSATIXHostingServer(name, name & ".example.org", host, port, auth, user, "secret", folder, "public_html", type, Nothing)
    End Function

    Protected Function ReadIni(section As String, key As String) As String
        Dim current As String = ""
        For Each line As String In File.ReadAllLines(ProjectDir & "galleto.ini")
            If line.StartsWith("[") Then current = line.Trim("["c, "]"c)
            If current = section AndAlso line.StartsWith(key & "=") Then Return line.Substring(key.Length + 1)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Acts on the active form of type T once ready holds for it. The act is posted to the form, so
    ''' that a dialog it opens runs its own modal loop while the steps go on.
    ''' </summary>
    Protected Sub OnForm(Of T As Form)(act As Action(Of T), Optional ready As Func(Of T, Boolean) = Nothing)
        m_steps.Enqueue(Function() As Action
                            Dim f As T = TryCast(Form.ActiveForm, T)
                            ' The window manager may leave no window active once a message box is gone.
                            If Form.ActiveForm Is Nothing Then f = m_seenActive.OfType(Of T)().LastOrDefault(Function(x) x.Enabled)
                            If f Is Nothing OrElse Not f.Visible OrElse (ready IsNot Nothing AndAlso Not ready(f)) Then Return Nothing
                            Return Sub() f.BeginInvoke(New Action(Sub() act(f)))
                        End Function)
    End Sub

    ''' <summary>Records the text of the next message box and presses one of its buttons.</summary>
    Protected Sub Answer(Optional button As String = "OK")
        m_steps.Enqueue(Function() As Action
                            Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm")
                            If box Is Nothing Then Return Nothing
                            Return Sub()
                                       Messages.Add(MessageText(box))
                                       box.Controls.OfType(Of Button)().First(Function(b) b.Text = button).PerformClick()
                                   End Sub
                        End Function)
    End Sub

    Private Shared Function MessageText(box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
    End Function

    Private Sub m_timer_Tick(sender As Object, e As EventArgs) Handles m_timer.Tick
        ' The FTP component's licence is refused, as it is meant to be here: each transfer client
        ' warns once, and the warning is answered wherever it shows.
        Dim warning As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm" AndAlso MessageText(f) = GALLETO.strings.ResourceManager.GetString("RES_XCEED_LICENSE_ERROR"))
        If warning IsNot Nothing Then
            LicenceWarnings += 1
            warning.Controls.OfType(Of Button)().First().PerformClick()
            Return
        End If
        If Form.ActiveForm IsNot Nothing Then m_seenActive.Add(Form.ActiveForm)
        If m_steps.Count = 0 Then Return
        Dim act As Action = m_steps.Peek()()
        If act IsNot Nothing Then
            m_steps.Dequeue()
            m_lastStep = DateTime.Now
            act()
        ElseIf (DateTime.Now - m_lastStep).TotalSeconds > 60 Then
            ' A window never came: close every window so that the test ends and fails.
            m_missed = Messages.Count & " messages; active: " & If(Form.ActiveForm Is Nothing, "none", Form.ActiveForm.Name) & ", open: " & String.Join(",", Application.OpenForms.Cast(Of Form).Select(Function(f) f.Name))
            m_steps.Clear()
            m_steps.Enqueue(Function() Nothing)
            m_lastStep = DateTime.Now
            For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                f.Enabled = True
                f.Close()
            Next
        End If
    End Sub

    ''' <summary>Runs the action with the steps live, pumping until its task ends.</summary>
    Protected Sub Run(action As Func(Of Task))
        m_lastStep = DateTime.Now
        m_timer.Start()
        Try
            Dim t As Task = action()
            Do Until t.IsCompleted
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
            t.GetAwaiter().GetResult()
        Finally
            m_timer.Stop()
        End Try
        Assert.That(m_steps, Has.Count.EqualTo(0), "a window that a step waited for never came; " & m_missed)
    End Sub

    ''' <summary>Calls UploadSite as the host does.</summary>
    Protected Sub UploadSite(Optional ftpOffer As Boolean = True)
        Run(Function() New GALLETO.LMUploader().UploadSite(Nothing, Kernel, Project, ftpOffer))
    End Sub
End Class
