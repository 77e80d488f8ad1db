''' <summary>The service as it is started without an argument.</summary>
<TestFixture>
Public Class DienstTests

    <Test>
    Public Sub Start_ErsterLaufLegtDieTabelleAnUndErinnert()
        Leeren("ICRemindAktMA", "1;MA;2;start@example.org;00:00;23:59;0;0;;1;;1")
        Aktivitaet(1, "MA", "XX", 1, 1, 10)
        Dim settings As cls_Settings = MailSettings()
        settings.SQLConnServer = "127.0.0.1,14330"
        settings.SQLConnDB = "obrivel"
        settings.SQLConnUser = "obrivel"
        settings.SQLConnPW = "obrivel"
        settings.TimerPeriod = 1440
        cls_SettingsManager.SaveSettings(settings)
        Dim mailsVorher As Integer = MailsAn("start@example.org").Count

        ' The service runs until the process ends; its next run would come only after a day.
        Dim dienst As New Threading.Thread(Sub() modStart.Main(New String() {})) With {.IsBackground = True}
        dienst.Start()
        Dim gesendetAn As Object = Nothing
        Dim bis As Date = Date.Now.AddSeconds(30)
        While gesendetAn Is Nothing AndAlso Date.Now < bis
            Threading.Thread.Sleep(200)
            Try
                gesendetAn = Sql("SELECT GesendetAn FROM wflowErinnert WHERE AktivitaetenId = 1")
            Catch ex As SqlClient.SqlException
                ' wflowErinnert is not made yet.
            End Try
        End While
        Assert.AreEqual("eMail: start@example.org", gesendetAn)
        Assert.AreEqual(mailsVorher + 1, MailsAn("start@example.org").Count)
    End Sub
End Class
