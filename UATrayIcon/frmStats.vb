' Runs a small always-updating statistics window that shows a rendered ISP usage image above a
' scrolling NIC throughput graph, with a right-click menu for layout, topmost and opacity. Load
' reads NewConfigurationData, builds the menu, hooks drag and double-click handlers onto the form
' and its children, renders once and starts Timer1. Each tick UpdateForm redraws the ISP image
' through UpdateBitmap when ISPReturnData changes, then sizes the form and shifts the NIC graph
' one pixel left to draw the newest up and down segments. NewConfigurationData is shared with the
' rest of the program and is written back by the menu, moving and dragging. The collapse button's
' current image, pngUp or pngDown, doubles as the expanded or collapsed state read by the drawing
' code.
Imports System.Drawing.Drawing2D
Imports UA

Public Class frmStats

    ''' <summary>
    ''' The two arrow images are compared by reference elsewhere, so the button must always be given
    ''' one of these exact instances, never a copy.
    ''' </summary>
    Private pngUp As Bitmap = New Bitmap(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("UATrayIcon.up.png"))
    Private pngDown As Bitmap = New Bitmap( _
        System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("UATrayIcon.down.png"))
    Private CloseMnu As System.Windows.Forms.ContextMenu
    ''' <summary>
    ''' Fifteen items, indices 0 to 14; the toggle and opacity handlers address items by fixed
    ''' index, so reordering the menu means updating every index used below.
    ''' </summary>
    Private mnuItms(14) As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' Mouse position inside the pressed control, recorded on MouseDown and subtracted in MoveEvent
    ''' so the form moves by the pointer's delta.
    ''' </summary>
    Private Xoffset As Integer
    Private Yoffset As Integer


    ''' <summary>
    ''' Scratch image the same size as the graph image, used to shift the graph left by one pixel
    ''' each tick.
    ''' </summary>
    Private TempBitmap As Bitmap
    ''' <summary>
    ''' Pixel heights of the previous up and down samples, used as the left end of the next line
    ''' segment.
    ''' </summary>
    Private LastNicUp As Integer
    Private LastNicDown As Integer

    ''' <summary>
    ''' Compared with ISPReturnData.LastUpdated; the display toggles set it to Now so it no longer
    ''' matches and the next UpdateForm calls UpdateBitmap.
    ''' </summary>
    Public dteLastUpdated As DateTime

    Private NewBackColor As Color

    ''' <summary>
    ''' One-shot flag: the first time status 3 is seen the ISP image is redrawn once, after which
    ''' only LastUpdated changes trigger a redraw.
    ''' </summary>
    Public ShowError As Boolean = True


    Private Sub frmStats_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' The configured colour is held as a packed ARGB integer.
            NewBackColor = Color.FromArgb(NewConfigurationData.BackColour)
            btnNicGraph.BackgroundImage = pngUp
            btnNicGraph.BackColor = NewBackColor
            btnNicGraph.ForeColor = NewBackColor
            pbxNicGraph.BackColor = NewBackColor



            lblError.BackColor = NewBackColor

            Dim g As Graphics
            Dim b As Bitmap

            b = New Bitmap(pnlNICGraph.Width, pnlNICGraph.Height)
            g = Graphics.FromImage(b)
            g.DrawLine(Pens.White, 0, 0, pnlNICGraph.Width, 0)
            ' The second line repeats the first in the back colour at alpha 150 over the white,
            ' leaving a faint separator along the top row.
            g.DrawLine(New Pen(Color.FromArgb(150, NewBackColor.R, NewBackColor.G, NewBackColor.B)), 0, 0, pnlNICGraph.Width, 0)
            g.Dispose()
            pnlNICGraph.BackgroundImage = b

            ' Both images start at the graph box's size; UpdateForm recreates them whenever the
            ' box width no longer matches.
            pbxNicGraph.Image = New Bitmap(pbxNicGraph.Width, pbxNicGraph.Height)
            TempBitmap = New Bitmap(pbxNicGraph.Width, pbxNicGraph.Height)

            Me.TopMost = NewConfigurationData.IconStatsTopmost

            AddHandler Me.DoubleClick, AddressOf Me.ControlMouseDoubleClick
            AddHandler Me.MouseDown, AddressOf Me.ControlMouseDown
            AddHandler Me.MouseMove, AddressOf Me.ControlMouseMove

            ' Handlers are attached to top-level controls and to one level of children inside
            ' panels, so pressing anywhere on those lets the user drag the form; deeper nested
            ' controls are not hooked.
            For Each cnt As Control In Me.Controls
                If cnt.GetType Is GetType(Panel) Then
                    For Each cnt2 As Control In cnt.Controls
                        AddHandler cnt2.DoubleClick, AddressOf Me.ControlMouseDoubleClick
                        AddHandler cnt2.MouseDown, AddressOf Me.ControlMouseDown
                        AddHandler cnt2.MouseMove, AddressOf Me.ControlMouseMove
                    Next
                End If
                AddHandler cnt.DoubleClick, AddressOf Me.ControlMouseDoubleClick
                AddHandler cnt.MouseDown, AddressOf Me.ControlMouseDown
                AddHandler cnt.MouseMove, AddressOf Me.ControlMouseMove
            Next

            mnuItms(0) = New System.Windows.Forms.MenuItem("Close", New EventHandler(AddressOf CloseForm))
            ' Items whose caption is "-" render as menu separators.
            mnuItms(1) = New System.Windows.Forms.MenuItem("-", New EventHandler(AddressOf Opacity100))
            mnuItms(2) = New System.Windows.Forms.MenuItem("Show ISP Graph", New EventHandler(AddressOf ToggleISPGraph))
            mnuItms(2).Checked = NewConfigurationData.ShowISPGraph
            mnuItms(3) = New System.Windows.Forms.MenuItem("Show ISP Stats", New EventHandler(AddressOf ToggleISPStats))
            mnuItms(3).Checked = NewConfigurationData.ShowISPStats
            mnuItms(4) = New System.Windows.Forms.MenuItem("-", New EventHandler(AddressOf Opacity100))
            mnuItms(5) = New System.Windows.Forms.MenuItem("Refresh ISP Usage", New EventHandler(AddressOf RefreshISPStats))
            mnuItms(6) = New System.Windows.Forms.MenuItem("-", New EventHandler(AddressOf Opacity100))
            mnuItms(7) = New System.Windows.Forms.MenuItem("Show NIC Stats", New EventHandler(AddressOf ToggleNICStats))
            mnuItms(7).Checked = NewConfigurationData.ShowNICStats
            mnuItms(8) = New System.Windows.Forms.MenuItem("Show NIC Graph", New EventHandler(AddressOf ToggleNICGraph))
            mnuItms(8).Checked = NewConfigurationData.IconShowNICGraph
            mnuItms(9) = New System.Windows.Forms.MenuItem("-", New EventHandler(AddressOf Opacity100))
            mnuItms(10) = New System.Windows.Forms.MenuItem("Always On Top", New EventHandler(AddressOf ToggleTopmost))
            mnuItms(10).Checked = NewConfigurationData.IconStatsTopmost
            mnuItms(11) = New System.Windows.Forms.MenuItem("Opacity 100%", New EventHandler(AddressOf Opacity100))
            mnuItms(12) = New System.Windows.Forms.MenuItem("Opacity 75%", New EventHandler(AddressOf Opacity75))
            mnuItms(13) = New System.Windows.Forms.MenuItem("Opacity 50%", New EventHandler(AddressOf Opacity50))
            mnuItms(14) = New System.Windows.Forms.MenuItem("Opacity 25%", New EventHandler(AddressOf Opacity25))

            mnuItms(0).DefaultItem = True

            ' Without NIC data the NIC items and their separator are hidden; with NIC data but
            ' logging off, only the NIC stats item is hidden.
            If Not NewConfigurationData.RetrieveNICData Then
                mnuItms(7).Visible = False
                mnuItms(8).Visible = False
                mnuItms(9).Visible = False
            ElseIf Not NewConfigurationData.LogEnabled Then
                mnuItms(7).Visible = False
            End If

            CloseMnu = New System.Windows.Forms.ContextMenu(mnuItms)
            Me.ContextMenu = CloseMnu

            Me.Location = New Point(NewConfigurationData.IconStartX, NewConfigurationData.IconStartY)
            ' Val parses the stored string with a period as decimal point, so "0.75" gives 0.75.
            Me.Opacity = Val(NewConfigurationData.Opacity)

            mnuItms(11).Checked = False
            mnuItms(12).Checked = False
            mnuItms(13).Checked = False
            mnuItms(14).Checked = False

            ' Only these four exact strings check an item; any other stored value is still applied
            ' as opacity but leaves all four unchecked.
            If NewConfigurationData.Opacity = "1" Then
                mnuItms(11).Checked = True
            ElseIf NewConfigurationData.Opacity = "0.75" Then
                mnuItms(12).Checked = True
            ElseIf NewConfigurationData.Opacity = "0.5" Then
                mnuItms(13).Checked = True
            ElseIf NewConfigurationData.Opacity = "0.25" Then
                mnuItms(14).Checked = True
            End If

            lblError.Visible = True
            lblError.Text = "Fetching ISP Data"

            If NewConfigurationData.ShowISPGraph Or NewConfigurationData.ShowISPStats _
            Or NewConfigurationData.ShowNICStats Then
                pbxUsage.Visible = True
                lblError.Visible = True
            Else
                pbxUsage.Visible = False
                lblError.Visible = False
            End If


            If Not NewConfigurationData.RetrieveNICData Then

                pnlNICGraph.Visible = False
            Else
                pnlNICGraph.Visible = NewConfigurationData.IconShowNICGraph

            End If

            ' Scaling by 96 divided by the screen DPI offsets system scaling, for example size 8
            ' at 120 DPI becomes 6.4.
            lblCurrentDownRate.Font = New Font(NewConfigurationData.Font, (NewConfigurationData.FontSize * (96 / GetDPI)), FontStyle.Regular)
            lblCurrentUpRate.Font = New Font(NewConfigurationData.Font, (NewConfigurationData.FontSize * (96 / GetDPI)), FontStyle.Regular)


            ' Renders once before the timer starts so the window is not empty until the first
            ' tick.
            UpdateForm()

            Timer1.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Close()
        End Try
    End Sub

    Private Sub frmStats_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        TempBitmap.Dispose()
    End Sub


    Private Sub frmStats_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stopping the timer here keeps a tick from running UpdateForm while the form is being
        ' torn down.
        Timer1.Enabled = False
        Timer1.Dispose()
    End Sub

    ''' <summary>
    ''' Saving on every move keeps the stored start position current however the form was moved.
    ''' </summary>
    Private Sub frmStats_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Move
        NewConfigurationData.IconStartX = Me.Left
        NewConfigurationData.IconStartY = Me.Top
    End Sub


    Private Sub CloseForm(ByVal sender As Object, ByVal e As EventArgs)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each opacity handler stores its value as a string, applies it through Val and checks only
    ''' its own item, so exactly one of items 11 to 14 ends up checked.
    ''' </summary>
    Private Sub Opacity100(ByVal sender As Object, ByVal e As EventArgs)
        NewConfigurationData.Opacity = "1"
        Me.Opacity = Val(NewConfigurationData.Opacity)
        mnuItms(11).Checked = True
        mnuItms(12).Checked = False
        mnuItms(13).Checked = False
        mnuItms(14).Checked = False
    End Sub
    Private Sub Opacity75(ByVal sender As Object, ByVal e As EventArgs)
        NewConfigurationData.Opacity = "0.75"
        Me.Opacity = Val(NewConfigurationData.Opacity)
        mnuItms(11).Checked = False
        mnuItms(12).Checked = True
        mnuItms(13).Checked = False
        mnuItms(14).Checked = False
    End Sub
    Private Sub Opacity50(ByVal sender As Object, ByVal e As EventArgs)
        NewConfigurationData.Opacity = "0.5"
        Me.Opacity = Val(NewConfigurationData.Opacity)
        mnuItms(11).Checked = False
        mnuItms(12).Checked = False
        mnuItms(13).Checked = True
        mnuItms(14).Checked = False
    End Sub
    Private Sub Opacity25(ByVal sender As Object, ByVal e As EventArgs)
        NewConfigurationData.Opacity = "0.25"
        Me.Opacity = Val(NewConfigurationData.Opacity)
        mnuItms(11).Checked = False
        mnuItms(12).Checked = False
        mnuItms(13).Checked = False
        mnuItms(14).Checked = True
    End Sub

    ''' <summary>
    ''' A section can be switched off only while at least one of the other three sections is on, so
    ''' the four display flags never all become false through this menu.
    ''' </summary>
    Private Sub ToggleISPGraph(ByVal sender As Object, ByVal e As EventArgs)
        If NewConfigurationData.ShowISPGraph Then
            If NewConfigurationData.ShowISPStats Or NewConfigurationData.ShowNICStats _
            Or NewConfigurationData.IconShowNICGraph Then
                mnuItms(2).Checked = False
                NewConfigurationData.ShowISPGraph = False
            End If
        Else
            mnuItms(2).Checked = True
            NewConfigurationData.ShowISPGraph = True
        End If
        dteLastUpdated = Now
    End Sub

    Private Sub ToggleISPStats(ByVal sender As Object, ByVal e As EventArgs)
        If NewConfigurationData.ShowISPStats Then
            If NewConfigurationData.ShowISPGraph Or NewConfigurationData.ShowNICStats _
            Or NewConfigurationData.IconShowNICGraph Then
                mnuItms(3).Checked = False
                NewConfigurationData.ShowISPStats = False
            End If
        Else
            mnuItms(3).Checked = True
            NewConfigurationData.ShowISPStats = True
        End If
        dteLastUpdated = Now
    End Sub

    Private Sub ToggleNICStats(ByVal sender As Object, ByVal e As EventArgs)
        If NewConfigurationData.ShowNICStats Then
            If NewConfigurationData.ShowISPGraph Or NewConfigurationData.ShowISPStats _
            Or NewConfigurationData.IconShowNICGraph Then
                mnuItms(7).Checked = False
                NewConfigurationData.ShowNICStats = False
            End If
        Else
            mnuItms(7).Checked = True
            NewConfigurationData.ShowNICStats = True
        End If
        dteLastUpdated = Now
    End Sub
    ''' <summary>
    ''' Unlike the other toggles, this one calls UpdateBitmap at once because the form height and
    ''' panel position depend on the NIC graph flag.
    ''' </summary>
    Private Sub ToggleNICGraph(ByVal sender As Object, ByVal e As EventArgs)
        If NewConfigurationData.IconShowNICGraph Then
            If NewConfigurationData.ShowISPGraph Or NewConfigurationData.ShowISPStats _
            Or NewConfigurationData.ShowNICStats Then
                mnuItms(8).Checked = False
                NewConfigurationData.IconShowNICGraph = False
                UpdateBitmap()
            End If
        Else
            mnuItms(8).Checked = True
            NewConfigurationData.IconShowNICGraph = True
            UpdateBitmap()
        End If
    End Sub


    Public Sub ToggleTopmost(ByVal sender As Object, ByVal e As EventArgs)
        If NewConfigurationData.IconStatsTopmost Then
            NewConfigurationData.IconStatsTopmost = False
        Else
            NewConfigurationData.IconStatsTopmost = True
        End If
        mnuItms(10).Checked = NewConfigurationData.IconStatsTopmost
        Me.TopMost = NewConfigurationData.IconStatsTopmost
    End Sub
    Private Sub RefreshISPStats(ByVal sender As Object, ByVal e As EventArgs)
        RetrieveISPStats()
    End Sub

    Private Sub ControlMouseDoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DoubleClick
        Me.Close()
    End Sub


    Private Sub ControlMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Xoffset = e.X
        Yoffset = e.Y

    End Sub

    Private Sub ControlMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            MoveEvent(e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Snaps the form to a screen edge when it lands within 10 pixels of it; for example Left 5
    ''' with a delta of 3 gives 8, which is under 10, so Left becomes 0. Vertically any position
    ''' above 10, even negative, snaps to the top and any position within 10 of the bottom or past
    ''' it snaps to the bottom, so the form cannot be dragged off vertically. Edges come from the
    ''' primary display's working area measured from 0.
    ''' </summary>
    Private Sub MoveEvent(ByVal x As Integer, ByVal y As Integer)
        If Me.Left + x - Xoffset < 10 And Me.Left + x - Xoffset > -10 Then
            Me.Left = 0
        ElseIf Me.Left + x - Xoffset > SystemInformation.WorkingArea.Width - Me.Width - 10 _
        And Me.Left + x - Xoffset < SystemInformation.WorkingArea.Width - Me.Width + 10 Then
            Me.Left = SystemInformation.WorkingArea.Width - Me.Width
        Else
            Me.Left = Me.Left + (x - Xoffset)
        End If

        If Me.Top + y - Yoffset < 10 Then
            Me.Top = 0
        ElseIf Me.Top + y - Yoffset > SystemInformation.WorkingArea.Height - Me.Height - 10 Then
            Me.Top = SystemInformation.WorkingArea.Height - Me.Height
        Else
            Me.Top = Me.Top + (y - Yoffset)
        End If
        ' Stored here as well as in the Move handler so the position is saved during the drag.
        NewConfigurationData.IconStartX = Me.Left
        NewConfigurationData.IconStartY = Me.Top
    End Sub

    ''' <summary>
    ''' Only swaps the arrow image; the next UpdateForm reads it to collapse or expand the graph.
    ''' </summary>
    Private Sub btnNicGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNicGraph.Click
        If btnNicGraph.BackgroundImage Is pngUp Then
            btnNicGraph.BackgroundImage = pngDown
        Else
            btnNicGraph.BackgroundImage = pngUp
        End If
    End Sub


    ''' <summary>
    ''' Any failure stops the timer so the message box is not raised again on every tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            UpdateForm()
        Catch ex As Exception
            Timer1.Stop()
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub UpdateForm()
        Try
            If Not ISPReturnData Is Nothing Then
                ' Status 1 shows a delay notice only for delays from 1 to 60 seconds and only when
                ' an ISP section is shown.
                If ISPReturnData.Status = 1 Then
                    If NewConfigurationData.ShowISPGraph _
                    Or NewConfigurationData.ShowISPStats Or NewConfigurationData.ShowNICStats Then

                        If NewConfigurationData.IconUpdateDelay > 0 And NewConfigurationData.IconUpdateDelay < 61 Then
                            lblError.Visible = True
                            lblError.Text = "Delaying for " & NewConfigurationData.IconUpdateDelay & " Seconds"
                        End If
                    End If

                Else
                    ' Status 3 redraws once via ShowError; every other status redraws only when
                    ' the data's LastUpdated time differs from the one last drawn.
                    If ISPReturnData.Status = 3 And ShowError Then

                        ShowError = False

                        lblError.Visible = False
                        UpdateBitmap()

                    Else
                        lblError.Visible = False
                        If dteLastUpdated <> ISPReturnData.LastUpdated Then
                            dteLastUpdated = ISPReturnData.LastUpdated
                            UpdateBitmap()
                        End If
                    End If
                End If
            End If

            If NewConfigurationData.RetrieveNICData Then
                If NewConfigurationData.IconShowNICGraph Then

                    ' While the panel is hidden the old graph is wiped so stale lines do not
                    ' reappear when it is shown.
                    If Not pnlNICGraph.Visible Then
                        Dim g3 As Graphics = Graphics.FromImage(pbxNicGraph.Image)
                        g3.Clear(NewBackColor)
                        g3.Dispose()
                    End If

                    ' A width mismatch means the box was resized by UpdateBitmap, so the
                    ' background and both graph images are rebuilt at the new size.
                    If pbxNicGraph.Image.Width <> pbxNicGraph.Width Then
                        pnlNICGraph.BackgroundImage.Dispose()
                        pnlNICGraph.BackgroundImage = Nothing

                        SetNICGraphBackground()
                        TempBitmap.Dispose()
                        TempBitmap = New Bitmap(pbxNicGraph.Width, pbxNicGraph.Height)
                        pbxNicGraph.Image.Dispose()
                        pbxNicGraph.Image = New Bitmap(pbxNicGraph.Width, pbxNicGraph.Height)
                    End If
                    If NewConfigurationData.ShowISPGraph Or NewConfigurationData.ShowISPStats _
                    Or NewConfigurationData.ShowNICStats Then
                        ' Collapsed with ISP sections: the form keeps the ISP image plus a text
                        ' strip of TextHeight plus 2 pixels, and the panel sits directly under the
                        ' ISP image.
                        If btnNicGraph.BackgroundImage Is pngDown Then
                            If pbxNicGraph.Visible Then SetNICGraphBackground()
                            pbxNicGraph.Visible = False
                            pnlNICGraph.Visible = False
                            Me.Height = pbxUsage.Height + TextHeight + 2

                            If pnlNICGraph.Top <> pbxUsage.Height Then
                                pnlNICGraph.BackgroundImage.Dispose()
                                pnlNICGraph.BackgroundImage = Nothing
                                SetNICGraphBackground()
                                pnlNICGraph.Top = pbxUsage.Height
                            End If
                            pnlNICGraph.Visible = True
                        Else
                            If pbxNicGraph.Visible = False Then SetNICGraphBackground()
                            Me.Height = pbxUsage.Height + pnlNICGraph.Height
                            pbxNicGraph.Visible = True
                            If pnlNICGraph.Top <> pbxUsage.Height Then
                                pnlNICGraph.BackgroundImage.Dispose()
                                pnlNICGraph.BackgroundImage = Nothing
                                SetNICGraphBackground()
                                pnlNICGraph.Top = pbxUsage.Height
                            End If
                        End If
                    Else
                        ' No ISP sections: the form is only the panel, 14 pixels high when
                        ' collapsed, and the panel is moved to -1 so its top line sits just off
                        ' the form.
                        If btnNicGraph.BackgroundImage Is pngDown Then
                            Me.Height = 14
                            If pbxNicGraph.Visible Then SetNICGraphBackground()
                            pbxNicGraph.Visible = False
                        Else
                            Me.Height = pnlNICGraph.Height
                            If pbxNicGraph.Visible = False Then SetNICGraphBackground()
                            pbxNicGraph.Visible = True
                        End If
                        pnlNICGraph.Top = -1
                    End If
                    ' Safe to call every tick because SetNICGraphBackground returns early when the
                    ' existing background already has the height for the current mode.
                    SetNICGraphBackground()
                    pnlNICGraph.Visible = True

                    Dim up, down As Integer

                    ' Scales bytes since the last sample against capacity in kB to the graph
                    ' height less 2; for example 51200 bytes against capacity 100 and height 52
                    ' gives 0.5 times 50, so 25 pixels. A capacity of 0 makes the Double infinite
                    ' or NaN, and converting that to Integer throws, which the Catch turns into a
                    ' stopped timer and a message.
                    up = ((NicUsageUp - LastNicUsageUp) / (NewConfigurationData.IconNICCapacityUp * 1024)) * (pbxNicGraph.Height - 2)
                    down = ((NicUsageDown - LastNicUsageDown) / (NewConfigurationData.IconNICCapacityDown * 1024)) * (pbxNicGraph.Height - 2)

                    ' The value is formatted to two decimals then cut to four characters, so
                    ' 12.345 shows as "12.3" and 1234.5 shows as "1234".
                    lblCurrentUpRate.Text = "U/L: " & Strings.Left(Format((NicUsageUp - LastNicUsageUp) / 1024, "0.00"), 4) _
                    & " kB/s"
                    lblCurrentDownRate.Text = "D/L: " & Strings.Left(Format((NicUsageDown - LastNicUsageDown) / 1024, "0.00"), 4) _
                    & " kB/s"

                    Dim g As Graphics = Graphics.FromImage(pbxNicGraph.Image)
                    Dim g2 As Graphics = Graphics.FromImage(TempBitmap)
                    ' Copying from x 1 to x 0 through TempBitmap and back shifts the whole graph
                    ' one pixel left, freeing the right edge for the new sample.
                    Dim rSrc As Rectangle = New Rectangle(1, 0, TempBitmap.Width, TempBitmap.Height)
                    Dim rDest As Rectangle = New Rectangle(0, 0, TempBitmap.Width, TempBitmap.Height)
                    g2.DrawImage(pbxNicGraph.Image, rDest, rSrc, GraphicsUnit.Pixel)

                    rSrc = New Rectangle(0, 0, TempBitmap.Width, TempBitmap.Height)
                    rDest = New Rectangle(0, 0, TempBitmap.Width, TempBitmap.Height)
                    g.DrawImage(TempBitmap, rDest, rSrc, GraphicsUnit.Pixel)

                    Dim TemBrush As SolidBrush = New SolidBrush(NewBackColor)
                    ' Blanks the right edge in the back colour so the previous tick's pixels there
                    ' do not remain under the new segment.
                    g.FillRectangle(TemBrush, pbxNicGraph.Width - 1, 0, 2, pbxNicGraph.Height)
                    TemBrush.Dispose()
                    g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

                    g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    ' Each segment runs from the previous height at x width minus 3 to the new
                    ' height at x width minus 2, with 0 meaning the bottom row; for example last
                    ' 10 and new 25 at height 52 draws from y 42 to y 27. Samples taller than the
                    ' box are clamped, and nothing is drawn when both samples are 0.
                    If down > 0 Or LastNicDown > 0 Then
                        If down > pbxNicGraph.Height Then
                            down = pbxNicGraph.Height
                        End If

                        If down = 0 Then
                            g.DrawLine(Pens.LightGreen, pbxNicGraph.Width - 3, pbxNicGraph.Height - LastNicDown, pbxNicGraph.Width - 2, pbxNicGraph.Height)
                        ElseIf LastNicDown = 0 Then
                            g.DrawLine(Pens.LightGreen, pbxNicGraph.Width - 3, pbxNicGraph.Height, pbxNicGraph.Width - 2, pbxNicGraph.Height - down)

                        Else

                            g.DrawLine(Pens.LightGreen, pbxNicGraph.Width - 3, pbxNicGraph.Height - LastNicDown, pbxNicGraph.Width - 2, pbxNicGraph.Height - down)
                        End If


                    End If

                    If up > 0 Or LastNicUp > 0 Then
                        If up > pbxNicGraph.Height Then
                            up = pbxNicGraph.Height
                        End If
                        If up = 0 Then
                            g.DrawLine(Pens.LightCoral, pbxNicGraph.Width - 3, pbxNicGraph.Height - LastNicUp, pbxNicGraph.Width - 2, pbxNicGraph.Height)
                        ElseIf LastNicUp = 0 Then
                            g.DrawLine(Pens.LightCoral, pbxNicGraph.Width - 3, pbxNicGraph.Height, pbxNicGraph.Width - 2, pbxNicGraph.Height - up)

                        Else
                            g.DrawLine(Pens.LightCoral, pbxNicGraph.Width - 3, pbxNicGraph.Height - LastNicUp, pbxNicGraph.Width - 2, pbxNicGraph.Height - up)
                        End If

                    End If

                    If pbxNicGraph.Visible Then pbxNicGraph.Refresh()
                    g.Dispose()
                    g2.Dispose()
                    ' The clamped heights are kept so the next segment starts where this one
                    ' ended.
                    LastNicDown = down
                    LastNicUp = up
                Else
                    ' With the NIC graph off the form shrinks to the ISP image alone.
                    pnlNICGraph.Visible = NewConfigurationData.IconShowNICGraph
                    Me.Height = pbxUsage.Height
                End If
            End If
        Catch ex As Exception
            Timer1.Stop()
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' Default text strip height until UpdateBitmap measures the configured font.
    ''' </summary>
    Dim TextHeight As Integer = 15
    Public Sub UpdateBitmap()

        If NewConfigurationData.ShowISPGraph Or NewConfigurationData.ShowISPStats _
        Or NewConfigurationData.ShowNICStats Then

            ' CalculateFormSize returns the ISP area size as a Point, X for width and Y for
            ' height.
            Dim f As Point = CalculateFormSize(NewConfigurationData, ISPReturnData)

            pbxUsage.Width = f.X
            pbxUsage.Height = f.Y

            lblError.Size = New Point(f.X, f.Y)

            If Not pbxUsage.Image Is Nothing Then pbxUsage.Image.Dispose()
            Dim b As Bitmap = New Bitmap(f.X, f.Y)

            If NewConfigurationData.RetrieveNICData And NewConfigurationData.IconShowNICGraph Then

                ' The final argument tells DrawISPForm whether the NIC graph will sit below the
                ' ISP image.
                DrawISPForm(b, ISPReturnData, NewConfigurationData, True)
            Else
                DrawISPForm(b, ISPReturnData, NewConfigurationData, False)
            End If
            Me.Width = f.X
            If NewConfigurationData.RetrieveNICData And NewConfigurationData.IconShowNICGraph Then
                Me.Height = f.Y + pnlNICGraph.Height
                pnlNICGraph.Top = f.Y
                pnlNICGraph.BackgroundImage.Dispose()
                pnlNICGraph.BackgroundImage = Nothing
                SetNICGraphBackground()
            Else
                Me.Height = f.Y
            End If

            ' A 1 by 1 bitmap supplies a Graphics object only for measuring the sample rate text.
            Dim B2 As Bitmap = New Bitmap(1, 1)
            Dim g As Graphics = Graphics.FromImage(B2)
            Dim TextFont As Font = New System.Drawing.Font(NewConfigurationData.Font, (NewConfigurationData.FontSize * (96 / GetDPI)), _
                FontStyle.Regular)
            Dim TextWidth As Integer = g.MeasureString("D/L: 0.00 kB/s", TextFont, 1000, StringFormat.GenericTypographic).Width
            TextHeight = g.MeasureString("D/L: 0.00 kB/s", TextFont, 1000, StringFormat.GenericTypographic).Height
            g.Dispose()
            B2.Dispose()
            TextFont.Dispose()
            ' The panel holds the text strip plus 6 pixels plus 52 pixels, so a TextHeight of 15
            ' gives 73.
            pnlNICGraph.Height = TextHeight + 6 + 52
            ' Centres the two rate labels in halves of the width; for example width 200, button 16
            ' and TextWidth 60 put the down label at 16 and the up label at 120.
            lblCurrentDownRate.Left = (pbxUsage.Width - btnNicGraph.Width - TextWidth * 2) / 4
            lblCurrentUpRate.Left = ((pbxUsage.Width - TextWidth * 2) / 4) * 3 + TextWidth

            pbxUsage.Image = b
            pbxUsage.Visible = True
        Else
            ' With no ISP sections the ISP image is hidden and the panel moves to the top of the
            ' form.
            Me.Height = pnlNICGraph.Height - 1
            pbxUsage.Visible = False
            pnlNICGraph.Top = -1
            pnlNICGraph.BackgroundImage.Dispose()
            pnlNICGraph.BackgroundImage = Nothing
            SetNICGraphBackground()
        End If
    End Sub

    ''' <summary>
    ''' Reuses the current background when its height already fits the mode, exactly TextHeight plus
    ''' 2 when collapsed or taller than that when expanded; otherwise it disposes it and draws a new
    ''' one with the separator line and a rounded rectangle. The first Boolean passed to
    ''' DrawRoundedRectangle is True when the new image is at least as tall as the form.
    ''' </summary>
    Private Sub SetNICGraphBackground()
        If Not pnlNICGraph.BackgroundImage Is Nothing Then
            If btnNicGraph.BackgroundImage Is pngDown Then
                If pnlNICGraph.BackgroundImage.Height = TextHeight + 2 Then Exit Sub
            Else
                If pnlNICGraph.BackgroundImage.Height > TextHeight + 2 Then Exit Sub
            End If
            pnlNICGraph.BackgroundImage.Dispose()
        End If

        Dim B As Bitmap

        If btnNicGraph.BackgroundImage Is pngDown Then
            B = New Bitmap(pnlNICGraph.Width, TextHeight + 2)
            Dim g As Graphics = Graphics.FromImage(B)
            g.DrawLine(Pens.White, 0, 0, pnlNICGraph.Width, 0)
            g.DrawLine(New Pen(Color.FromArgb(150, NewBackColor.R, NewBackColor.G, NewBackColor.B)), 0, 0, pnlNICGraph.Width, 0)
            If B.Height >= Me.Height Then
                DrawRoundedRectangle(g, 0, 1, B.Width - 1, B.Height - 2, NewBackColor, True, True)
            Else
                DrawRoundedRectangle(g, 0, 1, B.Width - 1, B.Height - 2, NewBackColor, False, True)
            End If
            g.Dispose()
        Else
            B = New Bitmap(pnlNICGraph.Width, pnlNICGraph.Height)
            Dim g As Graphics = Graphics.FromImage(B)
            g.DrawLine(Pens.White, 0, 0, pnlNICGraph.Width, 0)
            g.DrawLine(New Pen(Color.FromArgb(150, NewBackColor.R, NewBackColor.G, NewBackColor.B)), 0, 0, pnlNICGraph.Width, 0)
            If B.Height >= Me.Height Then
                DrawRoundedRectangle(g, 0, 1, B.Width - 1, B.Height - 2, NewBackColor, True, True)
            Else
                DrawRoundedRectangle(g, 0, 1, B.Width - 1, B.Height - 2, NewBackColor, False, True)
            End If
            g.Dispose()

        End If
        pnlNICGraph.BackgroundImage = B
    End Sub

End Class
