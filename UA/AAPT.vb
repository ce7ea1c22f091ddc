''' <summary>
''' Reads AAPT usage from its XML usage meter and fills ISPReturnData. Errors are reported in
''' ISPReturnData.ErrorMessage, not thrown.
''' </summary>
Public Class AAPT
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            ' Sign-in and usage come from one request with the credentials in the query string.
            Dim Response As String = ISPGet("https://usagemeter.aapt.com.au/usage.xml?username=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password), CookieContainer, Net.CredentialCache.DefaultCredentials, "")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)

            ' A rejected login answers with an error element instead of the figures.
            If Response.Contains("<error>") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            Dim UsageXMLDoc As New Xml.XmlDocument
            UsageXMLDoc.LoadXml(Response)

            ISPReturnData.PeakDownload = Val(GetElementsByTagName(UsageXMLDoc, "PeakDownload"))
            ISPReturnData.PeakUpload = Val(GetElementsByTagName(UsageXMLDoc, "PeakUpload"))
            ISPReturnData.OffpeakDownload = Val(GetElementsByTagName(UsageXMLDoc, "OffpeakDownload"))
            ISPReturnData.OffpeakUpload = Val(GetElementsByTagName(UsageXMLDoc, "OffpeakUpload"))
            AddUsageItems(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
