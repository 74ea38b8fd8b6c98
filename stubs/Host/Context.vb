' Stand-in for the host program's libraries LMWebCreatorCommon (the host's context) and
' LMObjectsFactoryCommon (the maker's web addresses, at the end). Serial number, activation key
' and mobile mode come from the host's settings, here the environment variables
' LMWC_SERIAL_NUMBER, LMWC_ACTIVATION_KEY and LMWC_MOBILE (README); none is made up.
Namespace LMWebCreatorCommon.Context
    Public Class CoreCtx
        Public Shared Property SerialNumber As String = If(Environment.GetEnvironmentVariable("LMWC_SERIAL_NUMBER"), "")
        Public Shared Property ActivationKey As String = If(Environment.GetEnvironmentVariable("LMWC_ACTIVATION_KEY"), "")
        Public Shared Property IsMobile As Boolean = (Environment.GetEnvironmentVariable("LMWC_MOBILE") = "1")
    End Class

    Public Class AppCtx
        Public Shared Property Kernel As Object
    End Class
End Namespace

' Stand-in for the host program's library LMObjectsFactoryCommon: the maker's web addresses.
Namespace LMObjectsFactoryCommon
    Public Class links
        Public Shared ReadOnly Property Hosting As String = "https://hosting.example.com/"
        Public Shared ReadOnly Property BuyWebsolution As String = "https://shop.example.com/websolution"
    End Class
End Namespace
