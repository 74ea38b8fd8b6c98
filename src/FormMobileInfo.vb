Imports LMObjectsFactoryCommon

''' <summary>
''' Holds the purchase link that a click on LinkLabelBuyNow opens and that the constructor appends
''' to the label's text.
''' </summary>
Public Class FormMobileInfo
    Private m_linkBuyNow As String
    Private m_resman As Resources.ResourceManager = New System.Resources.ResourceManager("GALLETO.strings", Me.GetType().Assembly)

    Private Sub LinkLabelBuyNow_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelBuyNow.LinkClicked
        FireURL(m_linkBuyNow)
    End Sub

    Private Sub butClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butClose.Click
        ' Setting DialogResult closes the form when it was shown with ShowDialog, and the caller
        ' reads OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Public Sub New(linkBuyNow As String)
        MyBase.New()
        InitializeComponent()


        m_linkBuyNow = linkBuyNow
        ' The link is added after whatever text the designer gave the label, separated by one
        ' space.
        LinkLabelBuyNow.Text &= " " & m_linkBuyNow
    End Sub
    Public Sub FireURL(ByVal url As String)
        ' Hands the link to the operating system, which opens it with the default handler for its
        ' scheme.
        System.Diagnostics.Process.Start(url)
    End Sub

End Class
