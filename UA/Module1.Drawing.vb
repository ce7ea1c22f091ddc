Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' Drawing of the usage panel that frmStats, uaimage.png and the wallpaper show.
''' </summary>
Partial Public Module Module1

    ' Panel layout in pixels: border, least width, bar height and the room left for the warning sign.
    Private Const FormMargin As Integer = 4
    Private Const FormMinWidth As Integer = 200
    Private Const BarHeight As Integer = 6
    Private Const WarningWidth As Integer = 14

    ''' <summary>
    ''' Horizontal DPI of the screen; a new Bitmap takes the screen's resolution.
    ''' </summary>
    Public Function GetDPI() As Single
        Dim b As New Bitmap(1, 1)
        Dim g As Graphics = Graphics.FromImage(b)
        GetDPI = g.DpiX
        g.Dispose()
        b.Dispose()
    End Function

    ''' <summary>
    ''' Fills a rectangle with rounded corners. The flags round the top and the bottom corners, so a
    ''' panel joined to another one above or below keeps square corners on that side.
    ''' </summary>
    Public Sub DrawRoundedRectangle(ByVal NewGraphics As Graphics, ByVal intX As Integer, ByVal intY As Integer, ByVal intWidth As Integer, ByVal intHeight As Integer, ByVal NewColour As Color, ByVal bolRoundTop As Boolean, ByVal bolRoundBottom As Boolean)
        Dim r As Integer = 10
        Dim path As New GraphicsPath
        If bolRoundTop Then
            path.AddArc(intX, intY, r, r, 180, 90)
            path.AddArc(intX + intWidth - r, intY, r, r, 270, 90)
        Else
            path.AddLine(intX, intY, intX + intWidth, intY)
        End If
        If bolRoundBottom Then
            path.AddArc(intX + intWidth - r, intY + intHeight - r, r, r, 0, 90)
            path.AddArc(intX, intY + intHeight - r, r, r, 90, 90)
        Else
            path.AddLine(intX + intWidth, intY + intHeight, intX, intY + intHeight)
        End If
        path.CloseFigure()
        Dim OldMode As SmoothingMode = NewGraphics.SmoothingMode
        NewGraphics.SmoothingMode = SmoothingMode.AntiAlias
        Dim NewBrush As New SolidBrush(NewColour)
        NewGraphics.FillPath(NewBrush, path)
        NewGraphics.SmoothingMode = OldMode
        NewBrush.Dispose()
        path.Dispose()
    End Sub

    ''' <summary>
    ''' Draws text at (x, y), or ending at x when right aligned. Without a background the text gets
    ''' a black outline so it reads on any wallpaper.
    ''' </summary>
    Public Sub DrawOutlinedText(ByVal bolBackground As Boolean, ByVal NewColour As Color, ByVal NewGraphics As Graphics, ByVal strText As String, ByVal NewFont As Font, ByVal intX As Integer, ByVal intY As Integer, ByVal bolRightAlign As Boolean)
        If bolRightAlign Then intX -= CInt(NewGraphics.MeasureString(strText, NewFont, 1000, StringFormat.GenericTypographic).Width)
        If Not bolBackground Then
            Dim OutlineBrush As New SolidBrush(Color.FromArgb(NewColour.A, Color.Black))
            For dx As Integer = -1 To 1
                For dy As Integer = -1 To 1
                    If dx <> 0 Or dy <> 0 Then NewGraphics.DrawString(strText, NewFont, OutlineBrush, intX + dx, intY + dy, StringFormat.GenericTypographic)
                Next
            Next
            OutlineBrush.Dispose()
        End If
        Dim TextBrush As New SolidBrush(NewColour)
        NewGraphics.DrawString(strText, NewFont, TextBrush, intX, intY, StringFormat.GenericTypographic)
        TextBrush.Dispose()
    End Sub

    Public Function CalculateFormSize(ByVal NewConfigurationData As ConfigurationData, ByVal NewISPReturnData As ISPReturnData) As Point
        Dim b As New Bitmap(1, 1)
        Dim g As Graphics = Graphics.FromImage(b)
        CalculateFormSize = LayoutISPForm(g, 0, NewISPReturnData, NewConfigurationData, False)
        g.Dispose()
        b.Dispose()
    End Function

    Public Sub DrawISPForm(ByVal NewBitmap As Bitmap, ByVal NewISPReturnData As ISPReturnData, ByVal NewConfigurationData As ConfigurationData, ByVal bolNICGraph As Boolean)
        Dim g As Graphics = Graphics.FromImage(NewBitmap)
        g.Clear(Color.Transparent)
        ' A NIC graph panel joins below, so the bottom corners stay square.
        If NewConfigurationData.ShowBackground Then
            DrawRoundedRectangle(g, 0, 0, NewBitmap.Width - 1, NewBitmap.Height - 1, Color.FromArgb(NewConfigurationData.BackColour), True, Not bolNICGraph)
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Else
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault
        End If
        LayoutISPForm(g, NewBitmap.Width, NewISPReturnData, NewConfigurationData, True)

        ' Stale figures kept from the last good fetch get a warning sign in the top left corner.
        If NewISPReturnData.ShowWarning Then
            g.SmoothingMode = SmoothingMode.AntiAlias
            Dim Sign() As Point = {New Point(7, 1), New Point(13, 12), New Point(1, 12)}
            g.FillPolygon(Brushes.Gold, Sign)
            g.DrawPolygon(Pens.Black, Sign)
            g.DrawLine(Pens.Black, 7, 4, 7, 8)
            g.DrawLine(Pens.Black, 7, 10, 7, 11)
        End If
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Lays out the panel: a heading with the ISP and update time, the error if the fetch failed,
    ''' each GraphItem as its label over a bar of Value against MaxValue (ShowISPGraph), each
    ''' TextItem as label and data (ShowISPStats), this month's logged NIC totals (ShowNICStats).
    ''' Returns the size it needs; draws into g too when bolDraw, with intWidth the panel's width.
    ''' </summary>
    Private Function LayoutISPForm(ByVal g As Graphics, ByVal intWidth As Integer, ByVal NewISPReturnData As ISPReturnData, ByVal NewConfigurationData As ConfigurationData, ByVal bolDraw As Boolean) As Point
        Dim NewFont As New Font(NewConfigurationData.Font, NewConfigurationData.FontSize * (96 / GetDPI()), FontStyle.Regular)
        Dim ForeColour As Color = Color.FromArgb(NewConfigurationData.ForeColour)
        Dim bolBackground As Boolean = NewConfigurationData.ShowBackground
        Dim LineHeight As Integer = CInt(Math.Ceiling(g.MeasureString("Ag", NewFont, 1000, StringFormat.GenericTypographic).Height)) + 2

        ' Rows in drawing order: TextItems are label and data, GraphItems a label and a bar.
        Dim Rows As New ArrayList
        Dim strUpdated As String = "-"
        If NewISPReturnData.LastUpdated <> Nothing Then strUpdated = Format(NewISPReturnData.LastUpdated, "d/MM h:mm tt")
        Rows.Add(New TextItem(NewConfigurationData.ISPName, strUpdated))
        If NewISPReturnData.Status = 3 And NewISPReturnData.ErrorMessage <> "" Then Rows.Add(New TextItem(NewISPReturnData.ErrorMessage, ""))
        If NewConfigurationData.ShowISPGraph Then Rows.AddRange(NewISPReturnData.GraphItemList)
        If NewConfigurationData.ShowISPStats Then Rows.AddRange(NewISPReturnData.TextItemList)
        If NewConfigurationData.ShowNICStats And NewConfigurationData.RetrieveNICData And NewConfigurationData.LogEnabled Then
            ' The log's NIC amounts since the previous record, in kB, summed for this month.
            Dim NicDown, NicUp As Single
            Dim LogFile As String = GetAppDataPath() & "usageagent.log"
            If File.Exists(LogFile) Then
                Dim LogBytes() As Byte = File.ReadAllBytes(LogFile)
                For i As Integer = 0 To LogBytes.Length - 54 Step 54
                    If BitConverter.ToInt32(LogBytes, i) \ 100 = CInt(Format(Now, "yyyyMM")) Then
                        NicDown += BitConverter.ToSingle(LogBytes, i + 46)
                        NicUp += BitConverter.ToSingle(LogBytes, i + 50)
                    End If
                Next
            End If
            Rows.Add(New TextItem("NIC D/L :", Format(NicDown / 1024, "0.00") & " MB"))
            Rows.Add(New TextItem("NIC U/L :", Format(NicUp / 1024, "0.00") & " MB"))
        End If

        Dim ForeBrush As New SolidBrush(ForeColour)
        Dim ForePen As New Pen(ForeColour)
        Dim intNeedWidth As Integer = FormMinWidth
        Dim y As Integer = FormMargin
        For Each Row As Object In Rows
            Dim x As Integer = FormMargin
            ' The heading leaves room for the warning sign.
            If Row Is Rows(0) Then x += WarningWidth
            If TypeOf Row Is GraphItem Then
                Dim Item As GraphItem = Row
                intNeedWidth = Math.Max(intNeedWidth, x + CInt(g.MeasureString(Item.Label, NewFont, 1000, StringFormat.GenericTypographic).Width) + 8 + FormMargin)
                If bolDraw Then
                    DrawOutlinedText(bolBackground, ForeColour, g, Item.Label, NewFont, x, y, False)
                    Dim BarWidth As Integer = intWidth - FormMargin * 2 - 1
                    ' The bar fills by Value / MaxValue, capped at full; a MaxValue of 0 has no limit.
                    If Item.MaxValue > 0 Then
                        Dim FillWidth As Integer = CInt(BarWidth * Math.Min(1, Math.Max(0, Item.Value / Item.MaxValue)))
                        g.FillRectangle(ForeBrush, FormMargin, y + LineHeight, FillWidth, BarHeight)
                    End If
                    g.DrawRectangle(ForePen, FormMargin, y + LineHeight, BarWidth, BarHeight)
                    ' The item that counts now is marked at the right end of its label line.
                    If Item.DrawIndicator Then g.FillEllipse(ForeBrush, intWidth - FormMargin - 6, y + (LineHeight - 6) \ 2, 5, 5)
                End If
                y += LineHeight + BarHeight + 3
            Else
                Dim Item As TextItem = Row
                intNeedWidth = Math.Max(intNeedWidth, x + CInt(g.MeasureString(Item.Label & "  " & Item.Data, NewFont, 1000, StringFormat.GenericTypographic).Width) + FormMargin)
                If bolDraw Then
                    DrawOutlinedText(bolBackground, ForeColour, g, Item.Label, NewFont, x, y, False)
                    DrawOutlinedText(bolBackground, ForeColour, g, Item.Data, NewFont, intWidth - FormMargin, y, True)
                End If
                y += LineHeight
            End If
        Next
        ForeBrush.Dispose()
        ForePen.Dispose()
        NewFont.Dispose()
        Return New Point(intNeedWidth, y + FormMargin)
    End Function

    ''' <summary>
    ''' Writes uaimage.png to the data folder; with ExportImage also copies it to ExportImagePath,
    ''' and with ExportHTML writes uaimage.htm there from Template.htm.
    ''' </summary>
    Public Sub CreateImageFile(ByVal NewConfigurationData As ConfigurationData, ByVal NewISPReturnData As ISPReturnData)
        Dim Size As Point = CalculateFormSize(NewConfigurationData, NewISPReturnData)
        Dim b As New Bitmap(Size.X, Size.Y)
        DrawISPForm(b, NewISPReturnData, NewConfigurationData, False)
        b.Save(GetAppDataPath() & "uaimage.png", ImageFormat.Png)
        b.Dispose()

        If NewConfigurationData.ExportImage Then
            Dim ExportImageFile As String = Path.Combine(NewConfigurationData.ExportImagePath, "uaimage.png")
            File.Copy(GetAppDataPath() & "uaimage.png", ExportImageFile, True)
            If NewConfigurationData.ExportHTML Then
                ' Template.htm sits beside the programs; [IMAGE] in it becomes the image's address.
                Dim strTemplate As String = File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(Module1).Assembly.Location), "Template.htm"))
                Dim strImage As String = "uaimage.png"
                If NewConfigurationData.ExportLocalHTMLPath Then strImage = New Uri(ExportImageFile).AbsoluteUri
                File.WriteAllText(Path.Combine(NewConfigurationData.ExportImagePath, "uaimage.htm"), strTemplate.Replace("[IMAGE]", strImage))
            End If
        End If
    End Sub

End Module
