Namespace fenlaVioVorgangsstatus

    ''' <summary>Which kind of order a status list or a Vorgangsstatus belongs to.</summary>
    Public Enum AnzeigeArt
        Regie
        Projekt
        Wartung
    End Enum

    ''' <summary>
    ''' One entry of a status list: its text, the number it is stored under, the original number and
    ''' status it stands for, its place in the list, and the entries below it.
    ''' </summary>
    Public Class Auftragsstatus
        Public Property Bezeichnung As String
        Public Property Nummer As Integer
        Public Property NummerOriginal As Integer
        Public Property StatusOriginal As Integer
        Public Property SortIndex As Integer
        Public Property Benutzerdefiniert As Boolean
        Public ReadOnly Property SubStatus As New List(Of Auftragsstatus)

        Public Sub AddSubStatus(ByVal status As Auftragsstatus)
            SubStatus.Add(status)
        End Sub

        Public Overrides Function ToString() As String
            Return Bezeichnung
        End Function
    End Class

End Namespace
