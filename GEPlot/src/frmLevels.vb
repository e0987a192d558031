' Edits the set of plot levels in a dialog, where each level is a list-view row holding initial
' and final values, fill and line colours, opacity, line width, height and caption. Rows come from
' the shared Levels array when the form loads or from a CSV file, and the input controls below the
' list add a row or overwrite the selected one. The two colour swatch buttons are also the colour
' source for every row ListViewMakeRow builds, so callers set their BackColor first. On OK or
' save, bAssignLevels checks the rows and copies them back into Levels, and iLevelsIn tracks the
' row count against a cap of ten.
Imports System
Imports System.Windows.Forms
Imports System.Drawing.Color

Public Class frmLevels
    ''' <summary>
    ''' Row count of the list view, updated by every add, remove and load; compared with ten to
    ''' enable or disable Add.
    ''' </summary>
    Private iLevelsIn As Integer
    ''' <summary>
    ''' Index of the selected row, or -1 when nothing is selected; AddLevel uses it to offer
    ''' overwriting and ListViewMakeRow uses it as the row to rewrite.
    ''' </summary>
    Private iSel As Integer = -1
    ''' <summary>
    ''' True makes ListViewMakeRow append a new row, False makes it rewrite the row at iSel.
    ''' </summary>
    Private bAddLevel As Boolean
    ''' <summary>
    ''' Marks each input that fails bCheckLevel; btnAdd_Click clears it before every check so old
    ''' marks don't linger.
    ''' </summary>
    Private errPrv As New ErrorProvider


    Private Sub frmLevels_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim toolTip1 As New ToolTip()

            toolTip1.SetToolTip(btnExit, "Exit without save")
            toolTip1.SetToolTip(btnOk, "Save and exit")
            toolTip1.SetToolTip(btnSaveLevels, "Save levels")
            toolTip1.SetToolTip(btnLoadLevels, "Load levels")
            toolTip1.SetToolTip(btnAdd, "Add a level")
            toolTip1.SetToolTip(btnRemove, "Remove a level")
            toolTip1.SetToolTip(btnRemoveAll, "Remove all levels")
            toolTip1.Active = True

            errPrv.BlinkStyle = ErrorBlinkStyle.NeverBlink
            errPrv.Clear()

            btnLineColor.BackColor = White
            btnFillColor.BackColor = White

            InitialiseListView()

            btnRemove.Enabled = False
            btnRemoveAll.Enabled = False

            cmbLineWidth.Items.Clear()
            Dim jj As Byte
            ' Offers line widths 1 to 10 and opacities 1 to 100; index 0 selects the value 1 in
            ' each.
            For jj = 1 To 10
                cmbLineWidth.Items.Add(jj)
            Next jj
            cmbLineWidth.SelectedIndex = 0

            cmbOpacity.Items.Clear()
            Dim ii As Byte
            For ii = 1 To 100
                cmbOpacity.Items.Add(ii)
            Next ii
            cmbOpacity.SelectedIndex = 0

            ' Contour levels are single values, so the final value, height and opacity inputs are
            ' hidden and the initial value is labelled just "Level".
            If Options.PlotType = PlotType.Contours.ToString Then
                btnG_GE.Visible = False
                lblG_GE.Visible = False
                lblInitialLevel.Text = "Level"
                lblFinalLevel.Visible = False
                txtFinalValue.Visible = False
                lblHeight.Visible = False
                txtHeight.Visible = False
                ' The height stays hidden but bAssignLevels still runs CDbl on the height column
                ' of every row, so contour rows must carry "0" here.
                txtHeight.Text = "0"
                lblOpacity.Visible = False
                cmbOpacity.Visible = False
            Else
                btnG_GE.Visible = True
                lblG_GE.Visible = True
                ' The button shows the comparison at the initial level and the label the one at
                ' the final level; the pairs are ">=" with "<" and ">" with "<=".
                If Options.GreaterEqual Then
                    btnG_GE.Text = ">="
                    lblG_GE.Text = "<"
                Else
                    btnG_GE.Text = ">"
                    lblG_GE.Text = "<="
                End If
                lblInitialLevel.Text = "Initial level"
                lblFinalLevel.Visible = True
                txtFinalValue.Visible = True
                lblHeight.Visible = True
                txtHeight.Visible = True
                lblOpacity.Visible = True
                cmbOpacity.Visible = True
            End If

            ' Must follow InitialiseListView, because the rows it adds fill the columns created
            ' there.
            LoadLevelsFromConfig()

        Catch ex As Exception
            Dim sMsg As String = "Error initialising form Levels." & vbNewLine & ex.Message
            IssueErrorMessage(sMsg)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the list from the shared Levels array, reading its first iLevels entries in order,
    ''' and resets iLevelsIn to match.
    ''' </summary>
    Sub LoadLevelsFromConfig()
        Me.lstViewLevels.Items.Clear()
        iLevelsIn = iLevels
        bAddLevel = True
        Dim i As Integer
        For i = 0 To iLevels - 1
            ' Colours appear as "R,G,B" text, so pure red becomes "255,0,0"; the swatches are set
            ' first because ListViewMakeRow paints the colour cells from them.
            Dim sFillColor As String = Levels(i).FillColor.R.ToString & "," & Levels(i).FillColor.G.ToString & "," & Levels(i).FillColor.B.ToString
            Dim sLineColor As String = Levels(i).LineColor.R.ToString & "," & Levels(i).LineColor.G.ToString & "," & Levels(i).LineColor.B.ToString
            btnFillColor.BackColor = Color.FromArgb(Levels(i).FillColor.R, Levels(i).FillColor.G, Levels(i).FillColor.B)
            btnLineColor.BackColor = Color.FromArgb(Levels(i).LineColor.R, Levels(i).LineColor.G, Levels(i).LineColor.B)
            ListViewMakeRow(lstViewLevels, Levels(i).InitialValue.ToString, _
               Levels(i).FinalValue.ToString, sFillColor, sLineColor, _
               Levels(i).Opacity.ToString, Levels(i).LineWidth.ToString, Levels(i).Height.ToString, Levels(i).Caption)
        Next i
        btnRemoveAll.Enabled = True
        btnRemove.Enabled = True
        ' With ten or more levels, Add stays disabled until rows are removed.
        btnAdd.Enabled = iLevelsIn < 10

    End Sub

    ''' <summary>
    ''' Arguments come in triples of title, width and alignment; the count must be a multiple of
    ''' three or i + 2 runs past the end.
    ''' </summary>
    Private Sub ListViewMakeColumnHeaders(ByVal lvw As ListView, ByVal ParamArray header_info() As Object)
        ' Add column headers.
        lvw.Columns.Clear()
        ' With eight columns there are 24 arguments, so i takes 0, 3, …, 21.
        For i As Integer = header_info.GetLowerBound(0) To header_info.GetUpperBound(0) Step 3
            lvw.Columns.Add(CStr(header_info(i)), CInt(header_info(i + 1)), CType(header_info(i + 2), HorizontalAlignment))
        Next i
    End Sub

    ''' <summary>
    ''' Appends a row when bAddLevel is True, otherwise rewrites the row at iSel in place;
    ''' subitem_titles hold columns two to eight in header order.
    ''' </summary>
    Private Sub ListViewMakeRow(ByVal lvw As ListView, ByVal item_title As String, ByVal ParamArray subitem_titles() As String)
        ' Make and add the ListViewItem.
        Dim new_item As ListViewItem
        If bAddLevel Then
            new_item = lvw.Items.Add(item_title)
        Else
            new_item = lvw.Items(iSel)
            new_item.Text = item_title
        End If
        ' Without this, the item's own style overrides each subitem's BackColor and the colour
        ' cells would not show their colours.
        new_item.UseItemStyleForSubItems = False

        Dim ip As Integer
        ' Add the subitems.
        For ip = subitem_titles.GetLowerBound(0) To subitem_titles.GetUpperBound(0)
            If bAddLevel Then
                new_item.SubItems.Add(subitem_titles(ip))
            Else
                ' Offset by one because SubItems(0) is the item text, the initial value.
                new_item.SubItems(ip + 1).Text = subitem_titles(ip)
            End If
            ' Colouring lags one pass behind: at ip = 2 the fill text already sits in SubItems(2),
            ' and at ip = 3 the line text sits in SubItems(3).
            If ip = 2 Then
                new_item.SubItems(ip).BackColor = btnFillColor.BackColor
            End If
            If ip = 3 Then
                new_item.SubItems(ip).BackColor = btnLineColor.BackColor
            End If
        Next ip
    End Sub

    Private Sub InitialiseListView()
        With lstViewLevels
            .Items.Clear()
            .AllowColumnReorder = True
            .FullRowSelect = True
            ' Only the first column, the initial value, can be edited in place; AfterLabelEdit
            ' rejects non-numeric text.
            .LabelEdit = True
            .View = View.Details
            .MultiSelect = False
            .GridLines = True
            .Anchor = AnchorStyles.None
        End With
        ListViewMakeColumnHeaders(Me.lstViewLevels, "InitialValue", 75, HorizontalAlignment.Right, _
                "FinalValue", 75, HorizontalAlignment.Right, _
                "FillColor", 100, HorizontalAlignment.Center, _
                "LineColor", 100, HorizontalAlignment.Center, _
                "Opacity", 50, HorizontalAlignment.Right, _
                "LineWidth", 50, HorizontalAlignment.Right, _
                "Height", 50, HorizontalAlignment.Right, _
                "Caption", 200, HorizontalAlignment.Left)

    End Sub


    ''' <summary>
    ''' Appends a row from the inputs, or overwrites the selected row if the user agrees.
    ''' </summary>
    Private Sub AddLevel()
        bAddLevel = True
        If iSel >= 0 Then
            Dim sMsg As String = "Modify the selected level ?"
            If MessageBox.Show(sMsg, "GEPlot", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                bAddLevel = False
            End If
        End If
        ' Only an appended row raises the count; an overwrite leaves it unchanged.
        If bAddLevel Then iLevelsIn = iLevelsIn + 1
        Dim sFillColor As String = btnFillColor.BackColor.R.ToString & "," & btnFillColor.BackColor.G.ToString & "," & btnFillColor.BackColor.B.ToString
        Dim sLineColor As String = btnLineColor.BackColor.R.ToString & "," & btnLineColor.BackColor.G.ToString & "," & btnLineColor.BackColor.B.ToString
        ListViewMakeRow(lstViewLevels, txtInitialValue.Text, txtFinalValue.Text, sFillColor, sLineColor, _
                cmbOpacity.Text, cmbLineWidth.Text, txtHeight.Text, txtCaption.Text)
        If iLevelsIn > 0 Then
            btnRemove.Enabled = True
            btnRemoveAll.Enabled = True
        End If
        ' Add is disabled at ten levels; the remove buttons and loading fewer levels enable it again.
        If iLevelsIn >= 10 Then
            btnAdd.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The initial value can be edited in place; text that is not a number is not taken.
    ''' </summary>
    Private Sub lstViewLevels_AfterLabelEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.LabelEditEventArgs) Handles lstViewLevels.AfterLabelEdit
        If e.Label IsNot Nothing AndAlso Not IsNumeric(e.Label) Then e.CancelEdit = True
    End Sub

    ''' <summary>
    ''' Copies the selected row back into the inputs so it can be changed and written back through
    ''' Add; colours come from the cells' BackColor, not their text.
    ''' </summary>
    Private Sub lstViewLevels_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstViewLevels.SelectedIndexChanged
        iSel = -1
        If lstViewLevels.SelectedIndices.Count > 0 Then
            iSel = lstViewLevels.SelectedIndices.Item(0)
            txtInitialValue.Text = lstViewLevels.Items(iSel).SubItems(0).Text
            txtFinalValue.Text = lstViewLevels.Items(iSel).SubItems(1).Text
            btnFillColor.BackColor = lstViewLevels.Items(iSel).SubItems(2).BackColor
            btnLineColor.BackColor = lstViewLevels.Items(iSel).SubItems(3).BackColor
            cmbOpacity.Text = lstViewLevels.Items(iSel).SubItems(4).Text
            cmbLineWidth.Text = lstViewLevels.Items(iSel).SubItems(5).Text
            txtHeight.Text = lstViewLevels.Items(iSel).SubItems(6).Text
            txtCaption.Text = lstViewLevels.Items(iSel).SubItems(7).Text
        End If
    End Sub
    ''' <summary>
    ''' Every failing field gets its own error mark and sMsg keeps the last message, so the result
    ''' is True only when no check failed; for contours only the initial value is checked.
    ''' </summary>
    Private Function bCheckLevel() As Boolean
        Dim sMsg As String = Nothing
        If txtInitialValue.Text.Trim = String.Empty Then
            sMsg = "Insert a numeric value for the initial level."
            errPrv.SetError(txtInitialValue, sMsg)
        End If
        If Options.PlotType = PlotType.Grids.ToString Then
            If txtFinalValue.Text.Trim = String.Empty Then
                sMsg = "Insert a numeric value for the final level."
                errPrv.SetError(txtFinalValue, sMsg)
            ElseIf txtInitialValue.Text.Trim <> String.Empty Then
                ' An initial value of 5 with a final of 3 is flagged; equal values pass.
                If CDbl(txtInitialValue.Text) > CDbl(txtFinalValue.Text) Then
                    sMsg = "Final level must be smaller than initial level."
                    errPrv.SetError(txtFinalValue, sMsg)
                End If
            End If
            If txtHeight.Text.Trim = String.Empty OrElse CDbl(txtHeight.Text) < 0 Then
                sMsg = "Insert a non negative numeric value for the height."
                errPrv.SetError(txtHeight, sMsg)
            End If
        End If
        Return sMsg Is Nothing
    End Function
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        errPrv.Clear()
        If Not bCheckLevel() Then Exit Sub

        AddLevel()

    End Sub
    ''' <summary>
    ''' Checks the list rows and copies them into Levels in list order; returns True only when
    ''' everything was written.
    ''' </summary>
    Private Function bAssignLevels(ByVal bLevelFile As Boolean) As Boolean
        ' Mapping fra lista di texbox a array Levels

        If Options.PlotType = PlotType.Contours.ToString And iLevelsIn > 1 Then
            Dim i As Integer
            Dim vNext As Double
            Dim vPrecedente As Double
            ' Contour levels must rise strictly: 1, 2, 2 fails when i = 1, because 2 >= 2.
            For i = 0 To iLevelsIn - 2
                vPrecedente = CDbl(lstViewLevels.Items(i).SubItems(0).Text)
                vNext = CDbl(lstViewLevels.Items(i + 1).SubItems(0).Text)
                If vPrecedente >= vNext Then
                    Dim sMsg As String = "Levels for contours must be in increasing order."
                    MessageBox.Show(sMsg, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Leaves with False before Levels is touched.
                    Exit Function
                End If
            Next i
        End If
        Dim j As Integer
        Dim vInitial As Double
        Dim vFinal As Double
        ' ReDim Preserve below makes a new array, so this keeps the levels as they were.
        Dim oLevelsBefore() As Level_str = Levels
        ' Row j - 1 fills element j - 1, so the array order follows the on-screen row order.
        For j = 1 To iLevelsIn
            vInitial = CDbl(Me.lstViewLevels.Items(j - 1).SubItems(0).Text)
            If Options.PlotType = PlotType.Grids.ToString Then
                vFinal = CDbl(Me.lstViewLevels.Items(j - 1).SubItems(1).Text)
                If vInitial > vFinal Then
                    MessageBox.Show("Initial level must be smaller than final level.", "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' The levels as they were before this pass are put back, so a failed pass
                    ' leaves no partial levels behind.
                    Levels = oLevelsBefore
                    Return False
                End If
            End If
            Dim vHeight As Double = CDbl(Me.lstViewLevels.Items(j - 1).SubItems(6).Text)
            Dim clFillColor As Drawing.Color = Me.lstViewLevels.Items(j - 1).SubItems(2).BackColor
            Dim clLineColor As Drawing.Color = Me.lstViewLevels.Items(j - 1).SubItems(3).BackColor
            Dim sCaption As String = Me.lstViewLevels.Items(j - 1).SubItems(7).Text
            Dim btOpacity As Byte = CByte(Me.lstViewLevels.Items(j - 1).SubItems(4).Text)
            Dim shLineWidth As Short = CShort(Me.lstViewLevels.Items(j - 1).SubItems(5).Text)
            ' Sets the array to exactly iLevelsIn elements, which also drops old entries beyond
            ' the new count.
            ReDim Preserve Levels(iLevelsIn - 1)
            Levels(j - 1).InitialValue = vInitial
            ' For contours vFinal is never read and stays 0, so every contour level stores a final
            ' value of 0.
            Levels(j - 1).FinalValue = vFinal
            Levels(j - 1).LineColor.R = clLineColor.R
            Levels(j - 1).LineColor.G = clLineColor.G
            Levels(j - 1).LineColor.B = clLineColor.B
            Levels(j - 1).FillColor.R = clFillColor.R
            Levels(j - 1).FillColor.G = clFillColor.G
            Levels(j - 1).FillColor.B = clFillColor.B
            Levels(j - 1).Caption = sCaption
            Levels(j - 1).Height = vHeight
            ' The width text is parsed as a Short and then narrowed to a Byte; the combo only
            ' offers 1 to 10.
            Levels(j - 1).LineWidth = CByte(shLineWidth)
            Levels(j - 1).Opacity = btOpacity
        Next j

        ' Only the False path copies the count into iLevels and returns True; with True the
        ' function ends with the default False. Both callers here pass False.
        If bLevelFile Then

        Else
            iLevels = iLevelsIn
            Return True
        End If

    End Function
    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If iSel < 0 Then
            MessageBox.Show("Select the level to remove.", "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Removes the row the user selected; iSel < 0 means none is selected.
        lstViewLevels.Items(iSel).Remove()
        ' The count is re-read from the list rather than decremented, so it stays equal to the row
        ' count.
        iLevelsIn = lstViewLevels.Items.Count
        If iLevelsIn = 0 Then
            btnRemove.Enabled = False
            btnRemoveAll.Enabled = False
        End If
        iSel = -1
        If iLevelsIn < 10 Then
            btnAdd.Enabled = True
        End If

    End Sub

    Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click
        If iLevelsIn = 0 Then
            MessageBox.Show("There are no levels to remove.", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        ' Clears only the list; Levels and iLevels keep their values until OK saves.
        lstViewLevels.Items.Clear()
        btnRemove.Enabled = False
        btnRemoveAll.Enabled = False
        btnAdd.Enabled = True
        iSel = -1
        iLevelsIn = 0
    End Sub

    Private Sub btnLoadLevels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadLevels.Click
        Dim ofLevels As New OpenFileDialog
        ofLevels.Filter = "Comma Separated Values (*.csv)|*.csv"
        ofLevels.CheckFileExists = True
        If ofLevels.ShowDialog(Me) = DialogResult.OK Then
            LoadLevels(ofLevels.FileName)
        End If
        ofLevels = Nothing

    End Sub
    ''' <summary>
    ''' Replaces the list with levels read from a CSV file in the format btnSaveLevels writes.
    ''' </summary>
    Sub LoadLevels(ByVal sFile As String)
        ' employed too in menu
        Dim FileNum As Integer
        Dim sLine As String
        Dim bNoError As Boolean = True
        FileNum = FreeFile()
        FileOpen(FileNum, sFile, OpenMode.Input)
        Dim astr() As String
        Dim sFillColor, sLineColor, sErr As String


        ' The first line is the column header and is discarded.
        sLine = LineInput(FileNum)
        Me.lstViewLevels.Items.Clear()
        ' After Clear this sets iLevelsIn to zero.
        iLevelsIn = lstViewLevels.Items.Count
        bAddLevel = True
        Do Until EOF(FileNum) Or Not bNoError
            sLine = LineInput(FileNum)
            If Trim(sLine) = String.Empty Then
                Continue Do
            End If

            astr = Split(sLine, ",")
            ' A row must split into exactly 12 fields (UBound 11), so a caption that contains a
            ' comma also fails here.
            If UBound(astr) <> 11 Then
                sErr = "Error reading the level file."
                IssueErrorMessage(sErr)
                bNoError = False
                Exit Do
            End If
            iLevelsIn = iLevelsIn + 1
            ' The eleventh data row stops the load; the count is stepped back so ten rows remain
            ' and the rest of the file is skipped.
            If iLevelsIn > 10 Then
                bNoError = False
                sErr = "Too much levels in file." & _
                    vbNewLine & Trim(sFile) & vbNewLine & _
                    "The max number of levels is " & _
                    (10).ToString & vbNewLine & _
                    "the remaining will be skipped."
                MessageBox.Show(sErr, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                iLevelsIn = iLevelsIn - 1
                Exit Do
            End If
            sFillColor = astr(2) & "," & astr(3) & "," & astr(4)
            sLineColor = astr(5) & "," & astr(6) & "," & astr(7)

            ' The three-argument FromArgb gives an opaque colour. A colour that is not a number
            ' from 0 to 255 stops the load like a row of the wrong length.
            Try
                btnFillColor.BackColor = Color.FromArgb(CInt(astr(2)), CInt(astr(3)), CInt(astr(4)))
                btnLineColor.BackColor = Color.FromArgb(CInt(astr(5)), CInt(astr(6)), CInt(astr(7)))
            Catch ex As Exception
                sErr = "Error reading the level file."
                IssueErrorMessage(sErr)
                bNoError = False
                iLevelsIn = iLevelsIn - 1
                Exit Do
            End Try
            ' Fields 0 and 1 are the values and 8 to 11 are opacity, width, height and caption,
            ' matching the saved header.
            ListViewMakeRow(lstViewLevels, astr(0), _
               astr(1), sFillColor, sLineColor, _
               astr(8), astr(9), astr(10), astr(11))
        Loop
        FileClose(FileNum)

        btnRemoveAll.Enabled = True
        btnRemove.Enabled = True
        ' Add stays enabled only below ten levels.
        btnAdd.Enabled = iLevelsIn < 10
    End Sub
    Private Sub btnFillColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFillColor.Click
        PickColor(btnFillColor)
    End Sub

    Private Sub btnLineColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLineColor.Click
        PickColor(btnLineColor)
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the levels, then the comparison choice, then marks levels as defined and refreshes
    ''' the menu and input summary; a failed check keeps the form open.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        If Not bAssignLevels(False) Then Exit Sub
        ' The button text is the only record of the choice, so it is read back here.
        If btnG_GE.Text = ">=" Then
            Options.GreaterEqual = True
        Else
            Options.GreaterEqual = False
        End If
        InputDefined.bLevels = True
        EnableDisableMenu()
        FillSummary(frmMenu.rtfInputSummary)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Switches which bound includes the level value by flipping both texts together, keeping the
    ''' pair consistent.
    ''' </summary>
    Private Sub btnG_GE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnG_GE.Click
        If btnG_GE.Text = ">=" Then
            btnG_GE.Text = ">"
            lblG_GE.Text = "<="
        Else
            btnG_GE.Text = ">="
            lblG_GE.Text = "<"
        End If
    End Sub

    ''' <summary>
    ''' Needs at least one row and a chosen file; cancelling the dialog leaves sFile empty and ends
    ''' here.
    ''' </summary>
    Private Sub btnSaveLevels_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveLevels.Click
        If iLevelsIn = 0 Then
            MessageBox.Show("Insert at least one level before saving.", "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim sFile As String = String.Empty
        Dim sdLevels As New SaveFileDialog
        sdLevels.Filter = "GEPlot levels file (*.csv)|*.csv"
        If sdLevels.ShowDialog(Me) = DialogResult.OK Then
            sFile = sdLevels.FileName
        End If
        sdLevels = Nothing
        If sFile = String.Empty Then
            Exit Sub
        End If
        ' The file is written from Levels, not from the list, so the rows must be checked and
        ' copied first.
        If Not bAssignLevels(False) Then Exit Sub

        Try
            Dim ik, numLevelsFile As Integer
            numLevelsFile = FreeFile()
            FileOpen(numLevelsFile, sFile, OpenMode.Output)
            ' The header line is what LoadLevels skips, and its 12 names give the field order for
            ' each row.
            Dim sIntestazione As String = "From,To,FillR,FillG,FillB,LineR,LineG,LineB,Opacity,Width,Height,Caption"
            Print(numLevelsFile, sIntestazione & vbNewLine)
            For ik = 0 To iLevelsIn - 1
                ' For example, a grid level from 0 to 10 with a red fill, black line, opacity 50,
                ' width 2, height 0 and caption "Low" writes "0,10,255,0,0,0,0,0,50,2,0,Low".
                Dim sLinea = Levels(ik).InitialValue.ToString & "," & Levels(ik).FinalValue.ToString & "," & _
                    Levels(ik).FillColor.R.ToString & "," & _
                    Levels(ik).FillColor.G.ToString & "," & Levels(ik).FillColor.B.ToString & "," & _
                    Levels(ik).LineColor.R.ToString & "," & Levels(ik).LineColor.G.ToString & "," & _
                    Levels(ik).LineColor.B.ToString & "," & Levels(ik).Opacity.ToString & "," & _
                    Levels(ik).LineWidth.ToString & "," & Levels(ik).Height.ToString & "," & Levels(ik).Caption
                Print(numLevelsFile, sLinea & vbNewLine)
            Next ik
            FileClose(numLevelsFile)
        Catch ex As Exception
            Dim str As String = "Error saving levels file '" & sFile & "'" & vbNewLine & ex.Message
            IssueErrorMessage(str)
        End Try

    End Sub

    ''' <summary>
    ''' The key code passes through AccettaSoloNumeri; when it comes back as zero the key is marked
    ''' handled so the text box doesn't take it. The two handlers below work the same way.
    ''' </summary>
    Private Sub txtInitialValue_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtInitialValue.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        AccettaSoloNumeri(KeyAscii, Me.txtInitialValue, True, True, True)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub txtFinalValue_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtFinalValue.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        AccettaSoloNumeri(KeyAscii, Me.txtFinalValue, True, True, True)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtHeight_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtHeight.KeyPress
        Dim KeyAscii As Short = CShort(Asc(eventArgs.KeyChar))
        AccettaSoloNumeri(KeyAscii, Me.txtHeight, True, True, True)
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
End Class
