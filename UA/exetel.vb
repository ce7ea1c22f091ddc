''' <summary>
''' Reads exetel ADSL usage from the members' XML usage meter and fills ISPReturnData. Errors are
''' reported in ISPReturnData.ErrorMessage, not thrown.
''' </summary>
Public Class exetel
    Public ISPReturnData As New ISPReturnData
    Private CookieContainer As New Net.CookieContainer

    Public Sub New(ByVal ConfigurationData As ConfigurationData)
        Me.New(ConfigurationData, "https://www.exetel.com.au/members/usagemeter_xml.php")
    End Sub

    ' exetelwireless reads the same XML from its own meter address.
    Protected Sub New(ByVal ConfigurationData As ConfigurationData, ByVal strMeterURL As String)
        Try
            SetRolloverDate(ConfigurationData, ISPReturnData)

            Dim Response As String = ISPGet(strMeterURL & "?username=" & Net.WebUtility.UrlEncode(ConfigurationData.Username) & "&password=" & Net.WebUtility.UrlEncode(ConfigurationData.Password), CookieContainer, Net.CredentialCache.DefaultCredentials, "")
            If DebugISP Then My.Computer.FileSystem.WriteAllText(GetAppDataPath() & "debug.htm", Response, False, System.Text.Encoding.ASCII)

            ' Checked before LoadXml, as the failure answer is not the usage XML.
            If Response.Contains("Invalid Login") Then
                ISPReturnData.ErrorMessage = "Login Failed"
                Exit Sub
            End If
            Dim UsageXMLDoc As New Xml.XmlDocument
            UsageXMLDoc.LoadXml(Response)

            ISPReturnData.PeakDownload = Val(GetElementsByTagName(UsageXMLDoc, "peak_download"))
            ISPReturnData.PeakUpload = Val(GetElementsByTagName(UsageXMLDoc, "peak_upload"))
            ISPReturnData.OffpeakDownload = Val(GetElementsByTagName(UsageXMLDoc, "offpeak_download"))
            ISPReturnData.OffpeakUpload = Val(GetElementsByTagName(UsageXMLDoc, "offpeak_upload"))
            AddUsageItems(ConfigurationData, ISPReturnData)
        Catch ex As Exception
            ISPReturnData.ErrorMessage = ex.Message
        End Try
    End Sub
End Class
