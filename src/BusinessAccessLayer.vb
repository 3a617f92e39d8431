''' <summary>
''' Reports whether a file exists; an empty path gives False without checking.
''' </summary>
Public Class BusinessAccessLayer
    Public Shared Function IsFileExists(ByVal FilePath As String) As Boolean

        If FilePath <> String.Empty Then
            Return IO.File.Exists(FilePath)
        End If

    End Function

End Class
