''' <summary>
''' Chooses a reader class by matching the configured provider name, builds it, and keeps the result
''' object it exposes. The constructor then sets that result's Status from whether an error message
''' was recorded. At most once per calendar day, it also clears the configuration's five alert
''' counts when that day equals the result's rollover date. ISPReturnData is the plain holder for
''' that result, and its defaults describe a peak-time, unshaped, error-free state.
''' </summary>
Public Class ISPData
    ''' <summary>
    ''' Assigned once in the constructor; the fallback branch still assigns a fresh object, so an
    ''' unknown name leaves a readable result.
    ''' </summary>
    Public ISPReturnData As ISPReturnData

    Public Sub New(ByVal NewConfigurationData As ConfigurationData)
        ' The name is lowercased before each comparison, so matching ignores case but not spaces
        ' or hyphens, and ISPName must not be Nothing or ToLower throws. Each reader does its work
        ' in its constructor, and only its ISPReturnData is kept.
        If NewConfigurationData.ISPName.ToLower = "aanet" Then
            ISPReturnData = New aaNet(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "aapt" Then
            ISPReturnData = New AAPT(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "aapt new" Then
            ISPReturnData = New AAPTNew(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "adam" Then
            ISPReturnData = New Adam(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "amnet" Then
            ISPReturnData = New amnet(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "bettamomentum" Then
            ISPReturnData = New BettaMomentum(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "blitz" Then
            ISPReturnData = New Blitz(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "cirrus" Then
            ISPReturnData = New Cirrus(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "comcen" Then
            ISPReturnData = New ComCen(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "dodo" Then
            ISPReturnData = New dodo(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "eftel" Then
            ISPReturnData = New EFTel(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "exetel" Then
            ISPReturnData = New exetel(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "exetel wireless" Then
            ISPReturnData = New exetelwireless(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "g-node" Then
            ISPReturnData = New G_node(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "iinet" Then
            ISPReturnData = New iiNet(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "internode" Then
            ISPReturnData = New Internode(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "isage" Then
            ISPReturnData = New iSage(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "netspace" Then
            ISPReturnData = New Netspace(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "onthenet" Then
            ISPReturnData = New OntheNet(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "optus" Then
            ISPReturnData = New Optus(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "primus" Then
            ISPReturnData = New Primus(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "soul" Then
            ISPReturnData = New Soul(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "spin" Then
            ISPReturnData = New Spin(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "supernerd" Then
            ISPReturnData = New SuperNerd(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "telstra" Then
            ISPReturnData = New Telstra(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "tpg" Then
            ISPReturnData = New TPG(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "webshield" Then
            ISPReturnData = New Webshield(NewConfigurationData).ISPReturnData
        ElseIf NewConfigurationData.ISPName.ToLower = "westnet" Then
            ISPReturnData = New Westnet(NewConfigurationData).ISPReturnData
        Else
            ' An unrecognised name gets a default result with zero usage figures, empty lists and
            ' a blank ErrorMessage.
            ISPReturnData = New ISPReturnData
        End If

        ' A reader that sets any ErrorMessage marks the result as failed; VB string comparison
        ' treats Nothing as equal to "", so a Nothing message counts as no error.
        If ISPReturnData.ErrorMessage <> "" Then
            ISPReturnData.Status = 3
        Else
            ISPReturnData.Status = 2
        End If

        ' LastNotify holds the last day this check ran as an eight-digit yyyyMMdd string, so the
        ' block below runs only on the first construction of each calendar day.
        If NewConfigurationData.LastNotify <> Format(Now.Date, "yyyyMMdd") Then
            NewConfigurationData.LastNotify = Format(Now.Date, "yyyyMMdd")
            ' Comparing formatted strings ignores the time part of RolloverDate, and a
            ' RolloverDate left at Date's default cannot equal today.
            If NewConfigurationData.LastNotify = Format(ISPReturnData.RolloverDate, "yyyyMMdd") Then
                'rollover!
                NewConfigurationData.Alert1Count = 0
                NewConfigurationData.Alert2Count = 0
                NewConfigurationData.Alert3Count = 0
                NewConfigurationData.Alert4Count = 0
                NewConfigurationData.Alert5Count = 0
            End If
        End If

    End Sub
End Class

''' <summary>
''' Result holder with public fields: the chosen reader fills the usage figures and descriptions,
''' and ISPData sets Status afterwards.
''' </summary>
Public Class ISPReturnData
    Public PeakDownload As Single
    Public PeakUpload As Single
    Public OffpeakDownload As Single
    Public OffpeakUpload As Single
    ''' <summary>
    ''' PeakNow starts True and OffpeakNow False, so a result whose time-of-day flags are never set
    ''' reads as peak time.
    ''' </summary>
    Public PeakNow As Boolean = True
    Public OffpeakNow As Boolean = False
    Public PeakShaped As Boolean = False
    Public OffpeakShaped As Boolean = False
    Public ShapedNow As Boolean = False
    Public LastUpdated As Date
    Public DaysUsed As Single = 0
    Public DaysLeft As Single = 0
    Public RolloverDate As Date
    Public PeakUsageValue As Single = 0
    Public PeakUsageRemainingDescription As String
    Public PeakUsageAverageDescription As String
    Public PeakUsageRemainingPerDayDescription As String
    Public OffpeakUsageValue As Single = 0
    Public OffpeakUsageRemainingDescription As String
    Public OffpeakUsageAverageDescription As String
    Public OffpeakUsageRemainingPerDayDescription As String
    Public ErrorMessage As String = ""
    ''' <summary>
    ''' Untyped ArrayLists, created empty for each instance, so nothing here restricts what kind of
    ''' item is added.
    ''' </summary>
    Public GraphItemList As New ArrayList
    Public TextItemList As New ArrayList
    'Status : 1 Default
    'Status : 2 OK
    'Status : 3 Error
    Public Status As Integer = 1

    Public ShowWarning As Boolean = False

    Public UsageDeltaValue As Single
    Public UsageDeltaDescription As String

End Class
