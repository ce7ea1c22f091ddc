Imports System.Net

''' <summary>
''' Helpers shared by the ISP fetchers: requests, text extraction, rollover, usage figures, alerts.
''' </summary>
Partial Public Module Module1

    Public Function ISPGet(ByVal strURL As String, ByVal NewCookieContainer As CookieContainer, ByVal NewCredentials As ICredentials, Optional ByVal strReferer As String = "") As String
        Throw New NotImplementedException()
    End Function

    Public Function ISPPost(ByVal strURL As String, ByVal strData As String, ByVal NewCookieContainer As CookieContainer, ByVal NewCredentials As ICredentials, ByVal strContentType As String, Optional ByVal strReferer As String = "") As String
        Throw New NotImplementedException()
    End Function

    Public Function ExtractText(ByVal strText As String, ByVal strAnchor As String, ByVal intOffset As Integer, ByVal strStartMarker As String, ByVal strEndMarker As String, Optional ByVal intOccurrence As Integer = 1) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetElementsByTagName(ByVal NewXmlDocument As Xml.XmlDocument, ByVal strTagName As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function EncodeHexString(ByVal strText As String) As String
        Throw New NotImplementedException()
    End Function

    Public Sub SetRolloverDate(ByVal NewConfigurationData As ConfigurationData, ByVal NewISPReturnData As ISPReturnData)
        Throw New NotImplementedException()
    End Sub

    Public Sub ProcessISPData(ByVal NewConfigurationData As ConfigurationData, ByVal NewISPReturnData As ISPReturnData)
        Throw New NotImplementedException()
    End Sub

    Public Sub ProcessAlerts(ByVal NewConfigurationData As ConfigurationData, ByVal NewISPReturnData As ISPReturnData)
        Throw New NotImplementedException()
    End Sub

    Public Function SendMail(ByVal strMailServer As String, ByVal strMailTo As String, ByVal strSubject As String, ByVal strBody As String, ByVal bolShowErrors As Boolean) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub ComboAddISP(ByVal NewComboBox As ComboBox)
        Throw New NotImplementedException()
    End Sub

    Public Function GetISPHomePage(ByVal strISPName As String) As String
        Throw New NotImplementedException()
    End Function

End Module
