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
        Using BoxCloser()
            Assert.False(Window.ValidateGeneral(False))
        End Using
        Assert.Equal(Page, CType(Field("lstOption"), ListBox).SelectedItem)
    End Sub

    ' Closes every other window (the message boxes) as soon as it shows, until disposed.
    Private Function BoxCloser() As Timer
        Dim Closer As New Timer With {.Interval = 300, .Enabled = True}
        AddHandler Closer.Tick, Sub()
                                    For Each Box As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                                        If Box IsNot Window Then Box.Close()
                                    Next
                                End Sub
        Return Closer
    End Function

    ' A capacity box left empty is refused by the save, which returns False.
    <Fact>
    Public Sub EmptyCapacityIsRefusedBySave()
        Window.txtCapacityDown.Text = ""
        Using BoxCloser()
            Assert.False(Window.SaveCurrentConfiguration())
        End Using
    End Sub

    ' A save that cannot write the file leaves the changes marked unsaved for the close warning.
    <Fact>
    Public Sub FailedSaveKeepsChangesUnsaved()
        Window.ChangeMade = True
        File.Delete(GetAppDataPath() & "usageagent.cfg")
        Directory.CreateDirectory(GetAppDataPath() & "usageagent.cfg")
        Using BoxCloser()
            Window.btnSave.PerformClick()
        End Using
        Assert.True(Window.ChangeMade)
    End Sub

    ' A web image added once the standard panel is deleted leaves the standard panel's Add on.
    <Fact>
    Public Sub WebImageLeavesTheStandardPanelToAdd()
        Window.lstOption.SelectedItem = "UA Wallpaper"
        Window.chkWallpaperEnable.Checked = True
        Window.lstForm.SelectedIndex = 0
        Window.btnDeleteForm.PerformClick()
        Using Dialog As New frmAdd With {.FormParent = Window, .FormType = 1}
            Dialog.Show()
            Dialog.txtImageURL.Text = "http://images.example.com/cam.png" : Dialog.txtLabel.Text = "Cam"
            Dialog.txtOpacity.Text = "1" : Dialog.txtX.Text = "0" : Dialog.txtY.Text = "0"
            Dialog.btnOK.PerformClick()
        End Using
        Assert.Equal(1, Window.lstForm.Items.Count)
        Assert.True(Window.btnAddISPForm.Enabled)
    End Sub

    ' The web image dialog: an https address stays as typed when the box loses focus, and a
    ' position picked while the width box is empty still places the panel by its height.
    <Fact>
    Public Sub WebImageKeepsSecureAddressAndPlacesWithEmptyWidth()
        Using Dialog As New frmAdd With {.FormParent = Window, .FormType = 1}
            Dialog.Show()
            Dialog.txtImageURL.Focus()
            Dialog.txtImageURL.Text = "https://images.example.com/cam.png"
            Dialog.txtLabel.Focus()
            Assert.Equal("https://images.example.com/cam.png", Dialog.txtImageURL.Text)
            Dialog.txtFormWidth.Text = ""
            Dialog.cboPosition.SelectedIndex = 6 'bottom left
            Assert.Equal((SystemInformation.WorkingArea.Height - 248).ToString, Dialog.txtY.Text)
        End Using
    End Sub

End Class
