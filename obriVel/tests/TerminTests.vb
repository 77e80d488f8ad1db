Imports ALVEDOR.Common.fenlaVioServerDienst.fenlaVioServiceBasis

''' <summary>Appointment reminders of the service (starteErinnerungslauf) against the stand-ins.</summary>
<TestFixture>
Public Class TerminTests

    ''' <summary>
    ''' Inserts an appointment that ends two hours after `von`, has the customer reminder switched
    ''' on and is tied to address K1. The expected SMS shows that TypNr A-4711 fills
    ''' {Auftragsnummer} and Kurzbezeichnung fills {Betreff}.
    ''' </summary>
    Private Shared Sub Termin(ByVal id As Integer, ByVal von As Date, ByVal kundenNr As String)
        ' When kundenNr is Nothing, the recipient column gets DBNull, so the appointment has no
        ' mobile number. CObj lets the two-argument If mix String and DBNull.
        Sql("INSERT INTO MontStrgTermine (TerminID, Typ, TypNr, Status, Kurzbezeichnung, WV, WVDatum, TerminVon, TerminBis, Adresse, TerminArt, KundenTerminErinnerungAktiv, KundenTerminErinnerungDatum, KundenTerminErinnerungEmpfaenger) " &
            "VALUES (@p0, 'R', 'A-4711', 1, @p1, 1, @p2, @p3, @p4, 'K1', 'X', 1, @p2, @p5)", id, "Wartung " & id, VorMinuten(1), von, von.AddHours(2), If(kundenNr, CObj(DBNull.Value)))
    End Sub

    <Test>
    Public Sub Lauf_ErinnertMitarbeiterUndKundenEinmal()
        Leeren("WebPortalAccount", "kunde,geheim", "ICRemindTerTA", "1,TA,2,ta@example.org,00:00,23:59,0")
        Sql("INSERT INTO Personal (PersonalNr, BenutzerID, Name) VALUES ('12', 'TA', 'Toni Amsel')")
        Sql("INSERT INTO adrBriefAnreden (BriefAnredeID, BriefAnrede) VALUES (1, 'Sehr geehrte Damen und Herren')")
        ' Address K1 with salutation 1 fills {Briefanrede} and {Kundenname}.
        Sql("INSERT INTO adrAdressen (AdrNrGes, Name, Strasse, Briefanrede) VALUES ('K1', 'Muster GmbH', 'Hauptstr. 1', 1)")
        Dim von As Date = Date.Today.AddDays(1).AddHours(8)
        Termin(1, von, Nothing)
        Sql("INSERT INTO MontStrgPers (fkTerminID, PersNr, PersArt) VALUES (1, 'TA', 0)")
        ' The number "0171 / 555-66" is expected as 004917155566: separators are dropped and the
        ' leading 0 becomes 0049.
        Termin(2, von, "0171 / 555-66")
        Sql("INSERT INTO MontStrgPers (fkTerminID, PersNr, PersArt) VALUES (2, '12', 1)")
        Termin(3, von, "0171 / 777-88")
        ' K9 has no address row, and appointment 3 has no staff row, so its Monteur, salutation
        ' and name come out empty.
        Sql("UPDATE MontStrgTermine SET Adresse = 'K9' WHERE TerminID = 3")
        Dim settings As cls_Settings = MailSettings()
        settings.Erinnerungstext = "Am {Datum_Beginn} um {Uhrzeit_Beginn}: {Betreff}, Auftrag {Auftragsnummer}, Monteur {Monteurname}, {Briefanrede} {Kundenname}, Fixtermin {Fixtermin_Ja}"
        ' The counts are taken first so that only the messages from this run are compared.
        Dim mailsVorher As Integer = MailsAn("ta@example.org").Count
        Dim smsVorher As Integer = SmsZeilen().Length
        clsSrvBasis.init(ConnectionString)
        Dim dienst As New clsSrvTerminErinnerungen(ConnectionString, 300000, settings)

        Dim protokoll As String = Protokolliert(AddressOf dienst.starteErinnerungslauf)
        Assert.AreEqual(mailsVorher + 2, MailsAn("ta@example.org").Count, "per Benutzer-ID und per Personalnummer")
        Dim sms As String() = SmsZeilen().Skip(smsVorher).ToArray()
        Assert.AreEqual(2, sms.Length)
        ' An SMS line is tab-separated: number, "Termin", "T-Admin", then the reminder text with
        ' its placeholders filled.
        Assert.AreEqual("004917155566" & vbTab & "Termin" & vbTab & "T-Admin" & vbTab & "Am " & von.ToShortDateString() & " um " & von.ToShortTimeString() &
                        ": Wartung 2, Auftrag A-4711, Monteur Toni Amsel, Sehr geehrte Damen und Herren Muster GmbH, Fixtermin Ja", sms.Single(Function(z) z.Contains("Wartung 2")))
        StringAssert.EndsWith("Wartung 3, Auftrag A-4711, Monteur ,  , Fixtermin Ja", sms.Single(Function(z) z.Contains("Wartung 3")), "Adresse nicht gefunden")
        Assert.AreEqual("Ja", Sql("SELECT KundenTerminErinnerungErfolgreichVersendet FROM MontStrgTermine WHERE TerminID = 2"))
        ' Appointment 1 has no mobile number, so its success column stays NULL and the log notes
        ' it (next assertion).
        Assert.AreEqual(DBNull.Value, Sql("SELECT KundenTerminErinnerungErfolgreichVersendet FROM MontStrgTermine WHERE TerminID = 1"), "ohne Handynummer")
        StringAssert.Contains("Keine Handynummer angegeben", protokoll)

        ' A second run must find nothing left to send, so both counts stay where the first run
        ' left them.
        dienst.starteErinnerungslauf()
        Assert.AreEqual(mailsVorher + 2, MailsAn("ta@example.org").Count, "der überlappende Lauf sendet nicht noch einmal")
        Assert.AreEqual(smsVorher + 2, SmsZeilen().Length)
    End Sub
End Class
