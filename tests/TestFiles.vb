<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The document, the template and the workbook of Data, copied to a new temporary folder.
''' </summary>
Friend Class TestFiles
    Public ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())

    Public Sub New()
        IO.Directory.CreateDirectory(Folder)
        For Each file As String In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data"))
            IO.File.Copy(file, Path(IO.Path.GetFileName(file)))
        Next
    End Sub

    Public Function Path(ByVal Name As String) As String
        Return IO.Path.Combine(Folder, Name)
    End Function

    ''' <summary>
    ''' Each paragraph of the document as "text|STYLE".
    ''' </summary>
    Public Function Paragraphs() As List(Of String)
        Dim word As New Microsoft.Office.Interop.Word.ApplicationClass()
        Dim doc As Microsoft.Office.Interop.Word.Document = word.Documents.Open(Path("document.docx"))
        Dim result As New List(Of String)
        For index As Integer = 1 To doc.Paragraphs.Count
            result.Add(doc.Paragraphs(index).Range.Text.TrimEnd(vbCr) & "|" & CStr(doc.Paragraphs(index).Style).ToUpper())
        Next
        word.Quit(Nothing, Nothing, Nothing)
        Return result
    End Function

    ''' <summary>
    ''' Fills the main window's fields as a user does and presses its button.
    ''' </summary>
    Public Function Process(ByVal Sheet As String, Optional ByVal Field As String = "", Optional ByVal Value As String = "") As frmWordProcess
        Dim form As New frmWordProcess()
        form.Show()
        form.Controls("txtWordFile").Text = Path("document.docx")
        form.Controls("txtTemplateFile").Text = Path("template.docx")
        form.Controls("txtExcelFile").Text = Path("rules.xlsx")
        form.Controls("txtExcelSheet").Text = Sheet
        If Field <> "" Then form.Controls(Field).Text = Value
        CType(form.Controls("btnProcess"), Button).PerformClick()
        Return form
    End Function
End Class
