' Lists saved connections from four sources and lets the user pick one. Create builds the form,
' then loads each source in turn into the shared hosting.m_servers list. It adds one ListView row
' per server, labelled by source, with domain, username and folder columns and the server object
' in Tag. It replaces the list with an empty one before the next load. OK closes the form only
' when a row is selected.
Imports System.Reflection
Imports System.Resources
Imports LMWebCreatorCommon
Imports LMObjectsFactoryCommon

Public Class FormImportedConnections

    ''' <summary>
    ''' Localized strings for the form's messages are read from the "GALLETO.strings" resource in
    ''' this assembly.
    ''' </summary>
    Dim m_resman As New System.Resources.ResourceManager("GALLETO.strings", Me.GetType().Assembly)
    Dim hosting As DALSATIXHosting

    ''' <summary>
    ''' The constructor is private, so a form is only built through Create, which fills the list.
    ''' </summary>
    Private Sub New(proj As LMHypAppWRP11.CLMProject, kern As LMHypKernelWrp11.CLMKernel)
        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        hosting = New DALSATIXHosting(proj)
    End Sub


    Private Sub ButOK_Click(sender As Object, e As EventArgs) Handles ButOK.Click
        If (ListView1.SelectedItems.Count = 0) Then
            MsgBox(m_resman.GetString("RES_SELECT1CON"))
        Else
            ' Setting DialogResult on a modal form closes it; the chosen server is still in the
            ' selected row's Tag.
            DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub


    Private Sub ButQuit_Click(sender As Object, e As EventArgs) Handles ButQuit.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick
        ' Double-click needs exactly one selected row, then runs the same check as OK.
        If (ListView1.SelectedItems.Count = 1) Then
            ButOK_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub ButOK_Click_1()

    End Sub

    'Create async
    Public Shared Async Function Create(proj As LMHypAppWRP11.CLMProject, kern As LMHypKernelWrp11.CLMKernel) As Task(Of FormImportedConnections)
        Dim frm = New FormImportedConnections(proj, kern)

        frm.hosting.LoadFTPCopyDirConnection()

        'ftp
        For Each itm As DALSATIXHostingServer In frm.hosting.m_servers
            Dim ListItem As ListViewItem = frm.ListView1.Items.Add("FTPCopyDir")
            ListItem.SubItems.Add(itm.domain)
            ListItem.SubItems.Add(itm.username)
            ListItem.SubItems.Add(itm.folder)
            ListItem.Tag = itm
        Next


        ' A fresh empty list makes the next loop show only servers from the next load, not repeat
        ' the FTPCopyDir ones under another label.
        frm.hosting.m_servers = New ArrayList

        frm.hosting.LoadProjectConnection()

        For Each itm As DALSATIXHostingServer In frm.hosting.m_servers
            Dim ListItem As ListViewItem = frm.ListView1.Items.Add("FTP Site Uploader")
            ListItem.SubItems.Add(itm.domain)
            ListItem.SubItems.Add(itm.username)
            ListItem.SubItems.Add(itm.folder)
            ListItem.Tag = itm
        Next

        frm.hosting.m_servers = New ArrayList

        frm.hosting.LoadSiteManagerServers()

        For Each itm As DALSATIXHostingServer In frm.hosting.m_servers
            Dim ListItem As ListViewItem = frm.ListView1.Items.Add("FTP Site Manager")
            ListItem.SubItems.Add(itm.domain)
            ListItem.SubItems.Add(itm.username)
            ListItem.SubItems.Add(itm.folder)
            ListItem.Tag = itm
        Next

        frm.hosting.m_servers = New ArrayList

        'web solutions
        Await frm.hosting.FetchWebSolutions(False)

        For Each itm As DALSATIXHostingServer In frm.hosting.m_servers
            Dim ListItem As ListViewItem = frm.ListView1.Items.Add("Web Solution")
            ListItem.SubItems.Add(itm.domain)
            ListItem.SubItems.Add(itm.username)
            ListItem.SubItems.Add(itm.folder)
            ListItem.Tag = itm
        Next

        Return frm

    End Function
End Class
