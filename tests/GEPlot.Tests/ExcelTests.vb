Imports GEPlot.modDichiarazioni
Imports GEPlot.modGEPlot

''' <summary>
''' Excel input, read through the stand-in for Excel automation.
''' </summary>
Public Class ExcelTests

    ''' <summary>
    ''' Three sheets are written in a fixed order: Notes with a single text cell, Data with the
    ''' given rows (or GridRows() when none are passed), and Empty with only a header row. The data
    ''' therefore sits in the second sheet, which dialog index 1 and Files.Sheet 2 refer to.
    ''' </summary>
    Private Shared Function Workbook(ByVal sDir As String, ByVal ParamArray oData()() As Object) As String
        Return WriteWorkbook(sDir & "/grid.xlsx",
                             ("Notes", {New Object() {"Measured in 2015"}}),
                             ("Data", If(oData.Length > 0, oData, GridRows())),
                             ("Empty", {New Object() {"Value", "X", "Y"}}))
    End Function

    ''' <summary>Opens the Excel fields dialog on Files.InputFile, as the Input and output form does.</summary>
    Private Shared Function ShowFields(ByVal oUser As Action(Of GEPlot.frmExcel)) As List(Of String)
        Dim oSheets As New List(Of String)
        Ui.OnDialog = Sub(f As Form)
                          Dim oForm As GEPlot.frmExcel = CType(f, GEPlot.frmExcel)
                          ' The sheet names are copied as soon as the dialog opens, before oUser
                          ' changes anything.
                          oSheets.AddRange(oForm.cmbWorksheets.Items.Cast(Of Object).Select(Function(o) CStr(o)))
                          oUser(oForm)
                          ' Exit is clicked only if the user's actions left the dialog open, so
                          ' ShowDialog returns in both cases.
                          If oForm.Visible Then oForm.btnExit.PerformClick()
                      End Sub
        ' A new dialog, as when the program opens it for the first time
        GEPlot.My.MyProject.Forms.frmExcel = Nothing
        ' Reading the default instance after setting it to Nothing makes My.Forms build a new
        ' form, so no selection survives from an earlier test.
        GEPlot.My.MyProject.Forms.frmExcel.ShowDialog()
        Return oSheets
    End Function

    <Fact>
    Public Sub ExcelFields_ListSheetsAndColumnsAndStoreTheChoice()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(Workbook(sDir), sDir & "/grid.kml", 4, 3)
                   Dim oColumns As New List(Of String)
                   Dim oSheets As List(Of String) = ShowFields(Sub(f)
                                                                   ' Combo index 1 is the second sheet, Data, which is
                                                                   ' stored as Files.Sheet 2: the combo counts from
                                                                   ' zero and the sheet number from one.
                                                                   f.cmbWorksheets.SelectedIndex = 1
                                                                   f.btnSelect.PerformClick()
                                                                   oColumns.AddRange(f.cmbX.Items.Cast(Of Object).Select(Function(o) CStr(o)))
                                                                   ' The placeholder "---Select--" fills index 0, so
                                                                   ' combo indexes equal column numbers: 2 is X, 3 is Y
                                                                   ' and 1 is Value.
                                                                   f.cmbX.SelectedIndex = 2
                                                                   f.cmbY.SelectedIndex = 3
                                                                   f.cmbValues.SelectedIndex = 1
                                                                   f.btnOk.PerformClick()
                                                               End Sub)

                   Assert.Empty(Ui.Messages)
                   Assert.Equal({"Notes", "Data", "Empty"}, oSheets)
                   Assert.Equal({"---Select--", "Value", "X", "Y"}, oColumns)
                   Assert.Equal(2, Files.Sheet)
                   Assert.Equal(2, Files.ColumnX)
                   Assert.Equal(3, Files.ColumnY)
                   Assert.Equal(1, Files.ColumnValues)
               End Sub)
    End Sub

    ''' <summary>
    ''' The rows are the Notes sheet (fewer than three columns), the Empty sheet (headers only), X
    ''' and Y both on column 2, and X left on the placeholder at index 0, which gives the
    ''' same-fields message.
    ''' </summary>
    <Theory>
    <InlineData(0, 2, 3, 1, "At least three columns are needed")>
    <InlineData(2, 2, 3, 1, "Excel sheet does not contain data.")>
    <InlineData(1, 2, 2, 1, "Coordinates and values cannot be in the same fields.")>
    <InlineData(1, 0, 2, 3, "Coordinates and values cannot be in the same fields.")>
    Public Sub ExcelFields_RefuseAWrongChoice(ByVal iSheet As Integer, ByVal iX As Integer, ByVal iY As Integer, ByVal iValues As Integer, ByVal sMessage As String)
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(Workbook(sDir), sDir & "/grid.kml", 4, 3)
                   ShowFields(Sub(f)
                                  f.cmbWorksheets.SelectedIndex = iSheet
                                  f.btnSelect.PerformClick()
                                  ' For the first two rows the refusal comes from Select itself
                                  ' and OK stays disabled, so the column choices are only made
                                  ' when OK was enabled.
                                  If f.btnOk.Enabled Then
                                      f.cmbX.SelectedIndex = iX
                                      f.cmbY.SelectedIndex = iY
                                      f.cmbValues.SelectedIndex = iValues
                                      f.btnOk.PerformClick()
                                  End If
                              End Sub)

                   Assert.StartsWith(sMessage, Ui.Messages.Single())
                   ' Files.Sheet still at 0 shows that nothing was stored.
                   Assert.Equal(0, Files.Sheet)
               End Sub)
    End Sub

    <Fact>
    Public Sub ExcelFields_SelectOnAMissingFileGivesItsMessage()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(Workbook(sDir), sDir & "/grid.kml", 4, 3)
                   ShowFields(Sub(f)
                                  ' The file is deleted after the dialog has listed its sheets but
                                  ' before Select reads it.
                                  File.Delete(Files.InputFile)
                                  f.btnSelect.PerformClick()
                              End Sub)
                   Assert.StartsWith("Error reading the MS Excel file.", Ui.Messages.Single())
               End Sub)
    End Sub

    ''' <summary>
    ''' This sets the same choice the dialog test stores, so the loaders can run without the dialog.
    ''' </summary>
    Private Shared Sub ChooseColumns()
        Files.Sheet = 2
        Files.ColumnX = 2
        Files.ColumnY = 3
        Files.ColumnValues = 1
    End Sub

    <Fact>
    Public Sub PreLoad_FindsPointsAndSpacing()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(Workbook(sDir), sDir & "/grid.kml", 0, 0)
                   ' Both spacings are zeroed so the 500 values checked below must come from
                   ' reading the sheet.
                   Coordinates.XGridSize = 0
                   Coordinates.YGridSize = 0
                   ChooseColumns()

                   Assert.True(bGetMeshInformation_Excel())

                   Assert.Equal(4, Coordinates.XPoints)
                   Assert.Equal(3, Coordinates.YPoints)
                   Assert.Equal(500.0, Coordinates.XGridSize)
                   Assert.Equal(500.0, Coordinates.YGridSize)
               End Sub)
    End Sub

    <Fact>
    Public Sub Workbook_GivesTheSameRecordsAndPlotAsTheTextFile()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Configure(WriteGrid(sDir & "/text.txt", 4, 3), sDir & "/text.kml", 4, 3)
                   SetLevels(5, 15)
                   Create()
                   Dim oText() As Data_str = CType(Data.Clone(), Data_str())

                   Configure(Workbook(sDir), sDir & "/grid.kml", 4, 3)
                   ChooseColumns()
                   SetLevels(5, 15)
                   Create()

                   Assert.Equal(12, iRecords)
                   ' The workbook run must give the same records, 12 of them, and a KML file
                   ' identical to the text run's.
                   Assert.Equal(oText, Data)
                   Assert.Equal(File.ReadAllText(sDir & "/text.kml"), File.ReadAllText(sDir & "/grid.kml"))
               End Sub)
    End Sub

    <Fact>
    Public Sub Workbook_WithTextInANumberCell_GivesItsRow()
        Ui.Run(Sub()
                   Dim sDir As String = NewFolder()
                   Dim oRows()() As Object = GridRows()
                   ' Row index 4 is the fifth row and cell index 2 is the third column, the Y
                   ' column (ColumnY 3), so the message names Y and row 5.
                   oRows(4)(2) = "abc"
                   Configure(Workbook(sDir, oRows), sDir & "/grid.kml", 4, 3)
                   ChooseColumns()

                   ' The bad cell makes the pre-load return False and report a single message.
                   Assert.False(bPreLoadData(Menu.pgbProgress, Menu.lblStatus))

                   Assert.Equal("Finding non numerical value for Y (abc)." & vbCrLf & "Row 5.", Ui.Messages.Single())
               End Sub)
    End Sub

End Class
