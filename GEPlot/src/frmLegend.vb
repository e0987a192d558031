Public Class frmLegend
    Private bMoveLegend As Boolean
    Private LegStartCoord As System.Drawing.Point

    Private Sub frmLegend_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            'Set the Tooltips.
            Dim frmToolTip As New ToolTip
            frmToolTip.SetToolTip(btnExit, "Exit without save")
            frmToolTip.SetToolTip(btnOk, "Save and exit")
            'Force the ToolTip text to be displayed whether Or Not the form Is active.
            frmToolTip.Active = True
            'Place the legend box inside the display.
            picLeg.Parent = picDisplay
            ' After reparenting, Left and Top are relative to picDisplay, so 0,0 is the display's
            ' top-left corner.
            picLeg.Left = 0
            picLeg.Top = 0
            picLeg.Cursor = Cursors.Hand
            'fill in all the combos.
            'Legend Format
            cmbFormat.Items.Clear()
            ' Items are the enum names, so Legend.Format must hold one of these names for the Text
            ' assignment to select it.
            cmbFormat.Items.Add(LegendFormat.Fixed.ToString)
            cmbFormat.Items.Add(LegendFormat.Scientific.ToString)
            'Legend digits for each data item.
            cmbDecimals.Items.Clear()
            For cFill As Byte = 0 To 9
                cmbDecimals.Items.Add(cFill)
            Next
            'Grab all the fonts installed in this Machine.
            Dim AllTheFonts As New System.Drawing.Text.InstalledFontCollection
            Dim FontFamilies() As System.Drawing.FontFamily
            'And fill the Font Family combo and Size.
            cmbFont.Items.Clear()
            FontFamilies = AllTheFonts.Families
            For Each ff As FontFamily In FontFamilies
                cmbFont.Items.Add(ff.Name)
            Next

            'Now we fill in all the controls with the data.
            'First, check if you have to draw the legend.
            chkDrawLegend.Checked = Legend.DrawLegend
            grpLegend.Enabled = Legend.DrawLegend

            'Format for the data values.
            cmbFormat.Text = Legend.Format

            'Decimals of any data value.
            cmbDecimals.Text = Legend.Decimals.ToString

            'Now the font attributes.
            Try
                'This line can throw an error if the legend font
                'isn't installed in the machine.
                cmbFont.Text = Legend.FontFamily
            Catch ex As Exception
                ' Falls back to the first installed family.
                cmbFont.SelectedIndex = 0
            End Try

            chkTitleBold.Checked = Legend.Bold
            chkTitleItalics.Checked = Legend.Italics
            chkTitleUnderlined.Checked = Legend.Underline
            ' Only R, G and B are copied, so the button colour is always fully opaque.
            btnTitleColor.BackColor = Drawing.Color.FromArgb(Legend.TitleColor.R, Legend.TitleColor.G, Legend.TitleColor.B)

            'Now we fill in the legend placing control.
            'Draw the legend box at the same position on the screen,
            'and the scroll bar at the relative position.
            picLeg.Left = Legend.XLegendPosition
            picLeg.Top = Legend.YLegendPosition

            'Moving the legend box from the mouse will trigger the change of the
            'scroll bar value and these two events will continue to ping-pong until
            'we reach the end of that glorious universe far away.

            'In order to prevent this infinite loop I will introduce a boolean switch.
            hscrLegend.Value = picLeg.Left / (picDisplay.Width - picLeg.Width) * 100
            ' Maps the box offset to 0..100 over its free travel. With the design sizes the travel
            ' is 90 - 20 = 70, so Top 35 gives 50. A stored position past the travel gives a Value
            ' over 100, which throws, and the outer Catch then skips filling the titles.
            vscrLegend.Value = picLeg.Top / (picDisplay.Height - picLeg.Height) * 100

            'For completeness I'll fill the coordinate textboxes.
            txtLegendX.Text = hscrLegend.Value.ToString
            txtLegendY.Text = vscrLegend.Value.ToString

            'Now the Legend Titles text Box. We already took care, to do things good,
            'the Legend.LegendTitle array elementes can not be empty and you can have
            'at the least one title line, so you just have to check if the next line
            'index is <> than the total number of lines. This mean that you have to add
            'another newline character in the text Box.
            txtLegendTitles.Text = String.Empty
            If Legend.iLegendTitleLines > 0 Then
                For iFor As Byte = 1 To Legend.iLegendTitleLines
                    txtLegendTitles.Text &= Legend.LegendTitle(iFor - 1)
                    'Add the newline character if it isn't the last item.
                    If iFor <> Legend.iLegendTitleLines Then
                        txtLegendTitles.Text &= Environment.NewLine
                    End If
                Next iFor
            End If

        Catch ex As Exception
            Dim StrError As String = "Error initialising Legend form." & _
                Environment.NewLine & ex.Message

            IssueErrorMessage(StrError)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing in Legend is written on this path.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        'Nope he didn't changed anything.
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Stays 0 when the box is empty. iLegendTitleLines is then saved as 0 while the old
        ' LegendTitle array is left as it was.
        Dim iTitleNum As Integer = 0

        'Now I will proceed with the evaluation of the UI selected values.
        'This will handle both the variables iLegendTitleLines and LegendTitle.
        'So let's go.
        If txtLegendTitles.Text.Length > 0 Then
            'I have titles.
            'Split the titles  in the textBox every time you find a newline.
            Dim StrSplit() As String = txtLegendTitles.Lines
            iTitleNum = StrSplit.GetLength(0)

            ' Exit Sub runs before any Legend field is written, so a rejected save changes nothing
            ' and the form stays open.
            If iTitleNum > MAX_LEGEND_TITLE_LINES Then
                'Too much
                Dim myString As String = "Too much title lines in legend (" & _
                    iTitleNum.ToString & ")." & Environment.NewLine & _
                    "The maximum number of title lines is " & _
                     MAX_LEGEND_TITLE_LINES.ToString

                MessageBox.Show(myString, "GEPlot", MessageBoxButtons.OK, _
                        MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            'fill in the array of the titles.
            Legend.LegendTitle = New String(iTitleNum - 1) {}

            For cfill As Integer = 0 To iTitleNum - 1
                Legend.LegendTitle(cfill) = StrSplit(cfill)
            Next
        End If

        'Now another boolean to tell if to draw or not the legend.
        Legend.DrawLegend = chkDrawLegend.Checked

        'And the legend titles lines number.
        Legend.iLegendTitleLines = iTitleNum

        'Get the legend box position, whatever you have placed the
        'scroll bard doesn't matter here it is a different thing.
        Legend.XLegendPosition = picLeg.Left
        Legend.YLegendPosition = picLeg.Top

        'Format for the data values.
        Legend.Format = cmbFormat.Text

        'Decimals of any data value.
        Legend.Decimals = cmbDecimals.Text

        Legend.Bold = chkTitleBold.Checked
        Legend.Italics = chkTitleItalics.Checked
        Legend.Underline = chkTitleUnderlined.Checked
        'You have to set the individual R, G and B parts in the
        'structure because you can't assign directly to the structure.
        Legend.TitleColor.R = btnTitleColor.BackColor.R
        Legend.TitleColor.G = btnTitleColor.BackColor.G
        Legend.TitleColor.B = btnTitleColor.BackColor.B

        'Font family selected.
        Legend.FontFamily = cmbFont.Text
        'And as size I choose 10.
        Legend.FontSize = 10

        'Evaluate the screen coordinates of the picture box where I put the legend.
        Legend.XOverlay = (Legend.XLegendPosition / picDisplay.Width)
        ' Fractions of the display size, with Y flipped so 0 is the bottom. For example, Top 36 on
        ' height 90 gives 1 - 0.4 = 0.6, and Left 27 on width 135 gives 0.2.
        Legend.YOverlay = 1 - (Legend.YLegendPosition / picDisplay.Height)
        Legend.XScreen = (Legend.XLegendPosition / picDisplay.Width)
        Legend.YScreen = 1 - (Legend.YLegendPosition / picDisplay.Height)

        'Visto che posso si setta il flag per indicare che l'user ha fornito tale dato.
        InputDefined.bLegend = True

        'Enable or disable the menu.
        EnableDisableMenu()

        'Finally fill also the input summary.
        FillSummary(frmMenu.rtfInputSummary)
        'And kill this form.
        Me.Close()
    End Sub

    Private Sub chkDrawLegend_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkDrawLegend.CheckedChanged
        ' This only blocks editing. Saving still writes every field, whatever this box says.
        grpLegend.Enabled = chkDrawLegend.Checked
    End Sub

    Private Sub btnTitleColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTitleColor.Click
        PickColor(btnTitleColor)
    End Sub

    Private Sub picLeg_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picLeg.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' The grab point is in picLeg's own coordinates. Since the box follows the cursor,
            ' each MouseMove delta is the movement since the last event.
            LegStartCoord = e.Location
            bMoveLegend = True
        End If

    End Sub

    Private Sub picLeg_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picLeg.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If bMoveLegend Then
                'Move the legend only if it is selected with the left click
                'on the picture control, and keep it inside the display Box
                'using the control size.
                picLeg.Top += (e.Location.Y - LegStartCoord.Y)
                picLeg.Top = Math.Max(0, picLeg.Top)
                ' The clamp keeps Top within 0..travel, so the scroll value computed next stays
                ' within 0..100.
                picLeg.Top = Math.Min(picDisplay.Height - picLeg.Height, picLeg.Top)
                ' Setting Value from code does not raise the Scroll event, which only fires on
                ' user action, so this cannot re-enter the scroll handlers and loop.
                vscrLegend.Value = picLeg.Top / (picDisplay.Height - picLeg.Height) * 100
                txtLegendY.Text = vscrLegend.Value.ToString

                picLeg.Left += (e.Location.X - LegStartCoord.X)
                picLeg.Left = Math.Max(0, picLeg.Left)
                picLeg.Left = Math.Min(picDisplay.Width - picLeg.Width, picLeg.Left)
                hscrLegend.Value = picLeg.Left / (picDisplay.Width - picLeg.Width) * 100
                txtLegendX.Text = hscrLegend.Value.ToString
            End If
        End If
    End Sub

    Private Sub picLeg_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picLeg.MouseUp
        bMoveLegend = False
    End Sub

    Private Sub hscrLegend_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hscrLegend.Scroll
        ' Inverse of the load mapping. With a travel of 135 - 30 = 105 and Value 50, 5250 / 100 =
        ' 52.5 is converted to 52.
        picLeg.Left = (picDisplay.Width - picLeg.Width) * hscrLegend.Value / 100
        txtLegendX.Text = hscrLegend.Value.ToString
    End Sub

    Private Sub vscrLegend_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscrLegend.Scroll
        picLeg.Top = (picDisplay.Height - picLeg.Height) * vscrLegend.Value / 100
        txtLegendY.Text = vscrLegend.Value.ToString
    End Sub

    Private Sub txtLegendTitles_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLegendTitles.GotFocus
        ' In a multiline box Enter would trigger the AcceptButton and save. Clearing it while the
        ' box has focus lets Enter insert a line break. LostFocus puts it back.
        Me.AcceptButton = Nothing
    End Sub

    Private Sub txtLegendTitles_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLegendTitles.LostFocus
        Me.AcceptButton = btnOk
    End Sub

End Class
