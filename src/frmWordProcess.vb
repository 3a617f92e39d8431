''' <summary>
''' A click on btnProcess first clears the last run's error log, unfound-style text, error grid and
''' message, so each run shows only its own results. It then checks, in order, that the Word
''' document, the template and the workbook exist and that the workbook is an Excel file, and stops
''' at the first failure with a message before any file is opened. The sheet's rules are parsed
''' next. Only when ParseExcelStyle returns a list is the document processed, Clear called and the
''' unfound styles shown. The error grid and the done message follow either way, even when errors
''' were logged.
''' </summary>
Public Class frmWordProcess

    Private Sub btnProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProcess.Click
        Dim excelStyles As ArrayList
        Dim wordParser As OfficeModule.WordParser

        ErrorLog.Clear()
        txtUnFoundStyle.Text = String.Empty
        dgvErrors.DataSource = Nothing
        lblMessage.Text = String.Empty

        If Not BusinessAccessLayer.IsFileExists(txtWordFile.Text) Then
            lblMessage.Text = "The Word document was not found."
            Return
        End If
        If Not BusinessAccessLayer.IsFileExists(txtTemplateFile.Text) Then
            lblMessage.Text = "The Word template was not found."
            Return
        End If
        If Not BusinessAccessLayer.IsFileExists(txtExcelFile.Text) Then
            lblMessage.Text = "The Excel workbook was not found."
            Return
        End If
        If Not OfficeModule.ExcelParser.IsExcelFile(txtExcelFile.Text) Then
            lblMessage.Text = "The workbook is not an Excel file (xlsx or xls)."
            Return
        End If

        excelStyles = New OfficeModule.ExcelParser(txtExcelFile.Text, txtExcelSheet.Text).ParseExcelStyle()
        If excelStyles Is Nothing = False Then
            wordParser = New OfficeModule.WordParser(txtWordFile.Text, txtTemplateFile.Text)
            wordParser.ExcelStyles = excelStyles
            wordParser.ProcessDocument()
            wordParser.Clear()
            txtUnFoundStyle.Text = wordParser.UnFoundStyle.ToString()
        End If

        dgvErrors.DataSource = New ErrorLog().GetDataTableException()
        lblMessage.Text = "Processing is done."
    End Sub

End Class
