Imports ALVEDOR.Common.fenlaVioServerDienst.fenlaVioServiceBasis

''' <summary>
''' Start of obriVel. Without an argument the reminder service runs until the process is ended;
''' the argument "konfigurator" opens frmKonfigurator and "tester" opens frmTester.
''' </summary>
Module modStart
    Private Const ProgName As String = "obriVel"

    ''' <summary>
    ''' Settings are read before the arguments are checked, so clsSrvBasis gets its connection in
    ''' every mode whenever a settings file exists. The tester form receives objSettings even when
    ''' it is Nothing, and the konfigurator opens without settings.
    ''' </summary>
    Sub Main(ByVal args() As String)
        Dim objSettings As cls_Settings = cls_SettingsManager.LoadSettings()
        If objSettings IsNot Nothing Then
            clsSrvBasis.init("Data Source=" + objSettings.SQLConnServer + ";Initial Catalog=" + objSettings.SQLConnDB + ";uid=" & objSettings.SQLConnUser & ";pwd=" & objSettings.SQLConnPW & ";")
        End If

        ' Any first argument ends Main once its form closes. An argument matching neither case
        ' returns at once, without starting the service.
        If args.Length > 0 Then
            Select Case args(0).ToLower()
                Case "konfigurator"
                    Application.Run(New frmKonfigurator())
                Case "tester"
                    Application.Run(New frmTester(objSettings))
            End Select
            Return
        End If

        If objSettings Is Nothing Then
            clsEventLogger.logEvent("Keine Einstellungen (RemindEinstellungen.xml) gefunden. Bitte zuerst im Konfigurator speichern.", ProgName)
            Return
        End If

        ' TimerPeriod is in minutes, so 5 gives 5 × 60000 = 300000 ms.
        Dim TimerIntervalInMS As Double = objSettings.TimerPeriod * 60000.0
        Dim oAktivitaetenMeldungen As New clsSrvAktivitaetenMeldungen(clsSrvBasis.SQLConnectionString, TimerIntervalInMS, objSettings)
        Dim oTerminErinnerungen As New clsSrvTerminErinnerungen(clsSrvBasis.SQLConnectionString, TimerIntervalInMS, objSettings)
        oAktivitaetenMeldungen.createTable()
        ' This loop never exits. The sleep follows both runs, so the time between two starts is
        ' the interval plus the run time.
        Do
            oAktivitaetenMeldungen.starteErinnerungslauf()
            oTerminErinnerungen.starteErinnerungslauf()
            Threading.Thread.Sleep(CInt(TimerIntervalInMS))
        Loop
    End Sub
End Module
