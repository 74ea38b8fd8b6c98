''' <summary>
''' Shows the progress of a transfer for the main form given to the constructor. Setting
''' TransferComplete to True shows a bold green finished title, zeroed speed and times, full
''' progress bars, and Close in place of Abort; setting it to False restores the running look. Both
''' buttons hide the panel through the main form, but Abort first asks the main form to stop the
''' transfer unless it is already complete. The filename label is never shown itself: its text is
''' drawn by the group box's Paint handler, and each text change forces a repaint.
''' </summary>
Public Class UCProgress

#Region "Constructor"
	Public Sub New(ByRef frmMain As FormMain2)
		m_frmMain = frmMain
		InitializeComponent()
	End Sub
#End Region

#Region "Variables"
	Private m_complete As Boolean = False
	Public ResMan As Resources.ResourceManager = New Resources.ResourceManager("GALLETO.strings", Me.GetType().Assembly)

	Private m_frmMain As FormMain2
#End Region

	Public Property TransferComplete() As Boolean
		Get
			Return m_complete
		End Get
		Set(ByVal value As Boolean)
			m_complete = value
			If value = True Then
				' title
				lblFilename.ForeColor = Color.FromArgb(0, 100, 0)
				' The bold font is built from the control default font, which the False branch
				' restores.
				lblFilename.Font = New Font(Control.DefaultFont, FontStyle.Bold)
				lblFilename.Text = ResMan.GetString("TransferComplete")

				butAbort.Visible = False
				ButClose.Visible = True

				lblCurrentSpeed.Text = "0 " & ResMan.GetString("KBS")
				lblAllTime.Text = "0 " & ResMan.GetString("Hours") & "  0 " & ResMan.GetString("Minutes") & "  0 " & ResMan.GetString("Seconds")
				lblCurrentTime.Text = "0 " & ResMan.GetString("Hours") & "  0 " & ResMan.GetString("Minutes") & "  0 " & ResMan.GetString("Seconds")

				pbAll.Value = pbAll.Maximum
				pbCurrent.Value = pbCurrent.Maximum
				m_complete = True
			Else
				lblFilename.ForeColor = Color.FromArgb(0, 0, 0)
				lblFilename.Font = Control.DefaultFont
				butAbort.Visible = True
				ButClose.Visible = False
			End If
		End Set
	End Property

	Private Sub butAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAbort.Click
		If m_complete Then
			m_frmMain.ToggleTransferWindow(False)
		Else
			' The panel stays open if the abort call returns False.
			If m_frmMain.AbortFtpOperation(True) Then
				m_frmMain.ToggleTransferWindow(False)
			End If
		End If
	End Sub

	Private Sub ButClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButClose.Click
		m_frmMain.ToggleTransferWindow(False)
	End Sub

	Private Sub lblFilename_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFilename.TextChanged
		'wenn änderungen -> paint aufrufen...
		GroupBox1.Refresh()
	End Sub

	Private Sub GroupBox1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles GroupBox1.Paint

		' verstecken...
		lblFilename.Visible = False

		'String format, ellipsis
		Dim sf As New StringFormat(StringFormatFlags.NoWrap)
		' With NoWrap, a long path stays on one line and is shortened in the middle, so its file
		' name end stays visible.
		sf.Trimming = StringTrimming.EllipsisPath
		'print it
		Dim brush As New SolidBrush(lblFilename.ForeColor)
		e.Graphics.DrawString(lblFilename.Text, lblFilename.Font, brush, New RectangleF(lblFilename.Left, lblFilename.Top, lblFilename.Width, lblFilename.Height), sf)
		' A new brush and format are made on each paint, so both are freed here.
		brush.Dispose()
		sf.Dispose()

	End Sub
End Class
