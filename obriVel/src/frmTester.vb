' A test dialog that sends one test e-mail or one test SMS and reads reminder settings from the
' database, all driven by the settings object given to the constructor. The mail button passes the
' three mail text boxes and those settings to the mail sender. The SMS button reads a
' comma-separated portal account from the base data, splits it into customer number and password,
' cleans the recipient with normalizeHandyNr and calls the SMS web service.
' getAktivitaetenMeldungen builds a SQL connection from the same settings and turns each matching
' base-data row into an AktivitaetenMeldung, keeping only entries due now. Problems are reported
' through message boxes and the event logger.
Imports ALVEDOR.Basics.Controls.fenlaVioFont
Imports ALVEDOR.Common.fenlaVioServerDienst.fenlaVioServiceBasis
Imports System.Data.SqlClient

Public Class frmTester

    ''' <summary>
    ''' Set once in the constructor and read by the mail test and by getAktivitaetenMeldungen, which
    ''' builds its SQL connection from the server, database, user and password fields.
    ''' </summary>
    Private myObjSettings As cls_Settings

    ''' <summary>
    ''' The settings are stored only after InitializeComponent, so the designer-created controls
    ''' exist before any handler can use myObjSettings.
    ''' </summary>
    Public Sub New(ByVal objSettings As cls_Settings)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.myObjSettings = objSettings

    End Sub

    Private Sub but_MailAbschicken_Click(sender As System.Object, e As System.EventArgs) Handles but_MailAbschicken.Click
        ' Only an exactly empty box is rejected; a recipient made only of spaces passes on to the
        ' mail sender.
        If tb_MailEmpfänger.Text = "" Then

            MessageBox.Show("Sie müssen eine Empfänger-Adresse eintragen", "Empfänger fehlt", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        Else

            ' The Boolean result alone chooses the message; details of a failure are left to the
            ' event log, as the error text tells the user.
            If clsSrvMail.MailVersand(tb_MailEmpfänger.Text, tb_MailBetreff.Text, tb_MailText.Text, myObjSettings, False) Then

                MessageBox.Show("Die eMail wurde ohne Fehler abgesetzt. Bitte überprüfen Sie in Kürze den Posteingang des gewählten Empfängers.", "Mail verschickt", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

            Else

                MessageBox.Show("Die eMail konnte nicht verschickt werden. Bitte prüfen Sie das Ereignisprotokoll auf genauere Hinweis zum Problem.", "Fehler beim Mail-Versand", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

            End If

        End If

    End Sub

    Private Sub but_SMSAbschicken_Click(sender As System.Object, e As System.EventArgs) Handles but_SMSAbschicken.Click
        If tb_SMSEmpfänger.Text = "" Then

            MessageBox.Show("Sie müssen eine Empfänger-Nummer eintragen", "Empfänger fehlt", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)

        Else

            ' The stored value is expected as "customer number,password"; an empty result means no
            ' account is set up.
            Dim tmpWebPortalAccount As String = clsSrvBasis.getGrunddatenValue("WebPortalAccount")
            Dim WebPortalKundenNr As String = ""
            Dim WebPortalPW As String = ""

            ' With no account the web service is never called; the user sees a message and the
            ' event log records what to set up.
            If tmpWebPortalAccount = "" Then

                MessageBox.Show("Fehler beim Einlesen des hinterlegten Web-Portal Accounts. Überprüfen Sie das Ereignisprotokoll auf genauere Informationen.", "Kein Web-Portal Account gefunden", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                clsEventLogger.logEvent("Es wäre eine Test-SMS gesendet worden, jedoch ist kein Account für das ALVEDOR-Webportal im InfoCenter hinterlegt. Bitte holen Sie dies nach (im Register 'Einstellungen').", "SMS-Testversand")
                Exit Sub

            Else

                ' Split cuts at every comma; only the first two parts are used, so anything after
                ' a second comma is ignored.
                Dim SMSAccountDetails As String() = tmpWebPortalAccount.Split(",")

                Try

                    ' A value without a comma yields a one-element array, so index 1 throws; the
                    ' catch logs it and leaves without any message box.
                    WebPortalKundenNr = SMSAccountDetails(0)
                    WebPortalPW = SMSAccountDetails(1)

                Catch exWebPortalAccount As Exception

                    clsEventLogger.logEvent(exWebPortalAccount, "Hinterlegter Web-Portal Account konnte nicht zerlegt werden.", "SMS-Testversand")
                    Exit Sub

                End Try

                Dim webServiceKWPSMS As New de.alvedor_online.webservice.sms.Service
                Dim NachrichtenText As String = tb_SMSText.Text
                Dim NachrichtenIDRück As String = ""
                Dim AnzahlSMS As Integer = 0
                Dim SMSLimitRück As Integer = 0
                Dim fehlerbericht As String = ""

                ' The recipient is normalised first, so "0171 123456" goes to the service as
                ' "0049171123456".
                If webServiceKWPSMS.SendTextSMS(WebPortalKundenNr, WebPortalPW, normalizeHandyNr(tb_SMSEmpfänger.Text), "Test", NachrichtenText, NachrichtenIDRück, AnzahlSMS, SMSLimitRück, fehlerbericht, "", "TEST") Then

                    MessageBox.Show("Die SMS wurde erfolgreich verschickt.", "SMS verschickt", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)

                Else

                    MessageBox.Show("Die SMS konnte nicht verschickt werden. Bitte prüfen Sie das Ereignisprotokoll auf genauere Hinweis zum Problem.", "Fehler beim SMS-Versand", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                    ' The log gets whatever fehlerbericht holds after the call; it was set to an
                    ' empty string beforehand.
                    clsEventLogger.logEvent("Fehler beim Versand der SMS: " & fehlerbericht.ToString, "SMS-Testversand")

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Turns a phone number into the 00-prefixed international form. Spaces and "+" are handled
    ''' before the prefix check, so "+49 (171) 123-456" becomes "0049171123456". Every "+" is
    ''' replaced, not only a leading one.
    ''' </summary>
    Private Function normalizeHandyNr(EmpfängerNr As String) As String

        'Normalisieren
        ' -> Leerzeichen, Klammern, Striche, Slashes entfernen
        ' -> alle Nummern mit führender 00 oder + werden übernommen
        ' -> bei führender 0 Länderkennung anhängen
        '   (deutsch = 0049)

        'Leerzeichen
        EmpfängerNr = EmpfängerNr.Replace(" ", "")

        'Führendes +
        EmpfängerNr = EmpfängerNr.Replace("+", "00")

        'Klammern
        EmpfängerNr = EmpfängerNr.Replace("(", "")
        EmpfängerNr = EmpfängerNr.Replace(")", "")

        'Trennzeichen
        EmpfängerNr = EmpfängerNr.Replace("/", "")
        ' Only spaces, "+", brackets, slashes and hyphens are handled; any other character, such
        ' as a dot or a letter, stays in the result.
        EmpfängerNr = EmpfängerNr.Replace("-", "")

        'Start der Nummer prüfen
        If Not EmpfängerNr.StartsWith("00") Then
            ' A single leading 0 counts as a national number and is swapped for 0049:
            ' "0171/123456" becomes "0171123456" and then "0049171123456".
            If EmpfängerNr.StartsWith("0") Then
                EmpfängerNr = EmpfängerNr.Remove(0, 1)
                EmpfängerNr = EmpfängerNr.Insert(0, "0049")
            End If
        End If

        ' This catches numbers entered with the country code and a trunk zero: "+49 0171 123"
        ' becomes "00490171123" and then "0049171123". Only one zero is removed, and only directly
        ' after 0049.
        If EmpfängerNr.Length > 4 And EmpfängerNr.StartsWith("0049") Then

            ' ... prüfen, ob bereits eine Null nach 0049 steht.
            ' Ist dies der Fall, so entfernen wir eine der Nullen, da nur eine führende Null nach dem Ländercode gespeichert wird.
            If EmpfängerNr.Substring(4, 1) = "0" Then EmpfängerNr = EmpfängerNr.Remove(4, 1)

        End If

        ' A number starting with neither 00 nor 0 comes back only stripped of separators, e.g.
        ' "171 123" becomes "171123"; an empty input returns empty.
        Return EmpfängerNr

    End Function

    Private Sub but_schliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_schliessen.Click
        Me.Close()
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Reads every reminder entry from the base data table and returns those due now as
    ''' AktivitaetenMeldung objects. Rows with NULL content or fewer than nine fields are skipped
    ''' silently.
    ''' </summary>
    Private Function getAktivitaetenMeldungen() As ArrayList

        Dim mySQLConnection As SqlConnection
        Dim mySQLCommand As SqlCommand
        Dim mySQLDataReader As SqlDataReader

        Dim myListAktivitaetenMeldungen As New ArrayList

        ' The connection string is built by plain concatenation of the four settings fields with
        ' SQL login credentials.
        Dim myConStr As String = "Data Source=" + myObjSettings.SQLConnServer + ";Initial Catalog=" + myObjSettings.SQLConnDB + ";uid=" & myObjSettings.SQLConnUser & ";pwd=" & myObjSettings.SQLConnPW & ";"

        Try

            mySQLConnection = New SqlConnection(myConStr)
            ' The LIKE pattern selects every base-data key beginning with ICRemindAkt, one row per
            ' configured reminder.
            mySQLCommand = New SqlCommand("SELECT GrdNummer, GrdInhalt FROM GrdFelde WHERE GrdNummer LIKE 'ICRemindAkt%'", mySQLConnection)

            ' The connection is opened before the Using block. If Open fails, the catch below
            ' handles it; once inside, End Using disposes the connection even when an exception
            ' leaves the block.
            mySQLConnection.Open()
            Using (mySQLConnection)

                mySQLDataReader = mySQLCommand.ExecuteReader()

                If mySQLDataReader.HasRows Then

                    While mySQLDataReader.Read

                        If Not mySQLDataReader.GetValue(1) Is System.DBNull.Value Then

                            Dim newAktivitaetenMeldung As New AktivitaetenMeldung
                            newAktivitaetenMeldung.Key = mySQLDataReader.GetValue(0)



                            MessageBox.Show(mySQLDataReader.GetValue(0))

                            Dim tmpStr As String = mySQLDataReader.GetValue(1)
                            ' Field layout: 0 Aktiv, 1 BenutzerID, 2 reminder type, 3 target, 4
                            ' and 5 window start and end, 6 window flag, 7 type-restriction flag,
                            ' 8 pipe-separated types, 9 optional own-WV flag.
                            Dim tmpArr As String() = tmpStr.Split(",")

                            'Absichern, dass keine unübliche Länge auftritt
                            If tmpArr.Length >= 9 Then
                                MessageBox.Show("1")

                                'Aktiv
                                newAktivitaetenMeldung.Aktiv = Integer.Parse(tmpArr(0))

                                'BenutzerID
                                newAktivitaetenMeldung.BenutzerID = tmpArr(1)

                                'Erinnerungsart
                                newAktivitaetenMeldung.ErinnerungsArt = Integer.Parse(tmpArr(2))

                                'Ziel
                                newAktivitaetenMeldung.ErinnerungsZiel = tmpArr(3)
                                MessageBox.Show("2")

                                'Zeitfenster-Beginn
                                newAktivitaetenMeldung.ZeitfensterBeginn = DateTime.Parse(tmpArr(4))

                                'Zeitfenster-Ende
                                newAktivitaetenMeldung.ZeitfensterEnde = DateTime.Parse(tmpArr(5))

                                'Zeitfenster aktiv?
                                Select Case tmpArr(6)

                                    ' Only the text "1" switches the window on; "0", an empty
                                    ' field or anything else leaves it off.
                                    Case "0"
                                        newAktivitaetenMeldung.ZeitfensterAktiv = False
                                    Case "1"
                                        newAktivitaetenMeldung.ZeitfensterAktiv = True
                                    Case Else
                                        newAktivitaetenMeldung.ZeitfensterAktiv = False

                                End Select
                                MessageBox.Show("3")

                                'Einschränkung nach Art?
                                Select Case tmpArr(7)

                                    ' The same rule as the window flag: only "1" enables the
                                    ' restriction by type.
                                    Case "0"
                                        newAktivitaetenMeldung.EinschränkungArtAktiv = False
                                    Case "1"
                                        newAktivitaetenMeldung.EinschränkungArtAktiv = True
                                    Case Else
                                        newAktivitaetenMeldung.EinschränkungArtAktiv = False

                                End Select
                                MessageBox.Show("4")

                                'Einzuschränkende Arten auffüllen (nur, wenn nicht 0) 
                                If Not tmpArr(8) = "" Then
                                    MessageBox.Show("4a")

                                    ' For example "3|7" gives {"3","7"}; an empty eighth field
                                    ' leaves EinschränkungArten unset.
                                    newAktivitaetenMeldung.EinschränkungArten = tmpArr(8).Split("|")

                                    MessageBox.Show("4b")
                                End If

                                ' Older rows with exactly nine fields are still accepted; the
                                ' tenth field is read only when present.
                                If tmpArr.Length >= 10 Then
                                    MessageBox.Show("4c - Länge:" & tmpArr.Length.ToString)
                                    MessageBox.Show(tmpArr(9))
                                    'Eigene WV melden?
                                    newAktivitaetenMeldung.EigeneWVMelden = Integer.Parse(tmpArr(9))
                                    MessageBox.Show("4d")
                                End If

                                'Ziel normalisieren
                                MessageBox.Show("5")

                                ' Only type 1 targets are normalised like the SMS recipient; type
                                ' 2 and any other type keep the stored text.
                                Select Case newAktivitaetenMeldung.ErinnerungsArt

                                    Case 1
                                        'Handy
                                        newAktivitaetenMeldung.ErinnerungsZiel = normalizeHandyNr(newAktivitaetenMeldung.ErinnerungsZiel)

                                    Case 2
                                        'eMail
                                        'Behält immer seine Adresse als Ziel-Adresse

                                End Select

                                'Neue Netarbeit an Klienten schicken
                                MessageBox.Show("6")
                                ' Aktiv 0 and any value other than 1 or 2 are never added. Both
                                ' window bounds are exclusive: with a window from 08:00 to 18:00,
                                ' the entry is added at 12:00 but not at exactly 18:00.
                                Select Case newAktivitaetenMeldung.Aktiv

                                    Case 0
                                        'Nothing

                                    Case 1
                                        'Beim Login melden
                                        'Prüfen, ob zeitliche Einschränkungen gelten

                                        If newAktivitaetenMeldung.ZeitfensterAktiv = False Then
                                            'Es sind keine zeitlichen Einschränkungen beachtlich
                                            myListAktivitaetenMeldungen.Add(newAktivitaetenMeldung)
                                        ElseIf newAktivitaetenMeldung.ZeitfensterAktiv = True And newAktivitaetenMeldung.ZeitfensterBeginn < DateTime.Now And newAktivitaetenMeldung.ZeitfensterEnde > DateTime.Now Then
                                            'Es sind zeitliche Einschränkungen beachtlich -> und wir befinden uns im konfigurierten Zeitfenster
                                            myListAktivitaetenMeldungen.Add(newAktivitaetenMeldung)
                                        End If

                                    ' Type 2 is added only while the base-data value "ICLog" plus
                                    ' the user ID is empty, and then under the same window rule as
                                    ' type 1.
                                    Case 2
                                        'Nur einmal beim Login melden
                                        If clsSrvBasis.getGrunddatenValue("ICLog" & newAktivitaetenMeldung.BenutzerID) = "" Then
                                            'Heute bisher noch nicht abgesetzt

                                            'Prüfen, ob zeitliche Einschränkungen gelten
                                            If newAktivitaetenMeldung.ZeitfensterAktiv = False Then
                                                'Es sind keine zeitlichen Einschränkungen beachtlich
                                                myListAktivitaetenMeldungen.Add(newAktivitaetenMeldung)
                                            ElseIf newAktivitaetenMeldung.ZeitfensterAktiv = True And newAktivitaetenMeldung.ZeitfensterBeginn < DateTime.Now And newAktivitaetenMeldung.ZeitfensterEnde > DateTime.Now Then
                                                'Es sind zeitliche Einschränkungen beachtlich -> und wir befinden uns im konfigurierten Zeitfenster
                                                myListAktivitaetenMeldungen.Add(newAktivitaetenMeldung)
                                            End If


                                        End If

                                End Select
                                MessageBox.Show("Ende")

                            Else
                                'Nothing: Länge passt nicht

                            End If

                        Else
                            'Nothing: DbNull

                        End If

                    End While

                Else
                    'Nothing: Keine Acctivitätenmeldungen

                End If

                ' The reader is closed here only when the loop finishes normally; on an exception,
                ' disposing the connection ends it.
                mySQLDataReader.Close()

            End Using

        Catch ex As Exception

            ' A parse error in any field (Integer.Parse or DateTime.Parse) or a database error
            ' stops reading all further rows, and the entries collected so far are still returned.
            clsEventLogger.logEvent(ex, "Problem beim Lesen der Benutzereinstellungen aus den Grunddaten (aktive Aktivitätenmeldungen).", "Tester")

        End Try

        ' The list is created at the start, so the caller always gets a list, possibly empty,
        ' never Nothing.
        Return myListAktivitaetenMeldungen

    End Function

    ''' <summary>
    ''' Runs the database read and discards the returned list.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs)
        Me.getAktivitaetenMeldungen()
    End Sub

    Private Sub but_Hilfe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles but_Hilfe.Click
        ' The help file is passed by name only, without a folder.
        System.Windows.Forms.Help.ShowHelp(Me, "fenlaVioServer.chm")
    End Sub

End Class
