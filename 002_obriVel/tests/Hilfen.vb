Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' Helpers of the tests: the database that stubs/start.sh provides through the SQL Server stand-in,
''' and message boxes that are closed as soon as they show.
''' </summary>
Friend Module Hilfen
    Public Const ConnectionString As String = "Data Source=127.0.0.1,14330;Initial Catalog=obrivel;uid=obrivel;pwd=obrivel;"

    Public Function Sql(ByVal statement As String) As Object
        Using conn As New SqlConnection(ConnectionString), cmd As New SqlCommand(statement, conn)
            conn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Runs the action and returns the captions of the message boxes it showed.</summary>
    Public Function MessageBoxTitel(ByVal action As Action) As List(Of String)
        Dim titel As New List(Of String)
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If f.GetType().Name = "MessageBoxForm" Then
                                           titel.Add(f.Text)
                                           f.Close()
                                       End If
                                   Next
                               End Sub
            t.Start()
            action()
        End Using
        Return titel
    End Function
End Module
