' Keeps activity templates per user in one list, which is searched linearly by BenutzerID. A
' caller checks VorlageExists, then uses AddNewVorlage or UpdateExistingVorlage, and uses
' VorlageIsValid to decide whether a template is still fresh enough to use. getVorlage never
' returns Nothing; for an unknown user it returns a new, empty template.
Option Strict On
Option Explicit On

Public Class VorlagenCache
    Public AktualisertAm As Date
    Private myVorlagenCache As New ArrayList

    Public Function VorlageExists(ByVal BenutzerID As String) As Boolean
        Dim blnVorlageExists As Boolean = False
        For Each a As AktivitaetenVorlage In myVorlagenCache
            If a.BenutzerID = BenutzerID Then
                blnVorlageExists = True
                Exit For
            End If
        Next
        Return blnVorlageExists
    End Function

    Public Function VorlageIsValid(ByVal BenutzerID As String, ByVal TimerIntervalInMinutes As Integer) As Boolean
        Dim blnVorlageIsValid As Boolean = False
        For Each a As AktivitaetenVorlage In myVorlagenCache
            If a.BenutzerID = BenutzerID Then
                ' A three-minute margin is added to the timer interval. With a 10-minute interval,
                ' a template updated at most 13 minutes ago counts as valid.
                If a.AktualisiertAm >= Date.Now.AddMinutes((-TimerIntervalInMinutes) - 3) Then
                    blnVorlageIsValid = True
                Else
                    blnVorlageIsValid = False
                End If
                Exit For
            End If
        Next

        Return blnVorlageIsValid
    End Function

    ''' <summary>
    ''' No duplicate check is made. If a second entry for a user is added, lookups still find the
    ''' first one, so call this only when VorlageExists returned False.
    ''' </summary>
    Public Sub AddNewVorlage(ByVal myAktivitätenVorlage As AktivitaetenVorlage)
        myVorlagenCache.Add(myAktivitätenVorlage)
    End Sub

    Public Sub UpdateExistingVorlage(ByVal myAktivitätenVorlage As AktivitaetenVorlage)
        Dim counter As Integer = 0
        Dim index As Integer = 0
        For Each a As AktivitaetenVorlage In myVorlagenCache
            If a.BenutzerID = myAktivitätenVorlage.BenutzerID Then index = counter : Exit For
            counter += 1
        Next

        ' The old entry is removed and the new one is appended, so an updated template moves to
        ' the end of the list.
        myVorlagenCache.RemoveAt(index)
        myVorlagenCache.Add(myAktivitätenVorlage)
    End Sub

    Public Function getVorlage(ByVal BenutzerId As String) As AktivitaetenVorlage
        ' When no entry matches, this empty template, whose BenutzerID is "", is returned.
        Dim myAktivitätenVorlage As New AktivitaetenVorlage
        For Each a As AktivitaetenVorlage In myVorlagenCache
            If a.BenutzerID = BenutzerId Then
                myAktivitätenVorlage = a
                Exit For
            End If
        Next
        Return myAktivitätenVorlage
    End Function
End Class


Public Class AktivitaetenVorlage
    Public BenutzerID As String = ""
    Public Aktualisiert As Boolean = False
    ''' <summary>
    ''' VorlageCache.VorlageIsValid compares this against the current time, so it must be set
    ''' whenever the template is refreshed.
    ''' </summary>
    Public AktualisiertAm As Date
    ''' <summary>
    ''' Vorlage für die Liste der Aktivitäten-IDs
    ''' </summary>
    Public alAktivitätenIds As New ArrayList

    ''' <summary>
    ''' Key = AktivitätsID
    ''' Value = Liste von Aktivitäten
    ''' </summary>
    Public alAktivitäten As New Dictionary(Of Integer, List(Of Aktivität))

End Class
