Option Strict On
Option Explicit On
Option Infer On

''' <summary>
''' Holds one user's reminder preferences.
''' </summary>
Public Class AktivitaetenMeldung

    Public Key As String = ""

    ''' <summary>
    ''' Gibt an ob der Meldedienst aktiv oder inkativ ist
    ''' </summary>
    Public Aktiv As Integer = 0
    ''' <summary>
    ''' Gibt an für welchen Benutzer diese Einstellungen gelten
    ''' </summary>
    Public BenutzerID As String = ""
    ''' <summary>
    ''' Gibt an, ob nur angemeldete BN Clients oder alle BN Clients eine Meldung erhalten sollen
    ''' </summary>
    Public ErinnerungsArt As Integer = 1
    ''' <summary>
    ''' Gibt an, wohin eine Meldung gesendet soll
    ''' </summary>
    Public ErinnerungsZiel As String = ""

    ''' <summary>
    ''' Gibt an ob der Meldedienst nur in einem gewissen Zeitfenster Meldungen erhalten soll und wann
    ''' </summary>
    Public ZeitfensterBeginn As Date
    Public ZeitfensterEnde As Date
    Public ZeitfensterAktiv As Boolean = False

    ''' <summary>
    ''' Gibt an, ob die Meldedienst nur für bestimmte Aktivitäten-Arten informieren soll
    ''' </summary>
    Public EinschränkungArtAktiv As Boolean = False

    ''' <summary>
    ''' Enthält die ArtenID, welche gemeldet werden sollen
    ''' </summary>
    Public EinschränkungArten() As String

    ''' <summary>
    ''' Gibt an ob die eigenen Aktivitäten gemeldet werden sollen
    ''' </summary>
    Public EigeneWVMelden As Integer = 0
    ''' <summary>
    ''' Gibt an ob man erinnert werden soll, wenn man nur Informiert wurde
    ''' </summary>
    Public InformierteMelden As Integer = 0

    ''' <summary>
    ''' Enthält die Prioritäten, wobei Einträge innerhalb EinschränkungArten() mit der Priorität in EinschränkungArtenPrios()
    ''' mit gleichem Index zueinander gehören, also EinschränkungArten(i) zu EinschränkungArtenPrios(i)
    ''' </summary>
    Public EinschränkungArtenPrios() As String

    ''' <summary>
    ''' Überprüft ob die angegebene ArtID in den EinschränkungenArten gelistet ist
    ''' </summary>
    ''' <param name="ArtId"></param>
    ''' <returns></returns>
    Public Function EinschränkungArtenContains(ArtId As String) As Boolean
        ' Compares by exact string equality. Throws if EinschränkungArten was never assigned.
        Dim ArtEnthalten As Boolean = False
        For Each item As String In EinschränkungArten
            If item = ArtId Then
                ArtEnthalten = True
                Exit For
            End If
        Next
        Return ArtEnthalten
    End Function
    ''' <summary>
    ''' gibt die Einstellung zurück, ab welcher Prioritätstufe diese Aktivitaet gemeldet werden soll.
    ''' z.B. 54 = Melden ab Prio A
    ''' </summary>
    ''' <param name="ArtId"></param>
    ''' <returns></returns>
    Public Function EinschränkungArtAbPrio(ArtId As String) As Integer
        ' 99 is returned when ArtId is not listed, has no entry at the same index in
        ' EinschränkungArtenPrios, or that entry is not an integer. Example: Arten {"3","7"} with
        ' Prios {"54"} gives 54 for "3" and 99 for "7".
        Dim abPrio As Integer = 99
        Dim intPos As Integer = -1

        For i As Integer = 0 To EinschränkungArten.Length - 1
            If EinschränkungArten(i) = ArtId Then
                intPos = i
                Exit For
            End If
        Next

        If intPos > -1 Then
            ' EinschränkungArtenPrios may be shorter than EinschränkungArten.
            If intPos <= EinschränkungArtenPrios.Length - 1 Then
                ' A failed TryParse sets abPrio to 0, so the default has to be restored.
                If Not Int32.TryParse(EinschränkungArtenPrios(intPos), abPrio) Then
                    abPrio = 99
                End If
            End If
        End If

        Return abPrio
    End Function

    ''' <summary>
    ''' Gibt an ob nicht angemeldete Benutzer angemeldet UND nicht via Inf.CNT-Center angemeldete Benutzer via eMail/SMS einen Termin erinnert bekommen sollen.
    ''' Dies ist dann der Fall, wenn sich der Benutzer an einem anderen Client angemeldet ist.
    ''' Anders gesagt: Wenn ein Benutzer via INF.CNT-Center angemeldet ist, sollen eigene Meldungen nicht via eMail versendet werden. 
    ''' </summary>
    Public SkipBecauseUserIsLoggedOnInfoCenter As Boolean = False

End Class
