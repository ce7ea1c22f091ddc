Imports System.Drawing
Imports System.IO
Imports UA
Imports Xunit

''' <summary>
''' Sizes, draws and exports the usage panel for a g-node configuration with one graph bar and one
''' text row.
''' </summary>
Public Class DrawingTests

    ''' <summary>
    ''' Each call builds fresh data: a bar at 6000 of a 12000 maximum, so half full, and one text
    ''' row.
    ''' </summary>
    Private Shared Function Usage() As ISPReturnData
        Dim ret As New ISPReturnData
        ret.LastUpdated = Now
        ret.GraphItemList.Add(New GraphItem("Peak 50.0% (6000 MB)", 6000, 12000, True))
        ret.TextItemList.Add(New TextItem("Peak Left :", "6000 MB"))
        Return ret
    End Function

    <Fact>
    Public Sub CreateImageFileWritesThePanelAndItsExports()
        Dim cfg As New ConfigurationData With {.ISPName = "g-node"}
        Dim ExportFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' CreateImageFile writes uaimage.png into the data folder, so the folder must exist first.
        Directory.CreateDirectory(GetAppDataPath())
        Directory.CreateDirectory(ExportFolder)
        cfg.ExportImage = True
        cfg.ExportHTML = True
        cfg.ExportImagePath = ExportFolder
        Try
            CreateImageFile(cfg, Usage())
            Dim Size As Point = CalculateFormSize(cfg, Usage())
            ' The Using block releases the image file before the Finally block deletes it.
            Using img As Image = Image.FromFile(GetAppDataPath() & "uaimage.png")
                Assert.Equal(Size, New Point(img.Width, img.Height))
            End Using
            Assert.True(File.Exists(Path.Combine(ExportFolder, "uaimage.png")))
            ' Without the local path option, the page names the image by its bare file name,
            ' relative to the page.
            Assert.Contains("src=""uaimage.png""", File.ReadAllText(Path.Combine(ExportFolder, "uaimage.htm")))

            ' The local path option points the page at the exported image's full path.
            cfg.ExportLocalHTMLPath = True
            CreateImageFile(cfg, Usage())
            Assert.Contains(New Uri(Path.Combine(ExportFolder, "uaimage.png")).AbsoluteUri, File.ReadAllText(Path.Combine(ExportFolder, "uaimage.htm")))
        Finally
            File.Delete(GetAppDataPath() & "uaimage.png")
            Directory.Delete(ExportFolder, True)
        End Try
    End Sub

    <Fact>
    Public Sub HiddenSectionsShrinkThePanel()
        Dim cfg As New ConfigurationData With {.ISPName = "g-node"}
        ' Hiding the graph and then the text rows must each lower the height, so Full > NoGraph >
        ' HeadingOnly.
        Dim Full As Integer = CalculateFormSize(cfg, Usage()).Y
        cfg.ShowISPGraph = False
        Dim NoGraph As Integer = CalculateFormSize(cfg, Usage()).Y
        cfg.ShowISPStats = False
        Dim HeadingOnly As Integer = CalculateFormSize(cfg, Usage()).Y
        Assert.True(Full > NoGraph, "graph rows")
        Assert.True(NoGraph > HeadingOnly, "text rows")
    End Sub

    <Fact>
    Public Sub BarFillsByValueAgainstMaxValue()
        Dim cfg As New ConfigurationData With {.ISPName = "g-node", .ShowISPStats = False, .ShowBackground = False}
        Dim Size As Point = CalculateFormSize(cfg, Usage())
        Using b As New Bitmap(Size.X, Size.Y)
            DrawISPForm(b, Usage(), cfg, False)
            ' The bar is the last row; its middle line is 6 pixels above the bottom.
            Dim y As Integer = Size.Y - 4 - 3 - 3
            ' The bar is half full, so a quarter of the way across is filled white and three
            ' quarters is past the fill. With no background drawn, that second pixel keeps the new
            ' bitmap's alpha of 0. For a width of 200, the pixels checked are x = 50 and x = 150.
            Assert.Equal(Color.White.ToArgb(), b.GetPixel(Size.X \ 4, y).ToArgb())
            Assert.Equal(0, b.GetPixel(Size.X * 3 \ 4, y).A)
        End Using
    End Sub

End Class
