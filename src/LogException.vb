
''' <summary>
''' Holds the source and message of a caught exception as two settable strings, which the
''' constructor sets through the properties; WordParser.ProcessDocument builds one for each
''' exception it catches and adds it to ErrorLog.
''' </summary>
Public Class LogException
    Private _source As String
    Private _message As String

    Sub New(ByVal Source As String, ByVal Message As String)
        Me.Source = Source
        Me.Message = Message
    End Sub

    Public Property Source() As String
        Get
            Return _source
        End Get
        Set(ByVal value As String)
            _source = value
        End Set
    End Property

    Public Property Message() As String
        Get
            Return _message
        End Get
        Set(ByVal value As String)
            _message = value
        End Set
    End Property

End Class
