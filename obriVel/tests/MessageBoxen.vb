Imports System.Windows.Forms

''' <summary>Message boxes in tests: each is closed as soon as it shows, and its caption kept.</summary>
Friend Module MessageBoxen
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
