Namespace OfficeModule
Partial Public Class WordParser

    ''' <summary>
    ''' Opens the document and the template in Word, brings the template's styles into the
    ''' document, styles every paragraph and saves the document. Clear() quits Word afterwards.
    ''' </summary>
    Public Sub ProcessDocument()
        Try
            wordApp = New ApplicationClass()
            doc = wordApp.Documents.Open(FilePath)
            docTemplate = wordApp.Documents.Open(TemplatePath)
            doc.CopyStylesFromTemplate(TemplatePath)
            ParseWordStyle()
            doc.Save()
        Catch ex As Exception
            Dim LogError As LogException
            LogError = New LogException(ex.Source, ex.Message)
            ErrorLog.Add(LogError)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False, and lists the style once in UnFoundStyle, where Word refuses it.
    ''' </summary>
    Private Function SetStyleParagraph(ByVal Paragraph As Paragraph, ByVal Style As String) As Boolean
        Style = FixStyleText(Style)
        Try
            Paragraph.Style = Style
            Return True
        Catch ex As Exception
            If Not isExistInUnFoundStyle(Style) Then
                UnFoundStyle.Append(Style & vbCrLf)
            End If
            Return False
        End Try
    End Function

End Class
End Namespace
