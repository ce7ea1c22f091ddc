' Builds a desktop wallpaper by drawing the user's current wallpaper onto a canvas sized to the
' largest screen, then overlaying the panels listed in the loaded configuration. Main gathers the
' source image and style, from the registry on Windows or from a source.* file on Unix-like
' systems, and draws it onto WallpaperBitmapGraphics. Each image panel comes from uaimage.png
' after uaimage.exe is launched; each web panel is built by CreateWebForm, which draws on the same
' shared graphics object. The result is saved as uawallpaper.bmp or .png and applied through
' SetWallpaper, so every panel must be drawn before Main disposes the canvas.
Imports Microsoft.Win32
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports UA
Imports UA.Module1
Imports System.IO

Module Module1

    ''' <summary>
    ''' Data folder for every file this module reads or writes; file names are appended to it
    ''' directly, with no separator added.
    ''' </summary>
    Private AppDataPath As String = UA.Module1.GetAppDataPath
    Private NewConfigurationData As New ConfigurationData
    Private WebForm As System.Windows.Forms.Form
    ''' <summary>
    ''' Holds the source image path while the canvas is drawn, then is reused for the output file
    ''' name passed to SetWallpaper.
    ''' </summary>
    Private Wallpaper As String
    ''' <summary>
    ''' Style of the source image: 0 centres it, 1 tiles it and 2 stretches it; any other value
    ''' leaves only the desktop colour under the panels.
    ''' </summary>
    Private WallpaperStyle As Integer
    Private WallpaperFormList As New ArrayList
    ''' <summary>
    ''' Shared canvas, created in Main before the panel loop; CreateWebForm draws onto it through
    ''' WallpaperBitmapGraphics, so it must not be called before Main has created both.
    ''' </summary>
    Private WallpaperBitmap As Bitmap
    Private WallpaperBitmapGraphics As Graphics
    Public Declare Auto Function GetForegroundWindow Lib "user32" () As Integer
    ''' <summary>
    ''' The Rectangle is passed ByRef so the four integers the call writes land in its X, Y, Width
    ''' and Height fields.
    ''' </summary>
    Private Declare Function GetWindowRect Lib "user32" (ByVal hwnd As Integer, ByRef lpRect As Rectangle) As Integer
    ''' <summary>
    ''' ANSI entry point, so the file name is marshalled as an ANSI string.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "user32" Alias "SystemParametersInfoA" (ByVal uiAction As Integer, ByVal uiParam As Integer, ByVal pvParam As String, ByVal fWinIni As Integer) As Integer

    ''' <summary>
    ''' Runs once per launch and exits early with End when another instance exists, a full-screen
    ''' window is in front, the configuration file is missing or the ISP is not validated.
    ''' </summary>
    <STAThread()>
    Sub Main()

        Try
            ' The list includes this process itself, so more than one entry means another copy is
            ' already running.
            Dim UAWallpaper() As Process = System.Diagnostics.Process.GetProcessesByName("UAWallpaper")

            'Check if the application is already running
            If UAWallpaper.Length > 1 Then
                End
            End If

            'Clean up
            UAWallpaper = Nothing

            'Determine if any full-screen modes are running
            If UnixDetected() = False Then
                ' Leaves without redrawing when IsFullScreenMode reports that the foreground
                ' window matches the primary screen size.
                If IsFullScreenMode() Then End
            End If

            'Ensure that configuration file is in place
            If Dir(AppDataPath & "usageagent.cfg") = "" Then
                MessageBox.Show("Cannot find usageagent.cfg. Usage Agent Configuration must be run prior to using this application.", "Usage Agent Wallpaper", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If

            ' When loading fails, no new image is drawn and the Else branch below only reapplies
            ' the last generated wallpaper.
            If LoadConfiguration(NewConfigurationData) Then

                If Not (NewConfigurationData.ISPValidated) Then
                    MessageBox.Show("The connection to your ISP has not been validated. You must validate prior to running Usage Agent. Please re-run UA Configuration.", "Usage Agent Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End
                End If

                If UnixDetected() = False Then

                    ' Opened read-only; the style values are read from it, while SetWallpaper
                    ' writes to a different key.
                    Dim NewKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Internet Explorer\Desktop\General", False)

                    'Make some assertions about the wallpaper image to use
                    'First, get the wallpaper from the registry
                    Wallpaper = Format(NewKey.GetValue("Wallpaper"), "")

                    ' With no wallpaper set, Wallpaper stays empty and the canvas keeps only the
                    ' desktop colour.
                    If Wallpaper <> "" Then
                        'Ensure that we do not end-up in an infinite loop (mega loop)
                        If Wallpaper <> AppDataPath & "uawallpaper.bmp" Then
                            'If the wallpaper isn't a BMP, then convert it
                            If LCase(Wallpaper).EndsWith("bmp") = False Then
                                ' Non-BMP images are decoded and re-saved as BMP so that
                                ' source.bmp is always a bitmap; when the current wallpaper is
                                ' already uawallpaper.bmp, no copy is made and the existing
                                ' source.bmp is reused.
                                Dim SourceBitmap As New Drawing.Bitmap(Wallpaper)
                                SourceBitmap.Save(AppDataPath & "source.bmp", Drawing.Imaging.ImageFormat.Bmp)
                                SourceBitmap.Dispose()
                            Else
                                'If it is a BMP we can copy it into the data store
                                FileCopy(Wallpaper, AppDataPath & "source.bmp")
                            End If
                        End If

                        'Now point to the source.bmp
                        Wallpaper = AppDataPath & "source.bmp"

                    End If

                    'Set the wallpaper style
                    If CInt(NewKey.GetValue("TileWallpaper")) = 1 Then
                        ' A tiling flag of 1 takes precedence over WallpaperStyle.
                        WallpaperStyle = 1
                    Else
                        ' A missing value converts to 0, giving the centred layout.
                        WallpaperStyle = CInt(NewKey.GetValue("WallpaperStyle"))
                    End If

                    'Close the registry key
                    NewKey.Close()

                Else

                    'Get the wallpaper source for *nix-like OS's
                    Wallpaper = Dir(AppDataPath & "source.*")

                    If Wallpaper <> "" Then
                        ' Dir returns only the file name, so the folder is prefixed again; the
                        ' first match of source.* is used.
                        Wallpaper = AppDataPath & Wallpaper
                        'Set the style to Stretch by default
                        WallpaperStyle = 2
                    Else
                        MessageBox.Show("The wallpaper source image cannot be found. Place file 'source.png' or 'source.jpg' in the dir " & AppDataPath, "Usage Agent Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End
                    End If

                End If

                'Determine the screen size
                Dim ScreenWidth As Integer = 0
                Dim ScreenHeight As Integer = 0

                ' Width and height are maximised independently, e.g. screens of 1920x1080 and
                ' 1280x1024 give a 1920x1080 canvas.
                For Each Scr As Screen In Screen.AllScreens

                    If Scr.Bounds.Width > ScreenWidth Then
                        ScreenWidth = Scr.Bounds.Width
                    End If

                    If Scr.Bounds.Height > ScreenHeight Then
                        ScreenHeight = Scr.Bounds.Height
                    End If

                Next Scr

                WallpaperBitmap = New Drawing.Bitmap(ScreenWidth, ScreenHeight)
                WallpaperBitmapGraphics = Drawing.Graphics.FromImage(WallpaperBitmap)
                ' Areas the source does not cover, such as the margins of a centred image, show
                ' the system desktop colour.
                WallpaperBitmapGraphics.Clear(SystemColors.Desktop)

                'Draw the source first
                If Wallpaper <> "" Then

                    Dim WallpaperBitmapSource As Drawing.Bitmap = Image.FromFile(Wallpaper)

                    ' The source is drawn here, before the panel loop, so panels always sit above
                    ' it.
                    If WallpaperStyle = 0 Then

                        'Centre wallpaper
                        Dim NewRectangle As New Drawing.Rectangle((WallpaperBitmap.Width - WallpaperBitmapSource.Width) / 2, (WallpaperBitmap.Height - WallpaperBitmapSource.Height) / 2, WallpaperBitmapSource.Width, WallpaperBitmapSource.Height)
                        ' Example: a 1920 px canvas and an 800 px wide source give X = (1920 -
                        ' 800) / 2 = 560; a source larger than the canvas gets a negative offset
                        ' and is cropped equally on both sides.
                        WallpaperBitmapGraphics.DrawImage(WallpaperBitmapSource, NewRectangle, 0, 0, WallpaperBitmapSource.Width, WallpaperBitmapSource.Height, GraphicsUnit.Pixel)

                    ElseIf WallpaperStyle = 1 Then

                        'Tile wallpaper
                        For XCoord As Integer = 1 To Math.Ceiling(WallpaperBitmap.Width / WallpaperBitmapSource.Width)
                            ' Example: a 1920 px canvas and an 800 px tile give Ceiling(2.4) = 3
                            ' columns at X = 0, 800 and 1600; the last column is clipped at the
                            ' canvas edge.
                            For YCoord As Integer = 1 To Math.Ceiling(WallpaperBitmap.Height / WallpaperBitmapSource.Height)
                                Dim NewRectangle As New Drawing.Rectangle(WallpaperBitmapSource.Width * (XCoord - 1), WallpaperBitmapSource.Height * (YCoord - 1), WallpaperBitmapSource.Width, WallpaperBitmapSource.Height)
                                WallpaperBitmapGraphics.DrawImage(WallpaperBitmapSource, NewRectangle, 0, 0, WallpaperBitmapSource.Width, WallpaperBitmapSource.Height, GraphicsUnit.Pixel)
                            Next YCoord
                        Next XCoord

                    ElseIf WallpaperStyle = 2 Then

                        'Stretch wallpaper
                        Dim NewRectangle As New Drawing.Rectangle(0, 0, WallpaperBitmap.Width, WallpaperBitmap.Height)

                        'Set some image simplifications on the GDI
                        WallpaperBitmapGraphics.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic

                        ' The whole source is scaled to the canvas, so its aspect ratio follows
                        ' the canvas and not the image.
                        WallpaperBitmapGraphics.DrawImage(WallpaperBitmapSource, NewRectangle, 0, 0, WallpaperBitmapSource.Width, WallpaperBitmapSource.Height, GraphicsUnit.Pixel)

                    End If

                    'Dispose of wallpaper
                    WallpaperBitmapSource.Dispose()

                End If

                'Establish the form rendering components
                For Each NewWallpaperFormData As WallpaperFormData In NewConfigurationData.WallpaperFormList

                    ' Panels are drawn in list order, so a later panel covers an earlier one where
                    ' they overlap.
                    If NewWallpaperFormData.FormType = WallpaperFormType.ImageForm Then

                        'Determine the image OS to run
                        If UnixDetected() = False Then
                            NewShell(AppDataPath, Application.StartupPath & System.IO.Path.DirectorySeparatorChar & "uaimage.exe", "", True, False)
                        Else
                            NewShell(Application.StartupPath, "mono", "uaimage.exe", True, False)
                        End If

                        ' uaimage.png is read only after uaimage.exe has been started, and is
                        ' drawn at its own pixel size at the panel's X and Y.
                        Dim NewImageSource As Drawing.Bitmap = Image.FromFile(AppDataPath & "uaimage.png")

                        'Set Opacity
                        'Create a ColorMatrix object.
                        Dim matrix As New ColorMatrix
                        ' Matrix33 scales alpha while the rest of the matrix stays identity, e.g.
                        ' an opacity of 0.5 halves each pixel's alpha.
                        matrix.Matrix33 = NewConfigurationData.Opacity
                        Dim opacityattribute As New ImageAttributes()
                        opacityattribute.SetColorMatrix(matrix)

                        WallpaperBitmapGraphics.DrawImage(NewImageSource, New Rectangle(NewWallpaperFormData.X, NewWallpaperFormData.Y, NewImageSource.Width, NewImageSource.Height), 0, 0, NewImageSource.Width, NewImageSource.Height, GraphicsUnit.Pixel, opacityattribute)

                        NewImageSource.Dispose()

                    ElseIf NewWallpaperFormData.FormType = WallpaperFormType.WebForm Then

                        'Set up web handling code
                        CreateWebForm(NewWallpaperFormData)

                    End If

                Next NewWallpaperFormData

                'Save and set the wallpaper
                If UnixDetected() = False Then
                    Wallpaper = "uawallpaper.bmp"
                    ' Windows gets a BMP and Unix-like systems a PNG; the same file name is chosen
                    ' again in the Else branch below.
                    WallpaperBitmap.Save(AppDataPath & Wallpaper, Drawing.Imaging.ImageFormat.Bmp)
                Else
                    Wallpaper = "uawallpaper.png"
                    WallpaperBitmap.Save(AppDataPath & Wallpaper, Drawing.Imaging.ImageFormat.Png)
                End If
                ' The canvas is disposed here, so any drawing through WallpaperBitmapGraphics must
                ' come before this point.
                WallpaperBitmap.Dispose()
                WallpaperBitmapGraphics.Dispose()

                ' Main passes style 1 in each call; the saved image already covers the largest
                ' screen.
                SetWallpaper(AppDataPath & Wallpaper, 1)

            Else

                'There is no wallpaper data, so set the generated wallpaper
                If UnixDetected() = False Then
                    Wallpaper = "uawallpaper.bmp"
                Else
                    Wallpaper = "uawallpaper.png"
                End If
                ' Reapplies the existing generated wallpaper only when that file exists.
                If Dir(AppDataPath & Wallpaper) <> "" Then
                    SetWallpaper(AppDataPath & Wallpaper, 1)
                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' After any failure, wallpaper.bmp from the data folder is applied if it is present.
            If Dir(AppDataPath & "wallpaper.bmp") <> "" Then SetWallpaper(AppDataPath & "wallpaper.bmp", 1)
        Finally
            If WebForm IsNot Nothing Then
                WebForm.Dispose()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' On Windows, writes the style pair of values first and then calls SystemParametersInfo with
    ''' action 20 and the file path; on Unix-like systems the style is not used and the configured
    ''' shell command runs instead.
    ''' </summary>
    Public Sub SetWallpaper(ByVal FileName As String, Optional ByVal WallpaperStyle As Integer = 0)

        'Set the updated wallpaper file
        Try

            'Setting the wallpaper using the UserParametersInfo.
            If UnixDetected() = False Then

                ' Opened writable; the two string values written under it pick the layout Windows
                ' uses for the new image.
                Dim NewKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Control Panel\Desktop\", True)

                'First set the wallpaper style as detected
                If WallpaperStyle = 0 Then

                    'Centre wallpaper
                    NewKey.SetValue("WallpaperStyle", "0")
                    NewKey.SetValue("TileWallpaper", "0")

                ElseIf WallpaperStyle = 1 Then

                    'Tile wallpaper
                    NewKey.SetValue("WallpaperStyle", "0")
                    NewKey.SetValue("TileWallpaper", "1")

                ElseIf WallpaperStyle = 2 Then

                    'Stretch wallpaper
                    NewKey.SetValue("WallpaperStyle", "2")
                    NewKey.SetValue("TileWallpaper", "0")

                End If

                'Setting the wallpaper using the UserParametersInfo.
                SystemParametersInfo(20, 0, FileName, 3)

            Else

                ' An empty command means nothing is run, and the wallpaper is only saved to disk.
                If NewConfigurationData.WallpaperUnixCommand <> "" Then

                    NewShell(AppDataPath, NewConfigurationData.WallpaperUnixCommand, NewConfigurationData.WallpaperUnixCommandArgs, False, False)

                End If

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Renders one web panel into its own transparent bitmap: an optional caption strip, an
    ''' optional background, then the image fetched from FormData.URL, or the exception text when
    ''' fetching or decoding fails. The bitmap is then blended onto the shared canvas at FormData.X
    ''' and FormData.Y with the panel's opacity.
    ''' </summary>
    Public Sub CreateWebForm(ByVal FormData As WallpaperFormData)

        Dim OffsetY As Integer = 0
        Dim NewBitmap As Bitmap
        Dim CaptionX As Integer

        If FormData.ShowLabel = True Then OffsetY = 15
        ' A shown label adds a 15 px strip above the image area, e.g. a 204x104 panel becomes a
        ' 204x119 bitmap.
        NewBitmap = New Bitmap(CInt(FormData.Width), CInt(FormData.Height) + OffsetY)
        Dim NewBitmapGraphics As Graphics = Graphics.FromImage(NewBitmap)
        NewBitmapGraphics.Clear(Color.Transparent)
        If FormData.ShowBackground = True Then
            NewBitmapGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Else
            NewBitmapGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
        End If

        ' The 7-point size is multiplied by 96 / GetDPI(), e.g. a value of 120 gives 5.6 points.
        Dim TextFont As New Font("Verdana", 7 * (96 / GetDPI()), FontStyle.Regular)
        Dim TextBrush As New SolidBrush(Color.FromArgb(FormData.ForeColour))
        Dim CaptionText As String
        OffsetY = 0

        'Draw labels and headers
        If FormData.ShowLabel = True Then

            If FormData.ShowBackground = True Then DrawRoundedRectangle(NewBitmapGraphics, 0, 0, CInt(FormData.Width) - 1, 13, Color.FromArgb(FormData.BackColour), True, True)
            CaptionText = FormData.Label & " @ " & Format(Now, "h:mm tt")
            Dim NewSize As SizeF = NewBitmapGraphics.MeasureString(CaptionText, TextFont, 1000, StringFormat.GenericTypographic)
            ' Drawing is translated to half the panel width, so X = -(text width / 2) + 5 places
            ' the text around the middle, e.g. 100 px of text starts at 102 - 45 = 57 in a 204 px
            ' panel.
            CaptionX = CInt(-(NewSize.Width / 2) + 5)

            NewBitmapGraphics.ResetTransform()
            NewBitmapGraphics.TranslateTransform(Math.Round(Val(FormData.Width) / 2), 4, MatrixOrder.Append)
            DrawOutlinedText(FormData.ShowBackground, Color.FromArgb(FormData.ForeColour), NewBitmapGraphics, CaptionText, TextFont, CaptionX, OffsetY - 4, False)
            NewBitmapGraphics.ResetTransform()
            OffsetY = 15

        End If

        'Draw the background of the image area
        If FormData.ShowBackground = True Then DrawRoundedRectangle(NewBitmapGraphics, 0, OffsetY, CInt(FormData.Width) - 1, CInt(FormData.Height) - 1, Color.FromArgb(FormData.BackColour), True, True)
        ' Any exception from here to the draw, whether fetch, decode or a bad rectangle, sends the
        ' panel to the text-only error path below.
        Dim WebClientHandle As New System.Net.WebClient
        Dim WebStream As Stream = Nothing
        Try

            ' The bitmap reads from the response stream until it is disposed; closing the stream then
            ' releases the connection for the next panel.
            WebStream = WebClientHandle.OpenRead(FormData.URL)
            Dim SourceBitmap As Bitmap = New Bitmap(WebStream)
            WebClientHandle.Dispose()

            NewBitmapGraphics.InterpolationMode = Drawing.Drawing2D.InterpolationMode.HighQualityBicubic

            Dim CalculatedWidth As Double
            Dim CalculatedHeight As Double
            Dim BorderWidth As Integer = 4

            Dim TargetRectangle As Rectangle
            ' TargetRectangle is the part of the source that is copied; it is always scaled into a
            ' frame BorderWidth pixels smaller than the panel in each direction.
            If FormData.StretchImage = False Then
                If FormData.Zoom = True Then
                    TargetRectangle = New Rectangle(FormData.ZoomX, FormData.ZoomY, FormData.Width - BorderWidth, FormData.Height - BorderWidth)
                Else
                    ' Without stretching, a frame-sized area is cut from the middle at 1:1, e.g. a
                    ' 640x480 source and a 204x104 panel give a 200x100 area at (220, 190).
                    TargetRectangle = New Rectangle((SourceBitmap.Width / 2) - ((FormData.Width - BorderWidth) / 2), (SourceBitmap.Height / 2) - ((FormData.Height - BorderWidth) / 2), FormData.Width - BorderWidth, FormData.Height - BorderWidth)
                End If
            Else
                If FormData.MaintainAspectRatio = False Then
                    If FormData.Zoom = True Then
                        ' Stretching without keeping the aspect ratio copies the zoom region, or
                        ' the whole source, and scales it to fill the frame.
                        TargetRectangle = New Rectangle(FormData.ZoomX, FormData.ZoomY, FormData.ZoomWidth, FormData.ZoomHeight)
                    Else
                        TargetRectangle = New Rectangle(0, 0, SourceBitmap.Width, SourceBitmap.Height)
                    End If
                Else

                    'Scale sourcebitmap into a form
                    Dim PictureWidth As Integer
                    Dim PictureHeight As Integer
                    Dim ImageRatio As Double
                    If FormData.Zoom = True Then
                        PictureWidth = FormData.ZoomWidth
                        PictureHeight = FormData.ZoomHeight
                    Else
                        PictureWidth = SourceBitmap.Width
                        PictureHeight = SourceBitmap.Height
                    End If
                    ' Aspect ratio of the frame, e.g. 200 / 100 = 2 for a 204x104 panel.
                    ImageRatio = (FormData.Width - BorderWidth) / (FormData.Height - BorderWidth)

                    ' A landscape picture keeps its height and takes a width of height times the
                    ' ratio; a portrait one keeps its width, e.g. 300x600 at ratio 2 gives
                    ' 300x150, cut from Y = (600 - 150) / 2 = 225. For 800x600 the width becomes
                    ' 1200 at X = -200.
                    If PictureWidth > PictureHeight Then

                        CalculatedHeight = PictureHeight
                        CalculatedWidth = PictureHeight * ImageRatio

                    Else
                        CalculatedWidth = PictureWidth
                        CalculatedHeight = PictureWidth / ImageRatio
                    End If

                    'Calculate the source offset
                    If FormData.Zoom = True Then
                        'Zoom image
                        TargetRectangle = New Rectangle(FormData.ZoomX + (-(CalculatedWidth - PictureWidth) / 2), FormData.ZoomY + (-(CalculatedHeight - PictureHeight) / 2), CInt(CalculatedWidth), CInt(CalculatedHeight))
                    Else
                        'Scale to full size
                        TargetRectangle = New Rectangle(0 - CInt(((CalculatedWidth - PictureWidth) / 2)), 0 - CInt(((CalculatedHeight - PictureHeight) / 2)), CInt(CalculatedWidth), CInt(CalculatedHeight))
                    End If

                End If
            End If

            'Define the offset bitmap location
            Dim FrameOffsetX As Integer
            ' The frame starts 2 px in, half the border. A source narrower than the frame is
            ' centred by TargetRectangle already, so the frame does not move for it.
            FrameOffsetX = CInt(BorderWidth / 2)

            'Define the offset bitmap location
            Dim FrameOffsetY As Integer
            ' The frame starts under the caption: with one, at 15 + 2 = 17. A shorter source is
            ' centred by TargetRectangle.
            FrameOffsetY = CInt(OffsetY + (BorderWidth / 2))

            ' A 204x104 panel with a caption gives a 200x100 frame at (2, 17).
            Dim ImageTargetFrame As New Rectangle(FrameOffsetX, FrameOffsetY, CInt(FormData.Width - BorderWidth), CInt(FormData.Height - BorderWidth))

            'Draw the image to the wallpaper
            NewBitmapGraphics.DrawImage(SourceBitmap, ImageTargetFrame, TargetRectangle, GraphicsUnit.Pixel)

            'Dispose of sourcebitmap
            SourceBitmap.Dispose()
            WebStream.Close()

        Catch ex As Exception

            Try

                ' The error message is drawn inside the panel's own bitmap, so the panel is still
                ' placed on the canvas below with its caption and background.
                NewBitmapGraphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit

                'Paint text only
                NewBitmapGraphics.ResetTransform()

                'Write the error text
                Try

                    NewBitmapGraphics.ResetTransform()
                    Dim NewStringFormat As New StringFormat
                    NewStringFormat.FormatFlags = StringFormatFlags.FitBlackBox
                    NewStringFormat.Alignment = StringAlignment.Center

                    Dim LayoutSize As New SizeF(FormData.Width, FormData.Height)
                    Dim NewSize As SizeF = NewBitmapGraphics.MeasureString(ex.Message, TextFont, LayoutSize, NewStringFormat)
                    ' Centres the measured text vertically within FormData.Height, counted from
                    ' the top of the panel bitmap.
                    Dim VerticalIndent As Single = CSng((FormData.Height - NewSize.Height) / 2)
                    Dim NewLayoutrectangle As New RectangleF(0, VerticalIndent, FormData.Width, NewSize.Height)

                    NewBitmapGraphics.DrawString(ex.Message, TextFont, TextBrush, NewLayoutrectangle, NewStringFormat)
                    NewStringFormat.Dispose()

                Catch exx As Exception

                    'Bug handler
                End Try

            Catch ext As Exception
                'No need for action

            End Try

            ' Cleans up on the failure path; on success these objects were already disposed or
            ' closed inside the Try.
            If (WebClientHandle Is Nothing) = False Then WebClientHandle.Dispose()
            If WebStream IsNot Nothing Then WebStream.Close()

        End Try

        Dim NewShapeRectangle As New Rectangle(CInt(FormData.X), CInt(FormData.Y), NewBitmap.Width, NewBitmap.Height)

        'Draw content to WallpaperBitmap
        Dim matrix As New ColorMatrix
        ' Same alpha scaling as the image panels, but using the panel's own Opacity rather than
        ' the global value.
        matrix.Matrix33 = FormData.Opacity
        Dim ImageAttributes As New ImageAttributes()
        ImageAttributes.SetColorMatrix(matrix)

        ' Draws onto the canvas owned by Main, so this call depends on Main having created
        ' WallpaperBitmapGraphics and not yet disposed it.
        WallpaperBitmapGraphics.DrawImage(NewBitmap, NewShapeRectangle, 0, 0, NewBitmap.Width, NewBitmap.Height, GraphicsUnit.Pixel, ImageAttributes)

        'Disposing of web form
        ImageAttributes.Dispose()
        TextFont.Dispose()
        TextBrush.Dispose()
        NewBitmapGraphics.Dispose()
        NewBitmap.Dispose()

    End Sub

    ''' <summary>
    ''' Only the size of the foreground window is compared with the primary screen, not its
    ''' position; each path other than the match returns the default False.
    ''' </summary>
    Private Function IsFullScreenMode() As Boolean
        'Function that checks the full screen mode status
        'If there is a foreground window then check whether it covers the whole screen
        Dim WindowBounds As Rectangle
        Dim WindowHandle As Integer = GetForegroundWindow()
        ' A zero handle means no foreground window, and the function returns False.
        If WindowHandle > 0 Then
            'Something has focus
            GetWindowRect(WindowHandle, WindowBounds)
            ' GetWindowRect fills left, top, right and bottom, which the Rectangle holds as X, Y,
            ' Width and Height.
            If Screen.PrimaryScreen.Bounds.Width = WindowBounds.Width - WindowBounds.X AndAlso Screen.PrimaryScreen.Bounds.Height = WindowBounds.Height - WindowBounds.Y Then
                'The active window covers the whole screen
                Return True
            Else
                'The active window is not full-screen
            End If
        Else
            'Desktop has focus
        End If
    End Function

End Module
