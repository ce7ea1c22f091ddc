Imports System.Collections.Generic
Imports System.IO
Imports System.Web.Script.Serialization
Imports UA
Imports Xunit

''' <summary>
''' Fetches every ISP through the ISP stand-in (stubs/isp), reached by the proxy setting.
''' accounts.json, per ISP: "username", "password", "peak_download", "peak_upload",
''' "offpeak_download", "offpeak_upload" (MB) and optionally "config": ConfigurationData field
''' names with the values that ISP's fetcher needs (e.g. "ISPServiceNo", "PeakUsageLimit").
''' </summary>
Public Class ISPTests

    ''' <summary>The stand-in's accounts file, found above the test assembly's folder.</summary>
    Public Shared Function AccountsFile() As String
        Dim folder As New DirectoryInfo(Path.GetDirectoryName(GetType(ISPTests).Assembly.Location))
        Do Until File.Exists(Path.Combine(folder.FullName, "stubs", "isp", "accounts.json"))
            folder = folder.Parent
        Loop
        Return Path.Combine(folder.FullName, "stubs", "isp", "accounts.json")
    End Function

    Public Shared Function Accounts() As Dictionary(Of String, Object)
        Return New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(File.ReadAllText(AccountsFile()))
    End Function

    ''' <summary>A configuration for the named ISP's account, fetching through the stand-in.</summary>
    Public Shared Function StubConfiguration(ByVal ispName As String) As ConfigurationData
        Dim account As Dictionary(Of String, Object) = Accounts()(ispName)
        Dim cfg As New ConfigurationData
        cfg.ISPName = ispName
        cfg.Username = account("username")
        cfg.Password = account("password")
        cfg.PeakUsageLimit = "12000"
        cfg.OffpeakUsageLimit = "12000"
        cfg.OffpeakStartHour = "2"
        cfg.OffpeakEndHour = "8"
        cfg.ProxyConnect = True
        cfg.ProxyName = "127.0.0.1"
        cfg.ProxyPort = If(Environment.GetEnvironmentVariable("ISP_STUB_PORT"), "18080")
        If account.ContainsKey("config") Then
            For Each setting As KeyValuePair(Of String, Object) In account("config")
                Dim field = GetType(ConfigurationData).GetField(setting.Key)
                field.SetValue(cfg, Convert.ChangeType(setting.Value, field.FieldType))
            Next
        End If
        Return cfg
    End Function

    <Theory>
    <InlineData("aanet")>
    <InlineData("aapt")>
    <InlineData("aapt new")>
    <InlineData("adam")>
    <InlineData("amnet")>
    <InlineData("bettamomentum")>
    <InlineData("blitz")>
    <InlineData("cirrus")>
    <InlineData("comcen")>
    <InlineData("dodo")>
    <InlineData("eftel")>
    <InlineData("exetel")>
    <InlineData("exetel wireless")>
    <InlineData("g-node")>
    <InlineData("iinet")>
    <InlineData("internode")>
    <InlineData("isage")>
    <InlineData("netspace")>
    <InlineData("onthenet")>
    <InlineData("optus")>
    <InlineData("primus")>
    <InlineData("soul")>
    <InlineData("spin")>
    <InlineData("supernerd")>
    <InlineData("telstra")>
    <InlineData("tpg")>
    <InlineData("webshield")>
    <InlineData("westnet")>
    Public Sub FetchReadsTheAccountsUsage(ByVal ispName As String)
        Dim cfg As ConfigurationData = StubConfiguration(ispName)
        Dim account As Dictionary(Of String, Object) = Accounts()(ispName)
        ' With UploadCounted the peak figure is download plus upload, as the ISP meters it.
        Dim peak As Double = account("peak_download") + If(cfg.UploadCounted, account("peak_upload"), 0)

        Dim ret As ISPReturnData = New ISPData(cfg).ISPReturnData

        Assert.Equal("", ret.ErrorMessage)
        Assert.Equal(2, ret.Status)
        Assert.Equal(peak, CDbl(ret.PeakDownload), 1)
        Assert.NotEmpty(ret.GraphItemList)
        Assert.NotEmpty(ret.TextItemList)
    End Sub

    <Fact>
    Public Sub WrongPasswordIsReportedAsError()
        Dim cfg As ConfigurationData = StubConfiguration("adam")
        cfg.Password &= "wrong"

        Dim ret As ISPReturnData = New ISPData(cfg).ISPReturnData

        Assert.Equal(3, ret.Status)
        Assert.NotEmpty(ret.ErrorMessage)
    End Sub

End Class
