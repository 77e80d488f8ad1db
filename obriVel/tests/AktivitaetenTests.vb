''' <summary>Activity reminders of the service (starteErinnerungslauf) against the stand-ins.</summary>
<TestFixture>
Public Class AktivitaetenTests

    ''' <summary>
    ''' Sets the shared connection before building the service. createTable is needed because Leeren
    ''' drops wflowErinnert. 300000 ms equals a five-minute interval.
    ''' </summary>
    Private Shared Function Dienst() As clsSrvAktivitaetenMeldungen
        clsSrvBasis.init(ConnectionString)
        Dim d As New clsSrvAktivitaetenMeldungen(ConnectionString, 300000, MailSettings())
        d.createTable()
        Return d
    End Function

    ''' <summary>
    ''' GesendetAn holds either the channel and target that were used, or the enumReasonWhyNotSend
    ''' value as text. UserID is 0 for the owner's reminder and the wflowUsers UserId for a Zur-Info
    ''' one.
    ''' </summary>
    Private Shared Function Erinnert(ByVal aktivitaetenId As Integer, ByVal userId As Integer) As String
        Return CStr(Sql("SELECT GesendetAn FROM wflowErinnert WHERE AktivitaetenId = @p0 AND UserID = @p1", aktivitaetenId, userId))
    End Function

    <Test>
    Public Sub Lauf_SendetMailUndSmsEinmalUndProtokolliert()
        ' The third field selects the channel: 2 sends mail and 1 sends SMS, as the assertions on
        ' GesendetAn show.
        Leeren("WebPortalAccount", "kunde,geheim", "WFLOWAutoSys", "True",
               "ICRemindAktMA", "1;MA;2;ma@example.org;00:00;23:59;0;0;;1;;1",
               "ICRemindAktSM", "1;SM;1;0171 / 222-33;00:00;23:59;0;0;;1;;1")
        Sql("INSERT INTO adrOrte (OrtID, PLZ, Ort) VALUES (1, '10115', 'Berlin')")
        ' KontaktArt 2 maps to "EMail". The address references this contact through its Kontakt2
        ' slot, which the contact query joins along with the other two slots.
        Sql("INSERT INTO adrKontakte (KontaktID, Kontakt, KontaktName, KontaktArt) VALUES (7, 'info@muster.example', 'Info', 2)")
        Sql("INSERT INTO adrAdressen (AdrNrGes, Name, Strasse, Ort, Kontakt2) VALUES ('K1', 'Muster GmbH', 'Hauptstr. 1', 1, 7)")
        ' Activity 1 is owned by MA and goes by mail, and activity 2 is owned by SM and goes by
        ' SMS. Activity 3's owner OE has no ICRemindAkt entry, so reason 8 is expected.
        Aktivitaet(1, "MA", "SM", 1, 1, 30, "K1")
        Sql("INSERT INTO wflowInfos (AktivitaetenId, Info, InfoDatum, InfoUser, InfoArt) VALUES (1, 'Kunde bittet um Rückruf', @p0, 'SM', 0)", Date.Now.AddHours(-1))
        Aktivitaet(2, "SM", "MA", 2, 1, 20)
        Aktivitaet(3, "OE", "MA", 1, 1, 10)
        ' Earlier tests leave their mails and SMS lines behind, so only the difference from these
        ' counts is asserted.
        Dim mailsVorher As Integer = MailsAn("ma@example.org").Count
        Dim smsVorher As Integer = SmsZeilen().Length

        Dim d As clsSrvAktivitaetenMeldungen = Dienst()
        d.starteErinnerungslauf()

        Dim mails As List(Of String) = MailsAn("ma@example.org")
        Assert.AreEqual(mailsVorher + 1, mails.Count)
        StringAssert.Contains("Verbindung:  info@muster.example", mails.Last(), "die Adresse des Kontakts")
        StringAssert.Contains("Kunde bittet um Rückruf", mails.Last())
        Assert.AreEqual(smsVorher + 1, SmsZeilen().Length)
        ' The stored number "0171 / 222-33" loses its separators and leading zero and gains the
        ' 0049 prefix. The fields are tab-separated, and the last one is Art label, colon,
        ' Betreff.
        StringAssert.StartsWith("004917122233" & vbTab & "Aktivitaet" & vbTab & "A-SM" & vbTab & "Angebot: Betreff 2.", SmsZeilen().Last())
        Assert.AreEqual("eMail: ma@example.org", Erinnert(1, 0))
        Assert.AreEqual("SMS: 004917122233", Erinnert(2, 0))
        Assert.AreEqual("8", Erinnert(3, 0), "kein Eintrag für den Eigentümer in den Grunddaten")
        ' Each sent reminder adds one "Meldung per" info entry under the notified user: one for MA
        ' and one for SM.
        Assert.AreEqual(2, CInt(Sql("SELECT count(*) FROM wflowInfos WHERE InfoUser IN ('MA', 'SM') AND Info LIKE 'Meldung per%'")))

        ' The rows in wflowErinnert, including the reason row for activity 3, keep the second run
        ' from sending again or adding rows.
        d.starteErinnerungslauf()
        Assert.AreEqual(mailsVorher + 1, MailsAn("ma@example.org").Count, "der zweite Lauf sendet nichts")
        Assert.AreEqual(smsVorher + 1, SmsZeilen().Length)
        Assert.AreEqual(3, CInt(Sql("SELECT count(*) FROM wflowErinnert")))

        ' A changed due date counts as a new reminder, so activity 1 is mailed a second time.
        Sql("UPDATE wflowAktivitaeten SET DatumWiedervorlage = @p0 WHERE AktivitaetenId = 1", VorMinuten(1))
        d.starteErinnerungslauf()
        Assert.AreEqual(mailsVorher + 2, MailsAn("ma@example.org").Count, "eine verschobene Wiedervorlage wird wieder gemeldet")
    End Sub

    <Test>
    Public Sub Lauf_WiedervorlageMitMillisekundenUndZweiEinstellungen_MeldetEinmal()
        ' A unique address keeps mails from other tests out of the count.
        Dim adresse As String = "ms" & Guid.NewGuid().ToString("N") & "@example.org"
        ' A second entry of the same user ends reading the settings with an error.
        Leeren("ICRemindAktMA", "1;MA;2;" & adresse & ";00:00;23:59;0;0;;1;;1", "ICRemindAktMA2", "1;MA;2;" & adresse & ";00:00;23:59;0;0;;1;;1")
        Aktivitaet(1, "MA", "XX", 1, 1, 0)
        ' The 500 ms fraction checks that the stored time still matches the remembered one on the
        ' second run.
        Sql("UPDATE wflowAktivitaeten SET DatumWiedervorlage = @p0 WHERE AktivitaetenId = 1", VorMinuten(2).AddMilliseconds(500))
        Dim d As clsSrvAktivitaetenMeldungen = Dienst()

        d.starteErinnerungslauf()
        d.starteErinnerungslauf()
        Assert.AreEqual(1, MailsAn(adresse).Count, "der zweite Lauf sendet nichts")
    End Sub

    <Test>
    Public Sub LaufProBenutzer_MeldetEigeneUndZurInfo()
        Dim adresse As String = "pro" & Guid.NewGuid().ToString("N") & "@example.org"
        Leeren("ICRemindAktMA", "1;MA;2;" & adresse & ";00:00;23:59;0;0;;1;;1")
        Aktivitaet(1, "MA", "XX", 1, 1, 30)
        Aktivitaet(2, "XX", "MA", 2, 1, 20)
        ' OK = 0 with a due date five minutes ago makes MA a Zur-Info recipient of activity 2
        ' under UserId 7.
        Sql("INSERT INTO wflowUsers (UserId, AktivitaetenId, BenutzerID, DatumWiederVorlage, OK) VALUES (7, 2, 'MA', @p0, 0)", VorMinuten(5))
        Dim d As clsSrvAktivitaetenMeldungen = Dienst()

        d.starteErinnerungslaufProBenutzerID()
        Dim mails As List(Of String) = MailsAn(adresse)
        Assert.AreEqual(2, mails.Count)
        Assert.AreEqual(1, mails.Where(Function(m) m.Contains("Zur Info")).Count())
        Assert.AreEqual("eMail: " & adresse, Erinnert(1, 0))
        Assert.AreEqual("eMail: " & adresse, Erinnert(2, 7))

        d.starteErinnerungslaufProBenutzerID()
        Assert.AreEqual(2, MailsAn(adresse).Count, "der zweite Lauf sendet nichts")
    End Sub

    <Test>
    Public Sub Regeln_SchreibenIhrenGrundStattZuSenden()
        ' The window starts an hour from now, so now lies outside it. From 22:00 on, the end would
        ' wrap past midnight, so 00:00 to 00:01 is used instead, which excludes those hours as
        ' well.
        Dim morgen As String = Date.Now.AddHours(1).ToString("HH:mm") & ";" & Date.Now.AddHours(2).ToString("HH:mm")
        If Date.Now.Hour >= 22 Then morgen = "00:00;00:01"
        ' Each entry differs from U9's in the fields that produce the reason asserted below for
        ' its activity.
        Leeren("ICRemindAktU0", "0;U0;2;u0@example.org;00:00;23:59;0;0;;1;;1",
               "ICRemindAktU3", "1;U3;2;u3@example.org;" & morgen & ";1;0;;1;;1",
               "ICRemindAktU5", "1;U5;2;u5@example.org;00:00;23:59;0;1;1;1;54;1",
               "ICRemindAktU4", "1;U4;2;u4@example.org;00:00;23:59;0;0;;0;;1",
               "ICRemindAktU6", "1;U6;2;u6@example.org;00:00;23:59;0;0;;1;;0",
               "ICRemindAktU9", "1;U9;2;u9@example.org;00:00;23:59;0;0;;1;;1")
        Aktivitaet(10, "U0", "XX", 1, 1, 5)
        Aktivitaet(30, "U3", "XX", 1, 1, 5)
        ' Prioritaet id 2 resolves to 55 and id 1 to 53 through wflowPrioritaeten, which Leeren
        ' fills. Only 53 lies below U5's limit of 54, and activity 53 has Art 2, which U5 does not
        ' select.
        Aktivitaet(51, "U5", "XX", 1, 2, 5)
        Aktivitaet(52, "U5", "XX", 1, 1, 5)
        Aktivitaet(53, "U5", "XX", 2, 1, 5)
        Aktivitaet(40, "U4", "U4", 1, 1, 5)
        Aktivitaet(60, "XX", "XX", 1, 1, 5)
        Sql("INSERT INTO wflowUsers (UserId, AktivitaetenId, BenutzerID, DatumWiederVorlage, OK) VALUES (6, 60, 'U6', @p0, 0)", VorMinuten(2))
        ' Due 120 minutes ago, the due time equals the creation time, which the test expects to
        ' yield reason 9.
        Aktivitaet(90, "U9", "U9", 1, 1, 120)

        Dienst().starteErinnerungslauf()

        Assert.AreEqual("1", Erinnert(10, 0), "Erinnerungsdienst aus")
        Assert.AreEqual("3", Erinnert(30, 0), "außerhalb des Zeitfensters")
        Assert.AreEqual("7", Erinnert(51, 0), "Priorität 55 nicht unter 54")
        Assert.AreEqual("eMail: u5@example.org", Erinnert(52, 0), "Priorität 53 unter 54")
        Assert.AreEqual("5", Erinnert(53, 0), "Art nicht gewählt")
        Assert.AreEqual("4", Erinnert(40, 0), "eigene Wiedervorlage")
        Assert.AreEqual("6", Erinnert(60, 6), "zur Info nicht gewünscht")
        Assert.AreEqual("9", Erinnert(90, 0), "gerade angelegt")
    End Sub
End Class
