Imports System.Data.SQLite

Partial Module Module1

    ''' <summary>
    ''' Like SDB_ExecuteSQL, with the values passed as parameters (@Name in the SQL).
    ''' </summary>
    Public Function SDB_ExecuteParamSQL(ByVal sql As String, ByVal ParamArray prm() As SQLiteParameter) As DataTable
        Dim cmd As New SQLiteCommand(sql, connSysDB)
        cmd.Parameters.AddRange(prm)
        Dim reader As SQLiteDataReader = cmd.ExecuteReader()
        Dim dt As New DataTable
        dt.Load(reader)
        IO.File.SetAttributes(Application.StartupPath & "\" & SDB_File, IO.FileAttributes.ReadOnly)
        Return dt
    End Function

    ''' <summary>
    ''' Like UDB_ExecuteSQL, with the values passed as parameters (@Name in the SQL).
    ''' </summary>
    Public Function UDB_ExecuteParamSQL(ByVal sql As String, ByVal ParamArray prm() As SQLiteParameter) As DataTable
        Dim cmd As New SQLiteCommand(sql, connUserDB)
        cmd.Parameters.AddRange(prm)
        Dim reader As SQLiteDataReader = cmd.ExecuteReader()
        Dim dt As New DataTable
        dt.Load(reader)
        IO.File.SetAttributes(Application.StartupPath & "\User\" & UserID & "\DB\" & UDB_File, IO.FileAttributes.ReadOnly)
        Return dt
    End Function

End Module
