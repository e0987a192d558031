''' <summary>
''' Lets the user pick which worksheet of the Excel workbook named by Files.InputFile holds the
''' data, and which of its header columns give X, Y and the values. Excel is driven by late-bound
''' COM automation: each read starts a new Excel instance, opens the workbook, reads what it needs,
''' closes it without saving, quits and passes the instance to ReleaseComObject. On load the
''' worksheet names are listed, and if Files.Sheet was set earlier, the previous sheet and column
''' choices are restored. Pressing Select loads the chosen sheet's row-1 headers into the three
''' column combos, and only then is OK enabled. OK writes the choices back to Files.
''' </summary>
Public Class frmExcel

    Dim lCol_X As Integer, lCol_Y As Integer, lCol_Values As Integer
    Dim bError As Boolean, iSheet As Integer

    ''' <summary>
    ''' Restoring depends on FillCombos rebuilding the column combos first, because the saved
    ''' Files.ColumnX, ColumnY and ColumnValues are combo indices that exist only once the headers
    ''' are listed. Files.Sheet is 1-based, so a stored Sheet of 2 selects worksheet combo entry 1.
    ''' </summary>
    Private Sub frmExcel_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        'reset combos and buttons

        InitialiseCombos()
        Try
            'get the worksheet names
            FillComboWorksheets()

            'if already set once in the app, set columns
            If Files.Sheet > 0 Then
                iSheet = Files.Sheet
                cmbWorksheets.SelectedIndex = iSheet - 1
                FillCombos()
                cmbX.Enabled = True
                cmbY.Enabled = True
                cmbValues.Enabled = True
                cmbX.SelectedIndex = Files.ColumnX
                cmbY.SelectedIndex = Files.ColumnY
                cmbValues.SelectedIndex = Files.ColumnValues
            End If

        Catch ex As Exception
            Dim sError As String
            sError = "Error loading form Excel." & System.Environment.NewLine & Files.InputFile & System.Environment.NewLine & ex.Message
            IssueErrorMessage(sError)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves each column combo with only the placeholder at index 0, so header k later lands at
    ''' index k. The combos and OK stay disabled until a sheet's headers have been read
    ''' successfully.
    ''' </summary>
    Private Sub InitialiseCombos()
        btnOk.Enabled = False
        cmbX.Items.Clear()
        cmbX.Items.Add("---Select--")
        cmbX.SelectedIndex = 0
        cmbX.Enabled = False
        cmbY.Items.Clear()
        cmbY.Items.Add("---Select--")
        cmbY.SelectedIndex = 0
        cmbY.Enabled = False
        cmbValues.Items.Clear()
        cmbValues.Items.Add("---Select--")
        cmbValues.SelectedIndex = 0
        cmbValues.Enabled = False
    End Sub


    ''' <summary>
    ''' Lists the worksheet names in workbook order and preselects the first. On failure Excel is
    ''' quit in the handler, and Finally releases the instance on both paths.
    ''' </summary>
    Private Sub FillComboWorksheets()
        'fill the combo with the names of the worksheets

        Dim oApp As Object = Nothing
        Dim objBook As Object

        Try

            ' CreateObject needs Excel to be installed. If it fails, the Catch runs with oApp
            ' still Nothing, so Quit is skipped there.
            oApp = CreateObject("Excel.Application")
            oApp.Workbooks.Open(FileName:=Files.InputFile)
            'change to the active book
            objBook = oApp.ActiveWorkbook

            'options for Excel sheets
            cmbWorksheets.Items.Clear()
            Dim object1 As Object
            For Each object1 In objBook.Worksheets
                'combo box with name of the datasets
                cmbWorksheets.Items.Add(object1.Name)
                'release COM object
                object1 = Nothing
            Next object1
            cmbWorksheets.SelectedIndex = 0

            oApp.ActiveWorkbook.Close(False)
            oApp.Quit()
            'release COM object(s)
            If Not objBook Is Nothing Then
                objBook = Nothing
            End If

        Catch ex As Exception
            Dim sError As String
            sError = "Error reading file " & Files.InputFile & vbCrLf & ex.Message
            IssueErrorMessage(sError)
            If Not oApp Is Nothing Then oApp.Quit()
        Finally
            ReleaseComObject(oApp)
        End Try

    End Sub

    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        ' Excel's Sheets collection is 1-based while the combo is 0-based, so combo entry 0
        ' becomes sheet 1. iSheet changes only here and in Load, so choosing a sheet without
        ' pressing Select leaves the earlier sheet in force for FillCombos and OK.
        iSheet = cmbWorksheets.SelectedIndex + 1
        FillCombos()
    End Sub


    ''' <summary>
    ''' Reads row 1 of sheet iSheet as column headers and fills all three column combos with them in
    ''' column order.
    ''' </summary>
    Private Sub FillCombos()
        'fill the columns combo

        Dim oApp As Object = Nothing
        Dim objSheet As Object = Nothing

        Try
            oApp = CreateObject("Excel.Application")
            oApp.Workbooks.Open(FileName:=Files.InputFile)
            objSheet = oApp.Sheets(iSheet)

            'number of rows
            Dim iRows As Integer = CInt(objSheet.UsedRange.Rows.count)
            'number of columns
            Dim iColumns As Integer = CInt(objSheet.UsedRange.Columns.count)
            Dim i As Integer

            If iColumns < 3 Then
                Dim sMessage As String
                sMessage = "At least three columns are needed, one for X, one for Y and one for values." & vbCrLf & "Be sure that the selected sheet is the one containing the data."
                MessageBox.Show(sMessage, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                oApp.ActiveWorkbook.Close(False)
                oApp.Quit()
                'release COM object(s)
                If Not objSheet Is Nothing Then
                    objSheet = Nothing
                End If
                ReleaseComObject(oApp)
                Exit Sub
            End If

            'check whether there are 1 or less  rows
            If iRows <= 1 Then
                Dim sMessage As String
                sMessage = "Excel sheet does not contain data."
                MessageBox.Show(sMessage, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                oApp.ActiveWorkbook.Close(False)
                oApp.Quit()
                'release COM object(s)
                If Not objSheet Is Nothing Then
                    objSheet = Nothing
                End If
                ReleaseComObject(oApp)
                Exit Sub
            End If

            'set the three combos with the columns values (headers)
            Dim bBlank As Boolean
            bBlank = False
            'initialise combos
            InitialiseCombos()
            ' Column i goes to combo index i because index 0 is the placeholder. For example, the
            ' header in column C ends up at index 3 in all three combos, and that index is what OK
            ' stores.
            For i = 1 To iColumns
                'column of X
                cmbX.Items.Add(Trim(CStr(objSheet.Cells(1, i).Value)))
                'column of Y 
                cmbY.Items.Add(Trim(CStr(objSheet.Cells(1, i).Value)))
                'column of Values
                cmbValues.Items.Add(Trim(CStr(objSheet.Cells(1, i).Value)))

                'check whether some header cells are blank
                If Trim(objSheet.Cells(1, i).Value) = String.Empty Or Trim(objSheet.Cells(1, i).Value) = String.Empty Then
                    bBlank = True
                End If
            Next i

            'enable combos
            cmbX.Enabled = True
            cmbY.Enabled = True
            cmbValues.Enabled = True

            oApp.ActiveWorkbook.Close(False)
            oApp.Quit()

            ' The blank-header warning appears only after Excel has quit. It is informational and
            ' does not stop OK from being enabled.
            If bBlank = True Then
                Dim sMessage As String
                sMessage = "Warning: Some header cells in the selected" & vbCrLf & "Excel worksheet have no titles." & vbCrLf & "Header cells must be in row number 1."
                MessageBox.Show(sMessage, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            End If

            'enable Ok
            btnOk.Enabled = True

        Catch ex As Exception

            ' Any COM or conversion failure shows the format help, quits Excel and closes the
            ' form, so Files keeps its previous settings.
            Dim sError As String
            sError = "Error reading the MS Excel file." & vbCrLf & _
            "Please read the help file for the correct format." & vbCrLf & _
            "Please note that you need MS Excel installed on your PC." & vbCrLf & _
            "If you do not have MS Excel, try to load the data in other formats."
            IssueErrorMessage(sError)
            If Not oApp Is Nothing Then oApp.Quit()
            Me.Close()
        Finally
            If Not objSheet Is Nothing Then
                objSheet = Nothing
            End If

            ReleaseComObject(oApp)

        End Try


    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Saves the choices only when all three combos name real, distinct columns. For example, X=1,
    ''' Y=2, Values=1 is refused because X and Values match. On success, the combo indices and
    ''' iSheet go to Files, which Load later uses to restore the selection.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        'move the values to the module vars.

        Dim iX As Integer = cmbX.SelectedIndex
        Dim iY As Integer = cmbY.SelectedIndex
        Dim iValues As Integer = cmbValues.SelectedIndex

        ' A combo left on the placeholder at index 0 names no worksheet column, so it is rejected
        ' too.
        If iX = iY Or iX = iValues Or iY = iValues Or iX = 0 Or iY = 0 Or iValues = 0 Then
            Dim sMessage As String
            sMessage = "Coordinates and values cannot be in the same fields." & vbCrLf & "Please modify your selection."
            MessageBox.Show(sMessage, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            Files.ColumnX = iX
            Files.ColumnY = iY
            Files.ColumnValues = iValues
            ' iSheet is the sheet last loaded by Select or restored at Load, which may differ from
            ' the entry now shown in cmbWorksheets.
            Files.Sheet = iSheet
            'close
            Me.Close()
        End If


    End Sub
End Class
