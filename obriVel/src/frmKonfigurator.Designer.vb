<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKonfigurator
    Inherits ALVEDOR.Basics.Controls.fenlaVioForm.clsFenlaVioForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmKonfigurator))
        Me.but_schliessen = New ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton()
        Me.lbl_SqlServer = New System.Windows.Forms.Label()
        Me.lbl_SqlBenutzer = New System.Windows.Forms.Label()
        Me.lbl_SqlPw = New System.Windows.Forms.Label()
        Me.tb_SqlServer = New System.Windows.Forms.TextBox()
        Me.tb_SqlBenutzer = New System.Windows.Forms.TextBox()
        Me.tb_SqlPw = New System.Windows.Forms.TextBox()
        Me.lbl_Aktualisierung = New System.Windows.Forms.Label()
        Me.num_Intervall = New System.Windows.Forms.NumericUpDown()
        Me.lbl_Minuten = New System.Windows.Forms.Label()
        Me.btnSpeichern = New ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton()
        Me.btnHilfe = New ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton()
        Me.btnVerbindungstext = New ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton()
        Me.lbl_SqlDbname = New System.Windows.Forms.Label()
        Me.tb_SqlDbname = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Tab_DBVerbindung = New System.Windows.Forms.TabPage()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lbl_Server_Text = New System.Windows.Forms.Label()
        Me.Tab_SMS = New System.Windows.Forms.TabPage()
        Me.txtErinnerungstext = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Tab_Email = New System.Windows.Forms.TabPage()
        Me.txtEmailAdresseForTestmail = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cboPort = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.cboConnectType = New System.Windows.Forms.ComboBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tb_MailAbsender = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.tb_MailEmail = New System.Windows.Forms.TextBox()
        Me.cb_MailAnmeldung = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tb_MailBenutzername = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tb_MailSMTPServer = New System.Windows.Forms.TextBox()
        Me.tb_MailKennwort = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnTestEmail = New ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton()
        CType(Me.num_Intervall, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.Tab_DBVerbindung.SuspendLayout()
        Me.Tab_SMS.SuspendLayout()
        Me.Tab_Email.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(65, 647)
        Me.lblStatus.Size = New System.Drawing.Size(982, 22)
        '
        'but_schliessen
        '
        Me.but_schliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.but_schliessen.BackColor = System.Drawing.SystemColors.Control
        Me.but_schliessen.bnAnzahl = Nothing
        Me.but_schliessen.bnImage = CType(resources.GetObject("but_schliessen.bnImage"), System.Drawing.Bitmap)
        Me.but_schliessen.bnImageDisabled = CType(resources.GetObject("but_schliessen.bnImageDisabled"), System.Drawing.Bitmap)
        Me.but_schliessen.bnImageDown = CType(resources.GetObject("but_schliessen.bnImageDown"), System.Drawing.Bitmap)
        Me.but_schliessen.bnInfoObject = Nothing
        Me.but_schliessen.bnInfoText = Nothing
        Me.but_schliessen.bnLizenzVorhanden = True
        Me.but_schliessen.bnLogikVorhanden = True
        Me.but_schliessen.bnParentButton = Nothing
        Me.but_schliessen.bnRechtVorhanden = True
        Me.but_schliessen.bnStandardButton = CType(35, ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuStandardButton)
        Me.but_schliessen.CausesValidation = False
        Me.but_schliessen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.but_schliessen.IsDefault = False
        Me.but_schliessen.Location = New System.Drawing.Point(995, 445)
        Me.but_schliessen.MaximumSize = New System.Drawing.Size(113, 29)
        Me.but_schliessen.MinimumSize = New System.Drawing.Size(113, 29)
        Me.but_schliessen.Name = "but_schliessen"
        Me.but_schliessen.Size = New System.Drawing.Size(113, 29)
        Me.but_schliessen.TabIndex = 1
        Me.but_schliessen.Text = "Schli&eßen"
        '
        'lbl_SqlServer
        '
        Me.lbl_SqlServer.Location = New System.Drawing.Point(99, 117)
        Me.lbl_SqlServer.Name = "lbl_SqlServer"
        Me.lbl_SqlServer.Size = New System.Drawing.Size(140, 23)
        Me.lbl_SqlServer.TabIndex = 2
        Me.lbl_SqlServer.Text = "SQL-Servername:"
        Me.lbl_SqlServer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_SqlBenutzer
        '
        Me.lbl_SqlBenutzer.Location = New System.Drawing.Point(99, 163)
        Me.lbl_SqlBenutzer.Name = "lbl_SqlBenutzer"
        Me.lbl_SqlBenutzer.Size = New System.Drawing.Size(140, 23)
        Me.lbl_SqlBenutzer.TabIndex = 3
        Me.lbl_SqlBenutzer.Text = "SQL-Benutzer:"
        Me.lbl_SqlBenutzer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_SqlPw
        '
        Me.lbl_SqlPw.Location = New System.Drawing.Point(99, 186)
        Me.lbl_SqlPw.Name = "lbl_SqlPw"
        Me.lbl_SqlPw.Size = New System.Drawing.Size(140, 23)
        Me.lbl_SqlPw.TabIndex = 4
        Me.lbl_SqlPw.Text = "SQL-Passwort:"
        Me.lbl_SqlPw.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tb_SqlServer
        '
        Me.tb_SqlServer.Location = New System.Drawing.Point(245, 119)
        Me.tb_SqlServer.Name = "tb_SqlServer"
        Me.tb_SqlServer.Size = New System.Drawing.Size(214, 20)
        Me.tb_SqlServer.TabIndex = 0
        '
        'tb_SqlBenutzer
        '
        Me.tb_SqlBenutzer.Location = New System.Drawing.Point(245, 165)
        Me.tb_SqlBenutzer.Name = "tb_SqlBenutzer"
        Me.tb_SqlBenutzer.Size = New System.Drawing.Size(214, 20)
        Me.tb_SqlBenutzer.TabIndex = 2
        '
        'tb_SqlPw
        '
        Me.tb_SqlPw.Location = New System.Drawing.Point(245, 188)
        Me.tb_SqlPw.Name = "tb_SqlPw"
        Me.tb_SqlPw.Size = New System.Drawing.Size(214, 20)
        Me.tb_SqlPw.TabIndex = 3
        Me.tb_SqlPw.UseSystemPasswordChar = True
        '
        'lbl_Aktualisierung
        '
        Me.lbl_Aktualisierung.Location = New System.Drawing.Point(99, 232)
        Me.lbl_Aktualisierung.Name = "lbl_Aktualisierung"
        Me.lbl_Aktualisierung.Size = New System.Drawing.Size(140, 23)
        Me.lbl_Aktualisierung.TabIndex = 8
        Me.lbl_Aktualisierung.Text = "Aktualisierungsintervall:"
        Me.lbl_Aktualisierung.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'num_Intervall
        '
        Me.num_Intervall.Location = New System.Drawing.Point(245, 235)
        Me.num_Intervall.Maximum = New Decimal(New Integer() {1440, 0, 0, 0})
        Me.num_Intervall.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.num_Intervall.Name = "num_Intervall"
        Me.num_Intervall.Size = New System.Drawing.Size(63, 20)
        Me.num_Intervall.TabIndex = 4
        Me.num_Intervall.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.num_Intervall.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'lbl_Minuten
        '
        Me.lbl_Minuten.Location = New System.Drawing.Point(319, 232)
        Me.lbl_Minuten.Name = "lbl_Minuten"
        Me.lbl_Minuten.Size = New System.Drawing.Size(140, 23)
        Me.lbl_Minuten.TabIndex = 10
        Me.lbl_Minuten.Text = "Minuten"
        Me.lbl_Minuten.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSpeichern
        '
        Me.btnSpeichern.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSpeichern.BackColor = System.Drawing.SystemColors.Control
        Me.btnSpeichern.bnAnzahl = Nothing
        Me.btnSpeichern.bnImage = CType(resources.GetObject("btnSpeichern.bnImage"), System.Drawing.Bitmap)
        Me.btnSpeichern.bnImageDisabled = CType(resources.GetObject("btnSpeichern.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnSpeichern.bnImageDown = CType(resources.GetObject("btnSpeichern.bnImageDown"), System.Drawing.Bitmap)
        Me.btnSpeichern.bnInfoObject = Nothing
        Me.btnSpeichern.bnInfoText = Nothing
        Me.btnSpeichern.bnLizenzVorhanden = True
        Me.btnSpeichern.bnLogikVorhanden = True
        Me.btnSpeichern.bnParentButton = Me.btnHilfe
        Me.btnSpeichern.bnPositionierung = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuPositionierung.oben
        Me.btnSpeichern.bnRechtVorhanden = True
        Me.btnSpeichern.bnStandardButton = CType(36, ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuStandardButton)
        Me.btnSpeichern.CausesValidation = False
        Me.btnSpeichern.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnSpeichern.IsDefault = False
        Me.btnSpeichern.Location = New System.Drawing.Point(995, 369)
        Me.btnSpeichern.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnSpeichern.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnSpeichern.Name = "btnSpeichern"
        Me.btnSpeichern.Size = New System.Drawing.Size(113, 29)
        Me.btnSpeichern.TabIndex = 0
        Me.btnSpeichern.Text = "&Speichern"
        '
        'btnHilfe
        '
        Me.btnHilfe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnHilfe.BackColor = System.Drawing.SystemColors.Control
        Me.btnHilfe.bnAnzahl = Nothing
        Me.btnHilfe.bnImage = CType(resources.GetObject("btnHilfe.bnImage"), System.Drawing.Bitmap)
        Me.btnHilfe.bnImageDisabled = CType(resources.GetObject("btnHilfe.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnHilfe.bnImageDown = CType(resources.GetObject("btnHilfe.bnImageDown"), System.Drawing.Bitmap)
        Me.btnHilfe.bnInfoObject = Nothing
        Me.btnHilfe.bnInfoText = Nothing
        Me.btnHilfe.bnLizenzVorhanden = True
        Me.btnHilfe.bnLogikVorhanden = True
        Me.btnHilfe.bnParentButton = Me.but_schliessen
        Me.btnHilfe.bnPositionierung = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuPositionierung.oben
        Me.btnHilfe.bnRechtVorhanden = True
        Me.btnHilfe.bnStandardButton = CType(12, ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuStandardButton)
        Me.btnHilfe.CausesValidation = False
        Me.btnHilfe.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHilfe.IsDefault = False
        Me.btnHilfe.Location = New System.Drawing.Point(995, 407)
        Me.btnHilfe.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnHilfe.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnHilfe.Name = "btnHilfe"
        Me.btnHilfe.Size = New System.Drawing.Size(113, 29)
        Me.btnHilfe.TabIndex = 8
        Me.btnHilfe.Text = "&Hilfe"
        '
        'btnVerbindungstext
        '
        Me.btnVerbindungstext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnVerbindungstext.BackColor = System.Drawing.SystemColors.Control
        Me.btnVerbindungstext.bnAnzahl = Nothing
        Me.btnVerbindungstext.bnImage = CType(resources.GetObject("btnVerbindungstext.bnImage"), System.Drawing.Bitmap)
        Me.btnVerbindungstext.bnImageDisabled = CType(resources.GetObject("btnVerbindungstext.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnVerbindungstext.bnImageDown = CType(resources.GetObject("btnVerbindungstext.bnImageDown"), System.Drawing.Bitmap)
        Me.btnVerbindungstext.bnInfoObject = Nothing
        Me.btnVerbindungstext.bnInfoText = Nothing
        Me.btnVerbindungstext.bnLizenzVorhanden = True
        Me.btnVerbindungstext.bnLogikVorhanden = True
        Me.btnVerbindungstext.bnParentButton = Me.btnSpeichern
        Me.btnVerbindungstext.bnPositionierung = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuPositionierung.oben
        Me.btnVerbindungstext.bnRechtVorhanden = True
        Me.btnVerbindungstext.bnStandardButton = CType(40, ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuStandardButton)
        Me.btnVerbindungstext.CausesValidation = False
        Me.btnVerbindungstext.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnVerbindungstext.IsDefault = False
        Me.btnVerbindungstext.Location = New System.Drawing.Point(995, 338)
        Me.btnVerbindungstext.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnVerbindungstext.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnVerbindungstext.Name = "btnVerbindungstext"
        Me.btnVerbindungstext.Size = New System.Drawing.Size(113, 29)
        Me.btnVerbindungstext.TabIndex = 7
        Me.btnVerbindungstext.Text = "&Verbindungstest"
        '
        'lbl_SqlDbname
        '
        Me.lbl_SqlDbname.Location = New System.Drawing.Point(99, 140)
        Me.lbl_SqlDbname.Name = "lbl_SqlDbname"
        Me.lbl_SqlDbname.Size = New System.Drawing.Size(140, 23)
        Me.lbl_SqlDbname.TabIndex = 13
        Me.lbl_SqlDbname.Text = "SQL-Datenbankname:"
        Me.lbl_SqlDbname.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tb_SqlDbname
        '
        Me.tb_SqlDbname.Location = New System.Drawing.Point(245, 142)
        Me.tb_SqlDbname.Name = "tb_SqlDbname"
        Me.tb_SqlDbname.Size = New System.Drawing.Size(214, 20)
        Me.tb_SqlDbname.TabIndex = 1
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Tab_DBVerbindung)
        Me.TabControl1.Controls.Add(Me.Tab_SMS)
        Me.TabControl1.Controls.Add(Me.Tab_Email)
        Me.TabControl1.Location = New System.Drawing.Point(15, 13)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(965, 481)
        Me.TabControl1.TabIndex = 2
        '
        'Tab_DBVerbindung
        '
        Me.Tab_DBVerbindung.BackColor = System.Drawing.SystemColors.Control
        Me.Tab_DBVerbindung.Controls.Add(Me.Label11)
        Me.Tab_DBVerbindung.Controls.Add(Me.lbl_Server_Text)
        Me.Tab_DBVerbindung.Controls.Add(Me.lbl_SqlServer)
        Me.Tab_DBVerbindung.Controls.Add(Me.tb_SqlDbname)
        Me.Tab_DBVerbindung.Controls.Add(Me.lbl_SqlBenutzer)
        Me.Tab_DBVerbindung.Controls.Add(Me.lbl_SqlDbname)
        Me.Tab_DBVerbindung.Controls.Add(Me.lbl_SqlPw)
        Me.Tab_DBVerbindung.Controls.Add(Me.tb_SqlServer)
        Me.Tab_DBVerbindung.Controls.Add(Me.tb_SqlBenutzer)
        Me.Tab_DBVerbindung.Controls.Add(Me.lbl_Minuten)
        Me.Tab_DBVerbindung.Controls.Add(Me.tb_SqlPw)
        Me.Tab_DBVerbindung.Controls.Add(Me.num_Intervall)
        Me.Tab_DBVerbindung.Controls.Add(Me.lbl_Aktualisierung)
        Me.Tab_DBVerbindung.Location = New System.Drawing.Point(4, 22)
        Me.Tab_DBVerbindung.Name = "Tab_DBVerbindung"
        Me.Tab_DBVerbindung.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab_DBVerbindung.Size = New System.Drawing.Size(957, 455)
        Me.Tab_DBVerbindung.TabIndex = 0
        Me.Tab_DBVerbindung.Text = "Verbindung zur Datenbank"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(9, 104)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(185, 17)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "Datenbankinformationen"
        '
        'lbl_Server_Text
        '
        Me.lbl_Server_Text.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Server_Text.Location = New System.Drawing.Point(9, 7)
        Me.lbl_Server_Text.Name = "lbl_Server_Text"
        Me.lbl_Server_Text.Size = New System.Drawing.Size(812, 110)
        Me.lbl_Server_Text.TabIndex = 14
        Me.lbl_Server_Text.Text = "Konfigurieren Sie hier die Verbindung zu Ihrer SQL Datenbank." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Sobald Sie di" & _
    "e Verbindungsdaten eingetragen und gespeichert haben, können Sie den Zugriff ü" & _
    "ber den Button ""Verbindungstest"" überprüfen."
        '
        'Tab_SMS
        '
        Me.Tab_SMS.BackColor = System.Drawing.SystemColors.Control
        Me.Tab_SMS.Controls.Add(Me.txtErinnerungstext)
        Me.Tab_SMS.Controls.Add(Me.Label16)
        Me.Tab_SMS.Controls.Add(Me.Label15)
        Me.Tab_SMS.Controls.Add(Me.Label14)
        Me.Tab_SMS.Controls.Add(Me.Label13)
        Me.Tab_SMS.Controls.Add(Me.Label12)
        Me.Tab_SMS.Controls.Add(Me.Label1)
        Me.Tab_SMS.Location = New System.Drawing.Point(4, 22)
        Me.Tab_SMS.Name = "Tab_SMS"
        Me.Tab_SMS.Padding = New System.Windows.Forms.Padding(3)
        Me.Tab_SMS.Size = New System.Drawing.Size(957, 455)
        Me.Tab_SMS.TabIndex = 1
        Me.Tab_SMS.Text = "SMS-Einstellungen"
        '
        'txtErinnerungstext
        '
        Me.txtErinnerungstext.Location = New System.Drawing.Point(12, 125)
        Me.txtErinnerungstext.Multiline = True
        Me.txtErinnerungstext.Name = "txtErinnerungstext"
        Me.txtErinnerungstext.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtErinnerungstext.Size = New System.Drawing.Size(794, 130)
        Me.txtErinnerungstext.TabIndex = 21
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(21, 93)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(268, 15)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "{Briefanrede},{Strasse},{Plz},{Ort},{Fixtermin_Ja}"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(21, 55)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(327, 15)
        Me.Label15.TabIndex = 19
        Me.Label15.Text = "{Monteurname},{Betreff},{Auftragsnummer},{Kundenname}"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(21, 74)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(370, 15)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "{Datum_Beginn },{Datum_Ende},{Uhrzeit_Beginn },{Uhrzeit_Ende}"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(21, 38)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(316, 15)
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "Folgende Platzhalter können im Text verwendet werden: "
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(9, 21)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(293, 15)
        Me.Label12.TabIndex = 16
        Me.Label12.Text = "Erinnerungstext für Automatische Terminbestätigung"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(6, 271)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(812, 84)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Tab_Email
        '
        Me.Tab_Email.BackColor = System.Drawing.SystemColors.Control
        Me.Tab_Email.Controls.Add(Me.txtEmailAdresseForTestmail)
        Me.Tab_Email.Controls.Add(Me.Label19)
        Me.Tab_Email.Controls.Add(Me.cboPort)
        Me.Tab_Email.Controls.Add(Me.Label18)
        Me.Tab_Email.Controls.Add(Me.cboConnectType)
        Me.Tab_Email.Controls.Add(Me.lblPort)
        Me.Tab_Email.Controls.Add(Me.Label10)
        Me.Tab_Email.Controls.Add(Me.Label9)
        Me.Tab_Email.Controls.Add(Me.Label8)
        Me.Tab_Email.Controls.Add(Me.Label7)
        Me.Tab_Email.Controls.Add(Me.tb_MailAbsender)
        Me.Tab_Email.Controls.Add(Me.Label6)
        Me.Tab_Email.Controls.Add(Me.tb_MailEmail)
        Me.Tab_Email.Controls.Add(Me.cb_MailAnmeldung)
        Me.Tab_Email.Controls.Add(Me.Label3)
        Me.Tab_Email.Controls.Add(Me.tb_MailBenutzername)
        Me.Tab_Email.Controls.Add(Me.Label4)
        Me.Tab_Email.Controls.Add(Me.Label5)
        Me.Tab_Email.Controls.Add(Me.tb_MailSMTPServer)
        Me.Tab_Email.Controls.Add(Me.tb_MailKennwort)
        Me.Tab_Email.Controls.Add(Me.Label2)
        Me.Tab_Email.Location = New System.Drawing.Point(4, 22)
        Me.Tab_Email.Name = "Tab_Email"
        Me.Tab_Email.Size = New System.Drawing.Size(957, 455)
        Me.Tab_Email.TabIndex = 2
        Me.Tab_Email.Text = "E-Mail Versand"
        '
        'txtEmailAdresseForTestmail
        '
        Me.txtEmailAdresseForTestmail.Location = New System.Drawing.Point(602, 256)
        Me.txtEmailAdresseForTestmail.Name = "txtEmailAdresseForTestmail"
        Me.txtEmailAdresseForTestmail.Size = New System.Drawing.Size(344, 20)
        Me.txtEmailAdresseForTestmail.TabIndex = 39
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(404, 254)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(192, 23)
        Me.Label19.TabIndex = 38
        Me.Label19.Text = "Emailadresse für Testmail"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboPort
        '
        Me.cboPort.FormattingEnabled = True
        Me.cboPort.Location = New System.Drawing.Point(857, 229)
        Me.cboPort.Name = "cboPort"
        Me.cboPort.Size = New System.Drawing.Size(89, 21)
        Me.cboPort.TabIndex = 37
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(479, 227)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(117, 23)
        Me.Label18.TabIndex = 36
        Me.Label18.Text = "Verschlüsselung"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cboConnectType
        '
        Me.cboConnectType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConnectType.FormattingEnabled = True
        Me.cboConnectType.Location = New System.Drawing.Point(602, 229)
        Me.cboConnectType.Name = "cboConnectType"
        Me.cboConnectType.Size = New System.Drawing.Size(205, 21)
        Me.cboConnectType.TabIndex = 35
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(763, 227)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(88, 23)
        Me.lblPort.TabIndex = 32
        Me.lblPort.Text = "Port:"
        Me.lblPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(9, 304)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(169, 17)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "Anmeldeinformationen"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(9, 204)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(155, 17)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "Serverinformationen"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(9, 143)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(172, 17)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Benutzerinformationen"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 156)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(228, 23)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "Absendername:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tb_MailAbsender
        '
        Me.tb_MailAbsender.Location = New System.Drawing.Point(246, 158)
        Me.tb_MailAbsender.Name = "tb_MailAbsender"
        Me.tb_MailAbsender.Size = New System.Drawing.Size(214, 20)
        Me.tb_MailAbsender.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 179)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(228, 23)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "E-Mail Adresse:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tb_MailEmail
        '
        Me.tb_MailEmail.Location = New System.Drawing.Point(246, 181)
        Me.tb_MailEmail.Name = "tb_MailEmail"
        Me.tb_MailEmail.Size = New System.Drawing.Size(214, 20)
        Me.tb_MailEmail.TabIndex = 1
        '
        'cb_MailAnmeldung
        '
        Me.cb_MailAnmeldung.AutoSize = True
        Me.cb_MailAnmeldung.Checked = True
        Me.cb_MailAnmeldung.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_MailAnmeldung.Location = New System.Drawing.Point(217, 382)
        Me.cb_MailAnmeldung.Name = "cb_MailAnmeldung"
        Me.cb_MailAnmeldung.Size = New System.Drawing.Size(283, 19)
        Me.cb_MailAnmeldung.TabIndex = 22
        Me.cb_MailAnmeldung.Text = "Anmeldung über Benutzername und Kennwort"
        Me.cb_MailAnmeldung.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 227)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(228, 23)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Postausgangsserver (SMTP):"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tb_MailBenutzername
        '
        Me.tb_MailBenutzername.Location = New System.Drawing.Point(246, 323)
        Me.tb_MailBenutzername.Name = "tb_MailBenutzername"
        Me.tb_MailBenutzername.Size = New System.Drawing.Size(214, 20)
        Me.tb_MailBenutzername.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(18, 344)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(222, 23)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Kennwort:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 321)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(225, 23)
        Me.Label5.TabIndex = 21
        Me.Label5.Text = "Benutzername:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tb_MailSMTPServer
        '
        Me.tb_MailSMTPServer.Location = New System.Drawing.Point(246, 229)
        Me.tb_MailSMTPServer.Name = "tb_MailSMTPServer"
        Me.tb_MailSMTPServer.Size = New System.Drawing.Size(214, 20)
        Me.tb_MailSMTPServer.TabIndex = 2
        '
        'tb_MailKennwort
        '
        Me.tb_MailKennwort.Location = New System.Drawing.Point(246, 346)
        Me.tb_MailKennwort.Name = "tb_MailKennwort"
        Me.tb_MailKennwort.Size = New System.Drawing.Size(214, 20)
        Me.tb_MailKennwort.TabIndex = 4
        Me.tb_MailKennwort.UseSystemPasswordChar = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(451, 115)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'btnTestEmail
        '
        Me.btnTestEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTestEmail.BackColor = System.Drawing.SystemColors.Control
        Me.btnTestEmail.bnAnzahl = Nothing
        Me.btnTestEmail.bnImage = CType(resources.GetObject("btnTestEmail.bnImage"), System.Drawing.Bitmap)
        Me.btnTestEmail.bnImageDisabled = CType(resources.GetObject("btnTestEmail.bnImageDisabled"), System.Drawing.Bitmap)
        Me.btnTestEmail.bnImageDown = CType(resources.GetObject("btnTestEmail.bnImageDown"), System.Drawing.Bitmap)
        Me.btnTestEmail.bnInfoObject = Nothing
        Me.btnTestEmail.bnInfoText = Nothing
        Me.btnTestEmail.bnLizenzVorhanden = True
        Me.btnTestEmail.bnLogikVorhanden = True
        Me.btnTestEmail.bnParentButton = Me.btnSpeichern
        Me.btnTestEmail.bnPositionierung = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuPositionierung.oben
        Me.btnTestEmail.bnRechtVorhanden = True
        Me.btnTestEmail.bnStandardButton = CType(40, ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuStandardButton)
        Me.btnTestEmail.CausesValidation = False
        Me.btnTestEmail.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnTestEmail.IsDefault = False
        Me.btnTestEmail.Location = New System.Drawing.Point(995, 303)
        Me.btnTestEmail.MaximumSize = New System.Drawing.Size(113, 29)
        Me.btnTestEmail.MinimumSize = New System.Drawing.Size(113, 29)
        Me.btnTestEmail.Name = "btnTestEmail"
        Me.btnTestEmail.Size = New System.Drawing.Size(113, 29)
        Me.btnTestEmail.TabIndex = 18
        Me.btnTestEmail.Text = "&Test Email"
        '
        'frmKonfigurator
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1114, 500)
        Me.Controls.Add(Me.btnTestEmail)
        Me.Controls.Add(Me.btnHilfe)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnVerbindungstext)
        Me.Controls.Add(Me.btnSpeichern)
        Me.Controls.Add(Me.but_schliessen)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(1280, 600)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(1000, 452)
        Me.Name = "frmKonfigurator"
        Me.Text = "obriVeler - Konfiguration"
        Me.Controls.SetChildIndex(Me.but_schliessen, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.btnSpeichern, 0)
        Me.Controls.SetChildIndex(Me.btnVerbindungstext, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.btnHilfe, 0)
        Me.Controls.SetChildIndex(Me.btnTestEmail, 0)
        CType(Me.num_Intervall, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.Tab_DBVerbindung.ResumeLayout(False)
        Me.Tab_DBVerbindung.PerformLayout()
        Me.Tab_SMS.ResumeLayout(False)
        Me.Tab_SMS.PerformLayout()
        Me.Tab_Email.ResumeLayout(False)
        Me.Tab_Email.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents but_schliessen As ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton
    Friend WithEvents lbl_SqlServer As System.Windows.Forms.Label
    Friend WithEvents lbl_SqlBenutzer As System.Windows.Forms.Label
    Friend WithEvents lbl_SqlPw As System.Windows.Forms.Label
    Friend WithEvents tb_SqlServer As System.Windows.Forms.TextBox
    Friend WithEvents tb_SqlBenutzer As System.Windows.Forms.TextBox
    Friend WithEvents tb_SqlPw As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Aktualisierung As System.Windows.Forms.Label
    Friend WithEvents num_Intervall As System.Windows.Forms.NumericUpDown
    Friend WithEvents lbl_Minuten As System.Windows.Forms.Label
    Friend WithEvents btnSpeichern As ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton
    Friend WithEvents btnVerbindungstext As ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton
    Friend WithEvents lbl_SqlDbname As System.Windows.Forms.Label
    Friend WithEvents tb_SqlDbname As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Tab_DBVerbindung As System.Windows.Forms.TabPage
    Friend WithEvents Tab_SMS As System.Windows.Forms.TabPage
    Friend WithEvents Tab_Email As System.Windows.Forms.TabPage
    Friend WithEvents lbl_Server_Text As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tb_MailBenutzername As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tb_MailSMTPServer As System.Windows.Forms.TextBox
    Friend WithEvents tb_MailKennwort As System.Windows.Forms.TextBox
    Friend WithEvents cb_MailAnmeldung As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tb_MailAbsender As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tb_MailEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnHilfe As ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton
    Friend WithEvents txtErinnerungstext As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cboConnectType As System.Windows.Forms.ComboBox
    Friend WithEvents cboPort As System.Windows.Forms.ComboBox
    Friend WithEvents btnTestEmail As ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton
    Friend WithEvents txtEmailAdresseForTestmail As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label

End Class
