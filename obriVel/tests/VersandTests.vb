Imports System.Windows.Forms
Imports ALVEDOR.Common.fenlaVioServerDienst.fenlaVioServiceBasis

''' <summary>SMS and mail through the stand-ins that stubs/start.sh starts.</summary>
<TestFixture>
Public Class VersandTests
    ''' <summary>
    ''' Gives the first stored mail whose text carries this subject header, or Nothing if there is
    ''' none.
    ''' </summary>
    Private Shared Function Mail(ByVal betreff As String) As String
        Return Mails().FirstOrDefault(Function(t) t.Contains("Subject: " & betreff))
    End Function

    ''' <summary>
    ''' Gives the newest SMS line, or Nothing if none is stored.
    ''' </summary>
    Private Shared Function LetzteSms() As String
        Return SmsZeilen().LastOrDefault()
    End Function

    <SetUp>
    Public Sub Init()
        ' Runs before every test so the service base points at the test database.
        clsSrvBasis.init(ConnectionString)
    End Sub

    <Test>
    Public Sub MailVersand_KommtAnOderGibtFalseUndProtokolliert()
        ' The 32-hex-digit Guid makes the subject unique, so Mail finds this test's message among
        ' all earlier ones.
        Dim betreff As String = "Test " & Guid.NewGuid().ToString("N")
        Assert.IsTrue(clsSrvMail.MailVersand("kunde@example.org", betreff, "Hallo Welt", MailSettings()))
        StringAssert.Contains("Hallo Welt", Mail(betreff))

        Dim geschlossen As cls_Settings = MailSettings()
        geschlossen.Port = 1
        StringAssert.Contains("Problem beim Versand einer eMail.", Protokolliert(Sub() Assert.IsFalse(clsSrvMail.MailVersand("kunde@example.org", "geschlossen", "x", geschlossen))))
    End Sub

    <Test>
    Public Sub Tester_SmsMitRichtigemUndFalschemAccount()
        Using f As New frmTester(MailSettings())
            f.Show()
            f.TabControl1.SelectedTab = f.tab_SMS
            f.tb_SMSText.Text = "Test " & Guid.NewGuid().ToString("N")
            clsSrvBasis.setGrunddatenValue("WebPortalAccount", "kunde,geheim")
            ' With no recipient, the tester shows "Empfänger fehlt", which is the only box title
            ' expected.
            CollectionAssert.AreEqual({"Empfänger fehlt"}, MessageBoxTitel(AddressOf f.but_SMSAbschicken.PerformClick))

            f.tb_SMSEmpfänger.Text = "0171 / 123-45"
            CollectionAssert.AreEqual({"SMS verschickt"}, MessageBoxTitel(AddressOf f.but_SMSAbschicken.PerformClick))
            ' "0171 / 123-45" becomes 004917112345. The tester sends with the fields "Test" and
            ' "TEST" before the text.
            Assert.AreEqual("004917112345" & vbTab & "Test" & vbTab & "TEST" & vbTab & f.tb_SMSText.Text, LetzteSms())

            clsSrvBasis.setGrunddatenValue("WebPortalAccount", "kunde,falsch")
            ' A wrong password must produce both a log entry and the error box.
            StringAssert.Contains("Anmeldung fehlgeschlagen", Protokolliert(Sub() CollectionAssert.AreEqual({"Fehler beim SMS-Versand"}, MessageBoxTitel(AddressOf f.but_SMSAbschicken.PerformClick))))

            ' With the row gone, the base data read gives "" (the stub's Lesen turns a missing
            ' value into ""), which the tester reports as a missing account.
            Sql("DELETE FROM GrdFelde WHERE GrdNummer = 'WebPortalAccount'")
            CollectionAssert.AreEqual({"Kein Web-Portal Account gefunden"}, MessageBoxTitel(AddressOf f.but_SMSAbschicken.PerformClick))
            f.Close()
        End Using
    End Sub

    <Test>
    Public Sub TestMails_VonTesterUndKonfiguratorKommenAn()
        Dim betreff As String = "Tester " & Guid.NewGuid().ToString("N")
        Using f As New frmTester(MailSettings())
            f.Show()
            f.TabControl1.SelectedTab = f.tab_Email
            f.tb_MailEmpfänger.Text = "kunde@example.org"
            f.tb_MailBetreff.Text = betreff
            f.tb_MailText.Text = "aus dem Tester"
            CollectionAssert.AreEqual({"Mail verschickt"}, MessageBoxTitel(AddressOf f.but_MailAbschicken.PerformClick))
            f.Close()
        End Using
        StringAssert.Contains("aus dem Tester", Mail(betreff))

        Dim vorher As Integer = Mails().Count
        ' The configurator takes no settings argument, so the mail settings are saved before it
        ' opens.
        cls_SettingsManager.SaveSettings(MailSettings())
        Using f As New frmKonfigurator()
            f.Show()
            f.TabControl1.SelectedTab = f.Tab_Email
            f.txtEmailAdresseForTestmail.Text = "admin@example.org"
            ' Only the number of boxes is checked; the title is left open.
            Assert.AreEqual(1, MessageBoxTitel(AddressOf f.btnTestEmail.PerformClick).Count)
            f.Close()
        End Using
        ' Exactly one more mail, with the subject "Test Mail", must arrive from the configurator's
        ' test button.
        Assert.AreEqual(vorher + 1, Mails().Count)
        Assert.IsNotNull(Mail("Test Mail"))
    End Sub
End Class
