''' <summary>
''' Reminder record that only holds data in public fields. Aktiv starts at 0, ErinnerungsArt at 1,
''' and PersonalNr at -1.
''' </summary>
Public Class Terminerinnerung
    Public Key As String = ""
    Public Aktiv As Integer = 0
    Public BenutzerID As String = ""
    Public PersonalNr As Integer = -1
    Public ErinnerungsArt As Integer = 1
    Public ErinnerungsZiel As String = ""
    Public ZeitfensterBeginn As Date
    Public ZeitfensterEnde As Date
    Public ZeitfensterAktiv As Boolean = False
End Class
