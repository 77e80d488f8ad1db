' Windows Forms dialog for editing the stored SQL, timer, mail and reminder settings. On load it
' fills the controls from the object returned by cls_SettingsManager.LoadSettings. The save and
' test-mail handlers call SetSettings first, which copies control values back into that same
' form-level _settings object before it is persisted or passed to clsSrvMail.MailVersand. The SQL
' test builds its connection string straight from the text boxes and does not touch _settings.
Imports ALVEDOR.Basics.Controls.fenlaVioForm.clsFenlaVioForm
Imports System.Data.SqlClient

Public Class frmKonfigurator

    ''' <summary>
    ''' Created here so the field has an object before Load runs. Load replaces it with the loaded
    ''' instance.
    ''' </summary>
    Dim _settings As New cls_Settings()

    Private Sub but_schliessen_Click(sender As Object, e As EventArgs) Handles but_schliessen.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub frmKonfigurator_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' If this call throws, every following step in the Try is skipped. The controls then
            ' stay empty and the Catch shows the first-setup message.
            _settings = cls_SettingsManager.LoadSettings()

            ''VerbindungsTyp in Form aufnehmen
            Dim myArray As String() = {"Unverschlüsselt",
                                       "Automatisch",
                                       "SSL oder TLS",
                                       "STARTTLS",
                                       "TLS oder STARTTLS"}
            ' The item order matters because SelectedIndex is stored as VerbindungsTyp. Index 0 is
            ' "Unverschlüsselt" and index 4 is "TLS oder STARTTLS", so reordering these items
            ' changes the meaning of saved values.
            cboConnectType.Items.AddRange(myArray)

            'Ports in Combobox übertragen
            Dim myPortList = New List(Of String) From {"25", "465", "587"}
            ' A stored port outside the defaults is appended so it can be selected. For example, a
            ' stored 2525 gives the list 25, 465, 587, 2525.
            If _settings IsNot Nothing AndAlso Not myPortList.Contains(_settings.Port.ToString()) Then
                myPortList.Add(_settings.Port.ToString())
            End If
            cboPort.DataSource = myPortList

            'Formulardaten übernehmen
            tb_SqlServer.Text = _settings.SQLConnServer
            tb_SqlDbname.Text = _settings.SQLConnDB
            tb_SqlBenutzer.Text = _settings.SQLConnUser
            tb_SqlPw.Text = _settings.SQLConnPW
            ' NumericUpDown throws when the value lies outside its Minimum and Maximum. The
            ' remaining assignments are then skipped and the Catch message appears.
            num_Intervall.Value = _settings.TimerPeriod
            tb_MailAbsender.Text = _settings.EmailAbsender
            tb_MailBenutzername.Text = _settings.EmailBenutzername
            tb_MailEmail.Text = _settings.EmailAdresse
            tb_MailKennwort.Text = _settings.EmailKennwort
            tb_MailSMTPServer.Text = _settings.EmailSMTPServer
            cb_MailAnmeldung.Checked = _settings.EmailAnmeldung
            txtErinnerungstext.Text = _settings.Erinnerungstext
            cboPort.SelectedItem = _settings.Port.ToString()
            ' Only -1 through 4 are accepted here, and any other stored value throws into the
            ' Catch.
            cboConnectType.SelectedIndex = _settings.VerbindungsTyp

        Catch ex As Exception
            MessageBox.Show("Sie haben noch keine Konfigurations-Einstellungen hinterlegt. Bitte tragen Sie die korrekten Einstellungen nun ein und speichern diese ab. Erst dann kann der Erinnerungsdienst korrekt funktionieren.", "Einstellungen müssen eingetragen werden", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
        Finally

            ' Initialisierung überprüfen. Wenn keine Werte gesetzt sind, wird eine leere Instanz erstellt um
            ' null Referenzen in den weitergehenden Funktionen dieser Form zu vermeiden
            If _settings Is Nothing Then _settings = New cls_Settings()

        End Try
    End Sub

    Private Sub btnSpeichern_Click(sender As Object, e As EventArgs) Handles btnSpeichern.Click
        ' Control values must be copied into the shared object before saving, or the old loaded
        ' values would be written.
        SetSettings(_settings) ' Setting Objekt aktualisieren
        cls_SettingsManager.SaveSettings(_settings)
    End Sub

    Private Sub SetSettings(ByVal myObjSettings As cls_Settings)

        myObjSettings.SQLConnServer = tb_SqlServer.Text
        myObjSettings.SQLConnDB = tb_SqlDbname.Text
        myObjSettings.SQLConnUser = tb_SqlBenutzer.Text
        myObjSettings.SQLConnPW = tb_SqlPw.Text

        ' The Decimal value of the spinner is turned into an Integer by parsing its text.
        myObjSettings.TimerPeriod = Integer.Parse(num_Intervall.Value.ToString())

        myObjSettings.EmailAbsender = tb_MailAbsender.Text
        myObjSettings.EmailAdresse = tb_MailEmail.Text
        myObjSettings.EmailAnmeldung = cb_MailAnmeldung.Checked
        myObjSettings.EmailBenutzername = tb_MailBenutzername.Text
        myObjSettings.EmailKennwort = tb_MailKennwort.Text
        myObjSettings.EmailSMTPServer = tb_MailSMTPServer.Text
        ' cboPort.Text also covers ports typed by hand. Empty or non-numeric text such as "abc" is
        ' stored as port 0.
        If IsNumeric(cboPort.Text) Then
            myObjSettings.Port = CInt(cboPort.Text)
        Else
            myObjSettings.Port = 0
        End If
        myObjSettings.Erinnerungstext = txtErinnerungstext.Text
        myObjSettings.VerbindungsTyp = cboConnectType.SelectedIndex 'Kann auf Null bzw. -1 stehen = ungültig
    End Sub

    Private Sub btnVerbindungstext_Click(sender As Object, e As EventArgs) Handles btnVerbindungstext.Click
        ' Using disposes the connection even when Open throws inside the Try.
        Using myConnection As New SqlConnection
            Dim myBuilder As New SqlConnectionStringBuilder()
            myBuilder.DataSource = Me.tb_SqlServer.Text
            myBuilder.InitialCatalog = Me.tb_SqlDbname.Text
            myBuilder.UserID = Me.tb_SqlBenutzer.Text
            myBuilder.Password = Me.tb_SqlPw.Text
            ' The builder escapes the field values, so characters such as semicolons in the
            ' password cannot split the connection string.
            myConnection.ConnectionString = myBuilder.ConnectionString
            Try
                ' Wrong server, database or login makes Open throw. The Catch then shows the full
                ' exception text.
                myConnection.Open()
                If myConnection.State = ConnectionState.Open Then
                    MessageBox.Show("DB-Verbindung erfolgreich hergestellt. Die Zugangsdaten scheinen in Ordnung zu sein.", "DB Verbindung erfolgreich", MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                Else
                    MessageBox.Show("Es konnte keine Verbindung zur Datenbank hergestellt werden. Bitte überprüfen Sie die Zugangsdaten.", "DB Verbindung konnte nicht hergestellt werden", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
                End If
            Catch ex As Exception
                MessageBox.Show("Es konnte keine Verbindung zur Datenbank hergestellt werden. Bitte überprüfen Sie die Zugangsdaten." & Environment.NewLine & Environment.NewLine & "Systemmeldung: " & Environment.NewLine & ex.ToString(), "DB Verbindung konnte nicht hergestellt werden", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End Try
            myConnection.Close()
        End Using
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' This compares the tab page's designer Name, so renaming that page makes every tab show
        ' the DB test button.
        If TabControl1.SelectedTab.Name = "Tab_Email" Then
            btnTestEmail.Visible = True
            btnVerbindungstext.Visible = False
        Else
            btnTestEmail.Visible = False
            btnVerbindungstext.Visible = True
        End If

    End Sub

    Private Sub btnTestEmail_Click(sender As Object, e As EventArgs) Handles btnTestEmail.Click
        ' The test mail uses the current, possibly unsaved input. This also overwrites the
        ' in-memory _settings, though nothing is persisted until Speichern is clicked.
        SetSettings(_settings)
        ' A confirmation appears only when MailVersand returns True. No message is shown here on
        ' False.
        If clsSrvMail.MailVersand(txtEmailAdresseForTestmail.Text, "Test Mail", "Das ist eine Testmail", _settings, True) Then
            MessageBox.Show("Email wurde versendet")
        End If

    End Sub
End Class
