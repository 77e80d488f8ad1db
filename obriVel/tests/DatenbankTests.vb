Imports ALVEDOR.Common.fenlaVioServerDienst.fenlaVioServiceBasis

<TestFixture>
Public Class DatenbankTests

    <SetUp>
    Public Sub Init()
        ' Each test starts from the shared connection again, because
        ' Grunddaten_OhneServerLeerUndFalse points clsSrvBasis at an unreachable server.
        clsSrvBasis.init(ConnectionString)
    End Sub

    <Test>
    Public Sub Grunddaten_EinfuegenAendernLesen()
        Sql("DELETE FROM GrdFelde WHERE GrdNummer = 'TestWert'")
        ' A missing key yields an empty string, not Nothing.
        Assert.AreEqual("", clsSrvBasis.getGrunddatenValue("TestWert"), "fehlender Schlüssel")
        Assert.IsTrue(clsSrvBasis.setGrunddatenValue("TestWert", "Ä1"))
        Assert.AreEqual("Ä1", clsSrvBasis.getGrunddatenValue("TestWert"))
        Assert.IsTrue(clsSrvBasis.setGrunddatenValue("TestWert", "2"))
        Assert.AreEqual("2", clsSrvBasis.getGrunddatenValue("TestWert"))
        ' The second set updates the existing row instead of inserting a new one.
        Assert.AreEqual(1, CInt(Sql("SELECT count(*) FROM GrdFelde WHERE GrdNummer = 'TestWert'")), "geändert, nicht doppelt eingefügt")
    End Sub

    <Test>
    Public Sub Grunddaten_OhneServerLeerUndFalse()
        ' Port 1 has no listener, and Connect Timeout=2 keeps the failure short. Both calls report
        ' through their return values instead of throwing.
        clsSrvBasis.init("Data Source=127.0.0.1,1;Initial Catalog=obrivel;uid=obrivel;pwd=obrivel;Connect Timeout=2")
        Assert.AreEqual("", clsSrvBasis.getGrunddatenValue("WebPortalAccount"))
        Assert.IsFalse(clsSrvBasis.setGrunddatenValue("TestWert", "1"))
    End Sub

    <Test>
    Public Sub createTable_LegtWflowErinnertEinmalAn()
        ' Dropping the table first makes the first createTable call actually create it. The
        ' inserted row then shows that a second call keeps the table and its data.
        Sql("DROP TABLE IF EXISTS wflowErinnert")
        Dim dienst As New clsSrvAktivitaetenMeldungen(ConnectionString, 600000, New cls_Settings)
        dienst.createTable()
        Sql("INSERT INTO wflowErinnert (AktivitaetenID, UserID) VALUES (1, 0)")
        ' Protokolliert returns only the log text appended during the call, so an empty string
        ' means nothing was logged.
        Assert.AreEqual("", Protokolliert(AddressOf dienst.createTable), "der zweite Aufruf meldet keinen Fehler")
        Assert.AreEqual(1, CInt(Sql("SELECT count(*) FROM wflowErinnert")), "die Tabelle bleibt bestehen")
    End Sub

    <Test>
    Public Sub Verbindungstest_MeldetErfolgNurMitRichtigenZugangsdaten()
        ' Saved first, so the form finds settings when it loads and does not show the
        ' missing-settings message.
        cls_SettingsManager.SaveSettings(New cls_Settings With {.TimerPeriod = 5, .Port = 25})
        Using f As New frmKonfigurator()
            f.Show()
            f.tb_SqlServer.Text = "127.0.0.1,14330"
            f.tb_SqlDbname.Text = "obrivel"
            f.tb_SqlBenutzer.Text = "obrivel"
            f.tb_SqlPw.Text = "obrivel"
            CollectionAssert.AreEqual({"DB Verbindung erfolgreich"}, MessageBoxTitel(AddressOf f.btnVerbindungstext.PerformClick))
            f.tb_SqlPw.Text = "falsch"
            CollectionAssert.AreEqual({"DB Verbindung konnte nicht hergestellt werden"}, MessageBoxTitel(AddressOf f.btnVerbindungstext.PerformClick))
            f.Close()
        End Using
    End Sub
End Class
