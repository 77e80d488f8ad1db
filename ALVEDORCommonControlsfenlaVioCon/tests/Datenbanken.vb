Imports Mono.Data.Sqlite

''' <summary>Database files that the tests make from the library's schema, in a folder of their own.</summary>
Friend Module Datenbanken
    Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "fenlaVioControls.Tests")

    ''' <summary>Creates the database name.db anew from Datenbanken/name.sql, where there is one, and runs the statements in it.</summary>
    Public Sub Anlegen(ByVal name As String, ByVal ParamArray statements() As String)
        Directory.CreateDirectory(Ordner)
        Dim datei As String = Path.Combine(Ordner, name & ".db")
        File.Delete(datei)
        Using conn As New SqliteConnection("Data Source=" & datei)
            conn.Open()
            Dim schema As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Datenbanken", name & ".sql")
            For Each statement As String In If(File.Exists(schema), {File.ReadAllText(schema)}, {}).Concat(statements)
                Using cmd As New SqliteCommand(statement, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub
End Module
