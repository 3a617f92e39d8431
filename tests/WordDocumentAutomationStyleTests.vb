''' <summary>
''' xUnit tests that drive the program end to end. xUnit builds a new instance for each test, so
''' each test gets fresh copies of the Data files in its own temporary folder, fills frmWordProcess
''' as a user would and reads the saved document back as "text|STYLE" lines. The tests check that
''' the executable, started under mono, still runs after five seconds, and that the Rules and All
''' sheets restyle paragraphs as listed while All leaves a table paragraph Normal. They check that
''' ExcelParser returns six rules, last sheet row first, and that an unfound style is listed once.
''' They also check that an unknown sheet logs an error, leaves the document unchanged and is
''' cleared on the next run, and that each input check stops with its message.
''' </summary>
Public Class WordDocumentAutomationStyleTests
    Private ReadOnly files As New TestFiles()

    <Fact>
    Public Sub Start_OpensTheMainWindowAndKeepsRunning()
        Dim start As New Diagnostics.ProcessStartInfo("mono", """" & IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WordDocumentAutomationStyle.exe") & """")
        start.UseShellExecute = False
        Using program As Diagnostics.Process = Diagnostics.Process.Start(start)
            Dim exited As Boolean = program.WaitForExit(5000)
            If Not exited Then program.Kill()
            Assert.False(exited)
        End Using
    End Sub

    <Fact>
    Public Sub Restyle_AppliesTheRulesAndSavesTheDocument()
        Using form As frmWordProcess = files.Process("Rules")
            Assert.Equal("Processing is done.", form.Controls("lblMessage").Text)
        End Using
        Assert.Equal({
            "Introduction|HEADING 1",   ' the first sheet row that qualifies wins over "Intro" further down
            "Chapter one|HEADING 2",    ' the empty paragraph before it is deleted
            "Chapter two|NORMAL",       ' "Chapter" has a count of 1
            "- item|LIST BULLET",
            "12. Scope|LIST NUMBER",
            "Apples|LIST BULLET",       ' a Word bullet
            "Pears|NORMAL",             ' a picture bullet after an empty paragraph
            "Missing one|NORMAL",       ' its style is not in the template
            "Missing two|NORMAL",
            "Intro in a table|NORMAL",
            "End|NORMAL"}, files.Paragraphs())
    End Sub

    <Fact>
    Public Sub Restyle_StarMatchesEveryParagraphOutsideTables()
        files.Process("All").Dispose()
        Dim paragraphs As List(Of String) = files.Paragraphs()
        Assert.Equal(10, paragraphs.Where(Function(p) p.EndsWith("|BODY TEXT")).Count())
        Assert.Contains("Intro in a table|NORMAL", paragraphs)
    End Sub

    <Fact>
    Public Sub ExcelParser_ReadsTheRulesBottomUpBelowTheHeader()
        Dim rules As ArrayList = New ExcelParser(files.Path("rules.xlsx"), "Rules").ParseExcelStyle()
        Dim last As ExcelStyle = CType(rules(0), ExcelStyle)
        Dim chapter As ExcelStyle = CType(rules(4), ExcelStyle)
        Assert.Equal(6, rules.Count)
        Assert.Equal({"Intro", "Body Text", "-1", "-1"}, {last.SearchString, last.Style, CStr(last.MaxFinds), last.Defaults})
        Assert.Equal({"Chapter", "1"}, {chapter.SearchString, CStr(chapter.MaxFinds)})
    End Sub

    <Fact>
    Public Sub UnFoundStyle_IsListedOnce()
        Using form As frmWordProcess = files.Process("Rules")
            Assert.Equal("No Such Style" & vbCrLf, form.Controls("txtUnFoundStyle").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Errors_UnknownSheetShowsInTheGridAndIsClearedAtTheNextRun()
        Dim original As Byte() = IO.File.ReadAllBytes(files.Path("document.docx"))
        Using form As frmWordProcess = files.Process("NoSuchSheet")
            Dim errors As DataTable = CType(CType(form.Controls("dgvErrors"), DataGridView).DataSource, DataTable)
            Assert.Contains("NoSuchSheet", CStr(errors.Rows(0)("Message")))
            Assert.Equal(original, IO.File.ReadAllBytes(files.Path("document.docx")))
        End Using
        Using form As frmWordProcess = files.Process("Rules")
            Assert.Empty(CType(CType(form.Controls("dgvErrors"), DataGridView).DataSource, DataTable).Rows)
        End Using
    End Sub

    <Theory>
    <InlineData("txtWordFile", "", "The Word document was not found.")>
    <InlineData("txtTemplateFile", "missing.docx", "The Word template was not found.")>
    <InlineData("txtExcelFile", "", "The Excel workbook was not found.")>
    <InlineData("txtExcelFile", "Rules.XLSX", "The workbook is not an Excel file (xlsx or xls).")>
    Public Sub CheckInput_StopsWithAMessageAndChangesNoFile(ByVal Field As String, ByVal Value As String, ByVal Message As String)
        Dim original As Byte() = IO.File.ReadAllBytes(files.Path("document.docx"))
        IO.File.Copy(files.Path("rules.xlsx"), files.Path("Rules.XLSX"))
        Using form As frmWordProcess = files.Process("Rules", Field, If(Value = "", "", files.Path(Value)))
            Assert.Equal(Message, form.Controls("lblMessage").Text)
        End Using
        Assert.Equal(original, IO.File.ReadAllBytes(files.Path("document.docx")))
    End Sub
End Class
