' Stand-in for Excel automation (the "Excel.Application" object). There is neither Excel nor COM
' here: CreateObject("Excel.Application") finds this class by its ProgId. It reads the real .xls or
' .xlsx workbook with ExcelDataReader and offers only the members that the program calls late-bound.

Imports System.IO
Imports System.Runtime.InteropServices
Imports ExcelDataReader

Namespace Excel

    <ProgId("Excel.Application")>
    Public Class Application

        Private m_oWorkbooks As New Workbooks

        Public ReadOnly Property Workbooks() As Workbooks
            Get
                Return m_oWorkbooks
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook() As Workbook
            Get
                Return m_oWorkbooks.Active
            End Get
        End Property

        ''' <summary>The worksheet of the active workbook, counted from 1.</summary>
        Public ReadOnly Property Sheets(ByVal index As Integer) As Worksheet
            Get
                Return ActiveWorkbook.Worksheets(index - 1)
            End Get
        End Property

        Public Sub Quit()
            m_oWorkbooks.Active = Nothing
        End Sub

    End Class

    Public Class Workbooks

        Friend Property Active As Workbook

        ''' <summary>Reads the whole workbook and makes it the active one.</summary>
        Public Function Open(ByVal FileName As String) As Workbook
            Dim oBook As New Workbook
            Using oStream As FileStream = File.Open(FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using oReader As IExcelDataReader = ExcelReaderFactory.CreateReader(oStream)
                    Do
                        Dim oSheet As New Worksheet With {.Name = oReader.Name}
                        Do While oReader.Read()
                            Dim oRow(oReader.FieldCount - 1) As Object
                            For c As Integer = 0 To oRow.Length - 1
                                oRow(c) = oReader.GetValue(c)
                            Next
                            oSheet.Rows.Add(oRow)
                        Loop
                        oBook.Worksheets.Add(oSheet)
                    Loop While oReader.NextResult()
                End Using
            End Using
            Active = oBook
            Return oBook
        End Function

    End Class

    Public Class Workbook

        Public ReadOnly Property Worksheets As New List(Of Worksheet)

        Public Sub Close(ByVal saveChanges As Boolean)
        End Sub

    End Class

    Public Class Worksheet

        Public Property Name As String
        Friend ReadOnly Property Rows As New List(Of Object())

        ''' <summary>The rows and columns up to the last cell that holds a value.</summary>
        Public ReadOnly Property UsedRange() As Range
            Get
                Dim iRows As Integer = 0
                Dim iColumns As Integer = 0
                For r As Integer = 0 To Rows.Count - 1
                    For c As Integer = 0 To Rows(r).Length - 1
                        If Rows(r)(c) IsNot Nothing AndAlso CStr(Rows(r)(c)) <> String.Empty Then
                            iRows = r + 1
                            iColumns = Math.Max(iColumns, c + 1)
                        End If
                    Next
                Next
                Return New Range With {.Rows = New Counter With {.Count = iRows}, .Columns = New Counter With {.Count = iColumns}}
            End Get
        End Property

        ''' <summary>The cell at row and column, both counted from 1.</summary>
        Public ReadOnly Property Cells(ByVal row As Integer, ByVal column As Integer) As Range
            Get
                Dim oValue As Object = Nothing
                If row <= Rows.Count AndAlso column <= Rows(row - 1).Length Then oValue = Rows(row - 1)(column - 1)
                Return New Range With {.Value = oValue}
            End Get
        End Property

    End Class

    Public Class Range
        Public Property Value As Object
        Public Property Rows As Counter
        Public Property Columns As Counter
    End Class

    Public Class Counter
        Public Property Count As Integer
    End Class

End Namespace
