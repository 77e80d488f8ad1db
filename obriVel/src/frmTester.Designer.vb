<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTester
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTester))
        Me.but_schliessen = New ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tab_Datenbank = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tab_SMS = New System.Windows.Forms.TabPage()
        Me.but_SMSAbschicken = New ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tb_SMSText = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tb_SMSEmpfänger = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tab_Email = New System.Windows.Forms.TabPage()
        Me.but_MailAbschicken = New ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton()
        Me.lbl_SqlServer = New System.Windows.Forms.Label()
        Me.tb_MailBetreff = New System.Windows.Forms.TextBox()
        Me.lbl_SqlBenutzer = New System.Windows.Forms.Label()
        Me.lbl_SqlDbname = New System.Windows.Forms.Label()
        Me.tb_MailEmpfänger = New System.Windows.Forms.TextBox()
        Me.tb_MailText = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lbl_Server_Text = New System.Windows.Forms.Label()
        Me.but_Hilfe = New ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton()
        Me.TabControl1.SuspendLayout()
        Me.tab_Datenbank.SuspendLayout()
        Me.tab_SMS.SuspendLayout()
        Me.tab_Email.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(0, 403)
        Me.lblStatus.Size = New System.Drawing.Size(623, 22)
        '
        'but_schliessen
        '
        Me.but_schliessen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.but_schliessen.bnAppearance = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuAppearance.Color
        Me.but_schliessen.BackColor = System.Drawing.SystemColors.Control
        Me.but_schliessen.bnWinStyle = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuBnWinStyle.Win
        Me.but_schliessen.CausesValidation = False
        Me.but_schliessen.DialogResult = System.Windows.Forms.DialogResult.None
        Me.but_schliessen.bnImage = CType(resources.GetObject("but_schliessen.Image"), System.Drawing.Bitmap)
        Me.but_schliessen.bnImageDisabled = CType(resources.GetObject("but_schliessen.ImageDisabled"), System.Drawing.Bitmap)
        Me.but_schliessen.bnImageDown = CType(resources.GetObject("but_schliessen.ImageDown"), System.Drawing.Bitmap)
        Me.but_schliessen.bnInfoObject = Nothing
        Me.but_schliessen.bnInfoText = Nothing
        Me.but_schliessen.IsDefault = False
        Me.but_schliessen.Location = New System.Drawing.Point(507, 371)
        Me.but_schliessen.Name = "but_schliessen"
        Me.but_schliessen.Size = New System.Drawing.Size(113, 29)
        Me.but_schliessen.bnStandardButton = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuStandardButton._Close
        Me.but_schliessen.TabIndex = 6
        Me.but_schliessen.Text = "Schli&eßen"
        Me.but_schliessen.bnValue = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tab_Datenbank)
        Me.TabControl1.Controls.Add(Me.tab_SMS)
        Me.TabControl1.Controls.Add(Me.tab_Email)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(479, 388)
        Me.TabControl1.TabIndex = 7
        '
        'tab_Datenbank
        '
        Me.tab_Datenbank.Controls.Add(Me.Label2)
        Me.tab_Datenbank.Location = New System.Drawing.Point(4, 22)
        Me.tab_Datenbank.Name = "tab_Datenbank"
        Me.tab_Datenbank.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_Datenbank.Size = New System.Drawing.Size(471, 362)
        Me.tab_Datenbank.TabIndex = 0
        Me.tab_Datenbank.Text = "Datenzugriff"
        Me.tab_Datenbank.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(7, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(451, 83)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Den Zugriff auf die Datenbank können Sie innerhalb des Konfigurators testen."
        '
        'tab_SMS
        '
        Me.tab_SMS.Controls.Add(Me.but_SMSAbschicken)
        Me.tab_SMS.Controls.Add(Me.Label1)
        Me.tab_SMS.Controls.Add(Me.tb_SMSText)
        Me.tab_SMS.Controls.Add(Me.Label3)
        Me.tab_SMS.Controls.Add(Me.tb_SMSEmpfänger)
        Me.tab_SMS.Controls.Add(Me.Label4)
        Me.tab_SMS.Controls.Add(Me.Label5)
        Me.tab_SMS.Location = New System.Drawing.Point(4, 22)
        Me.tab_SMS.Name = "tab_SMS"
        Me.tab_SMS.Padding = New System.Windows.Forms.Padding(3)
        Me.tab_SMS.Size = New System.Drawing.Size(471, 362)
        Me.tab_SMS.TabIndex = 1
        Me.tab_SMS.Text = "SMS-Versand"
        Me.tab_SMS.UseVisualStyleBackColor = True
        '
        'but_SMSAbschicken
        '
        Me.but_SMSAbschicken.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.but_SMSAbschicken.bnAppearance = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuAppearance.Color
        Me.but_SMSAbschicken.BackColor = System.Drawing.SystemColors.Control
        Me.but_SMSAbschicken.bnWinStyle = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuBnWinStyle.Win
        Me.but_SMSAbschicken.CausesValidation = False
        Me.but_SMSAbschicken.DialogResult = System.Windows.Forms.DialogResult.None
        Me.but_SMSAbschicken.bnImage = CType(resources.GetObject("but_SMSAbschicken.Image"), System.Drawing.Bitmap)
        Me.but_SMSAbschicken.bnImageDisabled = CType(resources.GetObject("but_SMSAbschicken.ImageDisabled"), System.Drawing.Bitmap)
        Me.but_SMSAbschicken.bnImageDown = CType(resources.GetObject("but_SMSAbschicken.ImageDown"), System.Drawing.Bitmap)
        Me.but_SMSAbschicken.bnInfoObject = Nothing
        Me.but_SMSAbschicken.bnInfoText = Nothing
        Me.but_SMSAbschicken.IsDefault = False
        Me.but_SMSAbschicken.Location = New System.Drawing.Point(254, 181)
        Me.but_SMSAbschicken.Name = "but_SMSAbschicken"
        Me.but_SMSAbschicken.Size = New System.Drawing.Size(113, 29)
        Me.but_SMSAbschicken.bnStandardButton = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuStandardButton.Execute
        Me.but_SMSAbschicken.TabIndex = 47
        Me.but_SMSAbschicken.Text = "A&bschicken"
        Me.but_SMSAbschicken.bnValue = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(108, 89)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 23)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "Empfänger:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tb_SMSText
        '
        Me.tb_SMSText.Location = New System.Drawing.Point(254, 114)
        Me.tb_SMSText.Name = "tb_SMSText"
        Me.tb_SMSText.Size = New System.Drawing.Size(214, 20)
        Me.tb_SMSText.TabIndex = 42
        Me.tb_SMSText.Text = "Eine Test-SMS vom ALVEDOR Erinnerungsdienst"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(108, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 23)
        Me.Label3.TabIndex = 46
        Me.Label3.Text = "Text:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tb_SMSEmpfänger
        '
        Me.tb_SMSEmpfänger.Location = New System.Drawing.Point(254, 91)
        Me.tb_SMSEmpfänger.Name = "tb_SMSEmpfänger"
        Me.tb_SMSEmpfänger.Size = New System.Drawing.Size(214, 20)
        Me.tb_SMSEmpfänger.TabIndex = 41
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(7, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 13)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "TestSMS"
        '
        'Label5
        '
        Me.Label5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(7, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(451, 83)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Hiermit testen Sie den Versand von SMS."
        '
        'tab_Email
        '
        Me.tab_Email.Controls.Add(Me.but_MailAbschicken)
        Me.tab_Email.Controls.Add(Me.lbl_SqlServer)
        Me.tab_Email.Controls.Add(Me.tb_MailBetreff)
        Me.tab_Email.Controls.Add(Me.lbl_SqlBenutzer)
        Me.tab_Email.Controls.Add(Me.lbl_SqlDbname)
        Me.tab_Email.Controls.Add(Me.tb_MailEmpfänger)
        Me.tab_Email.Controls.Add(Me.tb_MailText)
        Me.tab_Email.Controls.Add(Me.Label11)
        Me.tab_Email.Controls.Add(Me.lbl_Server_Text)
        Me.tab_Email.Location = New System.Drawing.Point(4, 22)
        Me.tab_Email.Name = "tab_Email"
        Me.tab_Email.Size = New System.Drawing.Size(471, 362)
        Me.tab_Email.TabIndex = 2
        Me.tab_Email.Text = "eMail-Versand"
        Me.tab_Email.UseVisualStyleBackColor = True
        '
        'but_MailAbschicken
        '
        Me.but_MailAbschicken.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.but_MailAbschicken.bnAppearance = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuAppearance.Color
        Me.but_MailAbschicken.BackColor = System.Drawing.SystemColors.Control
        Me.but_MailAbschicken.bnWinStyle = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuBnWinStyle.Win
        Me.but_MailAbschicken.CausesValidation = False
        Me.but_MailAbschicken.DialogResult = System.Windows.Forms.DialogResult.None
        Me.but_MailAbschicken.bnImage = CType(resources.GetObject("but_MailAbschicken.Image"), System.Drawing.Bitmap)
        Me.but_MailAbschicken.bnImageDisabled = CType(resources.GetObject("but_MailAbschicken.ImageDisabled"), System.Drawing.Bitmap)
        Me.but_MailAbschicken.bnImageDown = CType(resources.GetObject("but_MailAbschicken.ImageDown"), System.Drawing.Bitmap)
        Me.but_MailAbschicken.bnInfoObject = Nothing
        Me.but_MailAbschicken.bnInfoText = Nothing
        Me.but_MailAbschicken.IsDefault = False
        Me.but_MailAbschicken.Location = New System.Drawing.Point(254, 181)
        Me.but_MailAbschicken.Name = "but_MailAbschicken"
        Me.but_MailAbschicken.Size = New System.Drawing.Size(113, 29)
        Me.but_MailAbschicken.bnStandardButton = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuStandardButton.Execute
        Me.but_MailAbschicken.TabIndex = 38
        Me.but_MailAbschicken.Text = "&Abschicken"
        Me.but_MailAbschicken.bnValue = False
        '
        'lbl_SqlServer
        '
        Me.lbl_SqlServer.Location = New System.Drawing.Point(108, 89)
        Me.lbl_SqlServer.Name = "lbl_SqlServer"
        Me.lbl_SqlServer.Size = New System.Drawing.Size(140, 23)
        Me.lbl_SqlServer.TabIndex = 33
        Me.lbl_SqlServer.Text = "Empfänger:"
        Me.lbl_SqlServer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tb_MailBetreff
        '
        Me.tb_MailBetreff.Location = New System.Drawing.Point(254, 114)
        Me.tb_MailBetreff.Name = "tb_MailBetreff"
        Me.tb_MailBetreff.Size = New System.Drawing.Size(214, 20)
        Me.tb_MailBetreff.TabIndex = 31
        Me.tb_MailBetreff.Text = "Eine Testmail vom ALVEDOR Erinnerungsdienst"
        '
        'lbl_SqlBenutzer
        '
        Me.lbl_SqlBenutzer.Location = New System.Drawing.Point(108, 135)
        Me.lbl_SqlBenutzer.Name = "lbl_SqlBenutzer"
        Me.lbl_SqlBenutzer.Size = New System.Drawing.Size(140, 23)
        Me.lbl_SqlBenutzer.TabIndex = 35
        Me.lbl_SqlBenutzer.Text = "Text:"
        Me.lbl_SqlBenutzer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl_SqlDbname
        '
        Me.lbl_SqlDbname.Location = New System.Drawing.Point(108, 112)
        Me.lbl_SqlDbname.Name = "lbl_SqlDbname"
        Me.lbl_SqlDbname.Size = New System.Drawing.Size(140, 23)
        Me.lbl_SqlDbname.TabIndex = 37
        Me.lbl_SqlDbname.Text = "Betreff:"
        Me.lbl_SqlDbname.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tb_MailEmpfänger
        '
        Me.tb_MailEmpfänger.Location = New System.Drawing.Point(254, 91)
        Me.tb_MailEmpfänger.Name = "tb_MailEmpfänger"
        Me.tb_MailEmpfänger.Size = New System.Drawing.Size(214, 20)
        Me.tb_MailEmpfänger.TabIndex = 30
        '
        'tb_MailText
        '
        Me.tb_MailText.Location = New System.Drawing.Point(254, 137)
        Me.tb_MailText.Name = "tb_MailText"
        Me.tb_MailText.Size = New System.Drawing.Size(214, 20)
        Me.tb_MailText.TabIndex = 32
        Me.tb_MailText.Text = "Diese Mail testet den Mail-Versand."
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(7, 75)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(54, 13)
        Me.Label11.TabIndex = 29
        Me.Label11.Text = "Testmail"
        '
        'lbl_Server_Text
        '
        Me.lbl_Server_Text.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Server_Text.Location = New System.Drawing.Point(7, 5)
        Me.lbl_Server_Text.Name = "lbl_Server_Text"
        Me.lbl_Server_Text.Size = New System.Drawing.Size(451, 83)
        Me.lbl_Server_Text.TabIndex = 15
        Me.lbl_Server_Text.Text = "Hiermit testen Sie den Versand von eMails."
        '
        'but_Hilfe
        '
        Me.but_Hilfe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.but_Hilfe.bnAppearance = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuAppearance.Color
        Me.but_Hilfe.BackColor = System.Drawing.SystemColors.Control
        Me.but_Hilfe.bnWinStyle = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuBnWinStyle.Win
        Me.but_Hilfe.CausesValidation = False
        Me.but_Hilfe.DialogResult = System.Windows.Forms.DialogResult.None
        Me.but_Hilfe.bnImage = CType(resources.GetObject("but_Hilfe.Image"), System.Drawing.Bitmap)
        Me.but_Hilfe.bnImageDisabled = CType(resources.GetObject("but_Hilfe.ImageDisabled"), System.Drawing.Bitmap)
        Me.but_Hilfe.bnImageDown = CType(resources.GetObject("but_Hilfe.ImageDown"), System.Drawing.Bitmap)
        Me.but_Hilfe.bnInfoObject = Nothing
        Me.but_Hilfe.bnInfoText = Nothing
        Me.but_Hilfe.IsDefault = False
        Me.but_Hilfe.Location = New System.Drawing.Point(507, 333)
        Me.but_Hilfe.Name = "but_Hilfe"
        Me.but_Hilfe.Size = New System.Drawing.Size(113, 29)
        Me.but_Hilfe.bnStandardButton = ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton.enuStandardButton.Help
        Me.but_Hilfe.TabIndex = 8
        Me.but_Hilfe.Text = "&Hilfe"
        Me.but_Hilfe.bnValue = False
        '
        'frmTester
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(623, 425)
        Me.Controls.Add(Me.but_Hilfe)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.but_schliessen)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(631, 452)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(631, 452)
        Me.Name = "frmTester"
        Me.bnShowInfoPanel = True
        Me.Text = "obriVeler - Funktionstests"
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.but_schliessen, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.but_Hilfe, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.tab_Datenbank.ResumeLayout(False)
        Me.tab_SMS.ResumeLayout(False)
        Me.tab_SMS.PerformLayout()
        Me.tab_Email.ResumeLayout(False)
        Me.tab_Email.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents but_schliessen As ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tab_Datenbank As System.Windows.Forms.TabPage
    Friend WithEvents tab_SMS As System.Windows.Forms.TabPage
    Friend WithEvents tab_Email As System.Windows.Forms.TabPage
    Friend WithEvents lbl_Server_Text As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lbl_SqlServer As System.Windows.Forms.Label
    Friend WithEvents tb_MailBetreff As System.Windows.Forms.TextBox
    Friend WithEvents lbl_SqlBenutzer As System.Windows.Forms.Label
    Friend WithEvents lbl_SqlDbname As System.Windows.Forms.Label
    Friend WithEvents tb_MailEmpfänger As System.Windows.Forms.TextBox
    Friend WithEvents tb_MailText As System.Windows.Forms.TextBox
    Friend WithEvents but_MailAbschicken As ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton
    Friend WithEvents but_SMSAbschicken As ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tb_SMSText As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tb_SMSEmpfänger As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents but_Hilfe As ALVEDOR.Basics.Controls.fenlaVioButton.clsFenlaVioButton
End Class
