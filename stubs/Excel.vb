' Stand-in for Microsoft Excel, a host program that these machines lack: CreateObject("Excel.Application")
' makes this class. It is not Excel: it reads .xlsx and .xls workbooks through ExcelDataReader, with
' only the members that ExcelParser calls late bound.
Namespace Microsoft.Office.Interop.Excel

    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class ApplicationClass
        Private ReadOnly _workbooks As New Workbooks()

        Public ReadOnly Property Workbooks() As Workbooks
            Get
                Return _workbooks
            End Get
        End Property

        ''' <summary>
        ''' Nothing stays open: Workbooks.Open reads the whole file at once.
        ''' </summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Public Function Open(ByVal Filename As String) As Workbook
            Return New Workbook(Filename)
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly _sheets As New Dictionary(Of String, List(Of Object()))(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(ByVal Filename As String)
            Using stream As IO.FileStream = IO.File.OpenRead(Filename), reader As IExcelDataReader = ExcelReaderFactory.CreateReader(stream)
                Do
                    Dim rows As New List(Of Object())
                    While reader.Read()
                        Dim row(reader.FieldCount - 1) As Object
                        reader.GetValues(row)
                        rows.Add(row)
                    End While
                    _sheets(reader.Name) = rows
                Loop While reader.NextResult()
            End Using
        End Sub

        ''' <summary>
        ''' The sheet of that name, case aside; an unknown name throws.
        ''' </summary>
        Public Function Worksheets(ByVal Name As String) As Worksheet
            If Not _sheets.ContainsKey(Name) Then
                Throw New ArgumentException("The workbook has no sheet named " & Name & ".")
            End If
            Return New Worksheet(_sheets(Name))
        End Function
    End Class

    Public Class Worksheet
        Private ReadOnly _rows As List(Of Object())

        Friend Sub New(ByVal Rows As List(Of Object()))
            _rows = Rows
        End Sub

        ''' <summary>
        ''' The cells from the first row and column that hold a value to the last row that does.
        ''' </summary>
        Public ReadOnly Property UsedRange() As Range
            Get
                Dim used As List(Of Object()) = _rows.SkipWhile(AddressOf IsEmptyRow).Reverse().SkipWhile(AddressOf IsEmptyRow).Reverse().ToList()
                Dim firstColumn As Integer = used.Where(Function(r) Not IsEmptyRow(r)).Select(Function(r) Array.FindIndex(r, Function(v) v IsNot Nothing)).DefaultIfEmpty(0).Min()
                Return New Range(used.Select(Function(r) r.Skip(firstColumn).ToArray()).ToList())
            End Get
        End Property

        Private Shared Function IsEmptyRow(ByVal Row As Object()) As Boolean
            Return Row.All(Function(v) v Is Nothing)
        End Function
    End Class

    Public Class Range
        Private ReadOnly _rows As List(Of Object())

        Friend Sub New(ByVal Rows As List(Of Object()))
            _rows = Rows
        End Sub

        Public ReadOnly Property Rows() As List(Of Object())
            Get
                Return _rows
            End Get
        End Property

        ''' <summary>
        ''' The cell at Row and Column, 1-based within this range.
        ''' </summary>
        Public Function Cells(ByVal Row As Integer, ByVal Column As Integer) As Range
            Dim value As Object = Nothing
            If Row <= _rows.Count AndAlso Column <= _rows(Row - 1).Length Then
                value = _rows(Row - 1)(Column - 1)
            End If
            Return New Range(New List(Of Object()) From {New Object() {value}})
        End Function

        ''' <summary>
        ''' The value of the range's first cell, or Nothing where it is empty.
        ''' </summary>
        Public ReadOnly Property Value() As Object
            Get
                Return _rows(0)(0)
            End Get
        End Property
    End Class

End Namespace
