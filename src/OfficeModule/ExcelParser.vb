' Reads rule rows from one worksheet through Excel COM automation into ExcelStyle objects. A
' constructor stores the workbook path and sheet and creates ExcelStylesList, which
' ParseExcelStyle then fills and returns. ParseExcelStyle first checks the extension, then opens
' the workbook, walks the used range from its last row up to its second row, and appends one
' ExcelStyle per row. Any exception is logged to ErrorLog and yields Nothing. Excel is quit and
' its objects released in every case.
Namespace OfficeModule

Public Class ExcelParser
    Private _filePath As String
    Private _excelSheet As String
    ''' <summary>
    ''' The extension is everything after the last dot, compared case-sensitively, so "a.xlsx" gives
    ''' True but "a.XLSX" gives False; with no dot, LastIndexOf gives -1 and the whole string is
    ''' compared.
    ''' </summary>
    Public Shared Function IsExcelFile(ByVal ExcelFilePath As String) As Boolean

        Dim extension As String

        extension = ExcelFilePath.Substring(ExcelFilePath.LastIndexOf(".") + 1)

        If extension = "xlsx" Or extension = "xls" Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Returns ExcelStylesList, or Nothing when the extension check fails or any step throws.
    ''' </summary>
    Public Function ParseExcelStyle() As ArrayList
        Dim oExcel As Object
        Dim oBook As Object
        Dim oSheet As Object
        Dim oRange As Object
        Dim oCell As Object
        Dim style As ExcelStyle

        If IsExcelFile(FilePath) Then
            Try
                oExcel = CreateObject("Excel.Application")
                oBook = oExcel.Workbooks.Open(FilePath)
                oSheet = oBook.Worksheets(ExcelSheet)
                oRange = oSheet.UsedRange

                If oRange Is Nothing = False Then

                    ' The loop runs from the last row down to 2, so a four-row range adds rows 4,
                    ' 3 and 2 in that order; Cells indexes relative to the used range, so its
                    ' first row is the one skipped.
                    For counter As Int64 = CLng(oRange.Rows.Count) To 2 Step -1
                        style = New ExcelStyle()

                        oCell = oRange.Cells(counter, 1)
                        If oCell.value Is Nothing Then
                            style.SearchString = String.Empty
                        Else
                            style.SearchString = oCell.value
                        End If

                        oCell = oRange.Cells(counter, 2)
                        If oCell.value Is Nothing Then
                            style.Style = String.Empty
                        Else
                            style.Style = oCell.value
                        End If

                        oCell = oRange.Cells(counter, 3)
                        If oCell.value Is Nothing Then
                            ' An empty third cell gives MaxFinds -1.
                            style.MaxFinds = -1
                        Else
                            ' Non-numeric text throws here, so control goes to Catch; rows already
                            ' added stay in the list.
                            style.MaxFinds = Convert.ToInt64(oCell.value)
                        End If

                        oCell = oRange.Cells(counter, 4)
                        If oCell.value Is Nothing Then
                            ' Defaults is a String, so -1 is stored as the text "-1".
                            style.Defaults = -1
                        Else
                            style.Defaults = oCell.value
                        End If

                        ExcelStylesList.Add(style)

                    Next


                End If


                Return ExcelStylesList

            Catch ex As Exception
                ' The caller sees only Nothing; the exception's source and message go to ErrorLog.
                Dim LogExcp As LogException = New LogException(ex.Source, ex.Message)
                ErrorLog.Add(LogExcp)
                Return Nothing

            Finally
                ' Excel is quit and released whether or not the sheet was read.
                If oExcel Is Nothing = False Then
                    oExcel.Quit()
                End If

                releaseObject(oExcel)
                releaseObject(oBook)
                releaseObject(oSheet)
            End Try
        Else

            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' If CreateObject failed, obj is Nothing and ReleaseComObject throws; the Catch swallows that,
    ''' and GC.Collect runs after every call.
    ''' </summary>
    Private Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub
    ''' <summary>
    ''' The list must be created here because ParseExcelStyle only adds to it.
    ''' </summary>
    Sub New(ByVal ExcelFilePath As String, ByVal ExcelSheet As String)
        Me.FilePath = ExcelFilePath
        Me.ExcelSheet = ExcelSheet
        ExcelStylesList = New ArrayList()
    End Sub
    ''' <summary>
    ''' With an empty path, IsExcelFile sees the extension "" and ParseExcelStyle returns Nothing.
    ''' </summary>
    Sub New()
        Me.FilePath = String.Empty
        Me.ExcelSheet = String.Empty
        ExcelStylesList = New ArrayList()
    End Sub

    Public Property FilePath() As String
        Get
            Return _filePath
        End Get
        Set(ByVal value As String)
            _filePath = value
        End Set
    End Property

    Public Property ExcelSheet() As String
        Get
            Return _excelSheet
        End Get
        Set(ByVal value As String)
            _excelSheet = value
        End Set
    End Property

    ''' <summary>
    ''' ParseExcelStyle never clears this list, so a second call appends the same rows again.
    ''' </summary>
    Public ExcelStylesList As ArrayList

End Class
End Namespace
