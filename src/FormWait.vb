''' <summary>
''' Shows only its designer-built controls; the constructor just runs InitializeComponent.
''' </summary>
Public Class FormWait

    Public Sub New()
        MyBase.New()
        InitializeComponent()

    End Sub

End Class
