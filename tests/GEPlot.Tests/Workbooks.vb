''' <summary>
''' Writes small .xlsx workbooks for the Excel tests: numbers as values, text as inline strings.
''' </summary>
Friend Module Workbooks

    Private Const MAIN As String = "http://schemas.openxmlformats.org/spreadsheetml/2006/main"
    Private Const RELS As String = "http://schemas.openxmlformats.org/package/2006/relationships"
    Private Const OFFICE As String = "http://schemas.openxmlformats.org/officeDocument/2006/relationships"

    ''' <summary>
    ''' Builds the whole package in memory and writes it to sFile only when Save runs, then returns
    ''' that same path; each sheet and each row keeps its own length, so rows of different widths
    ''' are written as given.
    ''' </summary>
    Friend Function WriteWorkbook(ByVal sFile As String, ByVal ParamArray oSheets() As (Name As String, Rows As Object()())) As String
        Using oZip As New Ionic.Zip.ZipFile
            ' The content-types document is only closed after the loop, because one worksheet
            ' override is appended for each sheet.
            Dim sTypes As String = "<Types xmlns='http://schemas.openxmlformats.org/package/2006/content-types'>" &
                "<Default Extension='rels' ContentType='application/vnd.openxmlformats-package.relationships+xml'/>" &
                "<Default Extension='xml' ContentType='application/xml'/>" &
                "<Override PartName='/xl/workbook.xml' ContentType='application/vnd.openxmlformats-officedocument.spreadsheetml.sheet.main+xml'/>"
            Dim sSheets As String = String.Empty
            Dim sLinks As String = String.Empty
            ' Sheet i drives the part name sheet{i}.xml, sheetId i and relationship id rId{i}
            ' together, so the workbook entry, its relationship and the worksheet part always
            ' point at each other.
            For i As Integer = 1 To oSheets.Length
                sTypes &= "<Override PartName='/xl/worksheets/sheet" & i & ".xml' ContentType='application/vnd.openxmlformats-officedocument.spreadsheetml.worksheet+xml'/>"
                sSheets &= "<sheet name='" & oSheets(i - 1).Name & "' sheetId='" & i & "' r:id='rId" & i & "'/>"
                sLinks &= "<Relationship Id='rId" & i & "' Type='" & OFFICE & "/worksheet' Target='worksheets/sheet" & i & ".xml'/>"
                Dim sData As String = String.Empty
                For r As Integer = 1 To oSheets(i - 1).Rows.Length
                    sData &= "<row r='" & r & "'>"
                    For c As Integer = 1 To oSheets(i - 1).Rows(r - 1).Length
                        Dim oValue As Object = oSheets(i - 1).Rows(r - 1)(c - 1)
                        ' Column letter comes from the character code: c = 3 in row 2 gives "C2".
                        Dim sRef As String = ChrW(64 + c) & r
                        ' Strings go inline, so no shared-strings part is needed; every other
                        ' value is written as a number.
                        If TypeOf oValue Is String Then
                            sData &= "<c r='" & sRef & "' t='inlineStr'><is><t>" & CStr(oValue) & "</t></is></c>"
                        Else
                            ' Invariant culture keeps the decimal point a dot, so 2.5 is written
                            ' as "2.5" whatever the machine's locale.
                            sData &= "<c r='" & sRef & "'><v>" & Convert.ToString(oValue, Globalization.CultureInfo.InvariantCulture) & "</v></c>"
                        End If
                    Next
                    sData &= "</row>"
                Next
                oZip.AddEntry("xl/worksheets/sheet" & i & ".xml", "<worksheet xmlns='" & MAIN & "'><sheetData>" & sData & "</sheetData></worksheet>")
            Next
            oZip.AddEntry("[Content_Types].xml", sTypes & "</Types>")
            ' The package relationship points the reader at xl/workbook.xml, which lists the
            ' sheets through the rId values built above.
            oZip.AddEntry("_rels/.rels", "<Relationships xmlns='" & RELS & "'><Relationship Id='rId1' Type='" & OFFICE & "/officeDocument' Target='xl/workbook.xml'/></Relationships>")
            oZip.AddEntry("xl/workbook.xml", "<workbook xmlns='" & MAIN & "' xmlns:r='" & OFFICE & "'><sheets>" & sSheets & "</sheets></workbook>")
            oZip.AddEntry("xl/_rels/workbook.xml.rels", "<Relationships xmlns='" & RELS & "'>" & sLinks & "</Relationships>")
            oZip.Save(sFile)
        End Using
        Return sFile
    End Function

    ''' <summary>
    ''' The 4 by 3 test grid of Plots.WriteGrid on a sheet: row 1 headers "Value", "X", "Y", then
    ''' one row a node, X fastest.
    ''' </summary>
    Friend Function GridRows() As Object()()
        ' The header row comes first, so node data starts on sheet row 2.
        Dim oRows As New List(Of Object()) From {New Object() {"Value", "X", "Y"}}
        For iy As Integer = 0 To 2
            For ix As Integer = 0 To 3
                ' X varies fastest: ix = 3, iy = 2 gives X 501500 and Y 5001000 on sheet row 13,
                ' the last of the 13 rows.
                oRows.Add(New Object() {NodeValue(ix, iy), 500000 + 500 * ix, 5000000 + 500 * iy})
            Next
        Next
        Return oRows.ToArray()
    End Function

End Module
