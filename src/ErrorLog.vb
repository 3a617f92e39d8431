''' <summary>
''' Keeps LogException entries in one shared list through Add and Clear, and copies them in
''' insertion order into a Source/Message DataTable.
''' </summary>
Public Class ErrorLog

    ''' <summary>
    ''' Shared, so one log serves the whole process.
    ''' </summary>
    Private Shared _logException As New ArrayList()

    Private Shared Property LogException() As ArrayList
        Get
            Return _logException
        End Get
        Set(ByVal value As ArrayList)
            _logException = value
        End Set
    End Property
    Public Shared Sub Add(ByVal LogExcp As LogException)
        ' LogException here is the shared property, not the parameter's type.
        LogException.Add(LogExcp)
    End Sub

    Public Shared Sub Clear()
        LogException.Clear()
    End Sub

    ''' <summary>
    ''' This instance method reads the shared list, and an empty list gives a table with both
    ''' columns but no rows.
    ''' </summary>
    Public Function GetDataTableException() As DataTable
        Dim dt_Exception As New DataTable
        Dim logExcp As LogException

        dt_Exception.Columns.Add(New DataColumn("Source", GetType(String)))
        dt_Exception.Columns.Add(New DataColumn("Message", GetType(String)))

        ' Add accepts only LogException, so every entry casts.
        For counter As Int64 = 0 To LogException.Count - 1
            logExcp = CType(LogException(counter), LogException)
            dt_Exception.Rows.Add(logExcp.Source, logExcp.Message)
        Next

        Return dt_Exception

    End Function

End Class
