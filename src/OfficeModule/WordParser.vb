' Reformats an open Word document through Office interop. It walks its paragraphs, deletes empty
' ones, sorts the rest into table, bullet, numbered or plain text, and applies styles picked from
' the ExcelStyles list. Bullet and numbered paragraphs first get the list style whose Defaults
' names their kind, then may be restyled by a search-text match. The doc, docTemplate and wordApp
' fields are shared by every step, so doc must hold an open document before ParseWordStyle runs.
' Errors are added to ErrorLog rather than thrown, and Clear shuts Word down and releases the COM
' objects.
Imports Microsoft.Office.Interop.Word
Namespace OfficeModule
''' <summary>
''' Classification that ParseWordStyle gives each paragraph; it decides whether the paragraph is
''' skipped, deleted, list-styled or styled by search text.
''' </summary>
Public Enum ParagraphSetting As Integer
    Table = 0
    ParagaraphStyle = 1
    WdListBullet = 2
    wdListSimpleNumbering = 3
    EmptyParagraph = 4
End Enum
Partial Public Class WordParser
    Private _excelStyles As ArrayList
    Private _logExceptions As ArrayList
    Private _wordFilePath As String
    Private _templateFilePath As String
    Private _unFoundStyles As System.Text.StringBuilder
    ''' <summary>
    ''' Holds the classification of the paragraph currently being processed; it is overwritten on
    ''' every loop pass before the Select reads it.
    ''' </summary>
    Private ParagraphDefinition As ParagraphSetting
    ''' <summary>
    ''' COM objects shared across methods; Clear releases all three, so none of them may be used
    ''' after it.
    ''' </summary>
    Private doc As Document
    Private docTemplate As Document
    Private wordApp As ApplicationClass

#Region "Constructor"

    ''' <summary>
    ''' ExcelStyles is left as Nothing in both constructors; callers assign it before styling, or
    ''' every style lookup throws and is only logged.
    ''' </summary>
    Sub New()
        FilePath = String.Empty
        TemplatePath = String.Empty
        UnFoundStyle = New System.Text.StringBuilder("")
        LogException = New ArrayList
    End Sub

    Public Sub New(ByVal FilePath As String, ByVal TemplatePath As String)
        Me.FilePath = FilePath
        Me.TemplatePath = TemplatePath
        UnFoundStyle = New System.Text.StringBuilder("")
        LogException = New ArrayList
    End Sub

