' Stand-in for Microsoft Word's interop assembly (Microsoft.Office.Interop.Word): Word is a host
' program that these machines lack. It is not Word: it works on .docx files in memory through
' DocumentFormat.OpenXml, with only the members that WordDocumentAutomationStyle calls.
Namespace Microsoft.Office.Interop.Word

    Public Enum WdListType
        wdListNoNumbering = 0
        wdListBullet = 2
        wdListSimpleNumbering = 3
        wdListPictureBullet = 6
    End Enum

    Public Class ApplicationClass
        Private ReadOnly _documents As New Documents()

        Public ReadOnly Property Documents() As Documents
            Get
                Return _documents
            End Get
        End Property

        Public ReadOnly Property Application() As ApplicationClass
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Closes the open documents without saving them.
        ''' </summary>
        Public Sub Quit(ByRef SaveChanges As Object, ByRef OriginalFormat As Object, ByRef RouteDocument As Object)
            ' All three arguments are ignored here, unlike Word, where SaveChanges decides whether
            ' open documents are saved, discarded or prompted for.
            _documents.CloseAll()
        End Sub
    End Class

    Public Class Documents
        Private ReadOnly _openDocuments As New List(Of Document)

        Public Function Open(ByVal FileName As String) As Document
            Dim doc As New Document(FileName)
            _openDocuments.Add(doc)
            Return doc
        End Function

        Friend Sub CloseAll()
            For Each doc As Document In _openDocuments
                doc.Close()
            Next
            _openDocuments.Clear()
        End Sub
    End Class

    Public Class Document
        Private ReadOnly _fileName As String
        Private ReadOnly _stream As New IO.MemoryStream()
        Private ReadOnly _package As WordprocessingDocument

        Friend Sub New(ByVal FileName As String)
            _fileName = FileName
            Using file As IO.FileStream = IO.File.OpenRead(FileName)
                file.CopyTo(_stream)
            End Using
            _package = WordprocessingDocument.Open(_stream, True)
        End Sub

        ''' <summary>
        ''' Every paragraph of the body in order, those in table cells included.
        ''' </summary>
        Public ReadOnly Property Paragraphs() As Paragraphs
            Get
                ' The list is read once each time Paragraphs is got, so a held collection keeps
                ' paragraphs deleted since, unlike Word's live collection, where later indexes
                ' shift after a deletion.
                Return New Paragraphs(Me, _package.MainDocumentPart.Document.Body.Descendants(Of W.Paragraph)().ToList())
            End Get
        End Property

        Friend ReadOnly Property Styles() As W.Styles
            Get
                Dim part As StyleDefinitionsPart = _package.MainDocumentPart.StyleDefinitionsPart
                If part Is Nothing Then
                    part = _package.MainDocumentPart.AddNewPart(Of StyleDefinitionsPart)()
                    part.Styles = New W.Styles()
                End If
                Return part.Styles
            End Get
        End Property

        Friend ReadOnly Property Numbering() As W.Numbering
            Get
                Return _package.MainDocumentPart.NumberingDefinitionsPart?.Numbering
            End Get
        End Property

        ''' <summary>
        ''' Copies the template file's styles into the document, replacing those of the same id.
        ''' </summary>
        Public Sub CopyStylesFromTemplate(ByVal Template As String)
            Using templateFile As WordprocessingDocument = WordprocessingDocument.Open(Template, False)
                Dim templateStyles As StyleDefinitionsPart = templateFile.MainDocumentPart.StyleDefinitionsPart
                If templateStyles Is Nothing Then Return
                For Each style As W.Style In templateStyles.Styles.Elements(Of W.Style)()
                    Dim own As W.Style = Styles.Elements(Of W.Style)().FirstOrDefault(Function(s) s.StyleId?.Value = style.StyleId?.Value)
                    If own IsNot Nothing Then own.Remove()
                    Styles.Append(style.CloneNode(True))
                Next
            End Using
        End Sub

        Public Sub Save()
            _package.Save()
            IO.File.WriteAllBytes(_fileName, _stream.ToArray())
        End Sub

        Friend Sub Close()
            _package.Dispose()
        End Sub
    End Class

    Public Class Paragraphs
        Private ReadOnly _document As Document
        Private ReadOnly _paragraphs As List(Of W.Paragraph)

        Friend Sub New(ByVal Document As Document, ByVal Paragraphs As List(Of W.Paragraph))
            _document = Document
            _paragraphs = Paragraphs
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return _paragraphs.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Paragraph
            Get
                Return New Paragraph(_document, _paragraphs(Index - 1))
            End Get
        End Property
    End Class

    Public Class Paragraph
        Private ReadOnly _document As Document
        Private ReadOnly _paragraph As W.Paragraph

        Friend Sub New(ByVal Document As Document, ByVal Paragraph As W.Paragraph)
            _document = Document
            _paragraph = Paragraph
        End Sub

        Public ReadOnly Property Range() As Range
            Get
                Return New Range(_document, _paragraph)
            End Get
        End Property

        ''' <summary>
        ''' The name of the paragraph's style. Set to a name, it gives the paragraph the document's
        ''' paragraph style of that name, case aside; a name that the document lacks throws, as in
        ''' Word.
        ''' </summary>
        Public Property Style() As Object
            Get
                Dim styleId As String = _paragraph.ParagraphProperties?.ParagraphStyleId?.Val?.Value
                Return _document.Styles.Elements(Of W.Style)().FirstOrDefault(Function(s) If(styleId Is Nothing, If(s.Default?.Value, False) AndAlso IsParagraphStyle(s), s.StyleId?.Value = styleId))?.StyleName?.Val?.Value
            End Get
            Set(ByVal value As Object)
                ' The value is always taken as a name, so a WdBuiltinStyle number, which Word
                ' accepts, matches nothing here and throws.
                Dim found As W.Style = _document.Styles.Elements(Of W.Style)().FirstOrDefault(Function(s) IsParagraphStyle(s) AndAlso String.Equals(s.StyleName?.Val?.Value, CStr(value), StringComparison.OrdinalIgnoreCase))
                If found Is Nothing Then
                    Throw New ArgumentException("The document has no paragraph style named " & CStr(value) & ".")
                End If
                If _paragraph.ParagraphProperties Is Nothing Then
                    _paragraph.PrependChild(New W.ParagraphProperties())
                End If
                _paragraph.ParagraphProperties.ParagraphStyleId = New W.ParagraphStyleId() With {.Val = found.StyleId.Value}
            End Set
        End Property

        Private Shared Function IsParagraphStyle(ByVal Style As W.Style) As Boolean
            Return Style.Type Is Nothing OrElse Style.Type.Value = W.StyleValues.Paragraph
        End Function
    End Class

    Public Class Range
        Private ReadOnly _document As Document
        Private ReadOnly _paragraph As W.Paragraph

        Friend Sub New(ByVal Document As Document, ByVal Paragraph As W.Paragraph)
            _document = Document
            _paragraph = Paragraph
        End Sub

        ''' <summary>
        ''' The paragraph's text, then the paragraph mark.
        ''' </summary>
        Public ReadOnly Property Text() As String
            Get
                ' Only w:t text is joined, so tabs and breaks, which Word's Text gives as
                ' characters, are dropped. A paragraph that closes a table cell ends in vbCr
                ' alone, where Word adds the end-of-cell mark.
                Return String.Concat(_paragraph.Descendants(Of W.Text)().Select(Function(t) t.Text)) & vbCr
            End Get
        End Property

        ''' <summary>
        ''' The table that holds the paragraph, or none.
        ''' </summary>
        Public ReadOnly Property Tables() As List(Of W.Table)
            Get
                Return _paragraph.Ancestors(Of W.Table)().Take(1).ToList()
            End Get
        End Property

        ''' <summary>
        ''' The words as Word counts them: each run of letters or digits, each mark of punctuation,
        ''' and last the paragraph mark.
        ''' </summary>
        Public ReadOnly Property Words() As List(Of String)
            Get
                Dim found As List(Of String) = Regex.Matches(Text, "\w+|[^\w\s]").Cast(Of Match)().Select(Function(m) m.Value).ToList()
                found.Add(vbCr)
                Return found
            End Get
        End Property

        Public ReadOnly Property ListFormat() As ListFormat
            Get
                Return New ListFormat(_document, _paragraph)
            End Get
        End Property

        ''' <summary>
        ''' Removes the paragraph.
        ''' </summary>
        Public Sub Delete()
            ' The last paragraph of the body is removed like any other, while Word always keeps a
            ' document's final paragraph mark.
            _paragraph.Remove()
        End Sub
    End Class

    Public Class ListFormat
        Private ReadOnly _document As Document
        Private ReadOnly _paragraph As W.Paragraph

        Friend Sub New(ByVal Document As Document, ByVal Paragraph As W.Paragraph)
            _document = Document
            _paragraph = Paragraph
        End Sub

        ''' <summary>
        ''' From the paragraph's numbering: a picture bullet gives wdListPictureBullet, a bullet
        ''' format wdListBullet, another format wdListSimpleNumbering, none wdListNoNumbering.
        ''' </summary>
        Public ReadOnly Property ListType() As WdListType
            Get
                Dim numbering As W.NumberingProperties = _paragraph.ParagraphProperties?.NumberingProperties
                Dim numId As Integer = If(numbering?.NumberingId?.Val?.Value, 0)
                If numId = 0 OrElse _document.Numbering Is Nothing Then
                    Return WdListType.wdListNoNumbering
                End If
                Dim level As Integer = If(numbering.NumberingLevelReference?.Val?.Value, 0)
                Dim instance As W.NumberingInstance = _document.Numbering.Elements(Of W.NumberingInstance)().First(Function(n) n.NumberID.Value = numId)
                Dim abstract As W.AbstractNum = _document.Numbering.Elements(Of W.AbstractNum)().First(Function(a) a.AbstractNumberId.Value = instance.AbstractNumId.Val.Value)
                Dim listLevel As W.Level = abstract.Elements(Of W.Level)().FirstOrDefault(Function(l) l.LevelIndex.Value = level)
                Dim format As W.NumberingFormat = listLevel?.NumberingFormat
                If format Is Nothing Then
                    Return WdListType.wdListNoNumbering
                ElseIf listLevel.LevelPictureBulletId IsNot Nothing Then
                    Return WdListType.wdListPictureBullet
                ElseIf format.Val.Value = W.NumberFormatValues.Bullet Then
                    Return WdListType.wdListBullet
                End If
                ' Every format that is not a bullet ends here, multi-level lists included, where
                ' Word can also report wdListOutlineNumbering, wdListMixedNumbering or
                ' wdListListNumOnly.
                Return WdListType.wdListSimpleNumbering
            End Get
        End Property
    End Class

End Namespace
