' A dialog that edits one hosting connection record handed in by the caller. On first activation
' it copies the record into the controls, and on OK it validates the entries, writes them back
' into the record m_server points to and sets the dialog result. The connection-type combo box
' decides which panels show, and the authentication combo box suggests a port. Two async handlers
' can overwrite the record from a fresh web-solution fetch or replace it with an imported
' connection. The handlers for OK, refresh, the default folder and the type combo box read
' m_server without a null check.
Imports System.IO
Imports System.Text
Imports System.ComponentModel
Imports System.Data
Imports LMHypAppWRP11
Imports LMHypKernelWrp11
Imports LMWebCreatorKernelRes11
Imports LMObjectsFactoryCommon
Imports LMWebCreatorCommon


Partial Public Class FormConnection

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        ' Opens the hosting link through the shell's default handler.
        System.Diagnostics.Process.Start(links.Hosting)
    End Sub

    ''' <summary>
    ''' The record being edited. butImport_Click can swap this reference for an imported object, so
    ''' after OK the edited values live in whatever this field points to, which may not be the
    ''' object passed to the constructor.
    ''' </summary>
    Public m_server As DALSATIXHostingServer = Nothing
    Private m_resman As Resources.ResourceManager
    Private m_proj As LMHypAppWRP11.CLMProject
    ''' <summary>
    ''' Activated fires every time the form regains focus. This flag limits FillControls to the
    ''' first activation, so later activations don't wipe the user's unsaved edits.
    ''' </summary>
    Private m_activated As Boolean
    Private m_hosting As DALSATIXHosting

    ''' <summary>
    ''' Positions of the items in ComboBox1. The designer's item order must match these values,
    ''' because both FillControls and ButOK_Click map ConnectionType through them.
    ''' </summary>
    Const CbSelectedIndex_WEBSOLUTION As Integer = 0
    Const CbSelectedIndex_LMSOFTHOSTING As Integer = 1
    Const CbSelectedIndex_CUSTOM As Integer = 2


    Public Sub New(serv As DALSATIXHostingServer, proj As LMHypAppWRP11.CLMProject, ByVal enableImport As Boolean, hosting As DALSATIXHosting)

        m_resman = New System.Resources.ResourceManager("GALLETO.strings", Me.GetType.Assembly)
        m_activated = False
        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        m_hosting = hosting

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().
        m_server = serv
        m_proj = proj

        If enableImport = True Then
            ' This only ever shows the import button and never hides it.
            butImport.Visible = True
        End If
    End Sub

    Private Sub FillControls()

        If m_server Is Nothing Then Exit Sub

        txtDisplayName.Text = m_server.displayName
        txtDomain.Text = m_server.domain
        txtHost.Text = m_server.host
        txtPassword.Text = m_server.password

        ' For the hosting's default connection, matched by display name, the remote folder comes
        ' from m_hosting rather than from the record's own folder.
        If m_server.displayName = m_hosting.m_defaultCon Then
            txtRemoteDir.Text = m_hosting.m_remoteFolder
        Else
            txtRemoteDir.Text = m_server.folder
        End If

        txtUsername.Text = m_server.username

        lblDomainWS.Text = m_server.domain

        ' Setting SelectedIndex raises the matching SelectedIndexChanged handler. That refreshes
        ' panel visibility, and for cbAuthType it overwrites txtPort with a suggested port. An
        ' unmatched enum value leaves the current selection alone.
        Select Case m_server.type
            Case ConnectionType.WEBSOLUTION
                ComboBox1.SelectedIndex = CbSelectedIndex_WEBSOLUTION
            Case ConnectionType.LMSOFTHOSTING
                ComboBox1.SelectedIndex = CbSelectedIndex_LMSOFTHOSTING
            Case ConnectionType.CUSTOM
                ComboBox1.SelectedIndex = CbSelectedIndex_CUSTOM
        End Select
        Select Case m_server.authType
            Case AuthenticationType.NONE
                cbAuthType.SelectedIndex = 0
            Case AuthenticationType.TLS_EXPLICIT
                cbAuthType.SelectedIndex = 1
            Case AuthenticationType.TLS_IMPLICIT
                cbAuthType.SelectedIndex = 2
            Case AuthenticationType.SSL_EXPLICIT
                cbAuthType.SelectedIndex = 3
            Case AuthenticationType.SSL_IMPLICIT
                cbAuthType.SelectedIndex = 4
            Case AuthenticationType.SFTP
                cbAuthType.SelectedIndex = 5
        End Select
        ' This runs after cbAuthType is set so the stored port replaces the port its change
        ' handler just suggested.
        txtPort.Text = m_server.port.ToString

        ' Year 1 is the default Date value, meaning no creation date was ever recorded, so expiry
        ' is shown as not available.
        If m_server.creationDate.Year = 1 Then
            lblExpirationWS.Text = m_resman.GetString("RES_NA")
            If m_server.domain = "" Then lblDomainWS.Text = m_resman.GetString("RES_NA")
        Else
            ' The time of day is dropped and 365 days are added. A span that contains 29 February
            ' therefore ends one calendar day before the anniversary.
            Dim endDate As Date = New Date(m_server.creationDate.Year, m_server.creationDate.Month, m_server.creationDate.Day)
            endDate = endDate.Add(New TimeSpan(365, 0, 0, 0))
            lblExpirationWS.Text = endDate.ToLongDateString
        End If
    End Sub

    Private Sub ButOK_Click(sender As Object, e As System.EventArgs) Handles ButOK.Click

        ' Each failed check shows a message and returns without setting DialogResult, so the
        ' dialog stays open for correction.
        If txtDisplayName.Text = "" Then
            MsgBox(m_resman.GetString("RES_NEEDDISPLAYNAME"))

            Exit Sub
        End If

        'check if the displayname does not already exists
        For Each serv As DALSATIXHostingServer In m_hosting.m_servers
            ' The record being edited is skipped by reference, and names are compared upper-cased.
            ' Keeping the same name passes, but "Site" versus "SITE" on another record is a
            ' duplicate.
            If serv Is m_server Then Continue For
            If serv.displayName.ToUpper = txtDisplayName.Text.ToUpper Then
                MsgBox(m_resman.GetString("RES_CONALREADYEXISTS"))
                Exit Sub
            End If
        Next

        ' A web-solution connection needs a creation date. Only a refresh or an import supplies
        ' one.
        If ComboBox1.SelectedIndex = CbSelectedIndex_WEBSOLUTION And m_server.creationDate.Year = 1 Then
            MsgBox(m_resman.GetString("RES_MUSTBUYWEBSOL"))

            Exit Sub
        End If

        If txtDomain.Text = "" Then
            MsgBox(m_resman.GetString("RES_PROVIDEDOMAIN"))

            Exit Sub
        End If

        If ComboBox1.SelectedIndex = CbSelectedIndex_LMSOFTHOSTING Then
        End If

        If txtHost.Text = "" Or txtHost.Text = "ftp://" Then
            MsgBox(m_resman.GetString("RES_PROVIDEHOST"))

            Exit Sub
        End If

        If txtUsername.Text = "" Then
            MsgBox(m_resman.GetString("RES_PROVIDEUSERNAME"))

            Exit Sub
        End If

        m_server.displayName = txtDisplayName.Text
        m_server.domain = txtDomain.Text
        m_server.host = txtHost.Text
        m_server.password = txtPassword.Text
        m_server.folder = txtRemoteDir.Text
        m_server.username = txtUsername.Text
        If ComboBox1.SelectedIndex = CbSelectedIndex_WEBSOLUTION Then

            m_server.type = ConnectionType.WEBSOLUTION
        Else
            If ComboBox1.SelectedIndex = CbSelectedIndex_LMSOFTHOSTING Then

                m_server.type = ConnectionType.LMSOFTHOSTING
            Else

                m_server.type = ConnectionType.CUSTOM
            End If
        End If

        ' Only custom connections take the chosen authentication. The other two types are forced
        ' to SFTP and, below, to port 22.
        If m_server.type = ConnectionType.CUSTOM Then
            Select Case cbAuthType.SelectedIndex
                Case 0
                    m_server.authType = AuthenticationType.NONE
                Case 1
                    m_server.authType = AuthenticationType.TLS_EXPLICIT
                Case 2
                    m_server.authType = AuthenticationType.TLS_IMPLICIT
                Case 3
                    m_server.authType = AuthenticationType.SSL_EXPLICIT
                Case 4
                    m_server.authType = AuthenticationType.SSL_IMPLICIT
                Case 5
                    m_server.authType = AuthenticationType.SFTP
                Case Else
                    m_server.authType = AuthenticationType.NONE
            End Select
        Else
            m_server.authType = AuthenticationType.SFTP
        End If

        If ComboBox1.SelectedIndex = CbSelectedIndex_CUSTOM Then

            ' TryParse writes 0 on failure, replacing the initial 21, and the zero check then
            ' restores 21. For example "abc" gives 21, "0" gives 21 and "2121" is kept.
            Dim i As Integer = 21
            Integer.TryParse(txtPort.Text, i)
            If i <> 0 Then
                m_server.port = i
            Else
                m_server.port = 21
            End If
        Else
            m_server.port = 22
        End If

        ' Assigning DialogResult closes the modal dialog and reports OK to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub FormConnection_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        If m_activated = True Then Exit Sub
        FillControls()
        m_activated = True
    End Sub

    Private Sub butDefault_Click(sender As System.Object, e As System.EventArgs) Handles butDefault.Click

        If ComboBox1.SelectedIndex = CbSelectedIndex_WEBSOLUTION Then
        End If

        ' This only resets the text box. The record's folder changes only when OK is pressed.
        txtRemoteDir.Text = m_server.defaultFolder
    End Sub


    Private Sub butBuyNow_Click(sender As System.Object, e As System.EventArgs) Handles butBuyNow.Click

        System.Diagnostics.Process.Start(links.BuyWebsolution)
    End Sub


    Private Sub LinkLabel2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked

        System.Diagnostics.Process.Start(links.Hosting)

    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click

        System.Diagnostics.Process.Start(links.Hosting)
    End Sub

    
    Private Sub ComboBox1_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        PanelWebSolution.Visible = ComboBox1.SelectedIndex = CbSelectedIndex_WEBSOLUTION

        ' Enabling depends on the record's stored domain, not on txtDomain, so a domain typed but
        ' not yet saved doesn't enable refresh.
        ButtonRefresh.Enabled = Not String.IsNullOrWhiteSpace(m_server.domain)
        PanelHosting.Visible = ComboBox1.SelectedIndex = CbSelectedIndex_LMSOFTHOSTING

        PanelFTPConfig.Visible = True
        PanelDomain.Visible = ComboBox1.SelectedIndex = CbSelectedIndex_LMSOFTHOSTING Or ComboBox1.SelectedIndex = CbSelectedIndex_CUSTOM
        PanelHost.Visible = ComboBox1.SelectedIndex = CbSelectedIndex_CUSTOM
        PanelUserPass.Visible = ComboBox1.SelectedIndex = CbSelectedIndex_LMSOFTHOSTING Or ComboBox1.SelectedIndex = CbSelectedIndex_CUSTOM
        PanelFolder.Visible = True
    End Sub

    Private Sub cbAuthType_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbAuthType.SelectedIndexChanged

        ' Implicit TLS/SSL suggest 990, SFTP suggests 22 and the rest suggest 21. Any port the
        ' user typed is overwritten.
        Select Case cbAuthType.SelectedIndex
            Case 0
                txtPort.Text = "21"
            Case 1
                txtPort.Text = "21"
            Case 2
                txtPort.Text = "990"
            Case 3
                txtPort.Text = "21"
            Case 4
                txtPort.Text = "990"
            Case 5
                txtPort.Text = "22"
        End Select
    End Sub

    Private Async Sub ButtonRefresh_Click(sender As System.Object, e As System.EventArgs) Handles ButtonRefresh.Click


        'Fetch WebSolutions
        Dim kernel As LMHypKernelWrp11.CLMKernel = Nothing
        m_proj.GetKernel(kernel)
        ' A separate DALSATIXHosting is fetched here, so m_hosting's server list is left
        ' untouched.
        Dim dalsatixHosting As DALSATIXHosting = New DALSATIXHosting(m_proj)
        Await dalsatixHosting.FetchWebSolutions(False)

        Dim found As Boolean = False
        ' The loop doesn't stop at a match, so if several fetched entries share the domain, the
        ' last one's values remain. The domain comparison is case-sensitive.
        For Each serv As DALSATIXHostingServer In dalsatixHosting.m_servers
            If serv.domain = m_server.domain Then
                found = True
                m_server.host = serv.host
                m_server.port = serv.port
                m_server.username = serv.username
                m_server.password = serv.password
                m_server.defaultFolder = serv.defaultFolder
                m_server.creationDate = serv.creationDate
                ' FillControls reloads every text box from the record, discarding unsaved edits in
                ' fields such as the display name.
                FillControls()
            End If
        Next

        If found = False Then
            MsgBox(m_resman.GetString("RES_REFRESHWEBSOL"))
        End If
    End Sub

    Private Async Sub butImport_Click(sender As System.Object, e As System.EventArgs) Handles butImport.Click

        Dim kernel As LMHypKernelWrp11.CLMKernel = Nothing
        m_proj.GetKernel(kernel)
        Dim form As FormImportedConnections = Await FormImportedConnections.Create(m_proj, kernel)

        ' With nothing to import, the dialog is disposed without ever being shown.
        If form.ListView1.Items.Count = 0 Then
            MsgBox(m_resman.GetString("RES_NOIMPORTS"))
            form.Dispose()
            Exit Sub
        End If

        Dim res As DialogResult = form.ShowDialog

        If res = DialogResult.OK Then
            ' This assumes the import dialog returns OK only with an item selected. The item's Tag
            ' object becomes the record, and OK will edit it.
            m_server = CType(form.ListView1.SelectedItems(0).Tag, DALSATIXHostingServer)
            FillControls()
        End If
        form.Dispose()
    End Sub
End Class