#End Region
#Region "Properties"

    Public Property LogException() As ArrayList
        Get
            Return _logExceptions
        End Get
        Set(ByVal Value As ArrayList)
            _logExceptions = Value
        End Set
    End Property
    Public Property FilePath() As String
        Get
            Return _wordFilePath
        End Get
        Set(ByVal Value As String)
            _wordFilePath = Value
        End Set
    End Property
    Public Property TemplatePath() As String
        Get
            Return _templateFilePath
        End Get
        Set(ByVal Value As String)
            _templateFilePath = Value
        End Set
    End Property
    Public Property ExcelStyles() As ArrayList
        Get
            Return _excelStyles
        End Get
        Set(ByVal Value As ArrayList)
            _excelStyles = Value
        End Set
    End Property
    ''' <summary>
    ''' Accumulated text of style names; isExistInUnFoundStyle does a substring search over it.
    ''' </summary>
    Public Property UnFoundStyle() As System.Text.StringBuilder
        Get
            Return _unFoundStyles
        End Get
        Set(ByVal Value As System.Text.StringBuilder)
            _unFoundStyles = Value
        End Set
    End Property
#End Region

#Region "Manage Word Document Functions"

    ''' <summary>
    ''' Classifies and styles each paragraph of doc in place. An exception ends the whole pass,
    ''' leaving any later paragraphs untouched.
    ''' </summary>
    Private Sub ParseWordStyle()
        Dim iCount As Long
        Dim TotalCount As Long
        Dim ParagraphText As String
        Try
            'look for paragraph style
            TotalCount = doc.Paragraphs.Count
            ' Word collections are 1-based, so the loop runs from 1 to Count inclusive.
            iCount = 1
            Do While iCount <= TotalCount
                'First look for Table
                If doc.Paragraphs(iCount).Range.Tables.Count > 0 Then
                    ParagraphDefinition = ParagraphSetting.Table
                Else
                    'get the paragraph text
                    ParagraphText = doc.Paragraphs(iCount).Range.Text

                    ' Null characters are stripped first, then whitespace, which includes the
                    ' trailing paragraph mark, so a bare mark trims to an empty string.
                    ParagraphText = ParagraphText.Trim(vbNullChar)
                    ParagraphText = ParagraphText.Trim()

                    ' Words counts the paragraph mark as one more word, so a bare mark gives 1 and a
                    ' single-word paragraph 2.
                    If doc.Paragraphs(iCount).Range.Words.Count = 1 Or ParagraphText = "" Or ParagraphText = String.Empty Then
                        ParagraphDefinition = ParagraphSetting.EmptyParagraph
                    Else
                        ' Other list types, such as picture bullets, are styled as plain paragraphs.
                        ParagraphDefinition = ParagraphSetting.ParagaraphStyle
                        If doc.Paragraphs(iCount).Range.ListFormat.ListType = WdListType.wdListNoNumbering Then
                            ParagraphDefinition = ParagraphSetting.ParagaraphStyle
                        End If
                        If doc.Paragraphs(iCount).Range.ListFormat.ListType = WdListType.wdListBullet Then
                            ParagraphDefinition = ParagraphSetting.WdListBullet
                        End If
                        If doc.Paragraphs(iCount).Range.ListFormat.ListType = WdListType.wdListSimpleNumbering Then
                            ParagraphDefinition = ParagraphSetting.wdListSimpleNumbering
                        End If


                        ' Text patterns override the Word list type, so typed-in lists are also
                        ' caught: a leading dash counts as a bullet, and a number before the first
                        ' period counts as numbering.
                        If ParagraphText <> String.Empty Then
                            If ParagraphText.Substring(0, 1) = "-" Then
                                ParagraphDefinition = ParagraphSetting.WdListBullet
                            ElseIf ParagraphText.IndexOf(".") <> -1 Then
                                ' For "3. Apples" the part before the period is "3", which is
                                ' numeric, so the paragraph counts as numbering; for "Fig. 2" it
                                ' is "Fig", and the earlier classification stays.
                                If IsNumeric(ParagraphText.Substring(0, ParagraphText.IndexOf("."))) Then
                                    ParagraphDefinition = ParagraphSetting.wdListSimpleNumbering
                                End If
                            End If
                        End If
                    End If
                End If

                'IdentifyNumbering
                Select Case ParagraphDefinition
                    Case OfficeModule.ParagraphSetting.Table
                        'there is no need for any styleing skip this code
                    Case OfficeModule.ParagraphSetting.EmptyParagraph
                        ' After deletion the next paragraph moves into the same index, so both the
                        ' bound and the index are stepped back, and that paragraph is checked on
                        ' the next pass.
                        doc.Paragraphs(iCount).Range.Delete()
                        TotalCount = TotalCount - 1
                        iCount = iCount - 1
                    Case OfficeModule.ParagraphSetting.WdListBullet
                        ' The list style is applied first; ParagraphStyleSetting may then replace
                        ' it if a search-text entry matches.
                        ListParagraphSettings(doc.Paragraphs(iCount), "BulletPoint")
                        ParagraphStyleSetting(doc.Paragraphs(iCount))
                    Case OfficeModule.ParagraphSetting.wdListSimpleNumbering
                        ListParagraphSettings(doc.Paragraphs(iCount), "Enumeration")
                        ParagraphStyleSetting(doc.Paragraphs(iCount))
                    Case OfficeModule.ParagraphSetting.ParagaraphStyle
                        ParagraphStyleSetting(doc.Paragraphs(iCount))
                    Case Else
                        ParagraphStyleSetting(doc.Paragraphs(iCount))

                End Select
                iCount = iCount + 1
            Loop

        Catch ex As Exception
            ' A LogException entry is built from the exception's source and message and added to
            ' ErrorLog.
            Dim LogError As LogException
            LogError = New LogException(ex.Source, ex.Message)
            ErrorLog.Add(LogError)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the style of the ExcelStyles entry whose Defaults equals ListType. When several
    ''' match, the last one wins because Index is overwritten; with no match the paragraph is left
    ''' unchanged.
    ''' </summary>
    Private Sub ListParagraphSettings(ByVal Paragraph As Paragraph, ByVal ListType As String)
        Dim StyleData As ExcelStyle
        Dim Index As Long
        Dim iCount As Long
        Try
            'look for paragraph style
            Index = -1
            For iCount = 0 To ExcelStyles.Count - 1
                StyleData = CType(ExcelStyles.Item(iCount), ExcelStyle)
                If StyleData.Defaults = ListType Then
                    Index = iCount
                End If
            Next
            If Index <> -1 Then
                StyleData = CType(ExcelStyles.Item(Index), ExcelStyle)
                SetStyleParagraph(Paragraph, StyleData.Style)
            End If
        Catch ex As Exception
            Dim LogError As LogException
            LogError = New LogException(ex.Source, ex.Message)
            ErrorLog.Add(LogError)
        End Try

    End Sub

    ''' <summary>
    ''' Picks a style whose search text appears in the upper-cased paragraph text, and the last
    ''' qualifying entry in ExcelStyles wins.
    ''' </summary>
    Private Sub ParagraphStyleSetting(ByVal Paragraph As Paragraph)
        Dim StyleData As ExcelStyle
        Dim Index As Long
        Dim iCount As Long
        Dim ParaText As String
        Try
            'look for paragraph style
            Index = -1
            ParaText = Paragraph.Range.Text
            ParaText = ParaText.ToUpper

            For iCount = 0 To ExcelStyles.Count - 1
                StyleData = CType(ExcelStyles.Item(iCount), ExcelStyle)
                StyleData.SearchString = StyleData.SearchString.ToUpper
                ' A search string of "[*Summary*]" becomes "SUMMARY" after upper-casing and
                ' trimming. A lone "*" trims to "", which IndexOf finds in any text, so it matches
                ' every paragraph.
                StyleData.SearchString = FixSearchText(StyleData.SearchString)


                If ParaText.IndexOf(StyleData.SearchString) <> -1 Or StyleData.SearchString = "*" Then
                    ' MaxFinds caps how often an entry may be used, and -1 means no limit; an
                    ' entry with MaxFinds 2 and Founds 2 is passed over.
                    If (StyleData.Founds < StyleData.MaxFinds) Or StyleData.MaxFinds = -1 Then
                        Index = iCount
                    End If
                End If

            Next
            If Index <> -1 Then
                StyleData = CType(ExcelStyles.Item(Index), ExcelStyle)

                ' Founds is counted only when SetStyleParagraph reports success, so failed
                ' applications do not use up the cap.
                If SetStyleParagraph(Paragraph, StyleData.Style) Then
                    StyleData.Founds = StyleData.Founds + 1
                End If
            End If

        Catch ex As Exception
            Dim LogError As LogException
            LogError = New LogException(ex.Source, ex.Message)
            ErrorLog.Add(LogError)
        End Try
    End Sub

    Private Function isExistInUnFoundStyle(ByVal Style As String) As Boolean
        ' The match is a substring test, so "Head" is reported as present when "Heading 1" has
        ' been recorded.
        If UnFoundStyle.ToString.IndexOf(Style) = -1 Then
            Return False
        End If
        Return True
    End Function

    Private Sub Quit()
        Try
            ' Missing.Value fills the three optional COM arguments of Quit, so Word uses its own
            ' defaults for them.
            Dim missing As Object = System.Reflection.Missing.Value
            wordApp.Application.Quit(missing, missing, missing)
        Catch ex As Exception
            Dim LogError As LogException
            LogError = New LogException(ex.Source, ex.Message)
            ErrorLog.Add(LogError)
        End Try
    End Sub

    ''' <summary>
    ''' ReleaseComObject drops this runtime wrapper's reference to the COM object, and the forced
    ''' collection in Finally runs whether or not the release threw.
    ''' </summary>
    Private Shared Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    Private Function FixStyleText(ByVal StyleText As String) As String
        ' Strips surrounding brackets, whitespace and null characters, so "[Heading 1]" becomes
        ' "Heading 1".
        StyleText = StyleText.Trim("[")
        StyleText = StyleText.TrimEnd("]")
        StyleText = StyleText.Trim()
        StyleText = StyleText.TrimStart(vbNullChar)
        StyleText = StyleText.TrimEnd(vbNullChar)
        Return StyleText
    End Function


    Private Function FixSearchText(ByVal SearchText As String) As String
        SearchText = SearchText.TrimStart("[")
        SearchText = SearchText.TrimEnd("]")
        SearchText = SearchText.Trim()
        SearchText = SearchText.TrimStart(vbNullChar)
        SearchText = SearchText.TrimEnd(vbNullChar)
        ' Asterisks are trimmed last, after the brackets, so "[*x*]" reduces to "x".
        SearchText = SearchText.TrimStart("*")
        SearchText = SearchText.TrimEnd("*")
        Return SearchText
    End Function
    Public Sub Clear()
        Try
            ' Quit logs its own exceptions, so a failed quit still lets the releases below run.
            ' The documents are released before the application that owns them.
            Quit()

            releaseObject(doc)
            releaseObject(docTemplate)
            releaseObject(wordApp)
        Catch ex As Exception
            Dim LogError As LogException
            LogError = New LogException(ex.Source, ex.Message)
            ErrorLog.Add(LogError)
        End Try

    End Sub
#End Region
End Class
End Namespace
