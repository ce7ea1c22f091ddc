' Holds one user's settings as public fields with defaults, which the ISP classes and the rest of
' the program read. Limits, rates, hours and the rollover day are kept as strings. ComCen and dodo
' convert them with Val, so blank or non-numeric text counts as 0. Fields without an initialiser
' start as Nothing, False or 0.
Imports System
Imports Microsoft.Win32
Imports System.Windows.Forms

Public Class ConfigurationData
    Public CheckVersionOnStartup As Boolean = True
    Public SendStats As Boolean = True

    ''' <summary>
    ''' Both ISP classes URL-encode Username and Password before sending them. ISPConnectionType and
    ''' ISPServiceNo go into ComCen's query unencoded.
    ''' </summary>
    Public ISPName As String
    Public Username As String
    Public Password As String
    Public ISPConnectionType As String
    Public ISPServiceNo As String
    ''' <summary>
    ''' When True, dodo reads plain download and upload totals, shows them as unlimited and computes
    ''' no excess.
    ''' </summary>
    Public PeakUnlimited As Boolean = False
    Public PeakUsageLimit As String
    ''' <summary>
    ''' ComCen adds its Shaped line only when this or OffpeakReached equals "Shaped".
    ''' </summary>
    Public PeakReached As String
    ''' <summary>
    ''' In ComCen, False makes the inbound and outbound totals serve as the peak figures, and only
    ''' one download graph is drawn.
    ''' </summary>
    Public OffpeakAvailable As Boolean = True
    Public OffpeakStartHour As String
    Public OffpeakEndHour As String
    Public OffpeakTimeZone As String
    Public OffpeakUnlimited As Boolean = False
    Public OffpeakUsageLimit As String
    Public OffpeakWeekendsUnlimited As Boolean = False
    Public OffpeakReached As String
    Public OffpeakAvailableAfterPeakReached As Boolean = True
    Public UploadCounted As Boolean = False
    Public UploadAvailable As Boolean = False
    Public WAIXAvailable As Boolean = False
    Public ExcessApplicable As Boolean = False
    ''' <summary>
    ''' ExcessRate multiplies each MB over a limit. dodo caps its total at ExcessMaxCharge and then
    ''' shows that text as it is.
    ''' </summary>
    Public ExcessRate As String
    Public ExcessMaxCharge As String
    Public RolloverDay As String = "1"

    Public RetrieveNICData As Boolean = False
    Public NICName As String
    Public UpdateInterval As Integer = 20
    Public ProxyConnect As Boolean = False
    Public ProxyName As String
    Public ProxyPort As String
    Public ProxyLogin As String
    Public ProxyPassword As String
    Public LogEnabled As Boolean = True
    Public ExportTextLog As Boolean = False
    Public ExportDescriptors As Boolean
    Public ExportNotations As Boolean
    Public ExportDownload As Boolean
    Public ExportRemaining As Boolean
    Public ExportAverage As Boolean
    Public ExportAverageRemaining As Boolean
    Public ExportPlan As Boolean
    Public ExportPlanLimit As Boolean
    Public ExportShaped As Boolean
    Public ExportTime As Boolean
    Public ExportUpload As Boolean
    ''' <summary>
    ''' Both export paths are resolved from GetAppDataPath when each ConfigurationData is
    ''' constructed.
    ''' </summary>
    Public ExportPath As String = GetAppDataPath()
    Public ExportImage As Boolean = False
    Public ExportHTML As Boolean = False
    Public ExportLocalHTMLPath As Boolean = False
    Public ExportImagePath As String = GetAppDataPath()
    Public AlertEnable As Boolean = False
    Public AlertDialog As Boolean = False
    Public AlertEmail As Boolean = False
    ''' <summary>
    ''' A new ListBox is created with every ConfigurationData, and the same is true of
    ''' IconISPUsageColourValue below.
    ''' </summary>
    Public AlertValue As New ListBox
    Public AlertMailTo As String
    Public AlertMailServer As String
    Public Font As String = "Verdana"
    Public FontSize As Integer = 8
    Public Opacity As String = "1"
    Public ShowISPGraph As Boolean = True
    Public ShowISPStats As Boolean = True
    Public ShowNICStats As Boolean = True
    Public IconISPUsageColourValue As New ListBox
    Public ShowBackground As Boolean = True
    Public BackColour As String = "-16777216"
    Public ForeColour As String = "-1"
    Public IconWindowsStartup As Boolean = False
    Public IconUpdateDelay As Integer = 0
    Public IconStatsShowStartup As Boolean = False
    Public IconShowNICGraph As Boolean = True
    Public IconStatsTopmost As Boolean = True
    Public IconStartX As Integer = 400
    Public IconStartY As Integer = 100
    Public IconNICCapacityDown As Integer = 16
    Public IconNICCapacityUp As Integer = 16
    Public IconTrayISPUsage As Boolean = True
    Public IconTrayISPColour As Boolean = True
    Public IconTrayNICGraph As Boolean = True
    Public WallpaperEnable As Boolean = False
    Public WallpaperWindowsStartup As Boolean = False
    Public WallpaperFormList As New ArrayList()
    Public WallpaperUnixCommand As String
    Public WallpaperUnixCommandArgs As String
    Public ISPValidated As Boolean = False
    Public LastNotify As String
    Public Alert1Count As Integer
    Public Alert2Count As Integer
    Public Alert3Count As Integer
    Public Alert4Count As Integer
    Public Alert5Count As Integer
    Public Version As String
    Public VistaGadgetEnable As Boolean = False

End Class
