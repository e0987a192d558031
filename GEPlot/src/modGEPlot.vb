' Loads gridded X, Y and value records from delimited text, Excel workbooks or Surfer ASCII grids
' into the shared Data array and iRecords count. It then derives mesh sizes and statistics, and
' writes the grid or contour plot as KML, optionally packed as KMZ with a bitmap legend.
' bPreLoadData picks a reader from sExtension, then runs AnalyseData to fill Properties and
' WriteStatistics to write them beside the input. For contours, bPrepareContours must reset
' lSegments and run Conrec_Mod before PlotKML_Contours reads lSegments and dContourCoordinates;
' PlotKML_Grids reads Data directly. PrepareLegend, both plot writers and KMZ all derive the
' legend bitmap name from Files.OutputFile, and the menu and summary routines follow the
' InputDefined flags and bCreated.
Imports GEPlot.modSorting
Imports System
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports Ionic.Zip

Module modGEPlot

    ''' <summary>
    ''' Returns the 6-degree zone number as Int((180 + dLon) / 6) + 1. For example, 12.5 gives
    ''' Int(32.08) + 1 = 33 and -180 gives 1. Out-of-range input shows an error and returns 0 rather
    ''' than throwing, so callers must treat 0 as failure.
    ''' </summary>
    Public Function iUTMz(ByVal dLon As Double) As Byte
        Dim dBuffer As Double
        Dim sMessage As String
        Dim iBuffer As Byte = 0
        If (dLon < -180 Or dLon > 180) Then
            sMessage = "Error in iUTMz" + vbCrLf + "Longitude must be in the interval [-180,+180]"
            IssueErrorMessage(sMessage)
        Else
            dBuffer = Int((180 + dLon) / 6) + 1
            iBuffer = dBuffer
        End If
        iUTMz = iBuffer
    End Function

    ''' <summary>
    ''' Reads a delimited text file into Data, one record per line with X, Y and value in the first
    ''' three fields. It returns True only when the line count equals iRec and bGridsInverted
    ''' accepts the layout for iNX by iNY points. On a count mismatch or an inverted layout,
    ''' iRecords is reset to 0. An exception is reported through IssueErrorMessage and returns
    ''' False.
    ''' </summary>
    Public Function bReadASCIIFile(ByVal iRec As Integer,
                                   ByVal iNX As Integer,
                                   ByVal iNY As Integer,
                                   ByVal pB As ToolStripProgressBar) As Boolean

        ' Starting at False makes every early Exit Function report failure.
        bReadASCIIFile = False

        Dim i As Integer
        Dim f As Short

        ' Standard separation and space
        Dim sSeparation As String
        ' The separator setting stores the word Space for a blank, so it is turned into the real
        ' character before splitting.
        sSeparation = Files.Separator
        If sSeparation = "Space" Then sSeparation = Chr(32)

        Dim sLine As String
        Dim sFields() As String

        Dim iPerc As Integer

        ' FreeFile gives an unused file number, and the same number is closed on both the normal
        ' and the exception path.
        f = FreeFile()
        ' iRecords is module-level state read by the analysis and plotting routines, so it is
        ' reset before counting the new file.
        iRecords = 0

        Try
            FileOpen(f, Files.InputFile, OpenMode.Input)

            ' Read header records
            If Files.Headers > 0 Then
                ' Header lines are read and discarded; a Headers value larger than the file makes
                ' LineInput read past the end, which lands in the Catch block.
                For i = 1 To Files.Headers
                    sLine = LineInput(f)
                Next
            End If

            Do Until EOF(f)
                ' Read record
                sLine = LineInput(f)
                ' Check if spaces are doubled
                Do Until sLine.IndexOf(Space(2)) < 0
                    ' Replace works on non-overlapping pairs, so one pass can leave doubles: four
                    ' spaces become two, and the next pass turns them into one. Collapsing lets
                    ' space-aligned columns split into exactly one field per value.
                    sLine = sLine.Replace(Space(2), Space(1))
                Loop
                ' Trimming first keeps a space separator from producing empty leading or trailing
                ' fields. Field 0 is X, field 1 is Y and field 2 is the value. A line with fewer
                ' than three fields throws an index error, which is caught below.
                sFields = Split(Trim(sLine), sSeparation)
                iRecords = iRecords + 1
                ' Data grows by one element per record with ReDim Preserve, keeping the entries
                ' already stored.
                ReDim Preserve Data(0 To iRecords - 1)

                ' The text field is converted to Double implicitly and scaled by the
                ' multiplication factor, which bPreLoadData replaces with 1 when it is 0.
                Data(iRecords - 1).Value = sFields(2) * Options.MultiplicationFactor

                ' Kilometre UTM coordinates are stored in metres, for example 512.3 becomes
                ' 512300, so all later geometry works in one unit.
                If Coordinates.CoordinatesType = CoordinatesType.UTM_km.ToString Then
                    Data(iRecords - 1).X = sFields(0) * 1000
                    Data(iRecords - 1).Y = sFields(1) * 1000
                Else
                    Data(iRecords - 1).X = sFields(0)
                    Data(iRecords - 1).Y = sFields(1)
                End If

                ' The percentage is relative to the expected count; with iRec = 400, the 100th
                ' line gives 25. Lines beyond iRec would push it past 100, so it is clamped before
                ' the progress bar takes it.
                iPerc = iRecords / iRec * 100
                iPerc = Math.Min(iPerc, 100)
                pB.Value = iPerc
            Loop
            ' Close data file
            FileClose(f)
            ' Check the number of records
            If iRecords <> iRec Then
                ' A count that differs from XPoints times YPoints means the declared mesh does not
                ' describe the file. The read is rejected and iRecords cleared, so no later
                ' routine works on the partial data.
                Dim sBuffer As String
                sBuffer = "Error reading data." + vbCrLf + _
                          "Number of records in file: " + iRecords.ToString + vbCrLf + _
                          "Expected number of records: " + iRec.ToString
                MessageBox.Show(sBuffer, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Information)
                iRecords = 0
                Exit Function
            End If
            ' Check if there are inverted grids
            If bGridsInverted(iNX, iNY) = True Then
                ' bGridsInverted has already shown its warning; clearing iRecords and leaving with
                ' the initial False rejects the load.
                iRecords = 0
                Exit Function
            End If
            bReadASCIIFile = True
        Catch ex As Exception
            Dim sMessage As String
            sMessage = "Error reading the ASCII file" + vbCrLf + _
                       "(" + Files.InputFile + ")" + vbCrLf + _
                       ex.Message + vbCrLf + _
                       "Suggestions:" + vbCrLf + _
                       "- Verify the input data" + vbCrLf + _
                       "- Verify if file exists" + vbCrLf + _
                       "- Verify if file is used by another application" + vbCrLf + _
                       "- Verify if the fields separator" + vbCrLf + _
                       "- Verify the number of header records"
            IssueErrorMessage(sMessage)
            ' Closing here as well keeps the file number from staying open after a parse error in
            ' the middle of the file.
            FileClose(f)
            bReadASCIIFile = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the same text format as bReadASCIIFile but without an expected record count. It then
    ''' lets bGetMeshInformation infer the point counts and spacing along X and Y from the order of
    ''' the records.
    ''' </summary>
    Public Function bGetMeshInformation_ASCII() As Boolean

        ' This function reads ASCII input file. 
        ' It is used when the level set tool is used in order to get the mesh parameters.

        bGetMeshInformation_ASCII = False

        Dim i As Integer
        Dim f As Short
        Dim sLine As String
        Dim sFields() As String
        ' Standard separation and space
        Dim sSeparation As String
        sSeparation = Files.Separator
        If sSeparation = "Space" Then sSeparation = Chr(32)

        f = FreeFile()
        iRecords = 0

        Try
            FileOpen(f, Files.InputFile, OpenMode.Input)
            ' Read header records
            If Files.Headers > 0 Then
                For i = 1 To Files.Headers
                    sLine = LineInput(f)
                Next
            End If

            Do Until EOF(f)
                ' Read record
                sLine = LineInput(f)
                ' Check if spaces are doubled
                Do Until sLine.IndexOf(Space(2)) < 0
                    sLine = sLine.Replace(Space(2), Space(1))
                Loop
                sFields = Split(Trim(sLine), sSeparation)
                iRecords = iRecords + 1
                ReDim Preserve Data(0 To iRecords - 1)

                ' Parsing follows bReadASCIIFile: fields 0, 1 and 2 are X, Y and value, and
                ' kilometre UTM input is converted to metres.
                Data(iRecords - 1).Value = sFields(2) * Options.MultiplicationFactor

                If Coordinates.CoordinatesType = CoordinatesType.UTM_km.ToString Then
                    Data(iRecords - 1).X = sFields(0) * 1000
                    Data(iRecords - 1).Y = sFields(1) * 1000
                Else
                    Data(iRecords - 1).X = sFields(0)
                    Data(iRecords - 1).Y = sFields(1)
                End If
            Loop
            ' Close data file
            FileClose(f)
            ' Get mesh parameters
            If bGetMeshInformation() Then
                ' bGetMeshInformation writes XPoints, YPoints and both grid sizes into
                ' Coordinates. On failure it has already shown its warning and cleared iRecords.
                bGetMeshInformation_ASCII = True
            Else
                bGetMeshInformation_ASCII = False
            End If

        Catch ex As Exception
            Dim sMessage As String
            sMessage = "Error reading the ASCII file" + Environment.NewLine + _
                       "(" + Files.InputFile + ")" + Environment.NewLine + _
                       "Suggestions:" + Environment.NewLine + _
                       "- Verify the input data" + Environment.NewLine + _
                       "- Verify if file exists" + Environment.NewLine + _
                       "- Verify if file is used by another application" + Environment.NewLine + _
                       "- Verify if the fields separator" + Environment.NewLine + _
                       "- Verify the number of header records" + Environment.NewLine + _
                       ex.Message
            IssueErrorMessage(sMessage)
            FileClose(f)
            ' The exception path clears iRecords, so partially read records are not counted as
            ' loaded.
            iRecords = 0
            bGetMeshInformation_ASCII = False
        End Try
    End Function

    ''' <summary>
    ''' Infers the mesh from record order, and the first two records decide which coordinate varies
    ''' fastest. If X is equal and Y differs, records run along Y within each column; if Y is equal
    ''' and X differs, they run along X within each row. The walk stops at the first record where
    ''' the slow coordinate changes, so its index equals the point count along the fast axis. It
    ''' needs at least two records and one change of the slow coordinate; otherwise indexing past
    ''' Data throws to the caller's Try block.
    ''' </summary>
    Public Function bGetMeshInformation() As Boolean

        ' This function gets the mesh parameters in case of ASCII and Excel input files.
        ' It is used when the level set tool is used.

        Dim bContinue As Boolean = True
        Dim dGridSizeX As Double
        Dim dGridSizeY As Double
        Dim dBuffer As Double
        Dim i As Integer = 0
        Dim iPoints_X As Integer
        Dim iPoints_Y As Integer

        ' The gap between the first two records is the reference step along the fast axis. A zero
        ' step on both axes, or a step on both, falls into the final Else and rejects the file.
        dGridSizeX = Math.Abs(Data(1).X - Data(0).X)
        dGridSizeY = Math.Abs(Data(1).Y - Data(0).Y)

        Do While bContinue
            i = i + 1
            If dGridSizeX = 0 And dGridSizeY > 0 Then
                ' The first record with a new X ends the walk, with i pointing at it. With three Y
                ' values per column, Data(0) to Data(2) share X and the walk stops at i = 3.
                If (Data(i).X = Data(i - 1).X) = False Then
                    bContinue = False
                    Exit Do
                Else
                    ' Every step inside the column must equal the first step exactly; any other
                    ' spacing aborts with iRecords cleared.
                    dBuffer = Math.Abs(Data(i).Y - Data(i - 1).Y)
                    If dBuffer <> dGridSizeY Then
                        Dim sMessage As String
                        sMessage = "Data must have constant spacing along Y."
                        MessageBox.Show(sMessage, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        iRecords = 0
                        Return False
                    End If
                End If
            ElseIf dGridSizeX > 0 And dGridSizeY = 0 Then
                ' Row case, mirroring the column case: the walk ends at the first record whose Y
                ' differs from the one before.
                If (Data(i).Y = Data(i - 1).Y) = False Then
                    bContinue = False
                    Exit Do
                Else
                    dBuffer = Math.Abs(Data(i).X - Data(i - 1).X)
                    If dBuffer <> dGridSizeX Then
                        Dim sMessage As String
                        sMessage = "Data must have constant spacing along X."
                        MessageBox.Show(sMessage, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        iRecords = 0
                        Return False
                    End If
                End If
            Else
                ' Reached when the first two records do not lie on a single grid line, that is
                ' both steps are zero or both are nonzero.
                Dim sMessage As String
                sMessage = "Data must be on a regular mesh with increasing coordinates."
                MessageBox.Show(sMessage, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                iRecords = 0
                Return False
            End If
        Loop

        ' The grid size is at the i-th row.
        If dGridSizeY > 0 Then
            ' Get number of points along Y
            iPoints_Y = i
            ' Get number of points along X
            iPoints_X = iRecords / iPoints_Y
            ' Get grid X sizes
            dGridSizeX = Math.Abs(Data(i).X - Data(i - 1).X)
        Else
            ' Get number of points along X
            iPoints_X = i
            ' Get number of points along Y
            iPoints_Y = iRecords / iPoints_X
            ' Get grid Y sizes
            dGridSizeY = Math.Abs(Data(i).Y - Data(i - 1).Y)
        End If
        ' Get coordinates information
        Coordinates.XPoints = iPoints_X
        ' Continuing the example, 12 records with 3 per column give YPoints = 3 and XPoints = 12 /
        ' 3 = 4. The X size is the jump between Data(2) and Data(3). The division is assigned to
        ' Integer, so a record count that is not a multiple rounds rather than failing.
        Coordinates.YPoints = iPoints_Y
        Coordinates.XGridSize = dGridSizeX
        Coordinates.YGridSize = dGridSizeY

        Return True
    End Function

    ''' <summary>
    ''' Checks that the given point counts match the record order. In column order, the record at
    ''' index iNY should start the second column and so repeat the first Y; in row order, the record
    ''' at index iNX should repeat the first X. Example with iNY = 3 in column order: Data(3).Y must
    ''' equal Data(0).Y. If the counts were swapped, Data(iNY) lands inside a column and the Y
    ''' values differ. It returns True after showing the warning.
    ''' </summary>
    Public Function bGridsInverted(ByVal iNX As Integer, ByVal iNY As Integer) As Boolean
        ' This function verifies if the number of grids along X and Y are inverted
        bGridsInverted = False
        Dim sMessage As String
        If Data(1).X - Data(0).X = 0 Then
            If (Data(0).Y = Data(iNY).Y) = False Then
                sMessage = "Error reading data." + Environment.NewLine + _
                           "Check if numbers of grids along X and Y are inverted."
                MessageBox.Show(sMessage, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                bGridsInverted = True
            End If
        Else
            If (Data(0).X = Data(iNX).X) = False Then
                sMessage = "Error reading data." + Environment.NewLine + _
                           "Check if numbers of grids along X and Y are inverted."
                MessageBox.Show(sMessage, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                bGridsInverted = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads X, Y and value columns from one worksheet through late-bound automation of Excel, from
    ''' row 2 to the last row of the sheet's used range. Validation mirrors bReadASCIIFile: the row
    ''' count must equal iRec and bGridsInverted must accept the layout. A non-numeric cell stops
    ''' reading, and the function returns False after its message without the count check.
    ''' </summary>
    Public Function bReadExcelFile(ByVal iRec As Integer,
                                   ByVal iNX As Integer,
                                   ByVal iNY As Integer,
                                   ByVal pB As ToolStripProgressBar) As Boolean
        bReadExcelFile = False

        Dim iBuffer As Integer
        Dim oExcel As Object = Nothing
        Dim oSheet As Object
        Dim i As Integer
        Dim h As Double
        Dim x As Double
        Dim y As Double
        Dim sX As String
        Dim sY As String
        Dim sH As String

        bReadExcelFile = False

        iRecords = 0
        ' The wait cursor stays on while the workbook is opened and read, and is set back to
        ' default at the end of the function.
        Cursor.Current = Cursors.WaitCursor

        Try
            ' Open Excel
            oExcel = CreateObject("Excel.Application")

            ' Open the Excel file.
            oExcel.Workbooks().Open(FileName:=Files.InputFile)

            'To make the given worksheet (SheetName) as active worksheet
            oSheet = oExcel.Sheets(Files.Sheet)

            'To Find the total no of rows used in the worksheet
            iBuffer = oSheet.UsedRange.Rows.count
            Dim bError1, bError2, bError3 As Boolean
            bError1 = False
            bError2 = False
            bError3 = False

            ' Starts from record 2
            ' Loop unitl the record number
            For i = 2 To iBuffer 'Num_Row
                ' Progress counts data rows only: with 101 used rows, row 2 shows 1 and row 101
                ' shows 100. A sheet with a single used row never enters the loop, so this
                ' division is not reached.
                pB.Value = (i - 1) / (iBuffer - 1) * 100
                'Reading Cell Values from Excel and store them in variables
                sX = Trim(oSheet.Cells(i, Files.ColumnX).Value)
                If IsNumeric(sX) Then
                    x = sX
                Else
                    Dim sBuffer As String
                    sBuffer = "Finding non numerical value for X (" + sX + ")." + vbCrLf + _
                              "Row " + i.ToString + "."
                    MessageBox.Show(sBuffer, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    bError1 = True
                End If

                sY = Trim(oSheet.Cells(i, Files.ColumnY).Value)
                If IsNumeric(sY) Then
                    y = sY
                Else
                    Dim sBuffer As String
                    sBuffer = "Finding non numerical value for Y (" + sY + ")." + vbCrLf + _
                              "Row " + i.ToString + "."
                    MessageBox.Show(sBuffer, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    bError2 = True
                End If

                sH = Trim(oSheet.Cells(i, Files.ColumnValues).Value)
                If IsNumeric(sH) Then
                    h = sH
                Else
                    Dim sBuffer As String
                    sBuffer = "Finding non numerical value for Values (" + sH + ")." + vbCrLf + _
                              "Row " + i.ToString + "."
                    MessageBox.Show(sBuffer, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    bError3 = True
                End If

                ' All three cells of a row are checked before stopping, so one bad row can raise
                ' up to three messages; that row itself is not stored.
                If bError1 Or bError2 Or bError3 Then Exit For

                ' Data is resized to include index iRecords before the write, and iRecords
                ' advances only after the row is stored, so it always counts complete rows.
                ReDim Preserve Data(0 To iRecords)

                Data(iRecords).Value = h * Options.MultiplicationFactor

                If Coordinates.CoordinatesType = CoordinatesType.UTM_km.ToString Then
                    Data(iRecords).X = x * 1000
                    Data(iRecords).Y = y * 1000
                Else
                    Data(iRecords).X = x
                    Data(iRecords).Y = y
                End If
                iRecords = iRecords + 1
            Next

            'Close the Excel worksheet & close the excel
            oExcel.ActiveWorkbook.Close(False)
            oExcel.Quit()

            'Release the previous references
            ReleaseComObject(oSheet)
            oSheet = Nothing
            ReleaseComObject(oExcel)
            oExcel = Nothing

            ' After a bad cell the function falls through with False and no further message, since
            ' the loop already showed one. iRecords still holds the rows read before it.
            If bError1 = False And bError2 = False And bError3 = False Then

                '  Check if the number of points is consistent with the expected one
                If iRecords <> iRec Then
                    ' These are the same two checks as in the text reader, and each clears
                    ' iRecords when it rejects the data.
                    Dim sBuffer As String
                    sBuffer = "Error reading data." + vbCrLf + _
                              "Number of records in file: " + iRecords.ToString + vbCrLf + _
                              "Expected number of records: " + iRec.ToString
                    MessageBox.Show(sBuffer, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    iRecords = 0
                    Exit Function
                End If

                ' Check if there are inverted grids
                If bGridsInverted(iNX, iNY) = True Then
                    iRecords = 0
                    Exit Function
                End If

                bReadExcelFile = True

            End If

        Catch ex As Exception
            bReadExcelFile = False
            Dim sMessage As String
            sMessage = "Error reading the Excel file" + vbCrLf + _
                       Files.InputFile
            IssueErrorMessage(sMessage)
            ' Excel is quit only if it was started, so a failure inside CreateObject does not
            ' raise a second exception here.
            If Not oExcel Is Nothing Then oExcel.Quit()
            ReleaseComObject(oExcel)

        End Try

        Cursor.Current = Cursors.Default

    End Function

    ''' <summary>
    ''' ByRef is what lets the Finally block clear the caller's own variable, not just a local copy
    ''' of the reference. Marshal.ReleaseComObject returns the remaining count, so the loop repeats
    ''' until it reaches 0. Any exception, for example when the argument is Nothing or not a COM
    ''' wrapper, is swallowed.
    ''' </summary>
    Public Sub ReleaseComObject(ByRef Reference As Object) ' Turn the ref count on the object passed to
        ' zero or just less than it. This can be used to
        ' release an object without waiting for the GC

        Try

            ' Decrement the reference count on Reference.

            ' The loop here just ensures the reference count is taken all
            ' the way to zero no matter how large it is.

            ' The loop here is only to allow for a coding/debugging error.
            ' Under normal circumstances, the loop should NEVER run more
            ' than once.

            Do
            Loop While System.Runtime.InteropServices. _
               Marshal.ReleaseComObject(Reference) > 0

        Catch

            ' No need to do anything on error

        Finally

            ' Ensure the object we're told to release gets released

            Reference = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Excel counterpart of bGetMeshInformation_ASCII. It reads the same three columns as
    ''' bReadExcelFile, without an expected count or progress, and hands the records to
    ''' bGetMeshInformation. Any non-numeric cell stops reading, clears iRecords and returns False.
    ''' </summary>
    Public Function bGetMeshInformation_Excel() As Boolean

        ' This function reads the mesh parameters in case of an Excel input file.
        ' It is used when the level set tool is used.

        Dim iBuffer As Integer
        Dim oExcel As Object = Nothing
        Dim oSheet As Object
        Dim i As Integer
        Dim h As Double
        Dim x As Double
        Dim y As Double
        Dim sX As String
        Dim sY As String
        Dim sH As String

        iRecords = 0
        Cursor.Current = Cursors.WaitCursor

        Try
            ' Open Excel
            oExcel = CreateObject("Excel.Application")

            ' Open the Excel file.
            oExcel.Workbooks().Open(FileName:=Files.InputFile)

            'To make the given worksheet (SheetName) as active worksheet
            oSheet = oExcel.Sheets(Files.Sheet)

            'To Find the total no of rows used in the worksheet
            iBuffer = oSheet.UsedRange.Rows.count
            Dim bError As Boolean
            bError = False

            ' Starts from record 2
            ' Loop unitl the record number
            For i = 2 To iBuffer 'Num_Row
                'Reading Cell Values from Excel and store them in variables
                sX = Trim(oSheet.Cells(i, Files.ColumnX).Value)
                If IsNumeric(sX) Then
                    x = sX
                Else
                    Dim sBuffer As String
                    sBuffer = "Finding non numerical value for X (" + sX + ")." + vbCrLf + _
                              "Row " + i.ToString + "."
                    MessageBox.Show(sBuffer, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    bError = True
                End If

                sY = Trim(oSheet.Cells(i, Files.ColumnY).Value)
                If IsNumeric(sY) Then
                    y = sY
                Else
                    Dim sBuffer As String
                    sBuffer = "Finding non numerical value for Y (" + sY + ")." + vbCrLf + _
                              "Row " + i.ToString + "."
                    MessageBox.Show(sBuffer, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    bError = True
                End If

                sH = Trim(oSheet.Cells(i, Files.ColumnValues).Value)
                If IsNumeric(sH) Then
                    h = sH
                Else
                    Dim sBuffer As String
                    sBuffer = "Finding non numerical value for Values (" + sH + ")." + vbCrLf + _
                              "Row " + i.ToString + "."
                    MessageBox.Show(sBuffer, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    bError = True
                End If

                ' One flag gathers all three checks, so every bad cell in the row is reported
                ' before the loop stops.
                If bError = True Then Exit For

                ReDim Preserve Data(0 To iRecords)

                If Coordinates.CoordinatesType = CoordinatesType.UTM_km.ToString Then
                    Data(iRecords).X = x * 1000
                    Data(iRecords).Y = y * 1000
                Else
                    Data(iRecords).X = x
                    Data(iRecords).Y = y
                End If
                Data(iRecords).Value = h * Options.MultiplicationFactor
                iRecords = iRecords + 1
            Next

            'Close the Excel worksheet & close the excel
            oExcel.ActiveWorkbook.Close(False)
            oExcel.Quit()

            'Release the previous references
            oSheet = Nothing
            oExcel = Nothing

            ' Rows read before the bad one are dropped by clearing iRecords, so no partial set
            ' reaches bGetMeshInformation.
            If bError = True Then
                iRecords = 0
                Return False
            End If

            If bGetMeshInformation() = True Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Dim sMessage As String
            sMessage = "Error determining mesh information for the Excel file" + Environment.NewLine + _
                       Files.InputFile + Environment.NewLine + _
                       ex.Message
            IssueErrorMessage(sMessage)
            If Not oExcel Is Nothing Then oExcel.Quit()
        End Try

        Cursor.Current = Cursors.Default

    End Function

    ''' <summary>
    ''' Reads a Surfer ASCII grid: a first line of exactly DSAA, then the point counts, the X, Y and
    ''' value ranges, and the values row by row. Coordinates are generated from the ranges, starting
    ''' at the minimum X and Y, not read per point. XPoints and YPoints are written to Coordinates
    ''' from the header, and the grid sizes are written at the end. Data is sized to the full grid
    ''' before any value is read.
    ''' </summary>
    Public Function bReadASCIIGRDSurfer(ByVal pB As ToolStripProgressBar) As Boolean

        bReadASCIIGRDSurfer = False

        Dim dX0 As Double
        Dim dXMax As Double
        Dim dY0 As Double
        Dim dYMax As Double
        Dim dZMin As Double
        Dim dZMax As Double
        Dim dDx As Double
        Dim dDy As Double
        Dim iTotal As Integer
        Dim f As Short

        Try

            f = FreeFile()

            FileOpen(f, Files.InputFile, OpenMode.Input)

            Dim sLine As String

            ' check if Surfer ASC grid format
            sLine = LineInput(f)
            ' The comparison is exact, so trailing blanks or lower case on the first line reject
            ' the file.
            If sLine <> "DSAA" Then
                FileClose(f)
                Dim sTmp As String
                sTmp = "The file " + Files.InputFile + vbCrLf + _
                       "does not appear to be a Surfer ASCII GRD file."
                MessageBox.Show(sTmp, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Function
            End If

            ' Each Input call reads the next delimited value, so the header numbers need not sit
            ' one per line.
            Input(f, Coordinates.XPoints)
            Input(f, Coordinates.YPoints)
            Input(f, dX0)
            Input(f, dXMax)
            Input(f, dY0)
            Input(f, dYMax)
            Input(f, dZMin)
            Input(f, dZMax)

            ' The ranges are converted to metres for kilometre UTM input before the spacing is
            ' computed, so dDx and dDy are in metres too.
            If Coordinates.CoordinatesType = CoordinatesType.UTM_km.ToString Then
                dX0 = dX0 * 1000
                dXMax = dXMax * 1000
                dY0 = dY0 * 1000
                dYMax = dYMax * 1000
            End If

            ' The spacing spreads the range over XPoints - 1 intervals, so 11 points from 0 to 100
            ' give a step of 10. A single point along an axis divides a Double by zero, giving an
            ' infinite or NaN step rather than an exception.
            dDx = (dXMax - dX0) / (Coordinates.XPoints - 1)
            dDy = (dYMax - dY0) / (Coordinates.YPoints - 1)

            ' iTotal is the last index, not the count; 11 by 6 points give 65.
            iTotal = Coordinates.XPoints * Coordinates.YPoints - 1

            ReDim Preserve Data(0 To iTotal)

            iRecords = 0


            ' iPX starts at -1 so the first value moves it to column 0; iPY is the row index,
            ' starting at the minimum Y.
            Dim iPX As Integer = -1
            Dim iPY As Integer = 0
            Dim iReps As Byte = 0
            Dim sFields() As String
            Dim h As Integer
            Do Until EOF(f)
                sLine = LineInput(f)
                If Trim(sLine) <> String.Empty Then
                    ' Values are split on single blanks, and the empty tokens that repeated blanks
                    ' leave are skipped below.
                    sFields = Split(sLine, Chr(32))
                    For h = 0 To sFields.Length - 1
                        If Trim(sFields(h)) <> String.Empty Then
                            ' Progress is measured against the last index, so the final value
                            ' shows 100.
                            pB.Value = iRecords / iTotal * 100
                            iPX = iPX + 1
                            Data(iRecords).Value = sFields(h) * Options.MultiplicationFactor
                            ' Position comes from the column and row counters. With dX0 = 0 and
                            ' dDx = 10, the third value of a row gets X = 20, and each completed
                            ' row raises Y by dDy.
                            Data(iRecords).X = dX0 + iPX * dDx
                            Data(iRecords).Y = dY0 + iPY * dDy
                            iRecords = iRecords + 1
                        End If
                    Next
                    ' The row advances only when a line ends exactly at the last column. A grid
                    ' row may wrap over several lines, but its last value must end a line.
                    If iPX = Coordinates.XPoints - 1 Then
                        iPY = iPY + 1
                        iPX = -1
                    End If
                    ' A non-blank line resets the blank counter, so a single blank line is skipped
                    ' and only two blank lines in a row end the read.
                    iReps = 0
                Else
                    iReps = iReps + 1
                    If iReps = 2 Then
                        Exit Do
                    End If
                End If
            Loop

            FileClose(f)

            ' The counts were stored while reading the header; only the spacings remain to be
            ' saved.
            Coordinates.XGridSize = dDx
            Coordinates.YGridSize = dDy
            bReadASCIIGRDSurfer = True

        Catch ex As Exception
            MessageBox.Show("Error reading the GRD ASCII file " + vbCrLf + _
                            Files.InputFile + vbCrLf + _
                            ex.Message, "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Error)
            FileClose(f)
            bReadASCIIGRDSurfer = False
        End Try

    End Function

    ''' <summary>
    ''' Computes min, max, average, sum, sum of squares and population standard deviation for X, Y
    ''' and value, plus 100 value percentiles, and stores them in Properties. It takes n from Data's
    ''' full length rather than from iRecords, so Data must hold exactly the records read.
    ''' </summary>
    Public Sub AnalyseData(ByVal pB As ToolStripProgressBar)

        ' The extreme starting values are replaced by the first record, so any ordinary data gives
        ' true minima and maxima.
        Dim dXMin As Double = 1.0E+32
        Dim dXMax As Double = -1.0E+32
        Dim dYMin As Double = 1.0E+32
        Dim dYMax As Double = -1.0E+32
        Dim dVMin As Double = 1.0E+32
        Dim dVMax As Double = -1.0E+32

        Dim dXAvg As Double = 0
        Dim dXSum2 As Double = 0
        Dim dYAvg As Double = 0
        Dim dYSum2 As Double = 0
        Dim dVAvg As Double = 0
        Dim dVSum2 As Double = 0

        Dim i As Integer
        Dim iBuffer As Integer = Data.GetLength(0)
        Dim dValues(0 To iBuffer - 1) As Double

        For i = 0 To iBuffer - 1
            ' Progress runs from 0 at the first record to 100 at the last, as i / (n - 1) * 100.
            pB.Value = i / (iBuffer - 1) * 100
            ' X coordinates
            dXMin = Math.Min(dXMin, Data(i).X)
            dYMin = Math.Min(dYMin, Data(i).Y)
            dVMin = Math.Min(dVMin, Data(i).Value)
            dXMax = Math.Max(dXMax, Data(i).X)
            dYMax = Math.Max(dYMax, Data(i).Y)
            dVMax = Math.Max(dVMax, Data(i).Value)

            ' X, Y and values
            dXAvg = dXAvg + Data(i).X
            dYAvg = dYAvg + Data(i).Y
            dVAvg = dVAvg + Data(i).Value

            dXSum2 = dXSum2 + Data(i).X * Data(i).X
            dYSum2 = dYSum2 + Data(i).Y * Data(i).Y
            dVSum2 = dVSum2 + Data(i).Value * Data(i).Value

            ' Numbers for percentile
            dValues(i) = Data(i).Value
        Next

        ' X coordinate
        Properties.X.Min = dXMin
        Properties.X.Max = dXMax
        Properties.X.Average = dXAvg / iBuffer
        Properties.X.Sum = dXAvg
        Properties.X.Sum2 = dXSum2
        ' The deviation is the square root of the mean square minus the squared mean. Values 2, 4
        ' and 6 give 56 / 3 - 16 = 2.667 and a deviation of 1.633.
        Properties.X.StdDev = Math.Sqrt(dXSum2 / iBuffer - Properties.X.Average * Properties.X.Average)

        ' Y coordinate
        Properties.Y.Min = dYMin
        Properties.Y.Max = dYMax
        Properties.Y.Average = dYAvg / iBuffer
        Properties.Y.Sum = dYAvg
        Properties.Y.Sum2 = dYSum2
        Properties.Y.StdDev = Math.Sqrt(dYSum2 / iBuffer - Properties.Y.Average * Properties.Y.Average)

        ' Values
        Properties.Value.Min = dVMin
        Properties.Value.Max = dVMax
        Properties.Value.Average = dVAvg / iBuffer
        Properties.Value.Sum = dVAvg
        Properties.Value.Sum2 = dVSum2
        Properties.Value.StdDev = Math.Sqrt(dVSum2 / iBuffer - Properties.Value.Average * Properties.Value.Average)

        ' Sort data in dValues array
        QuickSort(dValues, 0, iBuffer - 1)

        ' Index p - 1 holds percentile p, so Percentiles(49) holds percentile 50; WriteStatistics
        ' prints them labelled 001 to 100.
        ReDim Properties.Value.Percentiles(0 To 99)
        Dim p As Byte
        For p = 1 To 100
            ' The loop already runs from 1 to 100, so p doubles as the progress percentage.
            pB.Value = p
            ' Percentile p takes the sorted value at 1-based rank p·n/100, rounded half to even on
            ' assignment to Integer. Example with n = 250: p = 1 gives 2.5 → 2, the second
            ' smallest; p = 50 gives 125; p = 100 gives 250, the maximum. A rank that rounds to 0,
            ' as with fewer than 51 values, takes the smallest value.
            i = Math.Max(1, CInt(p * iBuffer / 100))
            Properties.Value.Percentiles(p - 1) = dValues(i - 1)
        Next


    End Sub

    ''' <summary>
    ''' Converts a UTM easting and northing in metres to latitude and longitude in degrees, returned
    ''' through the ByRef arguments. It uses fixed ellipsoid constants and closed series expansions,
    ''' with no iteration.
    ''' </summary>
    Public Sub UTM2LL(ByVal dXUTM As Double, ByVal dYUTM As Double, _
                      ByVal iZone As Byte, ByVal bSouthHemi As Boolean, _
                      ByRef dLat As Double, ByRef dLon As Double)

        Dim Xclar As Double
        Dim XXclar As Double
        Dim ewclar As Double
        Dim EW2 As Double
        Dim EW4 As Double
        Dim EW5 As Double
        Dim EW6 As Double
        Dim latrd0 As Double
        Dim latrd As Double
        Dim lonrd0 As Double
        Dim cphi0 As Double
        Dim TP2 As Double
        Dim TP4 As Double
        Dim rho2 As Double
        Dim rho6 As Double
        Dim sphi0 As Double
        Dim sphi02 As Double
        Dim tphi0 As Double
        Dim tphi04 As Double
        Dim tphi06 As Double
        Dim nu As Double
        Dim rho As Double

        Dim dLon0 As Double
        Dim dXeast As Double
        Dim dYNorth As Double


        ' New importr[2] routine converted from FORTRAN

        dLon0 = iZone * 6 - 183

        ' The central meridian is iZone * 6 - 183, so zone 33 gives 15 degrees east. Removing the
        ' 500000 m false easting measures dXeast from that meridian.
        dXeast = dXUTM - 500000
        ' Southern-hemisphere northings carry a 10000000 m false northing, which is removed so
        ' dYNorth is negative south of the equator.
        If bSouthHemi Then
            dYNorth = dYUTM - 10000000
        Else
            dYNorth = dYUTM
        End If

        ' Dividing by the UTM scale factor 0.9996 gives the distance along the meridian. The next
        ' lines turn this into an angle in radians, ewclar, through a sine series, and the later
        ' terms are evaluated at that angle.
        Xclar = dYNorth / (0.9996)
        XXclar = Xclar / 6367399.68611183
        ewclar = XXclar + 0.0025468698698826804 * Math.Sin(2 * XXclar) + 3.7838165653508016E-06 * Math.Sin(4 * XXclar) + 7.699354509799328E-09 * Math.Sin(6 * XXclar) + 1.7807439190493662E-11 * Math.Sin(8 * XXclar)
        cphi0 = Math.Cos(ewclar)
        EW2 = 0.0068148 * (cphi0) * (cphi0)
        EW4 = EW2 * EW2
        tphi0 = Math.Tan(ewclar)
        tphi04 = tphi0 * tphi0
        tphi06 = tphi04 * tphi04
        sphi0 = Math.Sin(ewclar)
        sphi02 = sphi0 * sphi0
        nu = 6378206.4 / Math.Sqrt(1 - 0.00676866 * sphi02)
        rho = 1 - 0.00676866 * sphi02
        rho = 6335034.489468576 / Math.Sqrt(rho * rho * rho)
        TP2 = (dXeast) / (nu * (0.9996))
        TP4 = TP2 * TP2
        rho2 = TP2 * TP4
        EW5 = TP2 * rho2
        EW6 = TP2 * EW5
        rho6 = TP2 * EW6
        ' The latitude correction and the longitude below are truncated power series in TP2, the
        ' easting scaled by nu and the scale factor. rho2, EW5, EW6 and rho6 hold its third to
        ' sixth powers.
        latrd0 = ewclar - ((nu * tphi0) / rho) * (((TP4 / 2) - (5 + 3 * tphi04 + 10 * EW2 - 4 * EW4 - 0.061333200000000004) * EW5 / 24) + (61 + 90 * tphi04 + 298 * EW2 + 45 * tphi06 - 1.7173296 - 3 * EW4) * rho6 / 720)
        latrd = latrd0
        ' Multiplying by 57.29577950560105 converts radians to degrees.
        dLat = 57.29577950560105 * latrd
        lonrd0 = (TP2 - ((1 + 2 * tphi04 + EW2) * rho2 / 6) + ((5 - 2 * EW2 + 28 * tphi04 - 3 * EW4 + 0.0545184 + 24 * tphi06) * EW6 / 120)) / (cphi0)
        dLon = 57.29577950560105 * lonrd0 + dLon0

        ' Wraps the longitude into the interval from -180 to 180, so a value just past 180 comes
        ' back negative.
        If dLon < -180 Then dLon = dLon + 360
        If dLon > 180 Then dLon = dLon - 360
    End Sub

    ''' <summary>
    ''' Builds the legend bitmap from the current Levels and Legend settings through
    ''' clsCreateLegend. The bitmap goes next to Files.OutputFile with the same base name and a .bmp
    ''' extension. That is also the name the KML writers reference and KMZ packs, so the three must
    ''' stay in step. Errors are reported, not rethrown.
    ''' </summary>
    Friend Sub PrepareLegend()

        ' This sub creates the bmp image with the legend.

        Try
            ' Store color
            Dim oColor() As System.Drawing.Color
            ReDim oColor(0 To iLevels - 1)
            Dim oLineColor() As System.Drawing.Color
            ReDim oLineColor(0 To iLevels - 1)
            Dim oLabelColor() As System.Drawing.Color
            ReDim oLabelColor(0 To iLevels - 1)
            Dim oTitleColor As System.Drawing.Color

            Dim iCont As Integer
            For iCont = 0 To iLevels - 1
                ' Fill color of grids
                oColor(iCont) = System.Drawing.Color.FromArgb(Levels(iCont).FillColor.R, Levels(iCont).FillColor.G, Levels(iCont).FillColor.B)
                ' Fill color of contours
                oLineColor(iCont) = System.Drawing.Color.FromArgb(Levels(iCont).LineColor.R, Levels(iCont).LineColor.G, Levels(iCont).LineColor.B)
                ' Label color
                oLabelColor(iCont) = System.Drawing.Color.Black
            Next
            oTitleColor = System.Drawing.Color.FromArgb(Legend.TitleColor.R, Legend.TitleColor.G, Legend.TitleColor.B)

            Dim sBMPLegendFile As String
            Dim sBufferBMP As String
            ' An output named plot.kmz in some folder gives plot.bmp in that same folder.
            sBufferBMP = IO.Path.GetFileNameWithoutExtension(Files.OutputFile) + ".bmp"
            sBMPLegendFile = IO.Path.GetDirectoryName(Files.OutputFile) + "\" + sBufferBMP

            ' Create a new LF object
            Dim oLegend As clsCreateLegend
            oLegend = New clsCreateLegend

            ' legend file
            oLegend.sFileBMP = sBMPLegendFile

            ' Square dimension
            oLegend.rSquareSize = 20

            ' distance between square and text
            oLegend.rDistLab = 1.5

            ' Square top left coordinates (only X,Y)
            oLegend.rX = 20
            oLegend.rY = 10

            ' Number of levels
            oLegend.iLevelsNumber = iLevels

            ' Font bold or italic
            oLegend.bFntBold = Legend.Bold
            oLegend.bFntItalic = Legend.Italics
            oLegend.bFntUnderline = Legend.Underline

            oLegend.bUseSingleColor = True


            ' font size
            oLegend.iFntSize = Legend.FontSize

            ' colors for polygons
            oLegend.lFillColors = oColor
            oLegend.lOutlineColors = oLineColor

            If Options.PlotType = PlotType.Grids.ToString Then
                oLegend.iThickness = 2
            Else
                oLegend.iThickness = 4
            End If

            ' font color
            oLegend.lFntColor = oTitleColor
            oLegend.lLabelColors = oLabelColor

            ' black
            oLegend.lSingleColor = System.Drawing.Color.Black


            ' font name
            oLegend.sFntName = Legend.FontFamily

            ' set the title
            Dim sTitolo() As String = Nothing
            ' With no title lines, sTitolo stays Nothing and is passed as such along with iTitles
            ' = 0.
            If Legend.iLegendTitleLines > 0 Then
                ReDim Preserve sTitolo(0 To Legend.iLegendTitleLines - 1)
                Dim iTitle As Byte
                For iTitle = 0 To Legend.iLegendTitleLines - 1
                    sTitolo(iTitle) = Legend.LegendTitle(iTitle)
                Next
            End If
            oLegend.sTitle = sTitolo
            oLegend.iTitles = Legend.iLegendTitleLines

            If Options.PlotType = PlotType.Contours.ToString Then
                oLegend.bLines = True
            Else
                oLegend.bLines = False
            End If

            ' set the level captions
            Dim sCaptions() As String
            ReDim sCaptions(0 To iLevels - 1)
            Dim sFmt As String
            ' The format string joins E or F with the decimal count; with 2 decimals, a level of
            ' 1.5 shows as 1.50E+000 or 1.50.
            If Legend.Format = LegendFormat.Scientific.ToString Then
                sFmt = "E" & Legend.Decimals
            Else
                sFmt = "F" & Legend.Decimals
            End If

            Dim h As Integer
            If Options.PlotType = PlotType.Grids.ToString Then

                oLegend.bFill = Options.Fill
                oLegend.bOutline = Options.Outline

                ' A non-blank caption replaces the numeric range; otherwise a grid level shows as
                ' its initial and final value joined by a dash.
                For h = 0 To iLevels - 1
                    If Trim(Levels(h).Caption) = String.Empty Then
                        sCaptions(h) = Levels(h).InitialValue.ToString(sFmt) &
                                       " - " &
                                       Levels(h).FinalValue.ToString(sFmt)
                    Else
                        sCaptions(h) = Trim(Levels(h).Caption)
                    End If
                Next

            ElseIf Options.PlotType = PlotType.Contours.ToString Then

                oLegend.bFill = False
                oLegend.bOutline = True

                ' Contour levels are single thresholds, so only the initial value is shown.
                For h = 0 To iLevels - 1
                    If Trim(Levels(h).Caption) = String.Empty Then
                        sCaptions(h) = Levels(h).InitialValue.ToString(sFmt)
                    Else
                        sCaptions(h) = Trim(Levels(h).Caption)
                    End If
                Next

            Else

                oLegend.bFill = Options.Fill
                oLegend.bOutline = Options.Outline

                For h = 0 To iLevels - 1
                    If Trim(Levels(h).Caption) = String.Empty Then
                        ' Plot types other than grids and contours ignore the Decimals setting and
                        ' use the named format Scientific, which shows 1.5 as 1.50E+00.
                        sCaptions(h) = Format(Levels(h).InitialValue, "Scientific") &
                                       " - " &
                                       Format(Levels(h).FinalValue, "Scientific")
                    Else
                        sCaptions(h) = Trim(Levels(h).Caption)
                    End If
                Next

            End If

            oLegend.sLevelCaptions = sCaptions

            ' process
            oLegend.Plot()

            ' release object
            If oLegend IsNot Nothing Then
                oLegend = Nothing
            End If

        Catch ex As Exception
            Dim sErrore As String
            sErrore = "Error creating the plot legend." + vbCrLf + _
                      ex.Message
            IssueErrorMessage(sErrore)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the grid plot KML through clsKML_Grids. It copies each level's thresholds, colours,
    ''' widths, opacity, height and caption into parallel arrays indexed by level, and turns each
    ''' record into a cell corner. bCreated, which EnableDisableMenu reads, becomes True only when
    ''' WriteKML completes.
    ''' </summary>
    Friend Sub PlotKML_Grids()


        ' This sub writes the KML with a GridPlot

        Try
            Cursor.Current = Cursors.WaitCursor

            Dim lLineThicknessLevels() As Byte
            Dim dSeuilBasse() As Double
            Dim dSeuilHaute() As Double
            Dim lCouleurFillLevels() As System.Drawing.Color
            Dim lCouleurLineLevels() As System.Drawing.Color
            Dim lOpacityLevels() As Byte
            Dim lHeightLevels() As Double
            Dim sCaptionLevels() As String

            ReDim lLineThicknessLevels(0 To iLevels - 1)
            ReDim dSeuilBasse(0 To iLevels - 1)
            ReDim dSeuilHaute(0 To iLevels - 1)

            ReDim lCouleurFillLevels(0 To iLevels - 1)
            ReDim lCouleurLineLevels(0 To iLevels - 1)
            ReDim lOpacityLevels(0 To iLevels - 1)
            ReDim lHeightLevels(0 To iLevels - 1)
            ReDim sCaptionLevels(0 To iLevels - 1)

            Dim dPCentralX() As Double
            Dim dPCentralY() As Double
            Dim dPCentralZ() As Double

            Dim h As Integer
            For h = 0 To iLevels - 1
                ' DoEvents keeps the window responsive during long copies, and it also lets other
                ' interface events run in the middle of this routine.
                Application.DoEvents()
                ' Thickness delle linee dei livelli
                lLineThicknessLevels(h) = Levels(h).LineWidth
                ' Soglia inizio e fine livello
                dSeuilBasse(h) = Levels(h).InitialValue
                dSeuilHaute(h) = Levels(h).FinalValue
                ' Colore di riempimento
                lCouleurFillLevels(h) = System.Drawing.Color.FromArgb(Levels(h).FillColor.R,
                                                                      Levels(h).FillColor.G,
                                                                      Levels(h).FillColor.B)
                ' Colore di linea
                lCouleurLineLevels(h) = System.Drawing.Color.FromArgb(Levels(h).LineColor.R,
                                                                      Levels(h).LineColor.G,
                                                                      Levels(h).LineColor.B)
                ' Opacity
                lOpacityLevels(h) = Levels(h).Opacity
                ' Height
                lHeightLevels(h) = Levels(h).Height
                ' Caption
                sCaptionLevels(h) = Levels(h).Caption
            Next h

            Dim dDX2, dDY2 As Double

            dDX2 = 0
            dDY2 = 0
            ' When data are cell centres, every point is shifted by half a cell so it marks the
            ' lower-left corner. With a grid size of 100, a centre at X = 550 becomes 500.
            If Options.LowerLeft = False Then
                dDX2 = Coordinates.XGridSize * 0.5
                dDY2 = Coordinates.YGridSize * 0.5
            End If

            ' The coordinate and value arrays are sized by iRecords, the count left by the reader.
            ReDim dPCentralX(0 To iRecords - 1)
            ReDim dPCentralY(0 To iRecords - 1)
            ReDim dPCentralZ(0 To iRecords - 1)

            For h = 0 To iRecords - 1
                Application.DoEvents()

                ' Save pointer position in dimensionless coordinates
                dPCentralX(h) = Data(h).X - dDX2
                dPCentralY(h) = Data(h).Y - dDY2
                dPCentralZ(h) = Data(h).Value
            Next
            Dim oKMLGrid As clsKML_Grids

            oKMLGrid = New clsKML_Grids()

            oKMLGrid.bFillPolygons = Options.Fill
            oKMLGrid.bOutlinePolygons = Options.Outline
            oKMLGrid.bTessellate = Options.Tessellate
            oKMLGrid.bGreaterEqual = Options.GreaterEqual


            ' Variables returned to lookat
            oKMLGrid.dAltitude = Lookat.Altitude
            oKMLGrid.dCentreLat = Lookat.Latitude
            oKMLGrid.dCentreLon = Lookat.Longitude
            oKMLGrid.dHeading = Lookat.Heading
            oKMLGrid.dRange = Lookat.Range
            oKMLGrid.dTilt = Lookat.Tilt
            oKMLGrid.sAltitudeMode = Lookat.AltitudeMode
            oKMLGrid.bUseView = Not Lookat.bNoView

            ' differences on cartesian coordinates for on the user provided reference point and the one on UTM coloc
            If Coordinates.CoordinatesType <> CoordinatesType.Non_UTM_metric.ToString Then
                ' Only non-UTM metric coordinates carry an offset, the difference between the user
                ' reference point and its UTM position; every other type passes zero.
                oKMLGrid.dDX2UTM = 0
                oKMLGrid.dDY2UTM = 0
            Else
                oKMLGrid.dDX2UTM = Coordinates.ReferenceUserX - Coordinates.ReferenceUTMX
                oKMLGrid.dDY2UTM = Coordinates.ReferenceUserY - Coordinates.ReferenceUTMY
            End If

            oKMLGrid.dGridSizeX = Coordinates.XGridSize
            oKMLGrid.dGridSizeY = Coordinates.YGridSize

            ' levels
            oKMLGrid.iLevels = iLevels
            oKMLGrid.dHeights = lHeightLevels
            oKMLGrid.iLineWidths = lLineThicknessLevels
            oKMLGrid.iOpacities = lOpacityLevels

            oKMLGrid.lFillColors = lCouleurFillLevels
            oKMLGrid.lLineColors = lCouleurLineLevels

            oKMLGrid.rLevelsMin = dSeuilBasse
            oKMLGrid.rLevelsMax = dSeuilHaute

            oKMLGrid.sCaptions = sCaptionLevels

            ' UTM parameters
            oKMLGrid.iUTMZone = Coordinates.UTMZone
            oKMLGrid.sUTMZoneLetter = Coordinates.sUTMZoneLetter

            ' Coordinates and values
            oKMLGrid.lRecords = Coordinates.XPoints * Coordinates.YPoints
            oKMLGrid.rX_Coordinates = dPCentralX
            oKMLGrid.rY_Coordinates = dPCentralY
            oKMLGrid.rValues = dPCentralZ

            ' Coordinates type
            If Coordinates.CoordinatesType = CoordinatesType.Lon_Lat.ToString Then
                oKMLGrid.bLonLat = True
            Else
                oKMLGrid.bLonLat = False
            End If

            ' KML tmp file
            oKMLGrid.sKMLFile = Files.OutputFile

            ' legend
            If Legend.DrawLegend = True Then
                Dim sBufferFullPath As String
                Dim sBufferBMP As String
                Dim sBufferExtension As String

                ' Name of bmp legend file
                ' file name with full path
                sBufferBMP = IO.Path.GetFileNameWithoutExtension(Files.OutputFile) + ".bmp"
                sBufferFullPath = IO.Path.GetDirectoryName(Files.OutputFile) + "\" + sBufferBMP

                ' The ket extension
                sBufferExtension = IO.Path.GetExtension(Files.OutputFile)

                ' Name of the BMP legend file
                If sBufferExtension.ToLower = ".kmz" Then
                    ' Inside a KMZ the legend is referenced by bare file name, because KMZ stores
                    ' the bitmap at the archive root beside the KML. A plain KML needs the full
                    ' path on disk.
                    oKMLGrid.sLegendURL = sBufferBMP
                Else
                    oKMLGrid.sLegendURL = sBufferFullPath
                End If

                ' legend position
                oKMLGrid.dXOverlay = Legend.XOverlay
                oKMLGrid.dYOverlay = Legend.YOverlay
                oKMLGrid.dXScreen = Legend.XScreen
                oKMLGrid.dYScreen = Legend.YScreen
            Else
                oKMLGrid.sLegendURL = String.Empty
            End If

            ' title and description
            oKMLGrid.sTitle = PlotInfo.Title
            oKMLGrid.sDescription = PlotInfo.Description

            ' Add name of the file and creation data
            oKMLGrid.DateTime = PlotInfo.DateTime
            oKMLGrid.InputFile = PlotInfo.InputFile

            If PlotInfo.DataRange Then
                ' The value range and mesh size strings are filled only when DataRange is set;
                ' otherwise they are passed empty.
                oKMLGrid.MinValue = Properties.Value.Min.ToString
                oKMLGrid.MaxValue = Properties.Value.Max.ToString
                oKMLGrid.SizeX = Coordinates.XGridSize.ToString
                oKMLGrid.SizeY = Coordinates.YGridSize.ToString
                oKMLGrid.PointsX = Coordinates.XPoints.ToString
                oKMLGrid.PointsY = Coordinates.YPoints.ToString
            Else
                oKMLGrid.MinValue = String.Empty
                oKMLGrid.MaxValue = String.Empty
                oKMLGrid.SizeX = String.Empty
                oKMLGrid.SizeX = String.Empty
                oKMLGrid.PointsX = String.Empty
                oKMLGrid.PointsY = String.Empty
            End If

            ' logo image
            oKMLGrid.sLogoURL = "http://www.plotvendor.example/images/logo_ge.png"
            oKMLGrid.bDrawDomain = Domain.DrawDomain
            oKMLGrid.lDomainLineColor = System.Drawing.Color.FromArgb(Domain.BorderColor.R, Domain.BorderColor.G, Domain.BorderColor.B)
            oKMLGrid.iDomainLineWidth = Domain.BorderWidth

            If Options.LowerLeft = True Then
                ' With lower-left data, the domain runs from the smallest corner to the largest
                ' corner plus one cell. With centre data it extends half a cell each way, so X
                ' centres from 50 to 950 with cells of 100 give 0 to 1000.
                oKMLGrid.dXMin = Properties.X.Min
                oKMLGrid.dYMin = Properties.Y.Min
                oKMLGrid.dXMax = Properties.X.Max + Coordinates.XGridSize
                oKMLGrid.dYMax = Properties.Y.Max + Coordinates.YGridSize
            Else
                oKMLGrid.dXMin = Properties.X.Min - dDX2
                oKMLGrid.dYMin = Properties.Y.Min - dDY2
                oKMLGrid.dXMax = Properties.X.Max + dDX2
                oKMLGrid.dYMax = Properties.Y.Max + dDY2
            End If

            oKMLGrid.VariableName = PlotInfo.VariableName
            oKMLGrid.VariableObject = PlotInfo.VariableObject
            oKMLGrid.VariableUnits = PlotInfo.VariableUnits

            oKMLGrid.WriteKML()

            ' release memory
            If oKMLGrid IsNot Nothing Then
                oKMLGrid = Nothing
            End If
            ' Only reached when WriteKML returned without an exception.
            bCreated = True

        Catch ex As Exception
            bCreated = False
            Dim sError As String
            sError = "Error creating the KML grid plot." & vbCrLf & _
                      ex.Message
            IssueErrorMessage(sError)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the contour KML through clsKML_Contours from lSegments and dContourCoordinates, so
    ''' bPrepareContours must have run for the current levels first. Only each level's initial
    ''' value, line width, line colour and caption are passed. bCreated is set the same way as for
    ''' grid plots.
    ''' </summary>
    Friend Sub PlotKML_Contours()


        ' This sub writes the KML with a contour plot


        Try

            Dim dSeuilBasse() As Double
            Dim lLineThicknessLevels() As Byte
            Dim lCouleurLineLevels() As System.Drawing.Color
            Dim sCaptionLevels() As String

            ReDim dSeuilBasse(0 To iLevels - 1)

            ReDim lLineThicknessLevels(0 To iLevels - 1)
            ReDim lCouleurLineLevels(0 To iLevels - 1)
            ReDim sCaptionLevels(0 To iLevels - 1)

            Dim h As Integer
            For h = 0 To iLevels - 1
                dSeuilBasse(h) = Levels(h).InitialValue
                lLineThicknessLevels(h) = Levels(h).LineWidth
                lCouleurLineLevels(h) = System.Drawing.Color.FromArgb(Levels(h).LineColor.R,
                                                                      Levels(h).LineColor.G,
                                                                      Levels(h).LineColor.B)
                sCaptionLevels(h) = Levels(h).Caption
            Next

            Dim oKMLContour As clsKML_Contours

            oKMLContour = New clsKML_Contours()

            oKMLContour.bTessellate = Options.Tessellate

            ' lookat
            oKMLContour.dAltitude = Lookat.Altitude
            oKMLContour.dCentreLat = Lookat.Latitude
            oKMLContour.dCentreLon = Lookat.Longitude
            oKMLContour.dHeading = Lookat.Heading
            oKMLContour.dRange = Lookat.Range
            oKMLContour.dTilt = Lookat.Tilt
            oKMLContour.sAltitudeMode = Lookat.AltitudeMode
            oKMLContour.bUseView = Not Lookat.bNoView

            ' differences on cartesian coordinates for on the user provided reference point and the one on UTM coloc
            If Coordinates.CoordinatesType <> CoordinatesType.Non_UTM_metric.ToString Then
                oKMLContour.dDX2UTM = 0
                oKMLContour.dDY2UTM = 0
            Else
                oKMLContour.dDX2UTM = Coordinates.ReferenceUserX - Coordinates.ReferenceUTMX
                oKMLContour.dDY2UTM = Coordinates.ReferenceUserY - Coordinates.ReferenceUTMY
            End If

            ' levels
            oKMLContour.iLevels = iLevels
            oKMLContour.dLevels = dSeuilBasse
            oKMLContour.iLineWidths = lLineThicknessLevels
            oKMLContour.lLineColors = lCouleurLineLevels
            oKMLContour.sCaptions = sCaptionLevels

            ' UTM parameters
            oKMLContour.iUTMZone = Coordinates.UTMZone
            oKMLContour.sUTMZoneLetter = Coordinates.sUTMZoneLetter

            ' Coordinates and values
            oKMLContour.lSegments = lSegments

            ' KML tmp file
            oKMLContour.sKMLFile = Files.OutputFile

            ' Coordinate of the bounding box for the Google Earth view
            oKMLContour.dXMin = Properties.X.Min
            ' The view box is the plain data extent, without the half-cell widening the grid
            ' writer applies.
            oKMLContour.dYMin = Properties.Y.Min
            oKMLContour.dXMax = Properties.X.Max
            oKMLContour.dYMax = Properties.Y.Max

            ' Coordinates type
            If Coordinates.CoordinatesType = CoordinatesType.Lon_Lat.ToString Then
                oKMLContour.bLonLat = True
            Else
                oKMLContour.bLonLat = False
            End If

            ' legend
            If Legend.DrawLegend = True Then
                Dim sBMPLegendFile As String
                Dim sBMPLegendFullPath As String
                Dim sBufferExtension As String
                ' Name of bmp legend file
                ' The ket extension
                sBufferExtension = IO.Path.GetExtension(Files.OutputFile)
                sBMPLegendFile = IO.Path.GetFileNameWithoutExtension(Files.OutputFile) + ".bmp"
                ' file name with full path
                sBMPLegendFullPath = IO.Path.GetDirectoryName(Files.OutputFile) + "\" + sBMPLegendFile

                ' Define the URL of the legend in texture
                If sBufferExtension.ToLower = ".kmz" Then
                    ' The same legend naming rule as the grid writer applies: a bare name inside a
                    ' KMZ, and the full path for a plain KML.
                    oKMLContour.sLegendURL = sBMPLegendFile
                Else
                    oKMLContour.sLegendURL = sBMPLegendFullPath
                End If
                ' legend position
                oKMLContour.dXOverlay = Legend.XOverlay
                oKMLContour.dYOverlay = Legend.YOverlay
                oKMLContour.dXScreen = Legend.XScreen
                oKMLContour.dYScreen = Legend.YScreen
            Else
                oKMLContour.sLegendURL = String.Empty
            End If

            ' title and description
            oKMLContour.sTitle = PlotInfo.Title
            oKMLContour.sDescription = PlotInfo.Description

            ' Add name of the file and creation data
            oKMLContour.DateTime = PlotInfo.DateTime
            oKMLContour.InputFile = PlotInfo.InputFile

            If PlotInfo.DataRange Then
                oKMLContour.MinValue = Properties.Value.Min.ToString
                oKMLContour.MaxValue = Properties.Value.Max.ToString
                oKMLContour.SizeX = Coordinates.XGridSize.ToString
                oKMLContour.SizeY = Coordinates.YGridSize.ToString
                oKMLContour.PointsX = Coordinates.XPoints.ToString
                oKMLContour.PointsY = Coordinates.YPoints.ToString
            Else
                oKMLContour.MinValue = String.Empty
                oKMLContour.MaxValue = String.Empty
                oKMLContour.SizeX = String.Empty
                oKMLContour.SizeX = String.Empty
                oKMLContour.PointsX = String.Empty
                oKMLContour.PointsY = String.Empty
            End If

            oKMLContour.VariableName = PlotInfo.VariableName
            oKMLContour.VariableObject = PlotInfo.VariableObject
            oKMLContour.VariableUnits = PlotInfo.VariableUnits

            ' logo image
            oKMLContour.sLogoURL = "http://www.plotvendor.example/images/logo_ge.png"
            oKMLContour.bDrawDomain = Domain.DrawDomain
            oKMLContour.lDomainLineColor = System.Drawing.Color.FromArgb(Domain.BorderColor.R, Domain.BorderColor.G, Domain.BorderColor.B)
            oKMLContour.iDomainLineWidth = Domain.BorderWidth

            ' Call procedures that write KML file
            oKMLContour.WriteKML(dContourCoordinates)

            ' release memory
            If oKMLContour IsNot Nothing Then
                oKMLContour = Nothing
            End If
            bCreated = True

        Catch ex As Exception
            bCreated = False
            Dim sError As String
            sError = "Error creating the KML contour plot." & vbCrLf & _
                      ex.Message
            IssueErrorMessage(sError)
        End Try

    End Sub

    ''' <summary>
    ''' Writes a plain-text report beside the input file, named after it with _stat.txt appended, so
    ''' survey.txt gives survey_stat.txt. It reads Properties, Coordinates and iRecords as left by
    ''' the reader and AnalyseData, so it must run after both.
    ''' </summary>
    Friend Sub WriteStatistics()

        Dim sBufferSpcFile As String
        Dim sNumeri As String
        Dim f As Integer

        Dim sFileStat As String = IO.Path.GetFileNameWithoutExtension(Files.InputFile) + "_stat.txt"
        sBufferSpcFile = IO.Path.GetDirectoryName(Files.InputFile) + "\" + sFileStat

        ' Get date
        Dim dOggi As Date = Now
        ' Only the year of the current date goes into the header line.
        sNumeri = dOggi.Year.ToString

        ' Open file
        f = FreeFile()
        ' OpenMode.Output creates the file or truncates an earlier report.
        FileOpen(f, sBufferSpcFile, OpenMode.Output)

        PrintLine(f, "----------------------------------------------------")
        PrintLine(f, ProgramInfo.sNome & " is copyright Zalronia srl (" & sNumeri & ")")
        PrintLine(f, "             http://www.plotvendor.example")

        PrintLine(f, "----------------------------------------------------")
        PrintLine(f, String.Empty)
        PrintLine(f, "File created on " + dOggi.ToLongDateString)
        PrintLine(f, String.Empty)
        PrintLine(f, "Data read from file: " + Files.InputFile)
        PrintLine(f, "Total number of records: " + iRecords.ToString)
        PrintLine(f, String.Empty)
        PrintLine(f, "Number of points along X: " + Coordinates.XPoints.ToString)
        PrintLine(f, "Number of points along y: " + Coordinates.YPoints.ToString)
        PrintLine(f, "Data spacing along along X: " + Coordinates.XGridSize.ToString)
        PrintLine(f, "Data spacing along along Y: " + Coordinates.YGridSize.ToString)
        PrintLine(f, String.Empty)

        PrintLine(f, "------------")
        PrintLine(f, "X Coordinate")
        PrintLine(f, "Minimum        : " + Properties.X.Min.ToString)
        PrintLine(f, "Average        : " + Properties.X.Average.ToString)
        PrintLine(f, "Maximum        : " + Properties.X.Max.ToString)
        PrintLine(f, "Sum            : " + Properties.X.Sum.ToString)
        PrintLine(f, "Sum of squares : " + Properties.X.Sum2.ToString)
        PrintLine(f, "Standard Dev   : " + Properties.X.StdDev.ToString)
        PrintLine(f, String.Empty)

        PrintLine(f, "------------")
        PrintLine(f, "Y Coordinate")
        PrintLine(f, "Minimum        : " + Properties.Y.Min.ToString)
        PrintLine(f, "Average        : " + Properties.Y.Average.ToString)
        PrintLine(f, "Maximum        : " + Properties.Y.Max.ToString)
        PrintLine(f, "Sum            : " + Properties.Y.Sum.ToString)
        PrintLine(f, "Sum of squares : " + Properties.Y.Sum2.ToString)
        PrintLine(f, "Std Dev        : " + Properties.Y.StdDev.ToString)
        PrintLine(f, String.Empty)

        PrintLine(f, "------------")
        PrintLine(f, "Values")
        PrintLine(f, "Minimum        : " + Properties.Value.Min.ToString)
        PrintLine(f, "Average        : " + Properties.Value.Average.ToString)
        PrintLine(f, "Maximum        : " + Properties.Value.Max.ToString)
        PrintLine(f, "Sum            : " + Properties.Value.Sum.ToString)
        PrintLine(f, "Sum of squares : " + Properties.Value.Sum2.ToString)
        PrintLine(f, "Std Dev        : " + Properties.Value.StdDev.ToString)
        PrintLine(f, String.Empty)
        PrintLine(f, "Percentiles    : ")
        Dim i As Byte, p As Byte
        ' The loop index is 0-based while the printed label is 1-based and zero-padded, so index 4
        ' prints as 005.
        For i = 0 To 99
            p = i + 1
            PrintLine(f, p.ToString("000") + " " + Properties.Value.Percentiles(i).ToString)
        Next
        PrintLine(f, String.Empty)

        FileClose(f)

    End Sub

    ''' <summary>
    ''' Loads the input chosen by sExtension, then analyses it and writes statistics, updating the
    ''' status label and progress bar at each stage. It returns the reader's result. An exception
    ''' anywhere is reported and gives False.
    ''' </summary>
    Public Function bPreLoadData(ByVal oPgb As ToolStripProgressBar, ByVal oLbl As ToolStripStatusLabel) As Boolean

        Dim bResult As Boolean

        Try

            Dim iPts As Integer
            Dim iPtsX As Integer, iPtsY As Integer

            bResult = False

            ' Every reader multiplies values by this factor, so a 0 left in the settings would
            ' zero all data; it is replaced by 1.
            If Options.MultiplicationFactor = 0 Then Options.MultiplicationFactor = 1

            ' Progress bar
            oPgb.Visible = True
            oLbl.Visible = True
            oLbl.Text = "Loading"

            ' Get data
            Select Case sExtension
                ' Excel and text readers receive the expected count; 50 by 40 points give 2000
                ' records. Surfer grids carry their own counts in the header.
                Case ".xls", ".xlsx"
                    iPtsX = Coordinates.XPoints
                    iPtsY = Coordinates.YPoints
                    iPts = iPtsX * iPtsY
                    bResult = bReadExcelFile(iPts, iPtsX, iPtsY, oPgb)
                Case ".grd"
                    bResult = bReadASCIIGRDSurfer(oPgb)
                ' Any other extension is read as delimited text.
                Case Else
                    iPtsX = Coordinates.XPoints
                    iPtsY = Coordinates.YPoints
                    iPts = iPtsX * iPtsY
                    bResult = bReadASCIIFile(iPts, iPtsX, iPtsY, oPgb)
            End Select
            oPgb.Visible = False

            If bResult = True Then
                ' The loaded flag is set as soon as a reader succeeds, before analysis runs.
                bDataAlreadyRead = True
                ' Analyse data
                oPgb.Visible = True
                oLbl.Text = "Analysing data"

                AnalyseData(oPgb)
                oPgb.Visible = False

                ' Write statistics
                WriteStatistics()
            End If

            oLbl.Visible = False
            oLbl.Text = "Idle"

            Return bResult
        Catch ex As Exception
            Dim sMessage As String
            sMessage = "Error loading data." & Environment.NewLine &
                       ex.Message
            IssueErrorMessage(sMessage)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Rearranges Data into axis arrays dX and dY and a value matrix dHPlot indexed by X then Y. It
    ''' then calls Conrec_Mod to build segments for each level's initial value. lSegments is zeroed
    ''' per level first. The segment total afterwards decides the result: zero shows a message and
    ''' returns False.
    ''' </summary>
    Public Function bPrepareContours() As Boolean

        ' *****************************
        ' THIS SUB WORKS FOR GRID DATA!
        ' *****************************

        ' This sub prepares the contour lines.

        bPrepareContours = False

        Dim iNx As Integer
        Dim iNy As Integer
        Dim dX() As Double
        Dim dY() As Double
        Dim dHPlot(,) As Double

        ' iNx and iNy are upper indices, one less than the point counts, and size the arrays
        ' directly.
        iNx = Coordinates.XPoints - 1  ' numero punti lungo X
        iNy = Coordinates.YPoints - 1  ' numero punti lungo Y
        ReDim dX(0 To iNx)
        ReDim dY(0 To iNy)
        ReDim dHPlot(0 To iNx, 0 To iNy)


        ' Array of levels
        Dim dLevels() As Double
        ReDim dLevels(0 To iLevels - 1)
        ReDim lSegments(0 To iLevels - 1)


        Dim i As Integer
        For i = 0 To iLevels - 1
            Application.DoEvents()
            ' Read extreme of the threshold
            dLevels(i) = Levels(i).InitialValue
            ' Set to zeros the number of segments
            lSegments(i) = 0
        Next
        Dim iCont As Integer
        Dim iX As Integer, iY As Integer
        Dim iX0 As Integer, iY0 As Integer
        Dim iXOld As Integer, iYOld As Integer

        ' Check values saved along columns
        If Data(0).X = Data(1).X Then
            ' Equal X in the first two records means column order, with Y varying fastest, so X is
            ' the outer loop. With 3 by 2 points, the records are read as (x0,y0), (x0,y1),
            ' (x1,y0) and so on.
            iCont = 0

            iXOld = -1
            For iX = 0 To Coordinates.XPoints - 1
                For iY = 0 To Coordinates.YPoints - 1
                    Application.DoEvents()
                    ' Read Y only one time
                    If iX = 0 Then
                        ' Y values are taken from the first column only, and each X once at the
                        ' start of its column.
                        dY(iY) = Data(iCont).Y
                    End If
                    ' Read X
                    If iX <> iXOld Then
                        dX(iX) = Data(iCont).X
                        iXOld = iX
                    End If
                    ' Read values
                    dHPlot(iX, iY) = Data(iCont).Value
                    iCont = iCont + 1
                Next
            Next
        Else
            ' Row order mirrors this: Y is the outer loop, and X values come from the first row.
            iCont = 0

            iYOld = -1
            For iY = 0 To Coordinates.YPoints - 1
                For iX = 0 To Coordinates.XPoints - 1
                    Application.DoEvents()
                    ' Read X only one time
                    If iY = 0 Then
                        dX(iX) = Data(iCont).X
                    End If
                    ' Read Y
                    If iY <> iYOld Then
                        dY(iY) = Data(iCont).Y
                        iYOld = iY
                    End If
                    ' Read values
                    dHPlot(iX, iY) = Data(iCont).Value
                    iCont = iCont + 1
                Next
            Next
        End If

        ' Prepare contour plot
        Conrec_Mod(dHPlot, dX, dY, iLevels, dLevels, iX0, iNx, iY0, iNy)

        ' iX0 and iY0 were never assigned and kept their default of 0, so Conrec_Mod was given the
        ' full index ranges. The per-level counts it left in lSegments are summed here.
        Dim iContornos As Integer
        iContornos = 0
        Dim j As Integer
        For j = 0 To iLevels - 1
            iContornos = iContornos + lSegments(j)
        Next

        If iContornos = 0 Then
            MessageBox.Show("There are no contours for the specified levels.", "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Function
        End If

        bPrepareContours = True

    End Function

    ''' <summary>
    ''' Packs the KML, plus the legend bitmap when one is drawn, into a KMZ archive at the output
    ''' path. It does nothing unless the output extension is .kmz. The KML writers are given the
    ''' .kmz path as their output file, so that file is first renamed to .kml, then zipped under the
    ''' .kmz name. The loose files are deleted once the archive exists.
    ''' </summary>
    Public Sub KMZ()

        ' This function puts the KML with the BMP file into a single KMZ file

        Dim sKMZFile As String
        Dim sKMLFile As String
        Dim sBMPFile As String

        Dim sOutputExtension As String
        sOutputExtension = IO.Path.GetExtension(Files.OutputFile)
        If sOutputExtension.ToLower <> ".kmz" Then
            Exit Sub
        End If

        ' The KMZ file is the Output_File but with a kmz file extension
        sKMZFile = IO.Path.GetDirectoryName(Files.OutputFile) + "\" +
                   IO.Path.GetFileNameWithoutExtension(Files.OutputFile) +
                   ".kmz"

        ' The KML file is the Output_File but with a kml file extension
        sKMLFile = IO.Path.GetDirectoryName(Files.OutputFile) + "\" +
                   IO.Path.GetFileNameWithoutExtension(Files.OutputFile) +
                   ".kml"

        ' The BMP file name
        sBMPFile = String.Empty
        If Legend.DrawLegend = True Then
            Dim sBMPName As String
            sBMPName = IO.Path.GetFileNameWithoutExtension(Files.OutputFile) + ".bmp"
            sBMPFile = IO.Path.GetDirectoryName(Files.OutputFile) + "\" + sBMPName
        End If

        Try
            ' File.Move fails when the target exists, so a leftover .kml from an earlier run is
            ' deleted first.
            If File.Exists(sKMZFile) Then
                If File.Exists(sKMLFile) Then
                    File.Delete(sKMLFile)
                End If
                File.Move(sKMZFile, sKMLFile)
            Else
                ' Clearing bCreated keeps the open-result commands disabled in EnableDisableMenu.
                bCreated = False
                MessageBox.Show("Unable to find the output file before compression.", "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Catch ex As Exception
            MessageBox.Show("Unable to create the KMZ file.", "GEPlot", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        Try
            Using zip As ZipFile = New ZipFile
                ' An empty directory path puts each entry at the archive root, where the bare
                ' legend name written into the KML expects it.
                zip.AddFile(sKMLFile, String.Empty)

                ' There is not bmp file in case of no legend
                If sBMPFile <> String.Empty Then
                    zip.AddFile(sBMPFile, String.Empty)
                End If
                zip.Save(sKMZFile)
            End Using

            ' The loose KML and bitmap are removed only once the archive is on disk.
            If File.Exists(sKMZFile) Then
                File.Delete(sKMLFile)
                If sBMPFile <> String.Empty Then
                    File.Delete(sBMPFile)
                End If
            End If
            bCreated = True
        Catch ex As Exception
            bCreated = False
            IssueErrorMessage("Unable to create the KMZ file.")
        End Try

    End Sub

    ''' <summary>
    ''' Enables menu and toolbar items stage by stage from the InputDefined flags. Plot type and
    ''' output need the input/output flag, coordinates and levels need the plot type flag, and
    ''' Create needs all nine flags. The open-result items follow bCreated.
    ''' </summary>
    Friend Sub EnableDisableMenu()
        frmMenu.tsmiPlotType.Enabled = InputDefined.bInputOutput
        frmMenu.tsbPlotType.Enabled = InputDefined.bInputOutput

        frmMenu.tsmiCoordinates.Enabled = InputDefined.bPlotType
        frmMenu.tsbCoordinates.Enabled = InputDefined.bPlotType
        frmMenu.tsmiLevels.Enabled = InputDefined.bPlotType
        frmMenu.tsbLevels.Enabled = InputDefined.bPlotType

        frmMenu.tsmiOutput.Enabled = InputDefined.bInputOutput
        frmMenu.tsbOutput.Enabled = InputDefined.bInputOutput

        Dim bBuffer As Boolean
        bBuffer = InputDefined.bInputOutput And _
                  InputDefined.bPlotType And _
                  InputDefined.bCoordinates And _
                  InputDefined.bDomain And _
                  InputDefined.bLegend And _
                  InputDefined.bLevels And _
                  InputDefined.bOptions And _
                  InputDefined.bTitle And _
                  InputDefined.bView
        frmMenu.tsmiCreate.Enabled = bBuffer
        frmMenu.tsbCreate.Enabled = bBuffer
        frmMenu.tsbOpenInGoogleEarth.Enabled = bCreated
        frmMenu.tsmiOpenInGoogleEarth.Enabled = bCreated
    End Sub

    ''' <summary>
    ''' Rebuilds the summary text from the current settings, writing an upper-case SPECIFY line for
    ''' every section whose InputDefined flag is False. ApplyErrorFont then marks those lines. The
    ''' SPECIFY texts must match its keys exactly, or they stay unmarked.
    ''' </summary>
    Friend Sub FillSummary(ByVal oRTF As RichTextBox)
        oRTF.Text = String.Empty
        If Files.ConfigurationFile <> String.Empty Then
            oRTF.Text += "Configuration file: " + Files.ConfigurationFile + vbCrLf
        End If

        If Files.InputFile <> String.Empty Then
            oRTF.Text += "Input file: " + Files.InputFile + vbCrLf
        Else
            oRTF.Text += "SPECIFY THE INPUT FILE" + vbCrLf
        End If
        ' Worksheet and column indices are shown only for Excel inputs.
        If (sExtension = ".xls" Or sExtension = ".xlsx") Then

            oRTF.Text += "Index of selected worksheet: " + Files.Sheet.ToString + vbCrLf
            oRTF.Text += "Index of column with X coordinates: " + Files.ColumnX.ToString + vbCrLf
            oRTF.Text += "Index of column with Y coordinates: " + Files.ColumnY.ToString + vbCrLf
            oRTF.Text += "Index of column with values: " + Files.ColumnValues.ToString + vbCrLf
        End If

        If Files.OutputFile <> String.Empty Then
            oRTF.Text += "Output file: " + Files.OutputFile + vbCrLf
        Else
            oRTF.Text += "SPECIFY THE OUTPUT FILE" + vbCrLf
        End If

        If Files.bBatch Then
            oRTF.Text += "Batch processing activated." & vbCrLf
        Else
            oRTF.Text += "Batch processing NOT activated." & vbCrLf
        End If

        Dim sBuffer As String
        If InputDefined.bPlotType Then
            If Options.PlotType = PlotType.Grids.ToString Then
                Dim sOutline As String
                If Options.LowerLeft = True Then
                    sOutline = " (data represent the lower left coordinates of each grid)"
                Else
                    sOutline = " (data represent the central coordinates of each grid)"
                End If
                oRTF.Text += "Plot type: " & Options.PlotType & sOutline & vbCrLf
            Else
                oRTF.Text += "Plot type: " + Options.PlotType + vbCrLf
            End If

        Else
            oRTF.Text += "SPECIFY THE PLOT TYPE" + vbCrLf
        End If

        If InputDefined.bCoordinates Then
            oRTF.Text += "Coordinates type: " + Coordinates.CoordinatesType.ToString + vbCrLf
            ' The zone and letter are shown for every coordinate type except longitude and
            ' latitude.
            If Coordinates.CoordinatesType <> CoordinatesType.Lon_Lat.ToString Then
                oRTF.Text += "UTM zone: " + Coordinates.UTMZone.ToString + vbCrLf
                oRTF.Text += "UTM zone letter: " + CStr(Coordinates.sUTMZoneLetter) + vbCrLf
            End If
        Else
            oRTF.Text += "SPECIFY THE COORDINATES" + vbCrLf
        End If

        If InputDefined.bDomain Then
            If Domain.DrawDomain Then
                oRTF.Text += "Draw domain border: Yes" + vbCrLf
            Else
                oRTF.Text += "Draw domain border: No" + vbCrLf
            End If
        Else
            oRTF.Text += "SPECIFY THE DOMAIN OPTIONS" + vbCrLf
        End If

        ' Legend
        If InputDefined.bLegend Then
            If Legend.DrawLegend Then
                oRTF.Text += "Draw legend: Yes" + vbCrLf
                sBuffer = "(" + CStr(Legend.XLegendPosition) + "," +
                            CStr(Legend.YLegendPosition) + ")"
                oRTF.Text += "Legend position: " + sBuffer + vbCrLf
            Else
                oRTF.Text += "Draw legend: No" + vbCrLf
            End If
        Else
            oRTF.Text += "SPECIFY THE LEGEND OPTIONS" + vbCrLf
        End If

        If InputDefined.bOptions Then
            oRTF.Text += "Multiplication factor: " +
                         Options.MultiplicationFactor.ToString + vbCrLf
            If Options.Outline Then
                oRTF.Text += "Outline polygons: Yes" + vbCrLf
            Else
                oRTF.Text += "Outline polygons: No" + vbCrLf
            End If

            If Options.Fill Then
                oRTF.Text += "Fill polygons: Yes" + vbCrLf
            Else
                oRTF.Text += "Fill polygons: No" + vbCrLf
            End If

            If Options.Tessellate Then
                oRTF.Text += "Tessellate: Yes" + vbCrLf
            Else
                oRTF.Text += "Tessellate: No" + vbCrLf
            End If

        Else
            oRTF.Text += "SPECIFY THE OPTIONS" + vbCrLf
        End If

        ' Levels
        If InputDefined.bLevels Then
            oRTF.Text += _
                "Number of levels to plot: " & _
                iLevels.ToString & vbCrLf
        Else
            oRTF.Text += "SPECIFY THE LEVELS" + vbCrLf
        End If

        ' View information
        If InputDefined.bView Then
            If Lookat.bNoView Then
                oRTF.Text += "Plot view defined: No" + vbCrLf
            Else
                oRTF.Text += "Plot view defined: Yes" + vbCrLf
                oRTF.Text += "Centre view longitude: " + _
                             Lookat.Longitude.ToString + vbCrLf
                oRTF.Text += "Centre view latitude: " + _
                             Lookat.Latitude.ToString + vbCrLf
            End If
        Else
            oRTF.Text += "SPECIFY THE VIEW OPTIONS" + vbCrLf
        End If

        ' Title
        If InputDefined.bTitle Then
            oRTF.Text += "KML title: " + PlotInfo.Title + vbCrLf
            If PlotInfo.Description <> String.Empty Then
                oRTF.Text += "KML description: " + PlotInfo.Description + vbCrLf
            End If
        Else
            oRTF.Text += "SPECIFY THE TITLE" + vbCrLf
        End If

        ApplyErrorFont(oRTF)

    End Sub

    ''' <summary>
    ''' Marks each missing-section prompt in bold red. RichTextBox.Find selects the first match and
    ''' returns its position, or -1 when the text is absent. Assigning -1 to SelectionStart throws,
    ''' and the empty Catch then skips that key. Only the first occurrence of each key is styled.
    ''' </summary>
    Private Sub ApplyErrorFont(ByVal oRTF As RichTextBox)
        Dim sKey As Object()
        sKey = New Object(9) {"SPECIFY THE INPUT FILE",
                              "SPECIFY THE OUTPUT FILE",
                              "SPECIFY THE PLOT TYPE",
                              "SPECIFY THE COORDINATES",
                              "SPECIFY THE DOMAIN OPTIONS",
                              "SPECIFY THE LEGEND OPTIONS",
                              "SPECIFY THE OPTIONS",
                              "SPECIFY THE LEVELS",
                              "SPECIFY THE VIEW OPTIONS",
                              "SPECIFY THE TITLE"}
        Dim I As Byte
        For I = 0 To sKey.GetUpperBound(0)
            Dim oFont As System.Drawing.Font
            Try
                oRTF.SelectionStart = oRTF.Find(sKey(I))
                oFont = New System.Drawing.Font(oRTF.Font, FontStyle.Bold)
                oRTF.SelectionFont = oFont
                oRTF.SelectionColor = Color.Red
            Catch ex As Exception
            End Try
        Next
    End Sub

End Module
