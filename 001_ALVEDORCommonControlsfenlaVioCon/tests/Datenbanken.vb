Imports Mono.Data.Sqlite

''' <summary>Database files that the tests make from the library's schema, in a folder of their own.</summary>
Friend Module Datenbanken
    Public ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "fenlaVioControls.Tests")

    ''' <summary>Creates the database name.db anew from Datenbanken/name.sql and runs the statements in it.</summary>
    Public Sub Anlegen(ByVal name As String, ByVal ParamArray statements() As String)
        Directory.CreateDirectory(Ordner)
        Dim datei As String = Path.Combine(Ordner, name & ".db")
        File.Delete(datei)
        Using conn As New SqliteConnection("Data Source=" & datei)
            conn.Open()
            For Each statement As String In {File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Datenbanken", name & ".sql"))}.Concat(statements)
                Using cmd As New SqliteCommand(statement, conn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub
End Module
