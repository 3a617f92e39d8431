' Holds one rule row read by ExcelParser: a search string, a style, a default value, a MaxFinds
' limit and a running Founds count. Clear resets everything except MaxFinds.
Namespace OfficeModule
Public Class ExcelStyle
    Private _searchString As String
    Private _style As String
    Private _maxFinds As Long
    Private _currentFounds As Long
    Private _defaults As String

    ''' <summary>
    ''' MaxFinds is left as it was, so a limit read from the sheet survives a Clear.
    ''' </summary>
    Public Sub Clear()
        SearchString = String.Empty
        Style = String.Empty
        Defaults = String.Empty
        Founds = 0
    End Sub
    Public Property SearchString() As String
        Get
            Return _searchString
        End Get
        Set(ByVal value As String)
            _searchString = value
        End Set
    End Property

    Public Property Style() As String
        Get
            Return _style
        End Get
        Set(ByVal value As String)
            _style = value
        End Set
    End Property

    Public Property Defaults() As String
        Get
            Return _defaults
        End Get
        Set(ByVal value As String)
            _defaults = value
        End Set
    End Property

    ''' <summary>
    ''' Backed by _currentFounds; the parser never sets it, so it starts at 0.
    ''' </summary>
    Public Property Founds() As Long
        Get
            Return _currentFounds
        End Get
        Set(ByVal value As Long)
            _currentFounds = value
        End Set
    End Property


    ''' <summary>
    ''' Holds -1 when the parser found the sheet's third cell empty.
    ''' </summary>
    Public Property MaxFinds() As Long
        Get
            Return _maxFinds
        End Get
        Set(ByVal value As Long)
            _maxFinds = value
        End Set
    End Property


End Class
End Namespace
