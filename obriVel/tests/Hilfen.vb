Imports System.Data.SqlClient

''' <summary>
''' Helpers of the tests: the database that stubs/start.sh provides through the SQL Server stand-in.
''' </summary>
Friend Module Hilfen
    Public Const ConnectionString As String = "Data Source=127.0.0.1,14330;Initial Catalog=obrivel;uid=obrivel;pwd=obrivel;"

    ''' <summary>Runs the statement through the stand-in; the values are the parameters @p0, @p1, ….</summary>
    Public Function Sql(ByVal statement As String, ByVal ParamArray werte() As Object) As Object
        Using conn As New SqlConnection(ConnectionString), cmd As New SqlCommand(statement, conn)
            For i As Integer = 0 To werte.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, werte(i))
            Next
            conn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>Empties the tables of the reminders and sets the Grunddaten values (key, value, …).</summary>
    Public Sub Leeren(ByVal ParamArray grunddaten() As String)
        Sql("DELETE FROM GrdFelde WHERE GrdNummer LIKE 'ICRemind%' OR GrdNummer LIKE 'ICLog%' OR GrdNummer IN ('WebPortalAccount', 'WFLOWAutoSys')")
        Sql("TRUNCATE wflowAktivitaeten, wflowInfos, wflowUsers, adrOrte, adrBriefAnreden, adrKontakte, adrAdressen, Personal, MontStrgTermine, MontStrgPers")
        Sql("DROP TABLE IF EXISTS wflowErinnert")
        Sql("DELETE FROM wflowArten")
        Sql("DELETE FROM wflowPrioritaeten")
        Sql("INSERT INTO wflowArten (ArtId, Art) VALUES (1, 'Anruf')")
        Sql("INSERT INTO wflowArten (ArtId, Art) VALUES (2, 'Angebot')")
        Sql("INSERT INTO wflowPrioritaeten (PrioritaetenId, Prioritaet) VALUES (1, 53)")
        Sql("INSERT INTO wflowPrioritaeten (PrioritaetenId, Prioritaet) VALUES (2, 55)")
        For i As Integer = 0 To grunddaten.Length - 1 Step 2
            Sql("INSERT INTO GrdFelde (GrdNummer, GrdInhalt) VALUES (@p0, @p1)", grunddaten(i), grunddaten(i + 1))
        Next
    End Sub

    ''' <summary>An activity due minutesAgo minutes ago, created two hours ago by erfasstVon.</summary>
    Public Sub Aktivitaet(ByVal id As Integer, ByVal eigentuemer As String, ByVal erfasstVon As String, ByVal art As Integer, ByVal prio As Integer, ByVal minutesAgo As Integer, Optional ByVal adrNrGes As String = Nothing)
        Dim jetzt As Date = VorMinuten(0)
        Sql("INSERT INTO wflowAktivitaeten (AktivitaetenId, Art, Status, Betreff, DatumErfasst, UserErfasst, DatumWiedervorlage, Eigentuemer, AdrNrGes, Prioritaet) VALUES (@p0, @p1, 100, @p2, @p3, @p4, @p5, @p6, @p7, @p8)",
            id, art, "Betreff " & id, jetzt.AddHours(-2), erfasstVon, jetzt.AddMinutes(-minutesAgo), eigentuemer, If(adrNrGes, CObj(DBNull.Value)), prio)
    End Sub

    ''' <summary>The time minutes ago, in whole minutes, as the programs that fill the database set it.</summary>
    Public Function VorMinuten(ByVal minuten As Integer) As Date
        Return Date.Today.AddMinutes(Math.Floor((Date.Now - Date.Today).TotalMinutes) - minuten)
    End Function

    ''' <summary>What the action appended to fenlaVioEvents.log beside obriVel.exe.</summary>
    Public Function Protokolliert(ByVal aktion As Action) As String
        Dim datei As String = Path.Combine(Path.GetDirectoryName(GetType(cls_Settings).Assembly.Location), "fenlaVioEvents.log")
        Dim vorher As Integer = If(File.Exists(datei), File.ReadAllText(datei).Length, 0)
        aktion()
        Return If(File.Exists(datei), File.ReadAllText(datei).Substring(vorher), "")
    End Function

    Public Function SmsZeilen() As String()
        Return If(File.Exists("/tmp/obrivel-sms.txt"), File.ReadAllLines("/tmp/obrivel-sms.txt"), New String() {})
    End Function

    ''' <summary>The texts of the mails that the SMTP server of stubs/start.sh received so far.</summary>
    Public Function Mails() As List(Of String)
        If Not Directory.Exists("/tmp/obrivel-mail/new") Then Return New List(Of String)
        Return Directory.GetFiles("/tmp/obrivel-mail/new").Select(Function(f) File.ReadAllText(f)).ToList()
    End Function

    ''' <summary>The texts of the mails received so far that were sent to the address.</summary>
    Public Function MailsAn(ByVal adresse As String) As List(Of String)
        Return Mails().Where(Function(t) t.Contains("To: " & adresse)).ToList()
    End Function

    Public Function MailSettings() As cls_Settings
        Return New cls_Settings With {.EmailSMTPServer = "127.0.0.1", .Port = 2525, .VerbindungsTyp = 0, .EmailAnmeldung = False,
                                      .EmailAdresse = "dienst@example.org", .EmailAbsender = "obriVel", .TimerPeriod = 5}
    End Function
End Module
