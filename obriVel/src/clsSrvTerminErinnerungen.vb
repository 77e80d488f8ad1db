' Collects appointment reminders from the database and sends them by SMS through a web service or
' by e-mail. starteErinnerungslauf drives a run. First it calls getTerminerinnerungen, which reads
' each user's reminder settings and uses getKorrBenutzerDic to map user IDs to personnel numbers.
' Then it calls sucheTermineMitErinnerung for each setting, which finds appointments whose
' follow-up time fell inside the last timer interval. Last, sucheSMSTerminErinnerungen sends
' customer SMS reminders built from a placeholder template. The record in
' oDictionaryWithLimitedSizeList lives on the instance, so repeats are only suppressed against
' earlier runs when the same instance is reused.
Imports System.Data.SqlClient
Imports ALVEDOR.Common.fenlaVioServerDienst.fenlaVioServiceBasis
Imports System.Windows.Forms
Imports obriVel.de.alvedor_online.webservice.sms

Public Class clsSrvTerminErinnerungen
    Private SQLConnectionString As String = ""
    ''' <summary>
    ''' Overwritten by the constructor. It sets how far back sucheTermineMitErinnerung looks for due
    ''' appointments.
    ''' </summary>
    Private TimerIntervalInMinutes As Integer = 10
    Private Const ProgName As String = "Erinnerungsdienst Termine"

    ''' <summary>
    ''' Placeholder names as they appear in the reminder template, where each is wrapped in braces,
    ''' e.g. "{Betreff}". Each array position must match the value of the same name in the
    ''' Platzhalter enum.
    ''' </summary>
    Private sPlatzhalter() As String = {"Datum_Beginn", "Datum_Ende", "Uhrzeit_Beginn", "Uhrzeit_Ende", "Monteurname", "Betreff", "Auftragsnummer", "Kundenname", "Briefanrede", "Strasse", "Plz", "Ort", "Fixtermin_Ja"}

    Dim myObjSettings As cls_Settings

    ''' <summary>
    ''' Each value is an index into sPlatzhalter. A new placeholder must be appended to both at the
    ''' same position, or lookups return the wrong name.
    ''' </summary>
    Private Enum Platzhalter
        Datum_Beginn = 0
        Datum_Ende = 1
        Uhrzeit_Beginn = 2
        Uhrzeit_Ende = 3
        Monteurname = 4
        Betreff = 5
        Auftragsnummer = 6
        Kundenname = 7
        Briefanrede = 8
        Strasse = 9
        Plz = 10
        Ort = 11
        Fixtermin_Ja = 12
    End Enum

    ''' <summary>
    ''' Records which appointments were already sent per user key. It is an instance field, so it
    ''' keeps its entries between runs of the same object.
    ''' </summary>
    Private oDictionaryWithLimitedSizeList As New clsDictionaryWithLimitedSizeList

    Public Sub New(ByVal sSQLConnectionString As String, ByVal iTimerIntervalInMS As Double, ByVal objSettings As cls_Settings)
        MyBase.New()
        SQLConnectionString = sSQLConnectionString
        ' Converts the timer interval from milliseconds to whole minutes. For example, 600000 ms
        ' gives 600000 / 1000 / 60 = 10. CInt rounds, so 90000 ms (1.5) becomes 2.
        TimerIntervalInMinutes = CInt(iTimerIntervalInMS / 1000 / 60)
        myObjSettings = objSettings
    End Sub

    Public Sub starteErinnerungslauf()
        ' Hole Liste aller User die aktuell zum Empfang von Terminerinnerungen eingestellt sind
        Dim myTerminerinnerungen As ArrayList = getTerminerinnerungen()
        Dim myTerminerinnerung As Terminerinnerung

        ' Für alle erhaltenen Erinnerungen sende die Erinnerung
        If myTerminerinnerungen.Count > 0 Then
            ' Each reminder setting is queried separately with its own connection. A failure for
            ' one user is logged inside sucheTermineMitErinnerung and does not stop the others.
            For Each myTerminerinnerung In myTerminerinnerungen
                sucheTermineMitErinnerung(myTerminerinnerung)
            Next
        End If

        ' Suche SMS-Terminerinnerungen für Kunden
        sucheSMSTerminErinnerungen()
    End Sub

    ''' <summary>
    ''' Builds the list of reminder settings that should fire in this run. Each row whose GrdNummer
    ''' starts with 'ICRemindTer' holds one setting as a comma- or semicolon-separated string. The
    ''' setting is kept only if it is active and, where a time window is enabled, the current time
    ''' lies inside that window.
    ''' </summary>
    Private Function getTerminerinnerungen() As ArrayList
        Dim KorrBenutzerDic As New Dictionary(Of String, Integer)
        ' If the Personal query fails, this dictionary is empty and no reminder gets a PersonalNr
        ' from it.
        KorrBenutzerDic = getKorrBenutzerDic()

        Dim oTerminerinnerungen As New ArrayList

        ' A parse error on any row, such as a non-numeric Aktiv or an unparsable date, leaves the
        ' whole loop. Reminders added before that row are still returned.
        Try
            Dim mySqlConnection As New SqlConnection(SQLConnectionString)
            Dim mySqlCommand As New SqlCommand("SELECT GrdNummer, GrdInhalt FROM GrdFelde WHERE GrdNummer LIKE 'ICRemindTer%'", mySqlConnection)
            Dim mySqlDataReader As SqlDataReader

            mySqlConnection.Open()
            Using (mySqlConnection)
                mySqlDataReader = mySqlCommand.ExecuteReader()
                If mySqlDataReader.HasRows Then
                    While mySqlDataReader.Read()

                        ' Rows with a NULL content are skipped entirely.
                        If mySqlDataReader.GetValue(1) IsNot DBNull.Value Then
                            Dim myTerminerinnerung As New Terminerinnerung()
                            myTerminerinnerung.Key = CStr(mySqlDataReader.GetValue(0))
                            Dim sTermininfo As String = CStr(mySqlDataReader.GetValue(1))
                            ' Commas are tried first. Only if that yields fewer than 7 parts is
                            ' the string split on semicolons instead. A string with fewer than 7
                            ' parts either way is ignored.
                            Dim aTerminInfo() As String = sTermininfo.Split(","c)
                            If aTerminInfo.Length < 7 Then
                                aTerminInfo = sTermininfo.Split(";"c)
                            End If
                            ' The field order is Aktiv, BenutzerID, ErinnerungsArt, target, window
                            ' start, window end and window flag. Any parts beyond the seventh are
                            ' not read.
                            If aTerminInfo.Length >= 7 Then
                                myTerminerinnerung.Aktiv = Integer.Parse(aTerminInfo(0))
                                myTerminerinnerung.BenutzerID = aTerminInfo(1)
                                ' The PersonalNr is set only for users found in the Personal
                                ' table. Otherwise it keeps the value the Terminerinnerung object
                                ' starts with.
                                If KorrBenutzerDic.ContainsKey(myTerminerinnerung.BenutzerID) = True Then
                                    myTerminerinnerung.PersonalNr = KorrBenutzerDic.Item(myTerminerinnerung.BenutzerID)
                                End If
                                myTerminerinnerung.ErinnerungsArt = Integer.Parse(aTerminInfo(2))
                                myTerminerinnerung.ErinnerungsZiel = aTerminInfo(3)
                                myTerminerinnerung.ZeitfensterBeginn = Date.Parse(aTerminInfo(4))
                                myTerminerinnerung.ZeitfensterEnde = Date.Parse(aTerminInfo(5))
                                ' Only the exact text "1" enables the time window. Any other value
                                ' disables it.
                                Select Case aTerminInfo(6)
                                    Case "0"
                                        myTerminerinnerung.ZeitfensterAktiv = False
                                    Case "1"
                                        myTerminerinnerung.ZeitfensterAktiv = True
                                    Case Else
                                        myTerminerinnerung.ZeitfensterAktiv = False
                                End Select

                                ' SMS targets (type 1) are normalized once here, so
                                ' sendeTerminErinnerung passes them to the SMS service unchanged.
                                ' E-mail targets (type 2) stay as stored.
                                Select Case myTerminerinnerung.ErinnerungsArt
                                    Case 1
                                        myTerminerinnerung.ErinnerungsZiel = normalizeHandyNr(myTerminerinnerung.ErinnerungsZiel)
                                    Case 2

                                End Select

                                ' Aktiv 1 fires on every run. Aktiv 2 fires only while the ICLog
                                ' entry for this user in the base data is empty. Any other value,
                                ' including 0, is never added.
                                Select Case myTerminerinnerung.Aktiv
                                    Case 0

                                    Case 1 ' Erinnerung ist aktiv
                                        ' Without a window the reminder is always included. With a
                                        ' window, the check is strict: the start must be before
                                        ' now and the end after now.
                                        If myTerminerinnerung.ZeitfensterAktiv = False Then
                                            oTerminerinnerungen.Add(myTerminerinnerung)
                                        Else
                                            ' Nur wenn sich im richtigen Zeitfenster wird ein Tagesempfang aufgenommen
                                            If myTerminerinnerung.ZeitfensterAktiv = True And (myTerminerinnerung.ZeitfensterBeginn < Date.Now) And (myTerminerinnerung.ZeitfensterEnde > Date.Now) Then
                                                oTerminerinnerungen.Add(myTerminerinnerung)
                                            End If
                                        End If
                                    Case 2 ' Erinnerung ist einmalig
                                        ' Reads the per-user base-data value "ICLog" plus
                                        ' BenutzerID. Only an empty result lets a type-2 reminder
                                        ' through.
                                        Dim sLogEintrag As String = clsSrvBasis.getGrunddatenValue("ICLog" & myTerminerinnerung.BenutzerID)
                                        If sLogEintrag = "" Then
                                            If myTerminerinnerung.ZeitfensterAktiv = False Then
                                                oTerminerinnerungen.Add(myTerminerinnerung)
                                            Else
                                                ' Nur wenn sich im richtigen Zeitfenster wird ein Tagesempfang aufgenommen
                                                If myTerminerinnerung.ZeitfensterAktiv = True And (myTerminerinnerung.ZeitfensterBeginn < Date.Now) And (myTerminerinnerung.ZeitfensterEnde > Date.Now) Then
                                                    oTerminerinnerungen.Add(myTerminerinnerung)
                                                End If
                                            End If
                                        End If
                                End Select
                            End If
                        End If
                    End While
                End If
                ' The reader is closed before Using disposes the connection.
                mySqlDataReader.Close()
            End Using

        Catch ex As Exception
            Call clsEventLogger.logEvent(ex, "Problem beim Lesen der Benutzereinstellungen aus den Grunddaten (aktive Terminerinnerungen).", ProgName)
        End Try

        Return oTerminerinnerungen
    End Function

    ''' <summary>
    ''' Maps each BenutzerID from the Personal table to its numeric PersonalNr.
    ''' sucheTermineMitErinnerung uses the number to also match appointments assigned under that
    ''' personnel number.
    ''' </summary>
    Private Function getKorrBenutzerDic() As Dictionary(Of String, Integer)
        Dim KorrBenutzerDic As New Dictionary(Of String, Integer)

        Try
            Dim mySqlConnection As New SqlConnection(SQLConnectionString)
            ' Rows with an empty BenutzerID are excluded in SQL. Rows with NULL in either column
            ' are skipped below.
            Dim mySqlCommand As New SqlCommand("SELECT BenutzerID, PersonalNr FROM Personal WHERE BenutzerID <> ''", mySqlConnection)
            Dim mySqlDataReader As SqlDataReader

            mySqlConnection.Open()
            Using (mySqlConnection)
                mySqlDataReader = mySqlCommand.ExecuteReader()
                If mySqlDataReader.HasRows Then
                    While mySqlDataReader.Read()

                        If mySqlDataReader.GetValue(0) IsNot DBNull.Value Then
                            If mySqlDataReader.GetValue(1) IsNot DBNull.Value Then
                                Dim sKey As String = mySqlDataReader.GetValue(0).ToString
                                Dim sValue As String = mySqlDataReader.GetValue(1).ToString
                                Dim iValue As Integer = -1
                                ' A PersonalNr that does not parse as an integer is dropped. For a
                                ' BenutzerID that appears twice, the first row read wins.
                                If Integer.TryParse(sValue, iValue) = True Then
                                    If KorrBenutzerDic.ContainsKey(sKey) = False Then
                                        KorrBenutzerDic.Add(sKey, iValue)
                                    End If
                                End If
                            End If
                        End If
                    End While
                End If
                mySqlDataReader.Close()
            End Using

        Catch ex As Exception
            Call clsEventLogger.logEvent(ex, "Problem beim Lesen der Korrespondierenden Benutzer aus der Personal-Tabelle (aktive Terminerinnerungen).", ProgName)
        End Try

        Return KorrBenutzerDic
    End Function

    ''' <summary>
    ''' Sends SMS reminders to customers for appointments whose reminder date has passed and that
    ''' are not yet marked as sent. The text comes from the template in the settings, with its
    ''' placeholders filled per appointment. It returns False only when an exception aborted the
    ''' run.
    ''' </summary>
    Private Function sucheSMSTerminErinnerungen() As Boolean
        Dim bGoon As Boolean = True

        ' Three connections are needed because myConn holds an open reader for the whole loop.
        ' Lookups run on myConn2 and status updates on myConn3, since a SqlConnection normally
        ' serves one open reader at a time.
        Dim myConn As SqlConnection = Nothing
        Dim myConn2 As SqlConnection = Nothing
        Dim myConn3 As SqlConnection = Nothing

        Try
            myConn = New SqlConnection(SQLConnectionString)
            myConn2 = New SqlConnection(SQLConnectionString)
            myConn3 = New SqlConnection(SQLConnectionString)

            Dim myCommand As SqlCommand
            Dim myReader As SqlDataReader

            Dim myCommand2 As SqlCommand
            Dim myreader2 As SqlDataReader

            ' Column indices used below: 1 Typ, 3 Kurzbezeichnung, 7 WVDatum, 8 TerminVon, 9
            ' TerminBis, 14 and 18 Adresse, 17 TypNr, 19 TerminArt, 20 WartTerminNr and 21 the
            ' customer phone number. Columns 4 and 16 are constant empty strings.
            Dim SQLStm As String = "SELECT MontStrgTermine.TerminID, MontStrgTermine.Typ, MontStrgTermine.Status, MontStrgTermine.Kurzbezeichnung, '' as PersNr, MontStrgTermine.TerminSerieID, MontStrgTermine.WV, MontStrgTermine.WVDatum, MontStrgTermine.TerminVon, MontStrgTermine.TerminBis, MontStrgTermine.Private, MontStrgTermine.InternExtern, MontStrgTermine.BStatus, MontStrgTermine.BTyp, MontStrgTermine.Adresse, MontStrgTermine.Beschreibung, '' as Name,MontStrgTermine.TypNr,MontStrgTermine.Adresse,MontStrgTermine.TerminArt,MontStrgTermine.WartTerminNr,  MontStrgTermine.KundenTerminErinnerungEmpfaenger FROM MontStrgTermine "
            ' Selects appointments that have the customer reminder enabled, have a status below 4,
            ' have an empty or NULL sent marker and have a reminder date at or before now. Setting
            ' the marker after a successful send is what keeps a row from being picked up again.
            SQLStm = SQLStm & "WHERE (MontStrgTermine.KundenTerminErinnerungAktiv = 1) AND MontStrgTermine.Status<4 AND isnull(MontStrgTermine.KundenTerminErinnerungErfolgreichVersendet,'') = '' AND (MontStrgTermine.KundenTerminErinnerungDatum <=  @Jetzt) "
            myCommand = New SqlCommand(SQLStm, myConn)
            myCommand.Parameters.AddWithValue("@Jetzt", Date.Now)

            myConn.Open()
            ' myConn3 is opened up front because it is used for updates while the reader on myConn
            ' is still open. myConn2 is opened only when needed.
            myConn3.Open()
            Using (myConn)
                myReader = myCommand.ExecuteReader()

                If myReader.HasRows Then
                    While myReader.Read()
                        Dim myTermin As New Termin()
                        ' TerminID is parsed without a NULL check. Any failure here ends the whole
                        ' run through the Catch.
                        myTermin.TerminID = Integer.Parse(myReader.GetValue(0).ToString())
                        If myReader.GetValue(1) IsNot DBNull.Value Then
                            myTermin.Typ = CStr(myReader.GetValue(1).ToString())
                        End If
                        If myReader.GetValue(2) IsNot DBNull.Value Then
                            myTermin.Status = CStr(myReader.GetValue(2).ToString())
                        End If
                        If myReader.GetValue(3) IsNot DBNull.Value Then
                            myTermin.Kurzbezeichnung = CStr(myReader.GetValue(3).ToString())
                        End If
                        If myReader.GetValue(4) IsNot DBNull.Value Then
                            myTermin.Benutzer = CStr(myReader.GetValue(4).ToString())
                        End If
                        If myReader.GetValue(8) IsNot DBNull.Value Then
                            myTermin.TerminVon = Date.Parse(myReader.GetValue(8).ToString())
                        End If
                        If myReader.GetValue(9) IsNot DBNull.Value Then
                            myTermin.TerminBis = Date.Parse(myReader.GetValue(9).ToString())
                        End If
                        If myReader.GetValue(7) IsNot DBNull.Value Then
                            myTermin.WV = True
                            myTermin.WVDatum = Date.Parse(myReader.GetValue(7).ToString())
                        End If
                        If myReader.GetValue(14) IsNot DBNull.Value Then
                            myTermin.Adresse = CStr(myReader.GetValue(14).ToString())
                        End If

                        ' Each row starts from a fresh copy of the template, so replacements never
                        ' carry over between appointments.
                        Dim sTerminText As String = myObjSettings.Erinnerungstext

                        If myReader.GetValue(8) IsNot DBNull.Value Then
                            ' The date and time use the short formats of the current culture. A
                            ' NULL start blanks both placeholders.
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Datum_Beginn) & "}", Date.Parse(myReader.GetValue(8).ToString()).ToShortDateString)
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Uhrzeit_Beginn) & "}", Date.Parse(myReader.GetValue(8).ToString()).ToShortTimeString)
                        Else
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Datum_Beginn) & "}", "")
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Uhrzeit_Beginn) & "}", "")
                        End If

                        If myReader.GetValue(9) IsNot DBNull.Value Then
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Datum_Ende) & "}", Date.Parse(myReader.GetValue(9).ToString()).ToShortDateString)
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Uhrzeit_Ende) & "}", Date.Parse(myReader.GetValue(9).ToString()).ToShortTimeString)
                        Else
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Datum_Ende) & "}", "")
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Uhrzeit_Ende) & "}", "")
                        End If

                        ' The installer lookup runs only when the template actually contains
                        ' {Monteurname}, which saves one query per appointment otherwise.
                        If sTerminText.Contains("{" & Me.sPlatzhalter(Platzhalter.Monteurname) & "}") Then
                            Dim sMonteure As String = ""

                            ' Only staff with PersArt 1 on this appointment are listed. The
                            ' TerminID is an integer read from the database, so it is appended
                            ' directly to the SQL text.
                            Dim SQLStm3 As String = "SELECT Personal.Name from MontStrgPers INNER JOIN Personal ON Personal.PersonalNr = MontStrgPers.PersNr WHERE MontstrgPers.PersArt=1 AND MontStrgPers.fkTerminID =" & myTermin.TerminID.ToString
                            ' myConn2 is opened on first use and then reused for every later
                            ' lookup in this run.
                            If myConn2.State <> ConnectionState.Open Then
                                myConn2.Open()
                            End If
                            myCommand2 = New SqlCommand(SQLStm3, myConn2)
                            myreader2 = myCommand2.ExecuteReader
                            If myreader2.HasRows Then
                                While myreader2.Read
                                    ' Names are joined with ", ". For staff named A and B the
                                    ' result is "A, B". NULL names are skipped, and no matches
                                    ' give an empty string.
                                    If sMonteure.Length = 0 Then
                                        If myreader2.GetValue(0) IsNot DBNull.Value Then
                                            sMonteure = myreader2.GetValue(0).ToString
                                        End If
                                    Else
                                        If myreader2.GetValue(0) IsNot DBNull.Value Then
                                            sMonteure = sMonteure & ", " & myreader2.GetValue(0).ToString
                                        End If
                                    End If
                                End While
                            End If
                            myreader2.Close()
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Monteurname) & "}", sMonteure)
                        End If

                        ' The subject placeholder is filled from Kurzbezeichnung.
                        If myReader.GetValue(3) IsNot DBNull.Value Then
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Betreff) & "}", myReader.GetValue(3).ToString)
                        Else
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Betreff) & "}", "")
                        End If

                        ' For types "R" and "P" the order number comes from TypNr. For "W" it
                        ' comes from WartTerminNr, or falls back to TypNr when that is NULL or
                        ' empty. Every other type, or a NULL type, blanks the placeholder.
                        If myReader.GetValue(1) IsNot DBNull.Value Then
                            If myReader.GetValue(1).ToString() = "R" Or myReader.GetValue(1).ToString() = "P" Then
                                If myReader.GetValue(17) IsNot DBNull.Value Then
                                    sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Auftragsnummer) & "}", myReader.GetValue(17).ToString)
                                Else
                                    sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Auftragsnummer) & "}", "")
                                End If
                            ElseIf myReader.GetValue(1).ToString() = "W" Then
                                If myReader.GetValue(20) Is DBNull.Value OrElse myReader.GetValue(20).ToString = "" Then
                                    If myReader.GetValue(17) IsNot DBNull.Value Then
                                        sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Auftragsnummer) & "}", myReader.GetValue(17).ToString)
                                    Else
                                        sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Auftragsnummer) & "}", "")
                                    End If
                                Else
                                    If myReader.GetValue(20) IsNot DBNull.Value Then
                                        sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Auftragsnummer) & "}", myReader.GetValue(20).ToString)
                                    Else
                                        sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Auftragsnummer) & "}", "")
                                    End If
                                End If
                            Else
                                sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Auftragsnummer) & "}", "")
                            End If
                        Else
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Auftragsnummer) & "}", "")
                        End If
                        ' Column 18 is the Adresse field, used here as the AdrNrGes key of the
                        ' address table.
                        If myReader.GetValue(18) IsNot DBNull.Value Then
                            Dim sAdrID As String = myReader.GetValue(18).ToString
                            ' This test looks for the bare placeholder names without braces. Any
                            ' of those words anywhere in the text triggers the address query.
                            If sAdrID.Length > 0 And (sTerminText.Contains(Me.sPlatzhalter(Platzhalter.Kundenname)) Or
                                                      sTerminText.Contains(Me.sPlatzhalter(Platzhalter.Briefanrede)) Or
                                                      sTerminText.Contains(Me.sPlatzhalter(Platzhalter.Strasse)) Or
                                                      sTerminText.Contains(Me.sPlatzhalter(Platzhalter.Plz)) Or
                                                      sTerminText.Contains(Me.sPlatzhalter(Platzhalter.Ort))) Then
                                Dim sAddressInfo As String = ""
                                sAddressInfo = "SELECT [AdrNrGes],[Name],[Vorname],[Strasse],adrOrte.Ort,adrOrte.PLZ,adrBriefanreden.BriefAnrede " &
                                                " FROM (adrAdressen left outer join adrOrte on adrAdressen.Ort=adrOrte.OrtID) left outer join adrBriefAnreden on adrBriefAnreden.BriefAnredeID=adrAdressen.Briefanrede where adrAdressen.AdrNrGes=@AdrNrGes "
                                If myConn2.State <> ConnectionState.Open Then
                                    myConn2.Open()
                                End If
                                myCommand2 = New SqlCommand(sAddressInfo, myConn2)
                                myCommand2.Parameters.AddWithValue("@AdrNrGes", sAdrID)
                                myreader2 = myCommand2.ExecuteReader
                                ' Only the first matching address row is used.
                                If myreader2.HasRows Then
                                    myreader2.Read()
                                    ' The customer name is Name, followed by ", " and Vorname when
                                    ' Vorname is not empty. For example, Name "Muster" and Vorname
                                    ' "Eva" give "Muster, Eva".
                                    Dim sUserNameKomplett As String = ""
                                    If myreader2.GetValue(1) IsNot DBNull.Value Then
                                        sUserNameKomplett = myreader2.GetValue(1).ToString
                                    End If
                                    If myreader2.GetValue(2) IsNot DBNull.Value Then
                                        If myreader2.GetValue(2).ToString.Length > 0 Then
                                            sUserNameKomplett = sUserNameKomplett & ", " & myreader2.GetValue(2).ToString
                                        End If
                                    End If
                                    sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Kundenname) & "}", sUserNameKomplett) ' Kundenname
                                    If myreader2.GetValue(6) IsNot DBNull.Value Then
                                        sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Briefanrede) & "}", myreader2.GetValue(6).ToString) 'Briefanrede
                                    Else
                                        sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Briefanrede) & "}", "")
                                    End If
                                    If myreader2.GetValue(3) IsNot DBNull.Value Then
                                        sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Strasse) & "}", myreader2.GetValue(3).ToString) 'Strasse 
                                    Else
                                        sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Strasse) & "}", "")
                                    End If
                                    If myreader2.GetValue(5) IsNot DBNull.Value Then
                                        sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Plz) & "}", myreader2.GetValue(5).ToString) 'PLZ Adresse
                                    Else
                                        sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Plz) & "}", "")
                                    End If
                                    If myreader2.GetValue(4) IsNot DBNull.Value Then
                                        sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Ort) & "}", myreader2.GetValue(4).ToString) 'Ort Adresse
                                    Else
                                        sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Ort) & "}", "")
                                    End If
                                Else
                                    ' With no address found, all five address placeholders are
                                    ' blanked, so no raw {…} markers reach the SMS.
                                    sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Kundenname) & "}", "")
                                    sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Briefanrede) & "}", "")
                                    sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Strasse) & "}", "")
                                    sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Plz) & "}", "")
                                    sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Ort) & "}", "")
                                End If
                                myreader2.Close()
                            Else
                                sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Kundenname) & "}", "")
                                sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Briefanrede) & "}", "")
                                sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Strasse) & "}", "")
                                sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Plz) & "}", "")
                                sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Ort) & "}", "")
                            End If
                        Else 'Adr.KundenNummer leer
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Kundenname) & "}", "")
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Briefanrede) & "}", "")
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Strasse) & "}", "")
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Plz) & "}", "")
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Ort) & "}", "")
                        End If
                        ' A TerminArt of exactly "X" yields "Ja". Every other value, and NULL,
                        ' yields "Nein".
                        If myReader.GetValue(19) IsNot DBNull.Value Then
                            If myReader.GetValue(19).ToString() = "X" Then
                                sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Fixtermin_Ja) & "}", "Ja")
                            Else
                                sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Fixtermin_Ja) & "}", "Nein")
                            End If
                        Else
                            sTerminText = sTerminText.Replace("{" & Me.sPlatzhalter(Platzhalter.Fixtermin_Ja) & "}", "Nein")
                        End If

                        myTermin.Termintext = sTerminText

                        Dim sEmpfaengerNr As String = ""

                        ' The recipient number is normalized the same way as user SMS targets. A
                        ' NULL or empty number leaves sEmpfaengerNr empty.
                        If myReader.GetValue(21) IsNot DBNull.Value Then
                            sEmpfaengerNr = myReader.GetValue(21).ToString()
                            sEmpfaengerNr = normalizeHandyNr(sEmpfaengerNr)
                        End If

                        If sEmpfaengerNr.Length > 0 Then
                            ' The appointment is marked as sent only after the SMS service reports
                            ' success. Failed sends stay unmarked and are tried again on the next
                            ' run.
                            If sendeTerminErinnerung(sEmpfaengerNr, 1, myTermin) = True Then
                                Dim myCommand3 As New SqlCommand
                                myCommand3.Connection = myConn3
                                ' Writing "Ja" makes the row fail the empty-marker condition of
                                ' the selection query from now on.
                                myCommand3.CommandText = "update MontStrgTermine SET KundenTerminErinnerungErfolgreichVersendet = @KundenTerminErinnerungErfolgreichVersendet where TerminID = @TerminID"
                                myCommand3.Parameters.AddWithValue("@KundenTerminErinnerungErfolgreichVersendet", "Ja")
                                myCommand3.Parameters.AddWithValue("@TerminID", myTermin.TerminID)
                                myCommand3.ExecuteNonQuery()
                            End If
                        Else
                            ' Nothing is marked here, so an appointment without a number is logged
                            ' again on every run until its reminder is disabled or a number is
                            ' entered.
                            Call clsEventLogger.logEvent(New Exception("Keine Handynummer angegeben bei Terminerinnerung für Kunden"), "Keine Handynummer angegeben bei Terminerinnerung für Kunden", ProgName)
                        End If
                    End While
                End If
            End Using
            ' This runs after Using has disposed myConn.
            myReader.Close()

        Catch ex As Exception
            ' An exception ends the whole run, and any appointments not yet reached wait for the
            ' next run.
            bGoon = False
            Call clsEventLogger.logEvent(ex, "Problem beim Lesen der Termine aus der Termindatenbank.", ProgName)
        Finally
            ' All three connections are closed here whether the run succeeded or failed. myConn2
            ' and myConn3 are not covered by any Using.
            If Not myConn Is Nothing Then
                If myConn.State = ConnectionState.Open Then
                    myConn.Close()
                End If
            End If
            If Not myConn2 Is Nothing Then
                If myConn2.State = ConnectionState.Open Then
                    myConn2.Close()
                End If
            End If
            If Not myConn3 Is Nothing Then
                If myConn3.State = ConnectionState.Open Then
                    myConn3.Close()
                End If
            End If
        End Try

        Return bGoon
    End Function

    ''' <summary>
    ''' Finds the appointments of one reminder setting whose follow-up time lies in the recent
    ''' window and sends each one that has not been sent for this user key yet. It returns False
    ''' only when an exception occurred.
    ''' </summary>
    Private Function sucheTermineMitErinnerung(ByVal myTerminerinnerung As Terminerinnerung) As Boolean
        Dim bGoon As Boolean = True

        Try
            Dim myConn As New SqlConnection(SQLConnectionString)
            Dim myCommand As SqlCommand
            Dim myReader As SqlDataReader
            Dim SQLStm As String = "SELECT MontStrgTermine.TerminID, MontStrgTermine.Typ, MontStrgTermine.Status, MontStrgTermine.Kurzbezeichnung, MontStrgPers.PersNr, MontStrgTermine.TerminSerieID, MontStrgTermine.WV, MontStrgTermine.WVDatum, MontStrgTermine.TerminVon, MontStrgTermine.TerminBis, MontStrgTermine.Private, MontStrgTermine.InternExtern, MontStrgTermine.BStatus, MontStrgTermine.BTyp, MontStrgTermine.Adresse, MontStrgTermine.Beschreibung FROM MontStrgTermine INNER JOIN MontStrgPers ON MontStrgTermine.TerminID = MontStrgPers.fkTerminID "
            ' With a non-negative PersonalNr, the query also matches appointments where the person
            ' is assigned with PersArt 1 under that number. Otherwise it matches only PersArt 0
            ' entries under the BenutzerID.
            If myTerminerinnerung.PersonalNr >= 0 Then
                SQLStm = SQLStm & "WHERE (((MontStrgPers.PersNr = @BenutzerID) AND (MontStrgPers.PersArt = 0)) OR ((MontStrgPers.PersNr = @PersonalNr) AND (MontStrgPers.PersArt = 1))) "
            Else
                SQLStm = SQLStm & "WHERE ((MontStrgPers.PersNr = @BenutzerID) AND (MontStrgPers.PersArt = 0)) "
            End If
            ' Only appointments outside a series (TerminSerieID 0), with status below 4 and
            ' follow-up enabled, are considered. Their WVDatum must fall in the window.
            SQLStm = SQLStm & "AND (MontStrgTermine.TerminSerieID = 0) AND (MontStrgTermine.Status<4 ) AND (MontStrgTermine.WV = 1) AND (MontStrgTermine.WVDatum BETWEEN @Von AND @Bis)"
            myCommand = New SqlCommand(SQLStm, myConn)
            myCommand.Parameters.AddWithValue("@BenutzerID", myTerminerinnerung.BenutzerID)
            myCommand.Parameters.AddWithValue("@PersonalNr", myTerminerinnerung.PersonalNr.ToString())
            ' The window reaches back two minutes more than the timer interval. With a 10-minute
            ' interval and a run at 12:00, it covers 11:48 to 12:00, so consecutive runs overlap
            ' and can return the same appointment twice.
            myCommand.Parameters.AddWithValue("@Von", DateTime.Now.AddMinutes(-(TimerIntervalInMinutes + 2)))
            myCommand.Parameters.AddWithValue("@Bis", DateTime.Now)

            myConn.Open()
            Using (myConn)
                myReader = myCommand.ExecuteReader()

                If myReader.HasRows Then
                    While myReader.Read()
                        Dim myTermin As New Termin()
                        myTermin.TerminID = Integer.Parse(myReader.GetValue(0).ToString())
                        If myReader.GetValue(1) IsNot DBNull.Value Then
                            myTermin.Typ = CStr(myReader.GetValue(1).ToString())
                        End If
                        If myReader.GetValue(2) IsNot DBNull.Value Then
                            myTermin.Status = CStr(myReader.GetValue(2).ToString())
                        End If
                        If myReader.GetValue(3) IsNot DBNull.Value Then
                            myTermin.Kurzbezeichnung = CStr(myReader.GetValue(3).ToString())
                        End If
                        If myReader.GetValue(4) IsNot DBNull.Value Then
                            myTermin.Benutzer = CStr(myReader.GetValue(4).ToString())
                        End If
                        If myReader.GetValue(8) IsNot DBNull.Value Then
                            myTermin.TerminVon = Date.Parse(myReader.GetValue(8).ToString())
                        End If
                        If myReader.GetValue(9) IsNot DBNull.Value Then
                            myTermin.TerminBis = Date.Parse(myReader.GetValue(9).ToString())
                        End If
                        If myReader.GetValue(7) IsNot DBNull.Value Then
                            myTermin.WV = True
                            myTermin.WVDatum = Date.Parse(myReader.GetValue(7).ToString())
                        End If
                        If myReader.GetValue(14) IsNot DBNull.Value Then
                            myTermin.Adresse = CStr(myReader.GetValue(14).ToString())
                        End If
                        ' The description column becomes the reminder text used in the e-mail
                        ' body.
                        If myReader.GetValue(15) IsNot DBNull.Value Then
                            myTermin.Termintext = CStr(myReader.GetString(15))
                        End If

                        ' The key combines both identifiers with "^". BenutzerID "abc" with
                        ' PersonalNr 17 gives "abc^17".
                        Dim sDicKey As String = myTerminerinnerung.BenutzerID & "^" & myTerminerinnerung.PersonalNr.ToString()

                        ' Sending happens only when this call returns False for the key and
                        ' TerminID. This is what stops the overlapping windows from sending an
                        ' appointment twice. The send result is not recorded.
                        If oDictionaryWithLimitedSizeList.ContainsKeyAndIfNotThenAdd(sDicKey, myTermin.TerminID) = False Then
                            sendeTerminErinnerung(myTerminerinnerung, myTermin)
                        End If
                    End While
                End If
                myReader.Close()
            End Using

        Catch ex As Exception
            bGoon = False
            Call clsEventLogger.logEvent(ex, "Problem beim Lesen der Termine aus der Termindatenbank.", ProgName)
        End Try

        Return bGoon
    End Function

    ''' <summary>
    ''' Sends the customer reminder as SMS (type 1) or e-mail (type 2) to the given target, using
    ''' the text already in oTermin.Termintext. It returns True only when the chosen channel reports
    ''' success. A missing account, an unparsable account or any other type leaves the result False.
    ''' </summary>
    Private Function sendeTerminErinnerung(ByVal oTerminerinnerungErinnerungsZiel As String, ByVal ErinnerungsArt As Integer, ByVal oTermin As Termin) As Boolean
        Dim bDone As Boolean = False

        Select Case ErinnerungsArt
            Case 1 ' Als SMS versenden
                ' The SMS login comes from the base-data entry WebPortalAccount. An empty value
                ' logs a message and skips sending.
                Dim portalAccount As String = clsSrvBasis.getGrunddatenValue("WebPortalAccount")
                Dim sPortalLogin As String = ""
                Dim sPortalPasswort As String = ""
                If portalAccount = "" Then
                    Call clsEventLogger.logEvent("Es wäre eine SMS-Erinnerung gesendet worden, jedoch ist kein Account für das ALVEDOR-Webportal im InfoCenter hinterlegt. Bitte holen Sie dies nach (im Register 'Einstellungen').", ProgName)
                    Exit Select
                Else
                    ' The account is stored as "login,password" or "login;password". With
                    ' fewer than two parts, accountparts(1) throws; the error is logged and no SMS
                    ' is sent.
                    Dim accountparts As String() = portalAccount.Split(","c)
                    Try
                        If accountparts.Length = 1 Then
                            accountparts = portalAccount.Split(";"c)
                        End If
                        sPortalLogin = accountparts(0)
                        sPortalPasswort = accountparts(1)
                    Catch ex As Exception
                        Call clsEventLogger.logEvent(ex, "Hinterlegter Web-Portal Account konnte nicht zerlegt werden.", ProgName)
                        Exit Select
                    End Try
                End If
                ' A new service proxy is created for each message.
                Dim SrvWebserviceSms As Service = New Service()
                Dim sTerminText As String = oTermin.Termintext
                Dim sNachrichtenID As String = ""
                Dim iAnzahlSMS As Integer = 0
                Dim iLimit As Integer = 0
                Dim sStatus As String = ""
                ' Customer SMS carry "T-Admin" as the last argument, while user reminders pass
                ' "T-" plus the BenutzerID. On failure, the status text returned by the service is
                ' written to the event log.
                If SrvWebserviceSms.SendTextSMS(sPortalLogin, sPortalPasswort, oTerminerinnerungErinnerungsZiel, "Termin", sTerminText, sNachrichtenID, iAnzahlSMS, iLimit, sStatus, "", "T-Admin") = True Then
                    bDone = True
                Else
                    Call clsEventLogger.logEvent("Fehler beim Versand der SMS-Erinnerung: " & sStatus.ToString, ProgName)
                End If
            Case 2 ' als eMail versenden
                ' E-mail needs both an SMTP server and a sender address in the settings. If either
                ' is empty, the message is logged and nothing is sent.
                If myObjSettings.EmailSMTPServer = "" Or myObjSettings.EmailAdresse = "" Then
                    Call clsEventLogger.logEvent("Es wäre eine eMail-Erinnerung gesendet worden, jedoch ist kein SMTP-Account hinterlegt. Bitte holen Sie dies nach (im Konfigurator des Erinnerungsdienstes).", ProgName)
                    Exit Select
                End If

                ' The body lists the short title, the start and end as dd.MM.yyyy HH:mm, the
                ' address and the full text.
                Dim terminText As String = oTermin.Kurzbezeichnung & vbNewLine
                terminText = terminText & "Von: " & oTermin.TerminVon.ToString("dd.MM.yyyy HH:mm") & vbNewLine
                terminText = terminText & "Bis: " & oTermin.TerminBis.ToString("dd.MM.yyyy HH:mm") & vbNewLine & vbNewLine
                terminText = terminText & "Adresse: " & oTermin.Adresse & vbNewLine & vbNewLine
                terminText = terminText & "Termintext: " & vbNewLine
                terminText = terminText & oTermin.Termintext
                ' The subject shows the title and start time. A title "Wartung" starting at 14:30
                ' gives "Termin: Wartung (14:30 Uhr)".
                If clsSrvMail.MailVersand(oTerminerinnerungErinnerungsZiel, "Termin: " & oTermin.Kurzbezeichnung & " (" & oTermin.TerminVon.ToString("HH:mm") & " Uhr)", terminText, myObjSettings, False) = True Then
                    bDone = True
                Else
                    Call clsEventLogger.logEvent("Fehler beim Versand der e-Mail-Erinnerung.", ProgName)
                End If
        End Select
        Return bDone
    End Function

    ''' <summary>
    ''' Sends a user's own appointment reminder through the channel set in the reminder setting. The
    ''' SMS text is built here from the title and the times. The e-mail path matches the other
    ''' overload.
    ''' </summary>
    Private Function sendeTerminErinnerung(ByVal oTerminerinnerung As Terminerinnerung, ByVal oTermin As Termin) As Boolean
        Dim bDone As Boolean = False

        Select Case oTerminerinnerung.ErinnerungsArt
            Case 1 ' Als SMS versenden
                Dim portalAccount As String = clsSrvBasis.getGrunddatenValue("WebPortalAccount")
                Dim sPortalLogin As String = ""
                Dim sPortalPasswort As String = ""
                If portalAccount = "" Then
                    Call clsEventLogger.logEvent("Es wäre eine SMS-Erinnerung gesendet worden, jedoch ist kein Account für das ALVEDOR-Webportal im InfoCenter hinterlegt. Bitte holen Sie dies nach (im Register 'Einstellungen').", ProgName)
                    Exit Select
                Else
                    ' The account string is split exactly as in the customer overload.
                    Dim accountparts As String() = portalAccount.Split(","c)
                    Try
                        If accountparts.Length = 1 Then
                            accountparts = portalAccount.Split(";"c)
                        End If
                        sPortalLogin = accountparts(0)
                        sPortalPasswort = accountparts(1)
                    Catch ex As Exception
                        Call clsEventLogger.logEvent(ex, "Hinterlegter Web-Portal Account konnte nicht zerlegt werden.", ProgName)
                        Exit Select
                    End Try
                End If
                Dim SrvWebserviceSms As Service = New Service()
                ' Builds a compact SMS text with two-digit years. For example: "Wartung, Von:
                ' 05.03.24 14:30, Bis: 05.03.24 15:30".
                Dim sTerminText As String = oTermin.Kurzbezeichnung & ", Von: " & oTermin.TerminVon.ToString("dd.MM.yy HH:mm") & ", Bis: " & oTermin.TerminBis.ToString("dd.MM.yy HH:mm")
                Dim sNachrichtenID As String = ""
                Dim iAnzahlSMS As Integer = 0
                Dim iLimit As Integer = 0
                Dim sStatus As String = ""
                ' The target was already normalized in getTerminerinnerungen, so it is passed
                ' unchanged.
                If SrvWebserviceSms.SendTextSMS(sPortalLogin, sPortalPasswort, oTerminerinnerung.ErinnerungsZiel, "Termin", sTerminText, sNachrichtenID, iAnzahlSMS, iLimit, sStatus, "", "T-" & oTerminerinnerung.BenutzerID) = True Then
                    bDone = True
                Else
                    Call clsEventLogger.logEvent("Fehler beim Versand der SMS-Erinnerung: " & sStatus.ToString, ProgName)
                End If
            Case 2 ' als eMail versenden
                ' The same SMTP precondition applies as in the customer overload.
                If myObjSettings.EmailSMTPServer = "" Or myObjSettings.EmailAdresse = "" Then
                    Call clsEventLogger.logEvent("Es wäre eine eMail-Erinnerung gesendet worden, jedoch ist kein SMTP-Account hinterlegt. Bitte holen Sie dies nach (im Konfigurator des Erinnerungsdienstes).", ProgName)
                    Exit Select
                End If

                Dim terminText As String = oTermin.Kurzbezeichnung & vbNewLine
                terminText = terminText & "Von: " & oTermin.TerminVon.ToString("dd.MM.yyyy HH:mm") & vbNewLine
                terminText = terminText & "Bis: " & oTermin.TerminBis.ToString("dd.MM.yyyy HH:mm") & vbNewLine & vbNewLine
                terminText = terminText & "Adresse: " & oTermin.Adresse & vbNewLine & vbNewLine
                terminText = terminText & "Termintext: " & vbNewLine
                terminText = terminText & oTermin.Termintext
                If clsSrvMail.MailVersand(oTerminerinnerung.ErinnerungsZiel, "Termin: " & oTermin.Kurzbezeichnung & " (" & oTermin.TerminVon.ToString("HH:mm") & " Uhr)", terminText, myObjSettings, False) = True Then
                    bDone = True
                Else
                    Call clsEventLogger.logEvent("Fehler beim Versand der e-Mail-Erinnerung.", ProgName)
                End If
        End Select
        Return bDone
    End Function

    ''' <summary>
    ''' Turns a phone number into an international form with a leading 00, assuming German numbers
    ''' when no country code is given. For example, "+49 (0)171/123-456" becomes "00490171123456"
    ''' after cleanup, and then "0049171123456" once the trunk zero is dropped.
    ''' </summary>
    Private Function normalizeHandyNr(ByVal EmpfängerNr As String) As String
        ' Leerzeichen und Trennzeichen entfernen
        EmpfängerNr = EmpfängerNr.Replace(" ", "")
        ' "+" is replaced before the other characters are stripped, so "+49" becomes "0049" and
        ' the prefix checks below see it.
        EmpfängerNr = EmpfängerNr.Replace("+", "00")
        EmpfängerNr = EmpfängerNr.Replace("(", "")
        EmpfängerNr = EmpfängerNr.Replace(")", "")
        EmpfängerNr = EmpfängerNr.Replace("/", "")
        EmpfängerNr = EmpfängerNr.Replace("-", "")

        ' Wenn mit 0 begonnen wird, dann mit 0049 ersetzen
        If Not EmpfängerNr.StartsWith("00") Then
            ' A single leading zero marks a national number. "0171123456" becomes "0049171123456".
            If EmpfängerNr.StartsWith("0") Then
                EmpfängerNr = EmpfängerNr.Remove(0, 1)
                EmpfängerNr = EmpfängerNr.Insert(0, "0049")
            End If
        End If

        ' Wenn trotzdem noch mit 00490 begonnen wird, dann 0 entfernen:
        If EmpfängerNr.Length > 4 And EmpfängerNr.StartsWith("0049") Then
            ' Drops exactly one zero right after 0049, the one left by the "(0)" notation. A
            ' number without that zero is unchanged.
            If EmpfängerNr.Substring(4, 1) = "0" Then
                EmpfängerNr = EmpfängerNr.Remove(4, 1)
            End If
        End If

        ' Dann kann die Nummer so wie sie ist verwendet werden
        Return EmpfängerNr
    End Function

End Class
