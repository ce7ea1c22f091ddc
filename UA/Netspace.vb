''' <summary>
''' Posts the login to the Netspace usage meter, which answers in XML, and fills ISPReturnData.
''' Errors are reported in ISPReturnData.ErrorMessage, not thrown.
''' </summary>
Public Class Netspace
    ''' <summary>
    ''' Filled only by the constructor below; when a step fails, ErrorMessage holds the reason and
    ''' the figures keep whatever was set before the failure.
    ''' </summary>
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Try
            ' Runs before the request, so whatever it sets on ISPReturnData stays even when the
            ' login or parsing below fails.
            SetRolloverDate(ConfigurationData, ISPReturnData)

            ' The username and password are URL-encoded so that characters such as & or = cannot
            ' split the form body.
            Dim Response As String = ISPPost("https://usage.netspace.net.au/usage-meter/adslusage", "username=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password) & "&version=2", CookieContainer, Net.CredentialCache.DefaultCredentials, "application/x-www-form-urlencoded", "")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)

            ' Tested before parsing; any other reply that is not well-formed XML makes LoadXml
            ' throw, and the catch stores the parser's message instead.
            If Response.Contains("Authentication Failed") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            Dim UsageXMLDoc As New Xml.XmlDocument
            UsageXMLDoc.LoadXml(Response)

            ' Val takes the leading number of the text, so "1234.5" gives 1234.5 and text that
            ' starts with no digit gives 0; the tag names are case-sensitive.
            ISPReturnData.PeakDownload = Val(GetElementsByTagName(UsageXMLDoc, "PeakDownload"))
            ISPReturnData.PeakUpload = Val(GetElementsByTagName(UsageXMLDoc, "PeakUpload"))
            ISPReturnData.OffpeakDownload = Val(GetElementsByTagName(UsageXMLDoc, "OffPeakDownload"))
            ISPReturnData.OffpeakUpload = Val(GetElementsByTagName(UsageXMLDoc, "OffPeakUpload"))
            AddUsageItems(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
