''' <summary>
''' Lets the user choose a percentage and a colour, then writes the pair into the
''' lstUsageColourValue list on the frmConfiguration form held in FormParent. The caller sets
''' EditFlag, FormParent and ColourValue before showing the form. btnColour updates ColourValue and
''' the preview box. btnSave validates the percentage, rejects a percentage already in the list and
''' a missing colour, then either inserts a new entry or replaces the selected one, and closes the
''' form.
''' </summary>
Public Class frmColourValue

    ''' <summary>
    ''' True when the form replaces the parent list's selected item rather than adding a new one.
    ''' </summary>
    Public EditFlag As Boolean
    Public FormParent As System.Windows.Forms.Form


    ''' <summary>
    ''' Colour as ARGB integer text; btnColour converts it with CInt, so it must hold a number when
    ''' that button is clicked.
    ''' </summary>
    Public ColourValue As String
    Private Sub btnColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColour.Click
        ColorDialog1.Color = System.Drawing.Color.FromArgb(CInt(ColourValue))

        ColorDialog1.ShowDialog()
        pbxColour.BackColor = ColorDialog1.Color
        ' Stored as the signed ARGB integer, e.g. opaque red becomes "-65536".
        ColourValue = Format(ColorDialog1.Color.ToArgb, "")
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' KeyPress admits only digits and backspace, so Val sees a non-negative number here
            ' and the accepted range is 0 to 100.
            If txtPercentage.Text = "" Or Val(txtPercentage.Text) > 100 Then
                MessageBox.Show("Invalid entry for PERCENTAGE. Number must be between 0 and 100.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtPercentage.Focus()
                Exit Sub
            End If
            ' An edit that keeps its own percentage skips the duplicate check.
            If EditFlag = False OrElse Val(txtPercentage.Text) <> CType(FormParent, frmConfiguration).lstUsageColourValue.SelectedItem.Percentage Then
                For Each UsageColourValue As UA.UsageColourValue In CType(FormParent, frmConfiguration).lstUsageColourValue.Items
                    If Val(txtPercentage.Text) = UsageColourValue.Percentage Then
                        MessageBox.Show("Invalid entry for PERCENTAGE. This value is in use.", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        txtPercentage.Focus()
                        Exit Sub
                    End If
                Next
            End If
            If ColourValue = "" Then
                MessageBox.Show("Invalid entry for COLOUR", "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                btnColour.Focus()
                Exit Sub
            End If
            If EditFlag = False Then
                Dim Index As Integer
                ' Index counts the leading items whose percentage is not above the new one,
                ' keeping an ascending list in order: with 10, 50, 90 and a new 60, Index becomes
                ' 2 and 60 lands between 50 and 90.
                For Each UsageColourValue As UA.UsageColourValue In CType(FormParent, frmConfiguration).lstUsageColourValue.Items
                    If UsageColourValue.Percentage > Val(txtPercentage.Text) Then
                        Exit For
                    Else
                        Index = Index + 1
                    End If
                Next
                CType(FormParent, frmConfiguration).lstUsageColourValue.Items.Insert(Index, New UA.UsageColourValue(txtPercentage.Text, ColourValue))
                CType(FormParent, frmConfiguration).lstUsageColourValue.SelectedIndex = Index
            Else
                ' Replaces the selected entry at its current position.
                CType(FormParent, frmConfiguration).lstUsageColourValue.Items(CType(FormParent, frmConfiguration).lstUsageColourValue.SelectedIndex) = New UA.UsageColourValue(txtPercentage.Text, ColourValue)
            End If
            ' Redraws the list so the changed entry shows.
            CType(FormParent, frmConfiguration).lstUsageColourValue.Refresh()
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Usage Agent", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    Private Sub txtPercentage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPercentage.KeyPress
        If Char.IsNumber(e.KeyChar) Or e.KeyChar = ControlChars.Back Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
