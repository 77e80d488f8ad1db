''' <summary>
''' Appointment record that only holds data in public fields. New instances start with ID -1, empty
''' strings, WV True, and Privat and InternExtern False.
''' </summary>
Public Class Termin
    Public TerminID As Integer = -1
    Public Benutzer As String = ""
    Public TerminVon As Date
    Public TerminBis As Date
    Public WV As Boolean = True
    Public WVDatum As Date
    Public Kurzbezeichnung As String = ""
    Public Termintext As String = ""
    Public Adresse As String = ""
    Public Privat As Boolean = False
    Public InternExtern As Boolean = False
    Public Typ As String = ""
    Public Status As String = ""
End Class
