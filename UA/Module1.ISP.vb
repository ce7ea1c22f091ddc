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
    Friend Function MonthDay(ByVal Month As Date, ByVal intDay As Integer) As Date
        Return New Date(Month.Year, Month.Month, Math.Min(intDay, Date.DaysInMonth(Month.Year, Month.Month)))
    End Function

    ''' <summary>
    ''' From the fetched figures and the plan: usage percentages, what is left in total and per day,
    ''' the average used per day, whether offpeak time is now, and whether the line is shaped.
    ''' An unlimited (or blank) limit leaves its percentage at 0 and shows "Unlimited".
    ''' </summary>
    Public Sub ProcessISPData(ByVal NewConfigurationData As ConfigurationData, ByVal NewISPReturnData As ISPReturnData)
        With NewISPReturnData
            Dim PeakLimit As Single = CSng(Val(NewConfigurationData.PeakUsageLimit))
            Dim OffpeakLimit As Single = CSng(Val(NewConfigurationData.OffpeakUsageLimit))
            If NewConfigurationData.PeakUnlimited Then PeakLimit = 0
            If NewConfigurationData.OffpeakUnlimited Then OffpeakLimit = 0

            If PeakLimit > 0 Then .PeakUsageValue = .PeakDownload / PeakLimit * 100
            .PeakUsageRemainingDescription = If(PeakLimit > 0, (CDec(PeakLimit) - CDec(.PeakDownload)).ToString & " MB", "Unlimited")
            .PeakUsageRemainingPerDayDescription = PerDayDescription(PeakLimit - .PeakDownload, PeakLimit, .DaysLeft)
            .PeakUsageAverageDescription = CStr(CInt(.PeakDownload / Math.Max(.DaysUsed, 1))) & " MB/Day (" & .DaysUsed & " Days)"

            If NewConfigurationData.OffpeakAvailable Then
                If OffpeakLimit > 0 Then .OffpeakUsageValue = .OffpeakDownload / OffpeakLimit * 100
                .OffpeakUsageRemainingDescription = If(OffpeakLimit > 0, (CDec(OffpeakLimit) - CDec(.OffpeakDownload)).ToString & " MB", "Unlimited")
                .OffpeakUsageRemainingPerDayDescription = PerDayDescription(OffpeakLimit - .OffpeakDownload, OffpeakLimit, .DaysLeft)
                .OffpeakUsageAverageDescription = CStr(CInt(.OffpeakDownload / Math.Max(.DaysUsed, 1))) & " MB/Day (" & .DaysUsed & " Days)"

                ' Offpeak runs from the start hour up to the end hour, past midnight when the
                ' start is later, and all weekend when weekends are unlimited.
                Dim StartHour As Integer = CInt(Val(NewConfigurationData.OffpeakStartHour))
                Dim EndHour As Integer = CInt(Val(NewConfigurationData.OffpeakEndHour))
                If StartHour <= EndHour Then
                    .OffpeakNow = Now.Hour >= StartHour And Now.Hour < EndHour
                Else
                    .OffpeakNow = Now.Hour >= StartHour Or Now.Hour < EndHour
                End If
                If NewConfigurationData.OffpeakWeekendsUnlimited And (Now.DayOfWeek = DayOfWeek.Saturday Or Now.DayOfWeek = DayOfWeek.Sunday) Then .OffpeakNow = True
            Else
                .OffpeakNow = False
            End If
            .PeakNow = Not .OffpeakNow

            ' A limit reached is shaped only when the plan says so; offpeak usage taken from
            ' peak, or offpeak not available after the peak limit, follows the peak.
            .PeakShaped = PeakLimit > 0 And .PeakDownload >= PeakLimit And NewConfigurationData.PeakReached = "Shaped"
            If NewConfigurationData.OffpeakAvailable Then
                Dim OffpeakOver As Boolean = OffpeakLimit > 0 And .OffpeakDownload >= OffpeakLimit
                .OffpeakShaped = (OffpeakOver And NewConfigurationData.OffpeakReached = "Shaped") _
                    Or (OffpeakOver And NewConfigurationData.OffpeakReached = "Usage taken from Peak" And .PeakShaped) _
                    Or (.PeakShaped And Not NewConfigurationData.OffpeakAvailableAfterPeakReached)
            End If
            .ShapedNow = If(.OffpeakNow, .OffpeakShaped, .PeakShaped)
        End With
    End Sub

    ' "N MB/Day (D Days)"; with no days left the whole remainder is shown per day.
    Private Function PerDayDescription(ByVal sngRemaining As Single, ByVal sngLimit As Single, ByVal sngDays As Single) As String
        If sngLimit <= 0 Then Return "Unlimited"
        Return CStr(CInt(sngRemaining / Math.Max(sngDays, 1))) & " MB/Day (" & sngDays & " Days)"
    End Function

    ''' <summary>
    ''' Alerts once per threshold in AlertValue for peak usage (Alert1Count) and, when offpeak is
    ''' available, offpeak usage (Alert2Count), as a message window and/or an e-mail.
    ''' </summary>
    Public Sub ProcessAlerts(ByVal NewConfigurationData As ConfigurationData, ByVal NewISPReturnData As ISPReturnData)
        If Not NewConfigurationData.AlertEnable Then Exit Sub
        Dim strPeak As String = IIf(NewConfigurationData.OffpeakAvailable, "peak ", "")
        Dim intPosition As Integer = 0
        For Each strAlertValue As String In NewConfigurationData.AlertValue.Items
            intPosition += 1
            If Math.Floor(CInt(NewISPReturnData.PeakUsageValue)) >= CInt(Val(strAlertValue)) And NewConfigurationData.Alert1Count < intPosition Then
                NewConfigurationData.Alert1Count += 1
                SendAlert(NewConfigurationData, NewISPReturnData, strAlertValue, strPeak)
            End If
            If NewConfigurationData.OffpeakAvailable AndAlso Math.Floor(CInt(NewISPReturnData.OffpeakUsageValue)) >= CInt(Val(strAlertValue)) And NewConfigurationData.Alert2Count < intPosition Then
                NewConfigurationData.Alert2Count += 1
                SendAlert(NewConfigurationData, NewISPReturnData, strAlertValue, "offpeak ")
            End If
        Next
    End Sub

    Private Sub SendAlert(ByVal NewConfigurationData As ConfigurationData, ByVal NewISPReturnData As ISPReturnData, ByVal strValue As String, ByVal strKind As String)
        CreateImageFile(NewConfigurationData, NewISPReturnData)
        Dim strSubject As String = "You've used " & strValue & " of your " & strKind & "data allowance."
        Dim strMessage As String = "You've reached " & strValue & " of your maximum " & strKind & "data allowance for this month."
        If NewConfigurationData.AlertDialog Then
            Dim MessageForm As New frmMessage
            MessageForm.lblMessage.Text = strMessage
            MessageForm.Show()
        End If
        If NewConfigurationData.AlertEmail Then SendMail(NewConfigurationData.AlertMailServer, NewConfigurationData.AlertMailTo, strSubject, strMessage, False)
    End Sub

    ''' <summary>
    ''' Sends a plain mail through strMailServer ("host" or "host:port"), from the To address.
    ''' Returns False on failure, after a message box when bolShowErrors.
    ''' </summary>
    Public Function SendMail(ByVal strMailServer As String, ByVal strMailTo As String, ByVal strSubject As String, ByVal strBody As String, ByVal bolShowErrors As Boolean) As Boolean
        Try
            Dim Server() As String = strMailServer.Split(":"c)
            Dim Client As New Mail.SmtpClient(Server(0), If(Server.Length > 1, CInt(Val(Server(1))), 25))
            Client.Send(strMailTo, strMailTo, strSubject, strBody)
            Return True
        Catch ex As Exception
            If bolShowErrors Then MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
    End Function

    ' Every ISP that ISPData dispatches, as users see it, with its member site.
    Private ReadOnly ISPList(,) As String = { _
        {"aaNet", "https://www.aanet.com.au/"}, _
        {"AAPT", "https://www.aapt.com.au/"}, _
        {"AAPT New", "https://www.aapt.com.au/"}, _
        {"Adam", "https://members.adam.com.au/"}, _
        {"Amnet", "https://myaccount.amnet.com.au/"}, _
        {"BettaMomentum", "https://tarka.momentuminternet.com.au/custdata/"}, _
        {"Blitz", "https://members.blitzip.com.au/"}, _
        {"Cirrus", "https://cms.cirruscomms.com.au/custdata/"}, _
        {"ComCen", "https://lounge.comcen.com.au/"}, _
        {"Dodo", "https://secure.dodo.com.au/"}, _
        {"EFTel", "https://www.eftel.com/"}, _
        {"Exetel", "https://www.exetel.com.au/"}, _
        {"Exetel Wireless", "https://www.exetel.com.au/"}, _
        {"G-Node", "https://www.g-node.com.au/"}, _
        {"iiNet", "https://toolbox.iinet.net.au/"}, _
        {"Internode", "https://www.internode.on.net/"}, _
        {"iSage", "https://www.isage.net.au/"}, _
        {"Netspace", "https://www.netspace.net.au/"}, _
        {"OntheNet", "https://www.onthenet.com.au/"}, _
        {"Optus", "https://memberservices.optuszoo.com.au/myusage/"}, _
        {"Primus", "https://toolbox.iprimus.com.au/"}, _
        {"Soul", "https://service.mysoul.com.au/"}, _
        {"Spin", "https://my.spin.net.au/"}, _
        {"SuperNerd", "https://www.supernerd.com.au/"}, _
        {"Telstra", "https://my.bigpond.com/"}, _
        {"TPG", "https://cyberstore.tpg.com.au/"}, _
        {"Webshield", "https://custusage.webshield.net.au/"}, _
        {"Westnet", "https://secure1.wn.com.au/"}}

    Public Sub ComboAddISP(ByVal NewComboBox As ComboBox)
        For intX As Integer = 0 To ISPList.GetUpperBound(0)
            NewComboBox.Items.Add(New ISP(ISPList(intX, 0), ISPList(intX, 1)))
        Next
    End Sub

    ''' <summary>
    ''' The member site of the named ISP (any case), or "" when it is not in the list.
    ''' </summary>
    Public Function GetISPHomePage(ByVal strISPName As String) As String
        For intX As Integer = 0 To ISPList.GetUpperBound(0)
            If ISPList(intX, 0).ToLower = LCase(strISPName) Then Return ISPList(intX, 1)
        Next
        Return ""
    End Function

    ''' <summary>
    ''' The usage figures, graph and text items and alerts shared by the fetchers that read peak and
    ''' offpeak download and upload: aaNet, AAPT, AAPTNew, EFTel, exetel, exetelwireless, Netspace and
    ''' OntheNet. Their figures are read now, so LastUpdated is now.
    ''' </summary>
    Friend Sub AddUsageItems(ByVal NewConfigurationData As ConfigurationData, ByVal NewISPReturnData As ISPReturnData)
        NewISPReturnData.LastUpdated = Now
        ' The items below read the remaining and per-day values it fills; stop if it reports an
        ' error.
        ProcessISPData(NewConfigurationData, NewISPReturnData)
        If NewISPReturnData.ErrorMessage <> "" Then Exit Sub

        If NewConfigurationData.OffpeakAvailable Then
            NewISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(NewISPReturnData.PeakDownload / Val(NewConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & NewISPReturnData.PeakDownload & " MB)", NewISPReturnData.PeakDownload, Val(NewConfigurationData.PeakUsageLimit), NewISPReturnData.PeakNow))
            NewISPReturnData.GraphItemList.Add(New GraphItem("Offpeak " & Format(Math.Floor(NewISPReturnData.OffpeakDownload / Val(NewConfigurationData.OffpeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & NewISPReturnData.OffpeakDownload & " MB)", NewISPReturnData.OffpeakDownload, Val(NewConfigurationData.OffpeakUsageLimit), NewISPReturnData.OffpeakNow))
        Else
            NewISPReturnData.GraphItemList.Add(New GraphItem("Peak " & Format(Math.Floor(NewISPReturnData.PeakDownload / Val(NewConfigurationData.PeakUsageLimit) * 1000) / 10, "#0.0") & "% (" & NewISPReturnData.PeakDownload & " MB)", NewISPReturnData.PeakDownload, Val(NewConfigurationData.PeakUsageLimit), False))
        End If
        NewISPReturnData.GraphItemList.Add(New GraphItem("Days Elapsed " & Format(NewISPReturnData.DaysUsed / (NewISPReturnData.DaysUsed + NewISPReturnData.DaysLeft) * 100, "#0") & "% (" & NewISPReturnData.DaysUsed & " Days)", NewISPReturnData.DaysUsed, NewISPReturnData.DaysUsed + NewISPReturnData.DaysLeft, False))

        NewISPReturnData.TextItemList.Add(New TextItem("Peak Left :", NewISPReturnData.PeakUsageRemainingDescription))
        NewISPReturnData.TextItemList.Add(New TextItem("Peak Avg. Left :", NewISPReturnData.PeakUsageRemainingPerDayDescription))
        If NewConfigurationData.OffpeakAvailable Then
            NewISPReturnData.TextItemList.Add(New TextItem("Offpeak D/L Left :", NewISPReturnData.OffpeakUsageRemainingDescription))
            NewISPReturnData.TextItemList.Add(New TextItem("Offpeak Avg. Left :", NewISPReturnData.OffpeakUsageRemainingPerDayDescription))
        End If
        NewISPReturnData.TextItemList.Add(New TextItem("Uploads :", NewISPReturnData.PeakUpload + NewISPReturnData.OffpeakUpload & " MB"))
        If Not NewISPReturnData.ShapedNow Then
            NewISPReturnData.TextItemList.Add(New TextItem("Shaped :", "NO"))
        Else
            NewISPReturnData.TextItemList.Add(New TextItem("Shaped :", "YES"))
        End If

        ProcessAlerts(NewConfigurationData, NewISPReturnData)
    End Sub

End Module
