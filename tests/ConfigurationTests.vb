Imports System.IO
Imports UA
Imports UAConfiguration
Imports Xunit

''' <summary>
''' The settings window: a saved configuration shown and saved back, and the checks that refuse bad
''' input before the ISP is asked.
''' </summary>
Public Class ConfigurationTests
    Inherits DataFolderTest

    Private ReadOnly Window As frmConfiguration

    ' Saves a configuration that passes every check, then opens the window on it.
    Public Sub New()
        Dim Saved As New ConfigurationData
        Saved.ISPName = "Internode" : Saved.ISPConnectionType = "adsl" : Saved.Username = "internodeuser" : Saved.Password = "internodepass"
        Saved.PeakUsageLimit = "25000" : Saved.PeakReached = "Shaped" : Saved.OffpeakAvailable = False
        Saved.OffpeakTimeZone = "Local" : Saved.OffpeakReached = "Shaped"
        Saved.ProxyConnect = True : Saved.ProxyName = "127.0.0.1" : Saved.ProxyPort = "18108"
        Saved.AlertValue.Items.AddRange(New Object() {"50%", "90%"})
        Saved.IconISPUsageColourValue.Items.Add(New UsageColourValue(85, "-65536"))
        Saved.WallpaperFormList.Add(New WallpaperFormData(WallpaperFormType.ImageForm))
        SaveConfiguration(Saved, False, 0, 0)
        Window = New frmConfiguration
        Window.Show()
    End Sub

    Public Overrides Sub Dispose()
        Window.Dispose()
        MyBase.Dispose()
    End Sub

    Private Function Field(ByVal Name As String) As Control
        Return Window.Controls.Find(Name, True)(0)
    End Function

    ' The file the window saved is shown by a new window and saved back byte for byte.
    <Fact>
    Public Sub SavedConfigurationIsShownAndSavedBackUnchanged()
        Assert.True(Window.SaveCurrentConfiguration())
        Dim Before As String = File.ReadAllText(GetAppDataPath() & "usageagent.cfg")
        Using Again As New frmConfiguration
            Again.Show()
            Assert.Equal("internodeuser", Again.Controls.Find("txtUsername", True)(0).Text)
            Assert.True(Again.SaveCurrentConfiguration())
        End Using
        Assert.Equal(Before, File.ReadAllText(GetAppDataPath() & "usageagent.cfg"))
    End Sub

    ' The refusal's message box is closed as soon as it shows; the check names the page to fix.
    <Theory>
    <InlineData("txtUsername", "", "ISP")>
    <InlineData("txtProxyPort", "80a", "Proxy")>
    Public Sub BadInputIsRefusedOnItsPage(ByVal Name As String, ByVal Value As String, ByVal Page As String)
        Field(Name).Text = Value
        Dim Closer As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler Closer.Tick, Sub()
                                    For Each Box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If Box IsNot Window Then Box.Close()
                                    Next
                                End Sub
        Assert.False(Window.ValidateGeneral(False))
        Closer.Dispose()
        Assert.Equal(Page, CType(Field("lstOption"), ListBox).SelectedItem)
    End Sub

End Class
