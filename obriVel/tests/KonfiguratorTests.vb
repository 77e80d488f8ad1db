''' <summary>
''' Drives frmKonfigurator through a round trip: without a settings file the form reports missing
''' settings, btnSpeichern saves the entered values, and cls_SettingsManager reads them back. A
''' second form then loads them into its controls, showing connect type 0 as "Unverschlüsselt".
''' </summary>
<TestFixture>
Public Class KonfiguratorTests
    Private ReadOnly SettingsFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "RemindEinstellungen.xml")

    <Test>
    Public Sub Konfigurator_MeldetFehlendeEinstellungenSpeichertUndZeigtSieWieder()
        ' Removing the file makes Show raise the missing-settings box, whose caption
        ' MessageBoxTitel captures.
        File.Delete(SettingsFile)
        Using f As New frmKonfigurator()
            CollectionAssert.AreEqual({"Einstellungen müssen eingetragen werden"}, MessageBoxTitel(AddressOf f.Show))
            f.tb_SqlServer.Text = "127.0.0.1,14330"
            f.tb_SqlDbname.Text = "obrivel"
            f.num_Intervall.Value = 3
            f.cboConnectType.SelectedIndex = 0
            f.cboPort.SelectedItem = "587"
            f.btnSpeichern.PerformClick()
            f.Close()
        End Using
        Dim s As cls_Settings = cls_SettingsManager.LoadSettings()
        Assert.AreEqual("obrivel", s.SQLConnDB)
        Assert.AreEqual(3, s.TimerPeriod)
        Assert.AreEqual(587, s.Port)
        Assert.AreEqual(0, s.VerbindungsTyp)

        ' 2525 is not among cboPort's choices, so loading must append it.
        s.Port = 2525
        cls_SettingsManager.SaveSettings(s)
        Using f As New frmKonfigurator()
            f.Show()
            Assert.AreEqual("127.0.0.1,14330", f.tb_SqlServer.Text)
            Assert.AreEqual(3D, f.num_Intervall.Value)
            Assert.AreEqual("Unverschlüsselt", f.cboConnectType.Text)
            Assert.AreEqual("2525", f.cboPort.Text, "ein Port außerhalb der Liste wird angehängt")
            f.Close()
        End Using
    End Sub
End Class
