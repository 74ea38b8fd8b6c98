<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConnection
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormConnection))
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtHost = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtUsername = New System.Windows.Forms.TextBox()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.txtRemoteDir = New System.Windows.Forms.TextBox()
        Me.txtPassword = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PanelBottom = New System.Windows.Forms.Panel()
        Me.butImport = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.ButOK = New System.Windows.Forms.Button()
        Me.ButQuit = New System.Windows.Forms.Button()
        Me.PanelFolder = New System.Windows.Forms.Panel()
        Me.butDefault = New System.Windows.Forms.Button()
        Me.PanelDomain = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtDomain = New System.Windows.Forms.TextBox()
        Me.PanelFTPConfig = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PanelWebSolution = New System.Windows.Forms.Panel()
        Me.ButtonRefresh = New System.Windows.Forms.Button()
        Me.lblDomainWS = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.butBuyNow = New System.Windows.Forms.Button()
        Me.lblExpirationWS = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PanelHeader = New System.Windows.Forms.Panel()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PanelHosting = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.PanelHost = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cbAuthType = New System.Windows.Forms.ComboBox()
        Me.PanelUserPass = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.panDisplayName = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtDisplayName = New System.Windows.Forms.TextBox()
        Me.PanelBottom.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.PanelFolder.SuspendLayout()
        Me.PanelDomain.SuspendLayout()
        Me.PanelFTPConfig.SuspendLayout()
        Me.PanelWebSolution.SuspendLayout()
        Me.PanelHeader.SuspendLayout()
        Me.PanelHosting.SuspendLayout()
        Me.PanelHost.SuspendLayout()
        Me.PanelUserPass.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panDisplayName.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'txtHost
        '
        Me.txtHost.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtHost, "txtHost")
        Me.txtHost.Name = "txtHost"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'txtUsername
        '
        Me.txtUsername.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtUsername, "txtUsername")
        Me.txtUsername.Name = "txtUsername"
        '
        'txtPort
        '
        Me.txtPort.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtPort, "txtPort")
        Me.txtPort.Name = "txtPort"
        '
        'txtRemoteDir
        '
        resources.ApplyResources(Me.txtRemoteDir, "txtRemoteDir")
        Me.txtRemoteDir.Name = "txtRemoteDir"
        '
        'txtPassword
        '
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtPassword, "txtPassword")
        Me.txtPassword.Name = "txtPassword"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'PanelBottom
        '
        Me.PanelBottom.Controls.Add(Me.butImport)
        Me.PanelBottom.Controls.Add(Me.Panel4)
        resources.ApplyResources(Me.PanelBottom, "PanelBottom")
        Me.PanelBottom.Name = "PanelBottom"
        '
        'butImport
        '
        resources.ApplyResources(Me.butImport, "butImport")
        Me.butImport.Name = "butImport"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.ButOK)
        Me.Panel4.Controls.Add(Me.ButQuit)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'ButOK
        '
        resources.ApplyResources(Me.ButOK, "ButOK")
        Me.ButOK.Name = "ButOK"
        '
        'ButQuit
        '
        Me.ButQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButQuit, "ButQuit")
        Me.ButQuit.Name = "ButQuit"
        '
        'PanelFolder
        '
        Me.PanelFolder.Controls.Add(Me.butDefault)
        Me.PanelFolder.Controls.Add(Me.Label5)
        Me.PanelFolder.Controls.Add(Me.txtRemoteDir)
        resources.ApplyResources(Me.PanelFolder, "PanelFolder")
        Me.PanelFolder.Name = "PanelFolder"
        '
        'butDefault
        '
        resources.ApplyResources(Me.butDefault, "butDefault")
        Me.butDefault.Name = "butDefault"
        Me.butDefault.UseVisualStyleBackColor = True
        '
        'PanelDomain
        '
        Me.PanelDomain.Controls.Add(Me.Label2)
        Me.PanelDomain.Controls.Add(Me.txtDomain)
        resources.ApplyResources(Me.PanelDomain, "PanelDomain")
        Me.PanelDomain.Name = "PanelDomain"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'txtDomain
        '
        Me.txtDomain.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtDomain, "txtDomain")
        Me.txtDomain.Name = "txtDomain"
        '
        'PanelFTPConfig
        '
        Me.PanelFTPConfig.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.PanelFTPConfig, "PanelFTPConfig")
        Me.PanelFTPConfig.Name = "PanelFTPConfig"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'PanelWebSolution
        '
        Me.PanelWebSolution.Controls.Add(Me.ButtonRefresh)
        Me.PanelWebSolution.Controls.Add(Me.lblDomainWS)
        Me.PanelWebSolution.Controls.Add(Me.Label15)
        Me.PanelWebSolution.Controls.Add(Me.butBuyNow)
        Me.PanelWebSolution.Controls.Add(Me.lblExpirationWS)
        Me.PanelWebSolution.Controls.Add(Me.Label9)
        Me.PanelWebSolution.Controls.Add(Me.Label7)
        resources.ApplyResources(Me.PanelWebSolution, "PanelWebSolution")
        Me.PanelWebSolution.Name = "PanelWebSolution"
        '
        'ButtonRefresh
        '
        resources.ApplyResources(Me.ButtonRefresh, "ButtonRefresh")
        Me.ButtonRefresh.Name = "ButtonRefresh"
        Me.ButtonRefresh.UseVisualStyleBackColor = True
        '
        'lblDomainWS
        '
        resources.ApplyResources(Me.lblDomainWS, "lblDomainWS")
        Me.lblDomainWS.Name = "lblDomainWS"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'butBuyNow
        '
        resources.ApplyResources(Me.butBuyNow, "butBuyNow")
        Me.butBuyNow.Name = "butBuyNow"
        Me.butBuyNow.UseVisualStyleBackColor = True
        '
        'lblExpirationWS
        '
        resources.ApplyResources(Me.lblExpirationWS, "lblExpirationWS")
        Me.lblExpirationWS.Name = "lblExpirationWS"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'PanelHeader
        '
        Me.PanelHeader.Controls.Add(Me.ComboBox1)
        Me.PanelHeader.Controls.Add(Me.LinkLabel2)
        Me.PanelHeader.Controls.Add(Me.Label10)
        resources.ApplyResources(Me.PanelHeader, "PanelHeader")
        Me.PanelHeader.Name = "PanelHeader"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {resources.GetString("ComboBox1.Items"), resources.GetString("ComboBox1.Items1"), resources.GetString("ComboBox1.Items2")})
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.Name = "ComboBox1"
        '
        'LinkLabel2
        '
        resources.ApplyResources(Me.LinkLabel2, "LinkLabel2")
        Me.LinkLabel2.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.UseCompatibleTextRendering = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'PanelHosting
        '
        Me.PanelHosting.Controls.Add(Me.Button1)
        Me.PanelHosting.Controls.Add(Me.Label13)
        Me.PanelHosting.Controls.Add(Me.Label16)
        resources.ApplyResources(Me.PanelHosting, "PanelHosting")
        Me.PanelHosting.Name = "PanelHosting"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'PanelHost
        '
        Me.PanelHost.Controls.Add(Me.Label14)
        Me.PanelHost.Controls.Add(Me.cbAuthType)
        Me.PanelHost.Controls.Add(Me.txtHost)
        Me.PanelHost.Controls.Add(Me.txtPort)
        Me.PanelHost.Controls.Add(Me.Label1)
        Me.PanelHost.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.PanelHost, "PanelHost")
        Me.PanelHost.Name = "PanelHost"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'cbAuthType
        '
        Me.cbAuthType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAuthType.FormattingEnabled = True
        Me.cbAuthType.Items.AddRange(New Object() {resources.GetString("cbAuthType.Items"), resources.GetString("cbAuthType.Items1"), resources.GetString("cbAuthType.Items2"), resources.GetString("cbAuthType.Items3"), resources.GetString("cbAuthType.Items4"), resources.GetString("cbAuthType.Items5")})
        resources.ApplyResources(Me.cbAuthType, "cbAuthType")
        Me.cbAuthType.Name = "cbAuthType"
        '
        'PanelUserPass
        '
        Me.PanelUserPass.Controls.Add(Me.PictureBox1)
        Me.PanelUserPass.Controls.Add(Me.Label12)
        Me.PanelUserPass.Controls.Add(Me.txtPassword)
        Me.PanelUserPass.Controls.Add(Me.txtUsername)
        Me.PanelUserPass.Controls.Add(Me.Label4)
        Me.PanelUserPass.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.PanelUserPass, "PanelUserPass")
        Me.PanelUserPass.Name = "PanelUserPass"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'panDisplayName
        '
        Me.panDisplayName.Controls.Add(Me.Label8)
        Me.panDisplayName.Controls.Add(Me.txtDisplayName)
        resources.ApplyResources(Me.panDisplayName, "panDisplayName")
        Me.panDisplayName.Name = "panDisplayName"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'txtDisplayName
        '
        Me.txtDisplayName.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.txtDisplayName, "txtDisplayName")
        Me.txtDisplayName.Name = "txtDisplayName"
        '
        'FormConnection
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelFolder)
        Me.Controls.Add(Me.PanelUserPass)
        Me.Controls.Add(Me.PanelHost)
        Me.Controls.Add(Me.PanelDomain)
        Me.Controls.Add(Me.panDisplayName)
        Me.Controls.Add(Me.PanelFTPConfig)
        Me.Controls.Add(Me.PanelBottom)
        Me.Controls.Add(Me.PanelWebSolution)
        Me.Controls.Add(Me.PanelHosting)
        Me.Controls.Add(Me.PanelHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormConnection"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.PanelBottom.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.PanelFolder.ResumeLayout(False)
        Me.PanelFolder.PerformLayout()
        Me.PanelDomain.ResumeLayout(False)
        Me.PanelDomain.PerformLayout()
        Me.PanelFTPConfig.ResumeLayout(False)
        Me.PanelFTPConfig.PerformLayout()
        Me.PanelWebSolution.ResumeLayout(False)
        Me.PanelWebSolution.PerformLayout()
        Me.PanelHeader.ResumeLayout(False)
        Me.PanelHeader.PerformLayout()
        Me.PanelHosting.ResumeLayout(False)
        Me.PanelHosting.PerformLayout()
        Me.PanelHost.ResumeLayout(False)
        Me.PanelHost.PerformLayout()
        Me.PanelUserPass.ResumeLayout(False)
        Me.PanelUserPass.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panDisplayName.ResumeLayout(False)
        Me.panDisplayName.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtHost As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtUsername As System.Windows.Forms.TextBox
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents txtRemoteDir As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PanelBottom As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents ButOK As System.Windows.Forms.Button
    Friend WithEvents ButQuit As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDomain As System.Windows.Forms.TextBox
    Friend WithEvents PanelWebSolution As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents butBuyNow As System.Windows.Forms.Button
    Friend WithEvents lblExpirationWS As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PanelFolder As System.Windows.Forms.Panel
    Friend WithEvents PanelDomain As System.Windows.Forms.Panel
    Friend WithEvents PanelFTPConfig As System.Windows.Forms.Panel
    Friend WithEvents PanelHeader As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents PanelHosting As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents PanelHost As System.Windows.Forms.Panel
    Friend WithEvents PanelUserPass As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents butDefault As System.Windows.Forms.Button
    Friend WithEvents lblDomainWS As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents ButtonRefresh As System.Windows.Forms.Button
    Friend WithEvents butImport As System.Windows.Forms.Button
    Friend WithEvents panDisplayName As Panel
    Friend WithEvents Label8 As Label
    Friend WithEvents txtDisplayName As TextBox
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label14 As Label
    Friend WithEvents cbAuthType As ComboBox
End Class
