Imports System.Data.SQLite

Partial Module Module1

    ''' <summary>
    ''' UDB_ExecuteSQL with the values passed as parameters: the first value is @p0 in sql, the
    ''' second @p1, and so on.
    ''' </summary>
    Public Function UDB_ExecuteSQL(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable

        Dim cmd As New SQLiteCommand(sql, connUserDB)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.Add(New SQLiteParameter("@p" & i, values(i)))
        Next

        Dim reader As SQLiteDataReader = cmd.ExecuteReader()
        Dim dt As New DataTable
        dt.Load(reader)
        UDB_ExecuteSQL = dt

        IO.File.SetAttributes(Application.StartupPath & "\User\" & UserID & "\DB\" & UDB_File, IO.FileAttributes.ReadOnly)

    End Function

End Module
