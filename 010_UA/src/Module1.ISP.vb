Imports System.Net

''' <summary>
''' Helpers shared by the ISP fetchers: requests, text extraction, rollover, usage figures, alerts.
''' </summary>
Partial Public Module Module1

    ' The system's proxy, put back when a configuration asks for a direct connection.
    Private SystemProxy As IWebProxy = WebRequest.DefaultWebProxy

    ''' <summary>
    ''' Points every later web request of this program (ISPGet, ISPPost, BigPondUsage, WebClient)
    ''' at the configured proxy, or back at the system's when ProxyConnect is off.
    ''' </summary>
    Friend Sub SetProxy(ByVal NewConfigurationData As ConfigurationData)
        If NewConfigurationData.ProxyConnect Then
            Dim Proxy As New WebProxy(NewConfigurationData.ProxyName, CInt(Val(NewConfigurationData.ProxyPort)))
            If NewConfigurationData.ProxyLogin <> "" Then Proxy.Credentials = New NetworkCredential(NewConfigurationData.ProxyLogin, NewConfigurationData.ProxyPassword)
            WebRequest.DefaultWebProxy = Proxy
        Else
            WebRequest.DefaultWebProxy = SystemProxy
        End If
    End Sub

    Public Function ISPGet(ByVal strURL As String, ByVal NewCookieContainer As CookieContainer, ByVal NewCredentials As ICredentials, Optional ByVal strReferer As String = "") As String
        Return ISPRequest(strURL, Nothing, NewCookieContainer, NewCredentials, "", strReferer)
    End Function

    Public Function ISPPost(ByVal strURL As String, ByVal strData As String, ByVal NewCookieContainer As CookieContainer, ByVal NewCredentials As ICredentials, ByVal strContentType As String, Optional ByVal strReferer As String = "") As String
        Return ISPRequest(strURL, strData, NewCookieContainer, NewCredentials, strContentType, strReferer)
    End Function

    ''' <summary>
    ''' Sends a GET (strData Nothing) or a POST and returns the page, following redirects. An HTTP
    ''' error status gives ""; a failed connection throws.
    ''' </summary>
    Private Function ISPRequest(ByVal strURL As String, ByVal strData As String, ByVal NewCookieContainer As CookieContainer, ByVal NewCredentials As ICredentials, ByVal strContentType As String, ByVal strReferer As String) As String
        ServicePointManager.CertificatePolicy = New TrustAllCertificatePolicy
        Dim Request As HttpWebRequest = CType(WebRequest.Create(strURL), HttpWebRequest)
        Request.CookieContainer = NewCookieContainer
        Request.Credentials = NewCredentials
        Request.UserAgent = "Mozilla/4.0 (compatible; MSIE 7.0; Windows NT 6.0)"
        Request.AllowAutoRedirect = True
        If strReferer <> "" Then Request.Referer = strReferer
        If strData IsNot Nothing Then
            Dim Bytes() As Byte = Text.Encoding.UTF8.GetBytes(strData)
            Request.Method = "POST"
            Request.ContentType = strContentType
            Request.ContentLength = Bytes.Length
            Using RequestStream As IO.Stream = Request.GetRequestStream()
                RequestStream.Write(Bytes, 0, Bytes.Length)
            End Using
        End If
        Try
            Using Response As WebResponse = Request.GetResponse(), Reader As New IO.StreamReader(Response.GetResponseStream())
                Return Reader.ReadToEnd()
            End Using
        Catch ex As WebException When ex.Response IsNot Nothing
            ex.Response.Close()
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Finds the intOccurrence-th strAnchor, moves intOffset characters past its end, then returns
    ''' the text between the next strStartMarker ("" starts right there) and the strEndMarker that
    ''' follows it. Anything not found gives "".
    ''' </summary>
    Public Function ExtractText(ByVal strText As String, ByVal strAnchor As String, ByVal intOffset As Integer, ByVal strStartMarker As String, ByVal strEndMarker As String, Optional ByVal intOccurrence As Integer = 1) As String
        If strText Is Nothing Then Return ""
        Dim Position As Integer = 0
        For Occurrence As Integer = 1 To intOccurrence
            Position = strText.IndexOf(strAnchor, Position, StringComparison.Ordinal)
            If Position < 0 Then Return ""
            Position += strAnchor.Length
        Next
        Position += intOffset
        If Position > strText.Length Then Return ""
        Position = strText.IndexOf(strStartMarker, Position, StringComparison.Ordinal)
        If Position < 0 Then Return ""
        Position += strStartMarker.Length
        Dim EndPosition As Integer = strText.IndexOf(strEndMarker, Position, StringComparison.Ordinal)
        If EndPosition < 0 Then Return ""
        Return strText.Substring(Position, EndPosition - Position)
    End Function

    ''' <summary>
    ''' The text of the first element of that name, or "" when there is none.
    ''' </summary>
    Public Function GetElementsByTagName(ByVal NewXmlDocument As Xml.XmlDocument, ByVal strTagName As String) As String
        Dim Nodes As Xml.XmlNodeList = NewXmlDocument.GetElementsByTagName(strTagName)
        If Nodes.Count = 0 Then Return ""
        Return Nodes(0).InnerText
    End Function

    ''' <summary>
    ''' URL-encodes every byte as %XX, for form values such as __VIEWSTATE.
    ''' </summary>
    Public Function EncodeHexString(ByVal strText As String) As String
        Dim Result As New Text.StringBuilder
        For Each Character As Byte In Text.Encoding.UTF8.GetBytes(strText)
            Result.Append("%" & Character.ToString("X2"))
        Next
        Return Result.ToString
    End Function

    ''' <summary>
    ''' Applies the configured proxy, then sets the next rollover date (today on the rollover day
    ''' itself, so ISPData can reset the alerts) and the whole days used and left in the period.
    ''' A RolloverDay past the end of a month falls on that month's last day.
    ''' </summary>
    Public Sub SetRolloverDate(ByVal NewConfigurationData As ConfigurationData, ByVal NewISPReturnData As ISPReturnData)
        SetProxy(NewConfigurationData)
        Dim RolloverDay As Integer = Math.Max(1, CInt(Val(NewConfigurationData.RolloverDay)))
        Dim RolloverDate As Date = MonthDay(Today, RolloverDay)
        If RolloverDate < Today Then RolloverDate = MonthDay(Today.AddMonths(1), RolloverDay)
        NewISPReturnData.RolloverDate = RolloverDate
        NewISPReturnData.DaysLeft = CSng((RolloverDate - Today).TotalDays)
        NewISPReturnData.DaysUsed = CSng((Today - MonthDay(RolloverDate.AddMonths(-1), RolloverDay)).TotalDays)
    End Sub

    ' The given day of Month's month, or its last day when the month is shorter.
    Private Function MonthDay(ByVal Month As Date, ByVal intDay As Integer) As Date
        Return New Date(Month.Year, Month.Month, Math.Min(intDay, Date.DaysInMonth(Month.Year, Month.Month)))
    End Function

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
