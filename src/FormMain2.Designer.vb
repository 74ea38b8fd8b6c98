Partial Class FormMain2

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtLocalDir As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ButUpload As System.Windows.Forms.Button
    Friend WithEvents ButQuit As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents dtDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtTime As System.Windows.Forms.DateTimePicker

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain2))
        Me.txtLocalDir = New System.Windows.Forms.TextBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButUpload = New System.Windows.Forms.Button()
        Me.ButQuit = New System.Windows.Forms.Button()
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtRemoteFolder = New System.Windows.Forms.TextBox()
        Me.dtDate = New System.Windows.Forms.DateTimePicker()
        Me.dtTime = New System.Windows.Forms.DateTimePicker()
        Me.panBottom = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.panOffers = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel()
        Me.panServer = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.butEditServer = New System.Windows.Forms.Button()
        Me.butRemoveServer = New System.Windows.Forms.Button()
        Me.butNewServer = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.panSource = New System.Windows.Forms.Panel()
        Me.chkDatetimeFilter = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ImageUtilList = New System.Windows.Forms.ImageList(Me.components)
        Me.panBottom.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.panOffers.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.panServer.SuspendLayout()
        Me.panSource.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtLocalDir
        '
        resources.ApplyResources(Me.txtLocalDir, "txtLocalDir")
        Me.txtLocalDir.BackColor = System.Drawing.SystemColors.Control
        Me.txtLocalDir.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtLocalDir.Name = "txtLocalDir"
        Me.txtLocalDir.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.txtLocalDir, resources.GetString("txtLocalDir.ToolTip"))
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Silver
        Me.ImageList1.Images.SetKeyName(0, "")
        '
        'ButUpload
        '
        resources.ApplyResources(Me.ButUpload, "ButUpload")
        Me.ButUpload.Name = "ButUpload"
        Me.ToolTip1.SetToolTip(Me.ButUpload, resources.GetString("ButUpload.ToolTip"))
        '
        'ButQuit
        '
        resources.ApplyResources(Me.ButQuit, "ButQuit")
        Me.ButQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButQuit.Name = "ButQuit"
        Me.ToolTip1.SetToolTip(Me.ButQuit, resources.GetString("ButQuit.ToolTip"))
        '
        'LinkLabel2
        '
        resources.ApplyResources(Me.LinkLabel2, "LinkLabel2")
        Me.LinkLabel2.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabel2, resources.GetString("LinkLabel2.ToolTip"))
        Me.LinkLabel2.UseCompatibleTextRendering = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        Me.ToolTip1.SetToolTip(Me.Label2, resources.GetString("Label2.ToolTip"))
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        Me.ToolTip1.SetToolTip(Me.Label7, resources.GetString("Label7.ToolTip"))
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        Me.ToolTip1.SetToolTip(Me.Label8, resources.GetString("Label8.ToolTip"))
        '
        'txtRemoteFolder
        '
        resources.ApplyResources(Me.txtRemoteFolder, "txtRemoteFolder")
        Me.txtRemoteFolder.BackColor = System.Drawing.SystemColors.Control
        Me.txtRemoteFolder.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRemoteFolder.Name = "txtRemoteFolder"
        Me.txtRemoteFolder.ReadOnly = True
        Me.ToolTip1.SetToolTip(Me.txtRemoteFolder, resources.GetString("txtRemoteFolder.ToolTip"))
        '
        'dtDate
        '
        resources.ApplyResources(Me.dtDate, "dtDate")
        Me.dtDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtDate.Name = "dtDate"
        Me.ToolTip1.SetToolTip(Me.dtDate, resources.GetString("dtDate.ToolTip"))
        Me.dtDate.Value = New Date(2001, 1, 11, 15, 56, 0, 0)
        '
        'dtTime
        '
        resources.ApplyResources(Me.dtTime, "dtTime")
        Me.dtTime.Format = System.Windows.Forms.DateTimePickerFormat.Time
        Me.dtTime.Name = "dtTime"
        Me.dtTime.ShowUpDown = True
        Me.ToolTip1.SetToolTip(Me.dtTime, resources.GetString("dtTime.ToolTip"))
        Me.dtTime.Value = New Date(2003, 6, 22, 13, 30, 12, 0)
        '
        'panBottom
        '
        resources.ApplyResources(Me.panBottom, "panBottom")
        Me.panBottom.Controls.Add(Me.Panel4)
        Me.panBottom.Name = "panBottom"
        Me.ToolTip1.SetToolTip(Me.panBottom, resources.GetString("panBottom.ToolTip"))
        '
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Controls.Add(Me.ButUpload)
        Me.Panel4.Controls.Add(Me.ButQuit)
        Me.Panel4.Name = "Panel4"
        Me.ToolTip1.SetToolTip(Me.Panel4, resources.GetString("Panel4.ToolTip"))
        '
        'panOffers
        '
        resources.ApplyResources(Me.panOffers, "panOffers")
        Me.panOffers.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.panOffers.Controls.Add(Me.Panel1)
        Me.panOffers.Name = "panOffers"
        Me.ToolTip1.SetToolTip(Me.panOffers, resources.GetString("panOffers.ToolTip"))
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Panel1.Controls.Add(Me.LinkLabel2)
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.LinkLabel3)
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Name = "Panel1"
        Me.ToolTip1.SetToolTip(Me.Panel1, resources.GetString("Panel1.ToolTip"))
        '
        'LinkLabel1
        '
        resources.ApplyResources(Me.LinkLabel1, "LinkLabel1")
        Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabel1, resources.GetString("LinkLabel1.ToolTip"))
        Me.LinkLabel1.UseCompatibleTextRendering = True
        '
        'LinkLabel3
        '
        resources.ApplyResources(Me.LinkLabel3, "LinkLabel3")
        Me.LinkLabel3.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.TabStop = True
        Me.ToolTip1.SetToolTip(Me.LinkLabel3, resources.GetString("LinkLabel3.ToolTip"))
        Me.LinkLabel3.UseCompatibleTextRendering = True
        '
        'panServer
        '
        resources.ApplyResources(Me.panServer, "panServer")
        Me.panServer.Controls.Add(Me.txtRemoteFolder)
        Me.panServer.Controls.Add(Me.Label1)
        Me.panServer.Controls.Add(Me.butEditServer)
        Me.panServer.Controls.Add(Me.butRemoveServer)
        Me.panServer.Controls.Add(Me.butNewServer)
        Me.panServer.Controls.Add(Me.Label2)
        Me.panServer.Controls.Add(Me.ComboBox1)
        Me.panServer.Name = "panServer"
        Me.ToolTip1.SetToolTip(Me.panServer, resources.GetString("panServer.ToolTip"))
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.ToolTip1.SetToolTip(Me.Label1, resources.GetString("Label1.ToolTip"))
        '
        'butEditServer
        '
        resources.ApplyResources(Me.butEditServer, "butEditServer")
        Me.butEditServer.Name = "butEditServer"
        Me.ToolTip1.SetToolTip(Me.butEditServer, resources.GetString("butEditServer.ToolTip"))
        Me.butEditServer.UseVisualStyleBackColor = True
        '
        'butRemoveServer
        '
        resources.ApplyResources(Me.butRemoveServer, "butRemoveServer")
        Me.butRemoveServer.Name = "butRemoveServer"
        Me.ToolTip1.SetToolTip(Me.butRemoveServer, resources.GetString("butRemoveServer.ToolTip"))
        Me.butRemoveServer.UseVisualStyleBackColor = True
        '
        'butNewServer
        '
        resources.ApplyResources(Me.butNewServer, "butNewServer")
        Me.butNewServer.Name = "butNewServer"
        Me.ToolTip1.SetToolTip(Me.butNewServer, resources.GetString("butNewServer.ToolTip"))
        Me.butNewServer.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        resources.ApplyResources(Me.ComboBox1, "ComboBox1")
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Sorted = True
        Me.ToolTip1.SetToolTip(Me.ComboBox1, resources.GetString("ComboBox1.ToolTip"))
        '
        'panSource
        '
        resources.ApplyResources(Me.panSource, "panSource")
        Me.panSource.Controls.Add(Me.chkDatetimeFilter)
        Me.panSource.Controls.Add(Me.panOffers)
        Me.panSource.Controls.Add(Me.dtDate)
        Me.panSource.Controls.Add(Me.Label7)
        Me.panSource.Controls.Add(Me.dtTime)
        Me.panSource.Controls.Add(Me.txtLocalDir)
        Me.panSource.Name = "panSource"
        Me.ToolTip1.SetToolTip(Me.panSource, resources.GetString("panSource.ToolTip"))
        '
        'chkDatetimeFilter
        '
        resources.ApplyResources(Me.chkDatetimeFilter, "chkDatetimeFilter")
        Me.chkDatetimeFilter.Name = "chkDatetimeFilter"
        Me.ToolTip1.SetToolTip(Me.chkDatetimeFilter, resources.GetString("chkDatetimeFilter.ToolTip"))
        Me.chkDatetimeFilter.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        Me.ToolTip1.SetToolTip(Me.Panel2, resources.GetString("Panel2.ToolTip"))
        '
        'ImageUtilList
        '
        Me.ImageUtilList.ImageStream = CType(resources.GetObject("ImageUtilList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageUtilList.TransparentColor = System.Drawing.Color.Fuchsia
        Me.ImageUtilList.Images.SetKeyName(0, "")
        Me.ImageUtilList.Images.SetKeyName(1, "")
        Me.ImageUtilList.Images.SetKeyName(2, "")
        Me.ImageUtilList.Images.SetKeyName(3, "")
        Me.ImageUtilList.Images.SetKeyName(4, "")
        Me.ImageUtilList.Images.SetKeyName(5, "refresh.gif")
        '
        'FormMain2
        '
        Me.AcceptButton = Me.ButUpload
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.ButQuit
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.panBottom)
        Me.Controls.Add(Me.panServer)
        Me.Controls.Add(Me.panSource)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMain2"
        Me.ShowInTaskbar = False
        Me.ToolTip1.SetToolTip(Me, resources.GetString("$this.ToolTip"))
        Me.panBottom.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.panOffers.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.panServer.ResumeLayout(False)
        Me.panServer.PerformLayout()
        Me.panSource.ResumeLayout(False)
        Me.panSource.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panBottom As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents panSource As System.Windows.Forms.Panel
    Friend WithEvents panOffers As System.Windows.Forms.Panel
    Friend WithEvents panServer As System.Windows.Forms.Panel
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkDatetimeFilter As System.Windows.Forms.CheckBox
    Friend WithEvents ImageUtilList As System.Windows.Forms.ImageList
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents butRemoveServer As System.Windows.Forms.Button
    Friend WithEvents butNewServer As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtRemoteFolder As System.Windows.Forms.TextBox
    Friend WithEvents butEditServer As System.Windows.Forms.Button

End Class
