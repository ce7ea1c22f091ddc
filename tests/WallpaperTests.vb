Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports UA
Imports Xunit

''' <summary>
''' UAWallpaper run as a program on a small X screen of its own, the ISP stand-in serving the ISP
''' and the web image.
''' </summary>
Public Class WallpaperTests
    Inherits DataFolderTest

    Private ReadOnly Screen As Process

    Public Sub New()
        ' -displayfd 1 makes Xvfb pick a free display and write its number to stdout, which is
        ' redirected here and read at launch. The 400x300 screen sets the wallpaper's size.
        Dim ScreenInfo As New ProcessStartInfo("Xvfb", "-displayfd 1 -screen 0 400x300x24")
        ScreenInfo.UseShellExecute = False
        ScreenInfo.RedirectStandardOutput = True
        Screen = Process.Start(ScreenInfo)
    End Sub

    Public Overrides Sub Dispose()
        ' Xvfb is stopped before the base cleanup, so no X server is left running.
        Screen.Kill()
        MyBase.Dispose()
    End Sub

    Private Shared Function Panel(ByVal FormType As Integer, ByVal X As String, ByVal Y As String) As WallpaperFormData
        ' Assigning to the function name sets its return value. Opacity "1" is set on every panel
        ' the helper builds.
        Panel = New WallpaperFormData(FormType)
        Panel.X = X
        Panel.Y = Y
        Panel.Opacity = "1"
    End Function

    <Fact>
    Public Sub DrawsTheUsageAndWebPanelsOnTheStretchedSourceAndRunsTheCommand()
        Dim Settings As New ConfigurationData
        Settings.ISPName = "Adam"
        Settings.Username = "adamuser"
        Settings.Password = "adampass"
        Settings.PeakUsageLimit = "10000"
        Settings.ProxyConnect = True
        Settings.ProxyName = "127.0.0.1"
        ' ISP and image requests go through the stub, on ISP_STUB_PORT when that is set and on
        ' 18080 otherwise.
        Settings.ProxyPort = If(Environment.GetEnvironmentVariable("ISP_STUB_PORT"), "18080")
        Settings.ISPValidated = True
        Settings.WallpaperUnixCommand = "sh"
        ' The command copies the written wallpaper, so applied.png existing afterwards shows the
        ' command ran after the image was saved.
        Settings.WallpaperUnixCommandArgs = "-c ""cp uawallpaper.png applied.png"""
        Settings.WallpaperFormList.Add(Panel(0, "10", "20"))
        Dim WebPanel As WallpaperFormData = Panel(1, "250", "200")
        WebPanel.Width = "84"
        WebPanel.Height = "64"
        WebPanel.ShowLabel = True
        WebPanel.Label = "Cam"
        WebPanel.URL = "http://images.example.com/cam.png?w=160&h=120"
        Settings.WallpaperFormList.Add(WebPanel)
        Dim LowPanel As WallpaperFormData = Panel(1, "300", "20")
        LowPanel.Width = "84"
        LowPanel.Height = "64"
        LowPanel.ShowLabel = True
        LowPanel.Label = "Low"
        LowPanel.URL = "http://images.example.com/cam.png?w=40&h=50"
        Settings.WallpaperFormList.Add(LowPanel)
        SaveConfiguration(Settings, True, 0, 0)
        ' The source is 200x150 against a 400x300 screen, so an orange pixel in a 400x300
        ' wallpaper shows it was stretched.
        Using Source As New Bitmap(200, 150)
            Graphics.FromImage(Source).Clear(Color.Orange)
            Source.Save(GetAppDataPath() & "source.png", Imaging.ImageFormat.Png)
        End Using

        Dim RunInfo As New ProcessStartInfo("mono", "UAWallpaper.exe")
        RunInfo.UseShellExecute = False
        RunInfo.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
        ' ReadLine waits until Xvfb prints its display number. MONO_IOMAP=all lets Mono resolve
        ' paths without regard to case.
        RunInfo.EnvironmentVariables("DISPLAY") = ":" & Screen.StandardOutput.ReadLine()
        RunInfo.EnvironmentVariables("MONO_IOMAP") = "all"
        Using Run As Process = Process.Start(RunInfo)
            ' A run still going after 90 seconds is killed.
            If Not Run.WaitForExit(90000) Then Run.Kill()
        End Using

        Assert.True(File.Exists(GetAppDataPath() & "applied.png"))
        Using Wallpaper As New Bitmap(GetAppDataPath() & "uawallpaper.png")
            Assert.Equal(New Size(400, 300), Wallpaper.Size)
            Assert.Equal(Color.Orange.ToArgb(), Wallpaper.GetPixel(5, 5).ToArgb())
            ' The usage panel's black background from (10, 20); the web panel's 80x60 frame 2 px in
            ' and under its 15 px caption, from (252, 217).
            Assert.Equal(Color.Orange.ToArgb(), Wallpaper.GetPixel(8, 40).ToArgb())
            Assert.Equal(Color.Black.ToArgb(), Wallpaper.GetPixel(11, 40).ToArgb())
            ' The frame spans x 252 to 252 + 80 − 1 = 331 and y 217 to 217 + 60 − 1 = 276. So
            ' (251, 230) lies just left of it and (332, 277) just past its far corner.
            Assert.Equal(Color.Orange.ToArgb(), Wallpaper.GetPixel(251, 230).ToArgb())
            Assert.Equal(Color.FromArgb(&H33, &H66, &H99).ToArgb(), Wallpaper.GetPixel(252, 217).ToArgb())
            Assert.Equal(Color.FromArgb(&H33, &H66, &H99).ToArgb(), Wallpaper.GetPixel(331, 276).ToArgb())
            Assert.Equal(Color.Orange.ToArgb(), Wallpaper.GetPixel(332, 277).ToArgb())
            ' The 40x50 image sits in the middle of its 80x60 frame, which starts under the caption
            ' at (302, 37): from (322, 42) to (361, 91).
            Assert.Equal(Color.Orange.ToArgb(), Wallpaper.GetPixel(360, 34).ToArgb())
            ' (360, 34) lies above the frame's top row, 37. The image starts at 302 + (80 − 40) /
            ' 2 = 322 and 37 + (60 − 50) / 2 = 42, so (360, 45) and (323, 43) fall inside it.
            Assert.Equal(Color.FromArgb(&H33, &H66, &H99).ToArgb(), Wallpaper.GetPixel(360, 45).ToArgb())
            Assert.Equal(Color.FromArgb(&H33, &H66, &H99).ToArgb(), Wallpaper.GetPixel(323, 43).ToArgb())
        End Using
    End Sub

End Class
