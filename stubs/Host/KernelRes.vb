' Stand-in for the host program's library LMWebCreatorKernelRes11: its password cipher (Crypto)
' and the client of the maker's account service (ApiClient). The service sells web solutions, so
' the stand-in answers like a billing stand-in: nothing is bought and there are no accounts, unless
' a test's own call to RegisterAccount adds one for a serial number. Crash reports are appended to
' ApiClient.ReportFile.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Namespace LMWebCreatorKernelRes11
    Public Class Crypto
        Public Enum Providers
            Rijndael
        End Enum

        Public Sub New(provider As Providers)
        End Sub

        Private Shared Function MakeAes(key As String) As Aes
            Dim aes As Aes = Aes.Create()
            Using sha As SHA256 = SHA256.Create()
                aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(key))
            End Using
            Return aes
        End Function

        ''' <summary>AES-256 keyed by the SHA-256 of key; the random IV leads the Base64 text.</summary>
        Public Function Encrypt(text As String, key As String) As String
            Using aes As Aes = MakeAes(key)
                aes.GenerateIV()
                Dim plain As Byte() = Encoding.UTF8.GetBytes(If(text, ""))
                Dim cipher As Byte() = aes.CreateEncryptor().TransformFinalBlock(plain, 0, plain.Length)
                Return Convert.ToBase64String(aes.IV.Concat(cipher).ToArray())
            End Using
        End Function

        Public Function Decrypt(text As String, key As String) As String
            If String.IsNullOrEmpty(text) Then Return ""
            Dim data As Byte() = Convert.FromBase64String(text)
            Using aes As Aes = MakeAes(key)
                aes.IV = data.Take(16).ToArray()
                Return Encoding.UTF8.GetString(aes.CreateDecryptor().TransformFinalBlock(data, 16, data.Length - 16))
            End Using
        End Function
    End Class

    Public Class FetchHostingResponse
        Inherits List(Of FetchHostingItem)

        Public Class FetchHostingItem
            Public Property Domain As String
            Public Property Servername As String
            Public Property Username As String
            Public Property Password As String
            Public Property RemoteFolder As String
            Public Property Regdate As Date
        End Class
    End Class

    Public Class NewCrashReportRequest
        Public Property SerialNumber As String
        Public Property ErrorDescription As String
        Public Property ProductVersion As String
        Public Property ProductLanguage As String
        Public Property ProductName As String
        Public Property SecondsUsedFor As Integer
        Public Property LogText As String
    End Class

    Public Class ApiClient
        Private Shared ReadOnly s_accounts As New Dictionary(Of String, FetchHostingResponse)

        Public Shared ReadOnly Property ReportFile As String
            Get
                Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "LMStandIn", "crash-reports.txt")
            End Get
        End Property

        ''' <summary>Only a test calls this: it sells a web solution to a serial number.</summary>
        Public Shared Sub RegisterAccount(serial As String, item As FetchHostingResponse.FetchHostingItem)
            If Not s_accounts.ContainsKey(serial) Then s_accounts(serial) = New FetchHostingResponse()
            s_accounts(serial).Add(item)
        End Sub

        Public Shared Sub ClearAccounts()
            s_accounts.Clear()
        End Sub

        Public Function FetchHosting(serial As String, key As String) As Task(Of FetchHostingResponse)
            If String.IsNullOrEmpty(serial) Then Throw New System.Web.HttpException(401, "No serial number: the account service refused the request.")
            Dim res As New FetchHostingResponse()
            If s_accounts.ContainsKey(serial) Then res.AddRange(s_accounts(serial))
            Return Task.FromResult(res)
        End Function

        Public Sub SendCrashReport(report As NewCrashReportRequest)
            Directory.CreateDirectory(Path.GetDirectoryName(ReportFile))
            File.AppendAllText(ReportFile, String.Join(Environment.NewLine, {
                "Serial: " & report.SerialNumber, "Product: " & report.ProductName & " " & report.ProductVersion & " (" & report.ProductLanguage & ")",
                "Error: " & report.ErrorDescription, "Log: " & report.LogText, ""}) & Environment.NewLine)
        End Sub
    End Class
End Namespace
