Imports System.Data.SqlClient
Imports ALVEDOR.Common.fenlaVioServerDienst.fenlaVioServiceBasis

Public Class clsSrvAktivitaetenMeldungen

    Private SQLConnectionString As String = ""

    Private TimerIntervalInMinutes As Integer = 10


    Private ErzeugeSystemEintraege As Boolean = False
    Private Const ProgName As String = "Erinnerungsdienst Aktivitäten"

    Private _HatZurInfoDatumWiederVorlage As Boolean?
    ''' <summary>
    ''' Checks once per instance whether wflowUsers has a DatumWiederVorlage column.
    ''' </summary>
    Public ReadOnly Property HatZurInfoDatumWiederVorlage() As Boolean
        Get

            ' The cache is set to False before querying, so a failing query leaves False for the
            ' life of the object and is never retried. If opening the connection throws, the
            ' exception reaches the caller, and later calls return False.
            If _HatZurInfoDatumWiederVorlage Is Nothing Then
                'auf false setzen, um die Abfrage nur einmal durchzuführen
                _HatZurInfoDatumWiederVorlage = False

                Dim locConnection As SqlConnection = Nothing
                Dim locCommand As SqlCommand = Nothing
                Dim locReader As SqlDataReader = Nothing
                Dim query01 As String = <![CDATA[
                select count(*) from sys.columns 
                    where Name = N'DatumWiederVorlage' and Object_ID = Object_ID(N'wflowUsers')
                ]]>.Value

                locConnection = New SqlConnection(SQLConnectionString)
                locCommand = New SqlCommand(query01, locConnection)

                locConnection.Open()
                Using locConnection
                    Try
                        locReader = locCommand.ExecuteReader()
                        If locReader.HasRows Then
                            If locReader.Read() Then
                                If Not locReader.GetValue(0) Is DBNull.Value Then
                                    ' A count of 1 means the column exists; 0 or NULL leaves the
                                    ' cache False.
                                    If CInt(locReader.GetValue(0)) = 1 Then
                                        _HatZurInfoDatumWiederVorlage = True
                                    End If
                                End If
                            End If
                        End If
                        locReader.Close()
                    Catch ex As Exception
                    End Try
                    If Not locConnection Is Nothing Then locConnection.Close()
                End Using
            End If


            Return _HatZurInfoDatumWiederVorlage.Value
        End Get
    End Property

    ''' <summary>
    ''' Dies ist eine simple Versionsklasse, in welche wir explizit (neben einem SQL Skript (zu dieser Dienstversion gehörig)) welches auf den Server ausgeführt werden müsste,
    ''' auch den Sourcecode zur Kopatibilitätssicherung hinterlegen.
    ''' 
    ''' Dies war notwendig, da wir wollen, dass dieser Dienst mit allen Versionen ab 7.1 kompatibilität aufweist.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const Version As enumVersion = enumVersion.V7_2
    Public Enum enumVersion
        V7_1
        V7_2
    End Enum

    Private myObjSettings As cls_Settings

    Private myVorlagenCache As New VorlagenCache

    ''' <summary>
    ''' iTimerIntervalInMS is in milliseconds and is converted to whole minutes, e.g. 600000 gives
    ''' 10. CInt rounds half to even, so 90000 gives 2, and 30000 or less gives 0.
    ''' </summary>
    Public Sub New(sSQLConnectionString As String, iTimerIntervalInMS As Double, objSettings As cls_Settings)
        SQLConnectionString = sSQLConnectionString
        TimerIntervalInMinutes = CInt(iTimerIntervalInMS / 1000 / 60)

        myObjSettings = objSettings
    End Sub

#Region "Routinen für die Aktivitätserinnerungen"
    ''' <summary>
    ''' Wird für jede Vorlage eine Aktivitäten-Erinnerungs-Aktivität erzeugen, falls zu der Zeit eine Erinnerung 
    ''' an den entsprechenden User ausgelöst werden soll.
    ''' 
    ''' Wird Automatisch jede bestimmte Zeit vom Timer aufgerufen.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub starteErinnerungslaufProBenutzerID()

        ' Only the exact text "True" turns on the wflowInfos note; empty or other values turn it
        ' off. The value is read at the start of every run, so a change takes effect from the next
        ' run.
        If clsSrvBasis.getGrunddatenValue("WFLOWAutoSys") = "True" Then
            ErzeugeSystemEintraege = True
        Else
            ErzeugeSystemEintraege = False
        End If

        ' One query and one connection per settings entry. An error for one user is logged inside
        ' ladeAktivitaetenVorlageProUser, and the next user still runs.
        Dim List As List(Of AktivitaetenMeldung) = getAktivitaetenMeldungen()
        If List.Count > 0 Then
            For Each item In List
                ladeAktivitaetenVorlageProUser(item)
            Next
        End If
    End Sub

    ''' <summary>
    ''' A single query for all users, run on one connection.
    ''' </summary>
    Public Sub starteErinnerungslauf()
        If clsSrvBasis.getGrunddatenValue("WFLOWAutoSys") = "True" Then
            ErzeugeSystemEintraege = True
        Else
            ErzeugeSystemEintraege = False
        End If

        ladeAktivitaetenVorlage()
    End Sub


    ''' <summary>
    ''' Stellt sicher, dass die notwendige Interne Tabelle in derselben Datenbank wie die verarbeiteten Aktivitäten geführt wird vorhanden ist, um Erinnerungen zu protokollieren.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub createTable()
        ' Safe to run repeatedly: the table and index are created only when no table named
        ' wflowErinnert exists, checked by name in any schema. The index covers AktivitaetenId,
        ' UserID and DatumWiedervorlage, the columns the exclusion joins compare. Errors are
        ' logged, not rethrown.
        Try
            Dim locConnection As New SqlConnection(SQLConnectionString)
            Dim locCommand As SqlCommand

            Dim sSQLCreateTable As String = <![CDATA[
IF not EXISTS (SELECT * FROM INFORMATION_SCHEMA.TABLES 
           WHERE TABLE_NAME = N'wflowErinnert')
BEGIN
    CREATE TABLE [dbo].[wflowErinnert](
	    [ID] [int] IDENTITY(1,1) NOT NULL,
	    [AktivitaetenID] [int] NULL,
	    [UserID] [int] NULL,
	    [BenutzerID] [nvarchar](8) NULL,
	    [GesendetAm] [datetime] NULL,
	    [GesendetAn] [nvarchar](256) NULL,
	    [DatumWiedervorlage] [datetime] NULL,
     CONSTRAINT [PK_wflowErinnert] PRIMARY KEY CLUSTERED 
    (
	    [ID] ASC
    )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]
    ) ON [PRIMARY]

    /****** Object:  Index [NonClusteredIndex-20161202-114749]    Script Date: 13.12.2016 16:32:02 ******/
    CREATE NONCLUSTERED INDEX [NonClusteredIndex-20161202-114749] ON [dbo].[wflowErinnert]
    (
	    [AktivitaetenID] ASC,
	    [UserID] ASC,
	    [DatumWiedervorlage] ASC
    )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, SORT_IN_TEMPDB = OFF, DROP_EXISTING = OFF, ONLINE = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]

END
    ]]>.Value

            locCommand = New SqlCommand(sSQLCreateTable, locConnection)

            locConnection.Open()
            Using locConnection

                locCommand.ExecuteNonQuery()

            End Using
        Catch ex As Exception
            clsEventLogger.logEvent(ex, "Problem beim Erzeugen der Tabelle wflowErinnert.", ProgName)
        End Try
    End Sub
    ''' <summary>
    ''' Sucht alle benutzer welche für irgendeine Aktivität erinnert werden wollen.
    ''' Dies passiert hier unabhängig davon ob der User ausloggt, er ist ausgeloggt oder er soll nicht ausgelogt sein.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getAktivitaetenMeldungen() As List(Of AktivitaetenMeldung)
        ' Any exception is logged, and the settings read up to that point are returned. A
        ' malformed entry therefore hides every entry after it in read order.
        Dim Liste As New List(Of AktivitaetenMeldung)
        Try
            Dim locConnection As New SqlConnection(SQLConnectionString)
            Dim locCommand As SqlCommand
            Dim locReader As SqlDataReader

            ' Takes every GrdNummer starting with ICRemindAkt. When a key has both a row with Typ
            ' NULL and a row with a Typ, only the typed rows are taken; otherwise every row of the
            ' key is taken. UNION drops exact duplicates.
            Dim query01 As String = <![CDATA[
    (SELECT g1.GrdNummer, CONVERT(VARCHAR(8000), g1.GrdInhalt) as inhalt, g1.typ 
    FROM GrdFelde g1 
    inner join GrdFelde g2 on g1.GrdNummer=g2.GrdNummer  and  g2.Typ is null and not (g1.Typ is null)
    WHERE g1.GrdNummer LIKE 'ICRemindAkt%' )

    UNION

    (SELECT g.GrdNummer, CONVERT(VARCHAR(8000), g.GrdInhalt) as inhalt, g.typ 
    FROM GrdFelde g
    where g.GrdNummer LIKE 'ICRemindAkt%' and g.GrdNummer not in (
    SELECT g1.GrdNummer
    FROM GrdFelde g1 
    inner join GrdFelde g2 on g1.GrdNummer=g2.GrdNummer  and  g1.Typ is null and not (g2.Typ is null)
    WHERE g1.GrdNummer LIKE 'ICRemindAkt%' ))
    ]]>.Value

            locCommand = New SqlCommand(query01, locConnection)
            locConnection.Open()
            Using locConnection
                locReader = locCommand.ExecuteReader()


                If locReader.HasRows Then
                    While locReader.Read()
                        'Hier müssen wir alle Parameter zerlegen
                        If Not locReader.GetValue(1) Is DBNull.Value Then
                            Dim mt As New AktivitaetenMeldung
                            mt.Key = CStr(locReader.GetValue(0))
                            Dim sPars As String = CStr(locReader.GetValue(1))
                            ' The settings string is split by ";". Field 0 is Aktiv (0 off, 1
                            ' always, 2 only when not logged on) and field 1 is BenutzerID. Field
                            ' 2 is the channel (1 SMS, 2 e-mail) and field 3 the phone number or
                            ' address. Fields 4 and 5 are window start and end, field 6 the window
                            ' flag and field 7 the type restriction flag. Field 8 holds the types
                            ' separated by "|", and field 9 the own follow-ups flag. Field 10
                            ' holds the priority limits separated by "|", and field 11 the info
                            ' copies flag. An entry with fewer than 9 parts is skipped. Field 9 is
                            ' read only with at least 10 parts, and fields 10 and 11 only with at
                            ' least 12.
                            Dim alPars() As String = sPars.Split(";"c)
                            If alPars.Length >= 9 Then
                                mt.Aktiv = Integer.Parse(alPars(0))
                                mt.BenutzerID = alPars(1)
                                mt.ErinnerungsArt = Integer.Parse(alPars(2))
                                mt.ErinnerungsZiel = alPars(3)
                                ' Date.Parse on a time of day such as "08:00" gives that time on
                                ' the current date, so the window is tied to the day the settings
                                ' were read. A value that fails to parse throws. The outer Try
                                ' then ends reading, and only the entries read before it are
                                ' returned.
                                mt.ZeitfensterBeginn = Date.Parse(alPars(4))
                                mt.ZeitfensterEnde = Date.Parse(alPars(5))
                                ' Only "1" switches a flag on; "0", empty or any other text means
                                ' off.
                                Select Case alPars(6)
                                    Case "0"
                                        mt.ZeitfensterAktiv = False
                                    Case "1"
                                        mt.ZeitfensterAktiv = True
                                    Case Else
                                        mt.ZeitfensterAktiv = False
                                End Select
                                Select Case alPars(7)
                                    Case "0"
                                        mt.EinschränkungArtAktiv = False
                                    Case "1"
                                        mt.EinschränkungArtAktiv = True
                                    Case Else
                                        mt.EinschränkungArtAktiv = False
                                End Select
                                If Not alPars(8) = "" Then
                                    mt.EinschränkungArten = alPars(8).Split("|"c)
                                End If
                                If alPars.Length >= 10 Then
                                    mt.EigeneWVMelden = Integer.Parse(alPars(9))
                                End If

                                If alPars.Length >= 12 Then
                                    mt.EinschränkungArtenPrios = alPars(10).Split("|"c)
                                    mt.InformierteMelden = Integer.Parse(alPars(11))
                                End If


                                ' SMS targets are normalized once while loading, so the stored
                                ' text may keep spaces, slashes or a leading "+".
                                Select Case mt.ErinnerungsArt
                                    Case 1 ' =Meldung per SMS - >Feld Meldungsziel normalisieren
                                        mt.ErinnerungsZiel = normalizeHandyNr(mt.ErinnerungsZiel)
                                    Case 2 ' =Meldung per mail
                                        ' tuhe nix
                                End Select
                                ' These checks only set SkipBecauseUserIsLoggedOnInfoCenter, based
                                ' on the time the settings are read, and cases 0 and 1 change
                                ' nothing. SollErinneretWerden applies the same rules again for
                                ' each activity and sets the reason code.
                                Select Case mt.Aktiv
                                    Case 0
                                        ' Fall 1: Die PErsönlichrn Erinnerungen sind ausgeschaltet
                                        ' User wird ignoriert
                                        ' nix 
                                    Case 1
                                        ' Fall 2: Die persönlichen Erinnerungen sind immer aktiv
                                        If Not mt.ZeitfensterAktiv Then
                                            ' Fall 2a.1: Nur Modul 1 
                                            ' oder  Fall 2a.2: Zeitfenster nicht aktiv => Meldung senden
                                        Else
                                            ' Fall 2a.2:Zeitfenster aktiv
                                            If mt.ZeitfensterAktiv And (mt.ZeitfensterBeginn < Date.Now) And (mt.ZeitfensterEnde > Date.Now) Then
                                                ' => Zeitfenster ist aktiv => Meldung senden
                                            Else
                                                '- User wird ignoriert
                                                ' nix tun
                                            End If
                                        End If
                                    Case 2
                                        ' Fall 3 - Die PErsönlichen Erinnerungen sind dann aktiv wenn der User nicht am Infocenter angemeldet ist
                                        ' Hier müssen wir uns den User aus dem Grddat  holen und prüfen ob ein Eintrag in der Form "000000000"  und in dieser Länge vorhanden ist
                                        ' Wenn ja, ist der user nicht amn IC angemeldet, wenn nein, ist er angemeldet





                                        If clsSrvBasis.getGrunddatenValue("ICLog" & mt.BenutzerID) = "" Then
                                            'Hier haben wir den Fall, dass der User aus dem Windows ausgeloggt ist, 
                                            If Not mt.ZeitfensterAktiv Then
                                                ' Der User ist ausgeloggt und es keine zeitliche Beschränkung => sofort auf Ausgeloggter User prüfen:
                                            Else
                                                If mt.ZeitfensterAktiv And (mt.ZeitfensterBeginn < Date.Now) And (mt.ZeitfensterEnde > Date.Now) Then
                                                    ' Ausgeloggter User und Zeitfenster aktiv - Jetzt ist aber das Zeitfenser aktiv => nun müssen wir die Aktivitäten prüfen:
                                                Else
                                                    ' Sonst halt nicht
                                                    ' Dieser User will im ausgeloggten Status nicht erinnert werden => für diesen User werden alle Aktivitäten nach dem ersten Zugehörigen Kriterium als Reason Not To Send markiert.
                                                    mt.SkipBecauseUserIsLoggedOnInfoCenter = True
                                                End If
                                            End If

                                        Else
                                            'Der User ist immer eingeloggt=> er will nur erinnert werden, wenn er ausgeloggt ist => für diesen User werden alle Aktivitäten nach dem ersten Zugehörigen Kriterium als Reason Not To Send markiert.
                                            mt.SkipBecauseUserIsLoggedOnInfoCenter = True
                                        End If
                                End Select


                                ' After loading, both lists are never Nothing; a missing setting
                                ' becomes a single empty entry.
                                If mt.EinschränkungArten Is Nothing Then
                                    Dim arten() As String = {""}
                                    mt.EinschränkungArten = arten
                                End If

                                If mt.EinschränkungArtenPrios Is Nothing Then
                                    Dim arten() As String = {""}
                                    mt.EinschränkungArtenPrios = arten
                                End If

                                Liste.Add(mt)

                            End If
                        End If
                    End While

                End If
                locReader.Close()
            End Using

        Catch ex As Exception
            clsEventLogger.logEvent(ex, "Problem beim Lesen der Benutzereinstellungen aus den Grunddaten (aktive Aktivitätenmeldungen).", ProgName)
        End Try
        Return Liste
    End Function

    ''' <summary>
    ''' Reads the same settings as getAktivitaetenMeldungen, but on the caller's open connection,
    ''' which stays open afterwards. The result is keyed by BenutzerID. A second entry for the same
    ''' BenutzerID throws on Add, which ends reading, and the dictionary keeps only what was read
    ''' before.
    ''' </summary>
    Private Function getDicAktivitaetenMeldungen(locConnection As SqlConnection) As Dictionary(Of String, AktivitaetenMeldung)
        Dim Liste As New Dictionary(Of String, AktivitaetenMeldung)
        Dim locReader As SqlDataReader = Nothing
        Try
            Dim locCommand As SqlCommand

            Dim query01 As String = <![CDATA[
    (SELECT g1.GrdNummer, CONVERT(VARCHAR(8000), g1.GrdInhalt) as inhalt, g1.typ 
    FROM GrdFelde g1 
    inner join GrdFelde g2 on g1.GrdNummer=g2.GrdNummer  and  g2.Typ is null and not (g1.Typ is null)
    WHERE g1.GrdNummer LIKE 'ICRemindAkt%' )

    UNION

    (SELECT g.GrdNummer, CONVERT(VARCHAR(8000), g.GrdInhalt) as inhalt, g.typ 
    FROM GrdFelde g
    where g.GrdNummer LIKE 'ICRemindAkt%' and g.GrdNummer not in (
    SELECT g1.GrdNummer
    FROM GrdFelde g1 
    inner join GrdFelde g2 on g1.GrdNummer=g2.GrdNummer  and  g1.Typ is null and not (g2.Typ is null)
    WHERE g1.GrdNummer LIKE 'ICRemindAkt%' ))
    ]]>.Value

            locCommand = New SqlCommand(query01, locConnection)
            locReader = locCommand.ExecuteReader()


            If locReader.HasRows Then
                While locReader.Read()
                    'Hier müssen wir alle Parameter zerlegen
                    If Not locReader.GetValue(1) Is DBNull.Value Then
                        Dim mt As New AktivitaetenMeldung
                        mt.Key = CStr(locReader.GetValue(0))
                        Dim sPars As String = CStr(locReader.GetValue(1))
                        Dim alPars() As String = sPars.Split(";"c)
                        If alPars.Length >= 9 Then
                            mt.Aktiv = Integer.Parse(alPars(0))
                            mt.BenutzerID = alPars(1)
                            mt.ErinnerungsArt = Integer.Parse(alPars(2))
                            mt.ErinnerungsZiel = alPars(3)
                            mt.ZeitfensterBeginn = Date.Parse(alPars(4))
                            mt.ZeitfensterEnde = Date.Parse(alPars(5))
                            Select Case alPars(6)
                                Case "0"
                                    mt.ZeitfensterAktiv = False
                                Case "1"
                                    mt.ZeitfensterAktiv = True
                                Case Else
                                    mt.ZeitfensterAktiv = False
                            End Select
                            Select Case alPars(7)
                                Case "0"
                                    mt.EinschränkungArtAktiv = False
                                Case "1"
                                    mt.EinschränkungArtAktiv = True
                                Case Else
                                    mt.EinschränkungArtAktiv = False
                            End Select
                            If Not alPars(8) = "" Then
                                mt.EinschränkungArten = alPars(8).Split("|"c)
                            End If
                            If alPars.Length >= 10 Then
                                mt.EigeneWVMelden = Integer.Parse(alPars(9))
                            End If

                            If alPars.Length >= 12 Then
                                mt.EinschränkungArtenPrios = alPars(10).Split("|"c)
                                mt.InformierteMelden = Integer.Parse(alPars(11))
                            End If
                            Select Case mt.ErinnerungsArt
                                Case 1 ' =Meldung per SMS - >Feld Meldungsziel normalisieren
                                    mt.ErinnerungsZiel = normalizeHandyNr(mt.ErinnerungsZiel)
                                Case 2 ' =Meldung per mail
                                    ' tuhe nix
                            End Select
                            Select Case mt.Aktiv
                                Case 0
                                    ' Fall 1: Die PErsönlichrn Erinnerungen sind ausgeschaltet
                                    ' User wird ignoriert
                                    ' nix 
                                Case 1
                                    ' Fall 2: Die persönlichen Erinnerungen sind immer aktiv
                                    If Not mt.ZeitfensterAktiv Then
                                        ' Fall 2a.1: Nur Modul 1 
                                        ' oder  Fall 2a.2: Zeitfenster nicht aktiv => Meldung senden
                                    Else
                                        ' Fall 2a.2:Zeitfenster aktiv
                                        If mt.ZeitfensterAktiv And (mt.ZeitfensterBeginn < Date.Now) And (mt.ZeitfensterEnde > Date.Now) Then
                                            ' => Zeitfenster ist aktiv => Meldung senden
                                        Else
                                            '- User wird ignoriert
                                            ' nix tun
                                        End If
                                    End If
                                Case 2
                                    ' Fall 3 - Die PErsönlichen Erinnerungen sind dann aktiv wenn der User nicht am Infocenter angemeldet ist
                                    ' Hier müssen wir uns den User aus dem Grddat  holen und prüfen ob ein Eintrag in der Form "000000000"  und in dieser Länge vorhanden ist
                                    ' Wenn ja, ist der user nicht amn IC angemeldet, wenn nein, ist er angemeldet





                                    If clsSrvBasis.getGrunddatenValue("ICLog" & mt.BenutzerID) = "" Then
                                        'Hier haben wir den Fall, dass der User aus dem Windows ausgeloggt ist, 
                                        If Not mt.ZeitfensterAktiv Then
                                            ' Der User ist ausgeloggt und es keine zeitliche Beschränkung => sofort auf Ausgeloggter User prüfen:
                                        Else
                                            If mt.ZeitfensterAktiv And (mt.ZeitfensterBeginn < Date.Now) And (mt.ZeitfensterEnde > Date.Now) Then
                                                ' Ausgeloggter User und Zeitfenster aktiv - Jetzt ist aber das Zeitfenser aktiv => nun müssen wir die Aktivitäten prüfen:
                                            Else
                                                ' Sonst halt nicht
                                                ' Dieser User will im ausgeloggten Status nicht erinnert werden => für diesen User werden alle Aktivitäten nach dem ersten Zugehörigen Kriterium als Reason Not To Send markiert.
                                                mt.SkipBecauseUserIsLoggedOnInfoCenter = True
                                            End If
                                        End If

                                    Else
                                        'Der User ist immer eingeloggt=> er will nur erinnert werden, wenn er ausgeloggt ist => für diesen User werden alle Aktivitäten nach dem ersten Zugehörigen Kriterium als Reason Not To Send markiert.
                                        mt.SkipBecauseUserIsLoggedOnInfoCenter = True
                                    End If
                            End Select


                            If mt.EinschränkungArten Is Nothing Then
                                Dim arten() As String = {""}
                                mt.EinschränkungArten = arten
                            End If

                            If mt.EinschränkungArtenPrios Is Nothing Then
                                Dim arten() As String = {""}
                                mt.EinschränkungArtenPrios = arten
                            End If

                            Liste.Add(mt.BenutzerID, mt)

                        End If
                    End If
                End While

            End If

        Catch ex As Exception
            clsEventLogger.logEvent(ex, "Problem beim Lesen der Benutzereinstellungen aus den Grunddaten (aktive Aktivitätenmeldungen).", ProgName)
        Finally
            ' The caller runs more commands on this connection, and SqlClient allows only one open
            ' reader per connection unless MARS is enabled; so the reader is closed after an error too.
            If locReader IsNot Nothing Then locReader.Close()
        End Try
        Return Liste
    End Function

    Private Function ladeAktivitaetenVorlage() As Boolean
        Dim returnthis As Boolean = True
        Try
            Dim locConnection As New SqlConnection(SQLConnectionString)
            Dim locCommand As SqlCommand
            Dim AktuelleVorlage As New Dictionary(Of Long, List(Of Aktivität))
            Dim DicAktivitaetenMeldungen As Dictionary(Of String, AktivitaetenMeldung) = Nothing
            Dim aktuelleUserID As String = ""
            Dim aktuelleAktivitaetenMeldung As AktivitaetenMeldung = Nothing


            Dim sbQuery01 As New Text.StringBuilder
            'query01 
            GetSqlString(sbQuery01)

            locCommand = New SqlCommand(sbQuery01.ToString, locConnection)
            locConnection.Open()
            Using locConnection
                'Step 1. Die Aktuell su erinnernden Aktivitäten lesen 
                ReadAktuelleVorlage(AktuelleVorlage, locCommand)
                ' Settings are read only when there is something to remind.
                If AktuelleVorlage.Count > 0 Then
                    DicAktivitaetenMeldungen = getDicAktivitaetenMeldungen(locConnection)
                End If

                ' The cached settings are reused while consecutive entries belong to the same
                ' BenutzerID. Because the query sorts by BenutzerID, one user's entries usually
                ' follow each other. A change of user always forces a new lookup.
                For Each Item In AktuelleVorlage

                    'check vom User

                    'Step 2: Uns für jede Aktuelle AKtivität die auslösende Aktivität aus der aktuellen Vorlage sichern
                    Dim aktuelleAktivität As Aktivität = Item.Value(0)

                    'Zu erinnernden User substituieren:
                    If aktuelleAktivitaetenMeldung Is Nothing OrElse aktuelleUserID <> aktuelleAktivität.BenutzerID Then
                        ' DicAktivitaetenMeldungen is Nothing only when AktuelleVorlage is empty,
                        ' and then this loop does not run. Owner rows look up the owner, info rows
                        ' the informed user.
                        If DicAktivitaetenMeldungen.ContainsKey(aktuelleAktivität.BenutzerID) Then
                            aktuelleAktivitaetenMeldung = DicAktivitaetenMeldungen(aktuelleAktivität.BenutzerID)
                            aktuelleUserID = aktuelleAktivität.BenutzerID
                        Else
                            aktuelleAktivität.ReasonWhyNotSend = Aktivität.enumReasonWhyNotSend.BenutzerOderEigentuemerNichtInGrunddaten
                            ' When the owner or informed user has no settings entry, a row is
                            ' still written with the reason code. The exclusion join in the query
                            ' then drops this activity, user and follow-up date from later runs.
                            ' With mitEMailSMS False the settings argument is not read, so passing
                            ' the previous user's settings or Nothing here does not change the
                            ' row.
                            insertErinnert(locConnection, aktuelleAktivitaetenMeldung, Item.Value, False)
                            Continue For
                        End If
                    End If

                    SollErinneretWerden(aktuelleAktivitaetenMeldung, aktuelleAktivität)

                    'Step 6 Senden einer Meldung und beim Erfolg
                    If aktuelleAktivität.ReasonWhyNotSend = Aktivität.enumReasonWhyNotSend.notset Then
                        ' A failed send writes no wflowErinnert row. The same activity comes back
                        ' on every later run as long as its follow-up date stays after midnight of
                        ' the previous day. A successful send writes the rows inside
                        ' sendeAktivitaetenMeldung.
                        If sendeAktivitaetenMeldung(locConnection, aktuelleAktivitaetenMeldung, aktuelleAktivität, Item.Value) Then
                            ' => insert in wflowProt
                        Else
                            ' => sonst nix
                        End If
                    Else
                        ' Every skipped activity is recorded with its reason code, so each
                        ' combination of activity, user and follow-up date is judged only once.
                        ' Moving the follow-up date makes the activity eligible again, because the
                        ' join also compares DatumWiedervorlage.
                        insertErinnert(locConnection, aktuelleAktivitaetenMeldung, Item.Value, False)
                    End If

                Next
            End Using


        Catch ex As Exception
            returnthis = False
            clsEventLogger.logEvent(ex, "Problem beim Laden der Aktivitätenvorlage.", ProgName)
        End Try
        Return returnthis
    End Function


    ''' <summary>
    ''' A per-user run on its own connection, with BenutzerID passed as a query parameter. The
    ''' result is keyed by activity only, so owner and info rows of one activity are handled as one
    ''' reminder. Users with Aktiv 0 are still processed, and each of their activities is recorded
    ''' with its reason code.
    ''' </summary>
    Private Function ladeAktivitaetenVorlageProUser(myAktivitaetenMeldung As AktivitaetenMeldung) As Boolean
        Dim returnthis As Boolean = True
        Try
            'hier wird für den User die Vorlage, also das was er längsten bis jetzt nicht gehört hat, geladen
            Dim locConnection As New SqlConnection(SQLConnectionString)
            Dim locCommand As SqlCommand
            Dim AktuelleVorlage As New AktivitaetenVorlage

            AktuelleVorlage.Aktualisiert = True
            AktuelleVorlage.AktualisiertAm = DateTime.Now
            AktuelleVorlage.BenutzerID = myAktivitaetenMeldung.BenutzerID


            Dim sbQuery01 As New Text.StringBuilder
            'query01 
            GetSqlStringProBenutzerID(myAktivitaetenMeldung, sbQuery01)

            locCommand = New SqlCommand(sbQuery01.ToString, locConnection)
            locCommand.Parameters.AddWithValue("@BenutzerID", myAktivitaetenMeldung.BenutzerID)
            locConnection.Open()
            Using locConnection
                'Step 1. Die Aktuell zu erinnernden Aktivitäten lesen, sofern User wach sein muss sonst alle welche der User zu sehen kriegt.
                ReadAktuelleVorlageProBenutzuerID(AktuelleVorlage, myAktivitaetenMeldung, locCommand)


                For Each kvpAktuelleVorlage As KeyValuePair(Of Integer, List(Of Aktivität)) In AktuelleVorlage.alAktivitäten
                    'Step 2: Uns für jede Aktuelle AKtivität die auslösende Aktivität aus der aktuellen Vorlage sichern
                    Dim aktuelleAktivität As Aktivität = kvpAktuelleVorlage.Value(0)


                    SollErinneretWerden(myAktivitaetenMeldung, aktuelleAktivität)

                    'Step 6 Senden einer Meldung und beim Erfolg
                    If aktuelleAktivität.ReasonWhyNotSend = Aktivität.enumReasonWhyNotSend.notset Then
                        If sendeAktivitaetenMeldung(locConnection, myAktivitaetenMeldung, aktuelleAktivität, kvpAktuelleVorlage.Value) Then
                            ' => insert in wflowProt
                        Else
                            ' => sonst nix
                        End If
                    Else
                        insertErinnert(locConnection, myAktivitaetenMeldung, kvpAktuelleVorlage.Value, False)
                    End If
                Next

            End Using


        Catch ex As Exception
            returnthis = False
            clsEventLogger.logEvent(ex, "Problem beim Laden der Aktivitätenvorlage von " & myAktivitaetenMeldung.BenutzerID & " .", ProgName)
        End Try
        Return returnthis
    End Function

    ''' <summary>
    ''' This sets ReasonWhyNotSend on the activity at the first rule that blocks it. When the
    ''' reminder may go out, the value is left as it was, and callers send only when it is notset.
    ''' The order of checks decides which reason is recorded: first mode and time window, then type
    ''' and priority, then own follow-ups, then info copies, then freshly created activities. The
    ''' time window and the ICLog entry are evaluated here, at the moment each activity is checked,
    ''' not when the settings were loaded.
    ''' </summary>
    Private Sub SollErinneretWerden(myAktivitaetenMeldung As AktivitaetenMeldung, aktuelleAktivität As Aktivität)


        'Optional Step 4: Prüfung der Einstellungen des Benutzers zur Eigenen Wiedervorlage und der Prüfung ob er zur Info gemeldet wurde.

        Select Case myAktivitaetenMeldung.Aktiv
            ' An Aktiv value other than 0, 1 or 2 matches no case. It goes straight to the type
            ' checks, like mode 1 without a window.
            Case 0
                ' Fall 1: Die PErsönlichrn Erinnerungen sind ausgeschaltet
                ' User wird ignoriert
                ' nix tun
                aktuelleAktivität.ReasonWhyNotSend = Aktivität.enumReasonWhyNotSend.PersoenlicherErinnerungsDienstNichtAktiviert
                Exit Sub

            Case 1
                ' Fall 2: Die persönlichen Erinnerungen sind immer aktiv
                If myAktivitaetenMeldung.ZeitfensterAktiv Then
                    ' Both bounds are strict, so at exactly the start or end time the user counts
                    ' as outside. When both bounds are times of the same day, a window that spans
                    ' midnight, such as 22:00 to 06:00, never contains Now.
                    If myAktivitaetenMeldung.ZeitfensterAktiv And (myAktivitaetenMeldung.ZeitfensterBeginn < Date.Now) And (myAktivitaetenMeldung.ZeitfensterEnde > Date.Now) Then
                        ' => Zeitfenster ist aktiv => Meldung senden
                    Else
                        '- User wird ignoriert
                        ' nix tun
                        aktuelleAktivität.ReasonWhyNotSend = Aktivität.enumReasonWhyNotSend.ZeitlicheBeschrankungAktiviertUndAusserhalb
                        Exit Sub
                    End If
                End If
            Case 2
                ' Fall 3 - Die PErsönlichen Erinnerungen sind dann aktiv wenn der User nicht am Infocenter angemeldet ist
                ' Hier müssen wir uns den User aus dem Grddat  holen und prüfen ob ein Eintrag in der Form "000000000"  und in dieser Länge vorhanden ist
                ' Wenn ja, ist der user nicht amn IC angemeldet, wenn nein, ist er angemeldet


                If clsSrvBasis.getGrunddatenValue("ICLog" & myAktivitaetenMeldung.BenutzerID) = "" Then
                    'Hier haben wir den Fall, dass der User aus dem Windows ausgeloggt ist, 

                    If myAktivitaetenMeldung.ZeitfensterAktiv Then
                        'Hier haben wir den Fall, dass der User aus dem Windows ausgeloggt ist 
                        If myAktivitaetenMeldung.ZeitfensterAktiv And (myAktivitaetenMeldung.ZeitfensterBeginn < Date.Now) And (myAktivitaetenMeldung.ZeitfensterEnde > Date.Now) Then
                            ' Der User ist ausgeloggt und es keine zeitliche Beschränkung => sofort auf Ausgeloggter User prüfen:
                        Else
                            ' Sonst halt nichts
                            ' Dieser User will im ausgeloggten Status nicht erinnert werden => für diesen User werden alle Aktivitäten nach dem ersten Zugehörigen Kriterium als Reason Not To Send markiert.
                            aktuelleAktivität.ReasonWhyNotSend = Aktivität.enumReasonWhyNotSend.ZeitlicheBeschrankungAktiviertUndAusserhalb
                            Exit Sub
                        End If
                    End If
                Else
                    'Der User ist immer eingeloggt=> er will nur erinnert werden, wenn er ausgeloggt ist => für diesen User werden alle Aktivitäten nach dem ersten Zugehörigen Kriterium als Reason Not To Send markiert.
                    myAktivitaetenMeldung.SkipBecauseUserIsLoggedOnInfoCenter = True
                    aktuelleAktivität.ReasonWhyNotSend = Aktivität.enumReasonWhyNotSend.NurWennNichtAnBnInfoCenterAngemeldetAberUserIstAngemeldet
                    Exit Sub
                End If
        End Select

        'Wir unterscheiden hier die Art der zu erinnernden Aktivitäten zusätzlich nach der gerade zu erinnernden Aktivität:

        If myAktivitaetenMeldung.EinschränkungArtAktiv Then
            'Differenzierung 1: Nur bestimmte Aktivitätenarten
            If Not myAktivitaetenMeldung.EinschränkungArtenContains(aktuelleAktivität.ArtId) Then
                'nur bestimme Aktivitätenarten und diese Art ist nicht dabei
                aktuelleAktivität.ReasonWhyNotSend = Aktivität.enumReasonWhyNotSend.NurBestimmteAktivitaetenArtenUndAndereAktivitaetenArt
                Exit Sub
            Else
                'Nur bestimme Aktivitätenarten mit Prioritätsbeschränkung und die prio ist <= der beschränkungsprio:
                If Not aktuelleAktivität.Prioritaet < myAktivitaetenMeldung.EinschränkungArtAbPrio(aktuelleAktivität.ArtId) Then
                    aktuelleAktivität.ReasonWhyNotSend = Aktivität.enumReasonWhyNotSend.NurBestimmteAktivitaetenArtenUndPrioIstHoeher
                    Exit Sub
                End If
            End If
        End If

        ' "Own" means the last editor, or the creator when nobody has edited the activity yet.
        Dim aktuelleAktivitätUser As String = aktuelleAktivität.UserAenderung
        If aktuelleAktivitätUser = "" Then aktuelleAktivitätUser = aktuelleAktivität.UserErfasst

        ' This blocks only non-info rows. An info copy falls under InformierteMelden below, even
        ' when the user edited it himself.
        If myAktivitaetenMeldung.EigeneWVMelden = 0 And aktuelleAktivitätUser = myAktivitaetenMeldung.BenutzerID And Not aktuelleAktivität.ZurInfo Then
            ' Sie wollen keine  Aktivitäten mit eigener WV als Eigentümer
            ' Dies ist ein Eigentümer <> Zurinfo
            aktuelleAktivität.ReasonWhyNotSend = Aktivität.enumReasonWhyNotSend.EigeneWiedervorlageMeldenDeaktiviertUndTrifftZu
            Exit Sub
        End If
        If myAktivitaetenMeldung.InformierteMelden = 0 And aktuelleAktivität.ZurInfo Then
            ' Sie wollen keine Aktivitäten zur info
            ' Dies ist ein Eigentümer <> Zurinfo
            aktuelleAktivität.ReasonWhyNotSend = Aktivität.enumReasonWhyNotSend.AuchInfoMeldenNichtAktivUndInfo
            Exit Sub
        End If

        'Wenn er eine initial erstellte Aktivität an sich selbst hängt, kriegt er dies nicht gemeldet, (außer zur info)
        'Es handelt sich um eine Aktivität, welche in der Erinnerungszeit erstellt wurde und er selber hier die Wiedervorlage ist: 
        If String.IsNullOrEmpty(aktuelleAktivität.VorherigerEigentuemer) And aktuelleAktivität.Eigentuemer = aktuelleAktivität.UserErfasst And aktuelleAktivität.UserID = 0 Then
            ' es ist immer noch eine gerade angelegte Aktivität an eine bestehende Adresse 
            If Compare2DatesWithSpielraum(aktuelleAktivität.DatumErfasst, aktuelleAktivität.DatumWiedervorlage, 61) Then
                aktuelleAktivität.ReasonWhyNotSend = Aktivität.enumReasonWhyNotSend.AktivitaetGeradeAngelegt
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Column indexes must follow the SELECT list in GetSqlString. A DBNull leaves the property
    ''' unchanged, except for UserID, BenutzerID and VorherigerEigentuemer, which get 0 or "".
    ''' </summary>
    Private Sub ReadAktuelleVorlage(AktuelleVorlage As Dictionary(Of Long, List(Of Aktivität)), locCommand As SqlCommand)
        Dim locReader As SqlDataReader = locCommand.ExecuteReader()
        If locReader.HasRows Then
            While locReader.Read()
                Dim nextItem As New Aktivität
                If Not locReader.GetValue(0) Is DBNull.Value Then nextItem.AktivitaetenId = Integer.Parse(locReader.GetValue(0).ToString)
                If Not locReader.GetValue(1) Is DBNull.Value Then nextItem.Art = locReader.GetValue(1).ToString
                If Not locReader.GetValue(2) Is DBNull.Value Then nextItem.Status = Integer.Parse(locReader.GetValue(2).ToString)
                If Not locReader.GetValue(3) Is DBNull.Value Then nextItem.Betreff = locReader.GetValue(3).ToString
                If Not locReader.GetValue(4) Is DBNull.Value Then nextItem.DatumErfasst = Date.Parse(locReader.GetValue(4).ToString)
                If Not locReader.GetValue(5) Is DBNull.Value Then nextItem.UserErfasst = locReader.GetValue(5).ToString
                If Not locReader.GetValue(6) Is DBNull.Value Then nextItem.DatumAenderung = Date.Parse(locReader.GetValue(6).ToString)
                If Not locReader.GetValue(7) Is DBNull.Value Then nextItem.UserAenderung = locReader.GetValue(7).ToString
                If Not locReader.GetValue(8) Is DBNull.Value Then nextItem.DatumWiedervorlage = CDate(locReader.Item(8))
                If Not locReader.GetValue(9) Is DBNull.Value Then nextItem.Eigentuemer = locReader.GetValue(9).ToString
                If Not locReader.GetValue(10) Is DBNull.Value Then nextItem.ArtId = locReader.GetValue(10).ToString
                If Not locReader.GetValue(11) Is DBNull.Value Then nextItem.AdrNrGes = locReader.GetValue(11).ToString
                If Not locReader.GetValue(12) Is DBNull.Value Then nextItem.Name = locReader.GetValue(12).ToString
                If Not locReader.GetValue(13) Is DBNull.Value Then nextItem.Strasse = locReader.GetValue(13).ToString
                If Not locReader.GetValue(14) Is DBNull.Value Then nextItem.PLZ = locReader.GetValue(14).ToString
                If Not locReader.GetValue(15) Is DBNull.Value Then nextItem.Ort = locReader.GetValue(15).ToString
                ' TryParse writes 0 when the text is not a number, instead of throwing like the
                ' other fields.
                If Not locReader.GetValue(16) Is DBNull.Value Then Integer.TryParse(locReader.GetValue(16).ToString, nextItem.Prioritaet)
                If Not locReader.GetValue(17) Is DBNull.Value Then nextItem.AktiveRueckmeldungArt = locReader.GetValue(17).ToString
                If Not locReader.GetValue(18) Is DBNull.Value Then nextItem.AktiveRueckmeldungUser = locReader.GetValue(18).ToString
                If Not locReader.GetValue(19) Is DBNull.Value Then nextItem.DatumErledigt = Date.Parse(locReader.Item(19).ToString)

                If Not locReader.GetValue(20) Is DBNull.Value Then nextItem.InfoID = Integer.Parse(locReader.GetValue(20).ToString)

                If Not locReader.GetValue(21) Is DBNull.Value Then
                    nextItem.UserID = Integer.Parse(locReader.GetValue(21).ToString)
                    ' The owner part of the query always returns UserID 0, so a UserID above 0
                    ' comes only from wflowUsers and marks an info copy.
                    If nextItem.UserID > 0 Then
                        nextItem.ZurInfo = True
                    End If
                Else
                    nextItem.UserID = 0
                End If
                If Not locReader.GetValue(22) Is DBNull.Value Then
                    nextItem.BenutzerID = locReader.GetValue(22).ToString
                Else
                    nextItem.BenutzerID = ""
                End If
                If Not locReader.GetValue(23) Is DBNull.Value Then
                    nextItem.VorherigerEigentuemer = locReader.GetValue(23).ToString
                Else
                    nextItem.VorherigerEigentuemer = ""
                End If
                nextItem.SQLConnectionString = SQLConnectionString
                'Änderung vom 080317: eindeutigen KEy bilden, da es nun pro AKtiviät mehrere Datensätze gibt (bpsw. gleiche Aktivität für mehrere User)
                Dim lngAktKey As Long = nextItem.AktivitaetenId
                ' Widening the id to Long before shifting keeps all its bits, because shifting an
                ' Integer by 31 would keep only its lowest bit. The key holds AktivitaetenId in
                ' the upper bits and UserID in the lower 31 bits. This gives the owner row and
                ' each info row of one activity their own entry. Example: id 5 with UserID 0 gives
                ' 10737418240, and with UserID 3 gives 10737418243. Keys stay distinct only while
                ' UserID lies between 0 and 2147483647; a negative UserID would reach into the id
                ' part.
                lngAktKey = (lngAktKey << 31) + nextItem.UserID


                ' Rows with the same key are collected in one list and later recorded together.
                If Not AktuelleVorlage.ContainsKey(lngAktKey) Then
                    Dim alAktivitäten As New List(Of Aktivität)
                    alAktivitäten.Add(nextItem)
                    AktuelleVorlage.Add(lngAktKey, alAktivitäten)
                Else
                    AktuelleVorlage(lngAktKey).Add(nextItem)
                End If
            End While
        End If
        locReader.Close()
    End Sub


    ''' <summary>
    ''' Column indexes must follow GetSqlStringProBenutzerID. Here ZurInfo comes from the owner, not
    ''' from UserID: any row whose owner is not the processed user counts as an info copy.
    ''' </summary>
    Private Sub ReadAktuelleVorlageProBenutzuerID(AktuelleVorlage As AktivitaetenVorlage, myAktivitaetenMeldung As AktivitaetenMeldung, locCommand As SqlCommand)
        Dim locReader As SqlDataReader = locCommand.ExecuteReader()
        If locReader.HasRows Then
            While locReader.Read()
                Dim nextItem As New Aktivität
                If Not locReader.GetValue(0) Is DBNull.Value Then nextItem.AktivitaetenId = Integer.Parse(locReader.GetValue(0).ToString)
                If Not locReader.GetValue(1) Is DBNull.Value Then nextItem.Art = locReader.GetValue(1).ToString
                If Not locReader.GetValue(2) Is DBNull.Value Then nextItem.Status = Integer.Parse(locReader.GetValue(2).ToString)
                If Not locReader.GetValue(3) Is DBNull.Value Then nextItem.Betreff = locReader.GetValue(3).ToString
                If Not locReader.GetValue(4) Is DBNull.Value Then nextItem.DatumErfasst = Date.Parse(locReader.GetValue(4).ToString)
                If Not locReader.GetValue(5) Is DBNull.Value Then nextItem.UserErfasst = locReader.GetValue(5).ToString
                If Not locReader.GetValue(6) Is DBNull.Value Then nextItem.DatumAenderung = Date.Parse(locReader.GetValue(6).ToString)
                If Not locReader.GetValue(7) Is DBNull.Value Then nextItem.UserAenderung = locReader.GetValue(7).ToString
                If Not locReader.GetValue(8) Is DBNull.Value Then nextItem.DatumWiedervorlage = CDate(locReader.Item(8))
                If Not locReader.GetValue(9) Is DBNull.Value Then
                    nextItem.Eigentuemer = locReader.GetValue(9).ToString
                    If nextItem.Eigentuemer <> myAktivitaetenMeldung.BenutzerID Then
                        nextItem.ZurInfo = True
                    End If
                End If
                If Not locReader.GetValue(10) Is DBNull.Value Then nextItem.ArtId = locReader.GetValue(10).ToString
                If Not locReader.GetValue(11) Is DBNull.Value Then nextItem.AdrNrGes = locReader.GetValue(11).ToString
                If Not locReader.GetValue(12) Is DBNull.Value Then nextItem.Name = locReader.GetValue(12).ToString
                If Not locReader.GetValue(13) Is DBNull.Value Then nextItem.Strasse = locReader.GetValue(13).ToString
                If Not locReader.GetValue(14) Is DBNull.Value Then nextItem.PLZ = locReader.GetValue(14).ToString
                If Not locReader.GetValue(15) Is DBNull.Value Then nextItem.Ort = locReader.GetValue(15).ToString
                If Not locReader.GetValue(16) Is DBNull.Value Then Integer.TryParse(locReader.GetValue(16).ToString, nextItem.Prioritaet)
                If Not locReader.GetValue(17) Is DBNull.Value Then nextItem.AktiveRueckmeldungArt = locReader.GetValue(17).ToString
                If Not locReader.GetValue(18) Is DBNull.Value Then nextItem.AktiveRueckmeldungUser = locReader.GetValue(18).ToString
                If Not locReader.GetValue(19) Is DBNull.Value Then nextItem.DatumErledigt = Date.Parse(locReader.Item(19).ToString)

                If Not locReader.GetValue(20) Is DBNull.Value Then nextItem.InfoID = Integer.Parse(locReader.GetValue(20).ToString)

                If Not locReader.GetValue(21) Is DBNull.Value Then
                    nextItem.UserID = Integer.Parse(locReader.GetValue(21).ToString)
                Else
                    nextItem.UserID = 0
                End If

                nextItem.SQLConnectionString = SQLConnectionString

                ' Keeps each activity id once, in the order first seen.
                If Not AktuelleVorlage.alAktivitätenIds.Contains(nextItem.AktivitaetenId) Then
                    AktuelleVorlage.alAktivitätenIds.Add(nextItem.AktivitaetenId)
                End If

                ' Keyed by AktivitaetenId alone, so the owner row and the info row of the same
                ' activity land in one list.
                If Not AktuelleVorlage.alAktivitäten.ContainsKey(nextItem.AktivitaetenId) Then
                    Dim alAktivitäten As New List(Of Aktivität)
                    alAktivitäten.Add(nextItem)
                    AktuelleVorlage.alAktivitäten.Add(nextItem.AktivitaetenId, alAktivitäten)
                Else
                    AktuelleVorlage.alAktivitäten(nextItem.AktivitaetenId).Add(nextItem)
                End If
            End While
        End If
        locReader.Close()
    End Sub

    ''' <summary>
    ''' UNION pairs columns by position, so the column order of both SELECTs must match the indexes
    ''' 0 to 23 read in ReadAktuelleVorlage. The first part gives one owner row per activity, with
    ''' UserID 0 and the owner as BenutzerID. The second part gives one row per open wflowUsers
    ''' entry, with that entry's own follow-up date. The LEFT JOIN on wflowErinnert together with
    ''' "ID Is null" keeps only combinations not yet recorded. MAX(InfoID) with GROUP BY collapses
    ''' the info entries to one line per activity. The result is sorted by BenutzerID so that one
    ''' user's entries follow each other.
    ''' </summary>
    Private Sub GetSqlString(ByVal query01 As System.Text.StringBuilder)
        ' The lower bound is midnight of the previous day, so one run covers follow-up dates from
        ' up to 48 hours back until now. Example: a run on 15.03. at 09:30 takes dates from 14.03.
        ' 00:00 to 15.03. 09:30, and anything older is never reminded.
        Dim dateNow = Now.AddDays(-1)
        Dim myDate = New Date(dateNow.Year, dateNow.Month, dateNow.Day, 0, 0, 0)
        ' The bound is inlined as a 'dd.MM.yyyy' literal, which SQL Server converts by the
        ' session's date format. The login's language must therefore read day before month.
        ' Otherwise the bound moves, or the conversion fails for days above 12.
        Dim NowDateString As String = "'" & Format(myDate, "dd") & "." & Format(myDate, "MM") & "." & Format(myDate, "yyyy") & "'"


        '- Wir beschränken die aktuelle vorlage zunächst auf alle Aktvitäten, welche
        'noch nicht OK sind
        '- und deren WV im Bereich der letzten 24 Stunden liegt und in der Vergangenheit liegt, also kleiner als Jetzt
        '- und für welche noch keine erinnerung gesendet wurde

        '- Wir beschränken obige Vorlage auf jene welche im Bereich der letzten 24 Stunden liegt, also die bei Aufruf des Timers erinnert werden sotten.
        '- Wir beschränken jene welche schon Erinnert wurden dazumit aus
        query01.Append($"SELECT DISTINCT wflowAktivitaeten.AktivitaetenId, wflowArten.Art, wflowAktivitaeten.Status, wflowAktivitaeten.Betreff, wflowAktivitaeten.DatumErfasst, wflowAktivitaeten.UserErfasst, wflowAktivitaeten.DatumAenderung, wflowAktivitaeten.UserAenderung, wflowAktivitaeten.DatumWiedervorlage, wflowAktivitaeten.Eigentuemer, wflowAktivitaeten.Art As ArtId, wflowAktivitaeten.AdrNrGes, adrAdressen.Name, adrAdressen.Strasse, adrOrte.PLZ, adrOrte.Ort, wflowPrioritaeten.Prioritaet,wflowAktivitaeten.AktiveRueckmeldungArt,wflowAktivitaeten.AktiveRueckmeldungUser,wflowAktivitaeten.DatumErledigt, Max(wflowInfos.InfoID) as infoID, 0 as UserID,  wflowAktivitaeten.Eigentuemer as BenutzerID,  wflowAktivitaeten.VorherigerEigentuemer FROM wflowPrioritaeten INNER JOIN wflowAktivitaeten ON wflowPrioritaeten.PrioritaetenId = wflowAktivitaeten.Prioritaet  LEFT OUTER JOIN wflowErinnert on wflowAktivitaeten.AktivitaetenId = wflowErinnert.AktivitaetenId And wflowErinnert.UserID = 0 And wFlowErinnert.DatumWiedervorlage = wflowAktivitaeten.DatumWiedervorlage  INNER JOIN wflowArten ON wflowAktivitaeten.Art = wflowArten.ArtId  LEFT OUTER JOIN adrOrte  INNER JOIN adrAdressen ON adrOrte.OrtID = adrAdressen.Ort ON wflowAktivitaeten.AdrNrGes = adrAdressen.AdrNrGes  Left outer join wflowInfos on wflowInfos.AktivitaetenId = wflowAktivitaeten.AktivitaetenId WHERE (wflowErinnert.ID Is null)  AND (wflowAktivitaeten.Status < 210) AND (wflowAktivitaeten.DatumWiedervorlage < CURRENT_TIMESTAMP and wflowAktivitaeten.DatumWiedervorlage >= {NowDateString})  Group by wflowAktivitaeten.VorherigerEigentuemer , wflowAktivitaeten.DatumWiedervorlage,wflowAktivitaeten.AktivitaetenId, wflowArten.Art, wflowAktivitaeten.Status,wflowAktivitaeten.Betreff, wflowAktivitaeten.DatumErfasst, wflowAktivitaeten.UserErfasst,wflowAktivitaeten.DatumAenderung, wflowAktivitaeten.UserAenderung,wflowAktivitaeten.Eigentuemer,wflowAktivitaeten.Art, wflowAktivitaeten.AdrNrGes, adrAdressen.Name,adrAdressen.Strasse, adrOrte.PLZ, adrOrte.Ort,wflowPrioritaeten.Prioritaet, wflowAktivitaeten.AktiveRueckmeldungArt,wflowAktivitaeten.AktiveRueckmeldungUser, wflowAktivitaeten.DatumErledigt ")


        '- Zusätlich die Anteilsaktivitäten Einschließen.
        query01.Append($" UNION SELECT wflowAktivitaeten.AktivitaetenId, wflowArten.Art, wflowAktivitaeten.Status, wflowAktivitaeten.Betreff, wflowAktivitaeten.DatumErfasst, wflowAktivitaeten.UserErfasst, wflowAktivitaeten.DatumAenderung, wflowAktivitaeten.UserAenderung, wflowUsers.DatumWiedervorlage, wflowAktivitaeten.Eigentuemer, wflowAktivitaeten.Art As ArtId, wflowAktivitaeten.AdrNrGes, adrAdressen.Name, adrAdressen.Strasse, adrOrte.PLZ, adrOrte.Ort, wflowPrioritaeten.Prioritaet,wflowAktivitaeten.AktiveRueckmeldungArt,wflowAktivitaeten.AktiveRueckmeldungUser,wflowAktivitaeten.DatumErledigt  ,Max(wflowInfos.InfoID) as infoID,  wflowUsers.UserID,  wflowUsers.BenutzerID,  wflowAktivitaeten.VorherigerEigentuemer FROM wflowUsers  INNER JOIN wflowAktivitaeten on wflowUsers.AktivitaetenId = wflowAktivitaeten.AktivitaetenId  INNER JOIN wflowArten ON wflowAktivitaeten.Art = wflowArten.ArtId   INNER JOIN wflowPrioritaeten ON wflowAktivitaeten.Prioritaet = wflowPrioritaeten.PrioritaetenId  LEFT OUTER JOIN adrOrte INNER JOIN adrAdressen ON adrOrte.OrtID = adrAdressen.Ort ON wflowAktivitaeten.AdrNrGes = adrAdressen.AdrNrGes  Left outer join wflowInfos on wflowInfos.AktivitaetenId = wflowAktivitaeten.AktivitaetenId  LEFT OUTER JOIN wflowErinnert on wflowAktivitaeten.AktivitaetenId = wflowErinnert.AktivitaetenId And  wflowUsers.UserId =wflowErinnert.UserID And wflowUsers.DatumWiedervorlage = wflowErinnert.DatumWiedervorlage   WHERE (wflowErinnert.ID Is null)  AND (wflowUsers.OK = 0) and (wflowUsers.DatumWiedervorlage < CURRENT_TIMESTAMP and wflowUsers.DatumWiedervorlage >= {NowDateString})  Group by wflowAktivitaeten.VorherigerEigentuemer , wflowUsers.BenutzerID, wflowAktivitaeten.AktivitaetenId, wflowArten.Art, wflowAktivitaeten.Status,wflowAktivitaeten.Betreff, wflowAktivitaeten.DatumErfasst, wflowAktivitaeten.UserErfasst,wflowAktivitaeten.DatumAenderung, wflowAktivitaeten.UserAenderung,wflowUsers.DatumWiedervorlage, wflowAktivitaeten.Eigentuemer,wflowAktivitaeten.Art, wflowAktivitaeten.AdrNrGes, adrAdressen.Name,adrAdressen.Strasse, adrOrte.PLZ, adrOrte.Ort,wflowPrioritaeten.Prioritaet, wflowAktivitaeten.AktiveRueckmeldungArt,wflowAktivitaeten.AktiveRueckmeldungUser, wflowAktivitaeten.DatumErledigt, wflowUsers.UserId  order by BenutzerID ")


    End Sub

    Private Sub GetSqlStringProBenutzerID(myAktivitaetenMeldung As AktivitaetenMeldung, ByVal query01 As System.Text.StringBuilder)
        Dim dateNow = Now.AddDays(-1)
        Dim myDate = New Date(dateNow.Year, dateNow.Month, dateNow.Day, 0, 0, 0)
        Dim NowDateString As String = "'" & Format(myDate, "dd") & "." & Format(myDate, "MM") & "." & Format(myDate, "yyyy") & "'"


        '- Wir beschränken die aktuelle vorlage zunächst auf alle Aktvitäten, welche
        'noch nicht OK sind
        '- und deren WV im Bereich der letzten 24 Stunden liegt und in der Vergangenheit liegt, also kleiner als Jetzt
        '- und für welche noch keine erinnerung gesendet wurde

        '- Wir beschränken obige Vorlage auf jene welche im Bereich der letzten 24 Stunden liegt, also die bei Aufruf des Timers erinnert werden sotten.
        '- Wir beschränken jene welche schon Erinnert wurden dazumit aus
        query01.Append($"SELECT DISTINCT wflowAktivitaeten.AktivitaetenId, wflowArten.Art, wflowAktivitaeten.Status, wflowAktivitaeten.Betreff, wflowAktivitaeten.DatumErfasst, wflowAktivitaeten.UserErfasst, wflowAktivitaeten.DatumAenderung, wflowAktivitaeten.UserAenderung, wflowAktivitaeten.DatumWiedervorlage, wflowAktivitaeten.Eigentuemer, wflowAktivitaeten.Art As ArtId, wflowAktivitaeten.AdrNrGes, adrAdressen.Name, adrAdressen.Strasse, adrOrte.PLZ, adrOrte.Ort, wflowPrioritaeten.Prioritaet,wflowAktivitaeten.AktiveRueckmeldungArt,wflowAktivitaeten.AktiveRueckmeldungUser,wflowAktivitaeten.DatumErledigt, Max(wflowInfos.InfoID) as infoID, 0 as UserID FROM wflowPrioritaeten INNER JOIN wflowAktivitaeten ON wflowPrioritaeten.PrioritaetenId = wflowAktivitaeten.Prioritaet  LEFT OUTER JOIN wflowErinnert on wflowAktivitaeten.AktivitaetenId = wflowErinnert.AktivitaetenId And wflowErinnert.UserID = 0 And wFlowErinnert.DatumWiedervorlage = wflowAktivitaeten.DatumWiedervorlage  INNER JOIN wflowArten ON wflowAktivitaeten.Art = wflowArten.ArtId  LEFT OUTER JOIN adrOrte  INNER JOIN adrAdressen ON adrOrte.OrtID = adrAdressen.Ort ON wflowAktivitaeten.AdrNrGes = adrAdressen.AdrNrGes  Left outer join wflowInfos on wflowInfos.AktivitaetenId = wflowAktivitaeten.AktivitaetenId WHERE (wflowErinnert.ID Is null) And (wflowAktivitaeten.Eigentuemer = @BenutzerID) AND (wflowAktivitaeten.Status < 210) AND (wflowAktivitaeten.DatumWiedervorlage < CURRENT_TIMESTAMP and wflowAktivitaeten.DatumWiedervorlage >= {NowDateString})  Group by wflowAktivitaeten.DatumWiedervorlage,wflowAktivitaeten.AktivitaetenId, wflowArten.Art, wflowAktivitaeten.Status,wflowAktivitaeten.Betreff, wflowAktivitaeten.DatumErfasst, wflowAktivitaeten.UserErfasst,wflowAktivitaeten.DatumAenderung, wflowAktivitaeten.UserAenderung,wflowAktivitaeten.Eigentuemer,wflowAktivitaeten.Art, wflowAktivitaeten.AdrNrGes, adrAdressen.Name,adrAdressen.Strasse, adrOrte.PLZ, adrOrte.Ort,wflowPrioritaeten.Prioritaet, wflowAktivitaeten.AktiveRueckmeldungArt,wflowAktivitaeten.AktiveRueckmeldungUser, wflowAktivitaeten.DatumErledigt ")

        '- Zusätlich die Anteilsaktivitäten Einschließen.
        query01.Append($" UNION SELECT wflowAktivitaeten.AktivitaetenId, wflowArten.Art, wflowAktivitaeten.Status, wflowAktivitaeten.Betreff, wflowAktivitaeten.DatumErfasst, wflowAktivitaeten.UserErfasst, wflowAktivitaeten.DatumAenderung, wflowAktivitaeten.UserAenderung, wflowUsers.DatumWiedervorlage, wflowAktivitaeten.Eigentuemer, wflowAktivitaeten.Art As ArtId, wflowAktivitaeten.AdrNrGes, adrAdressen.Name, adrAdressen.Strasse, adrOrte.PLZ, adrOrte.Ort, wflowPrioritaeten.Prioritaet,wflowAktivitaeten.AktiveRueckmeldungArt,wflowAktivitaeten.AktiveRueckmeldungUser,wflowAktivitaeten.DatumErledigt  ,Max(wflowInfos.InfoID) as infoID,  wflowUsers.UserID FROM wflowUsers  INNER JOIN wflowAktivitaeten on wflowUsers.AktivitaetenId = wflowAktivitaeten.AktivitaetenId  INNER JOIN wflowArten ON wflowAktivitaeten.Art = wflowArten.ArtId   INNER JOIN wflowPrioritaeten ON wflowAktivitaeten.Prioritaet = wflowPrioritaeten.PrioritaetenId  LEFT OUTER JOIN adrOrte INNER JOIN adrAdressen ON adrOrte.OrtID = adrAdressen.Ort ON wflowAktivitaeten.AdrNrGes = adrAdressen.AdrNrGes  Left outer join wflowInfos on wflowInfos.AktivitaetenId = wflowAktivitaeten.AktivitaetenId  LEFT OUTER JOIN wflowErinnert on wflowAktivitaeten.AktivitaetenId = wflowErinnert.AktivitaetenId And  wflowUsers.UserId =wflowErinnert.UserID And wflowUsers.DatumWiedervorlage = wflowErinnert.DatumWiedervorlage   WHERE (wflowErinnert.ID Is null) And  (wflowUsers.BenutzerID = @BenutzerID) AND (wflowUsers.OK = 0) AND (wflowUsers.DatumWiedervorlage < CURRENT_TIMESTAMP and wflowUsers.DatumWiedervorlage >= {NowDateString})  Group by wflowAktivitaeten.AktivitaetenId, wflowArten.Art, wflowAktivitaeten.Status,wflowAktivitaeten.Betreff, wflowAktivitaeten.DatumErfasst, wflowAktivitaeten.UserErfasst,wflowAktivitaeten.DatumAenderung, wflowAktivitaeten.UserAenderung,wflowUsers.DatumWiedervorlage, wflowAktivitaeten.Eigentuemer,wflowAktivitaeten.Art, wflowAktivitaeten.AdrNrGes, adrAdressen.Name,adrAdressen.Strasse, adrOrte.PLZ, adrOrte.Ort,wflowPrioritaeten.Prioritaet, wflowAktivitaeten.AktiveRueckmeldungArt,wflowAktivitaeten.AktiveRueckmeldungUser, wflowAktivitaeten.DatumErledigt, wflowUsers.UserId ")

    End Sub

    ''' <summary>
    ''' Vergleicht Zwei Datumswerte mit einer Toleranz s auf zwei dates. 
    ''' </summary>
    ''' <param name="Date1"></param>
    ''' <param name="Date2"></param>
    ''' <param name="s">Spielraum in Sekunden</param>
    ''' <returns>- Ist eines der Daten leer, True nur wenn beide gleich sind. 
    '''          - False wenn die Daten sich nicht im Bereich von - s bis + s ("s Sekunden früher oder s Sekunden später")
    '''          - True falls das Datum um maximal s Sekunden früher oder später ist</returns>
    ''' <remarks></remarks>
    Private Function Compare2DatesWithSpielraum(ByRef Date1 As Date, ByRef Date2 As Date, s As Integer) As Boolean
        ' A Date compared with Nothing is compared with Date.MinValue. Checking this first avoids
        ' calling AddSeconds(-s) on MinValue, which would throw ArgumentOutOfRangeException.
        If (Date1 = Nothing Or Date2 = Nothing) Then
            If Date1 = Date2 Then
                Return True
            Else
                Return False
            End If
        Else
            ' Both bounds are inclusive. Example with s = 61: a Date2 of 10:01:01 accepts a Date1
            ' from 10:00:00 to 10:02:02.
            If Date1 >= Date2.AddSeconds(-s) And Date1 <= Date2.AddSeconds(s) Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="oAktivitaet"></param>
    ''' <remarks>
    ''' Sendet nach Vorgaben des Benutzers eine SMS und schreiben einer
    ''' Notiz in wflowProt oder ein mail und schreiben einer Notiz in 
    ''' wflowProt
    ''' </remarks>
    Private Function sendeAktivitaetenMeldung(locConnection As SqlConnection, oAktivitaetenMeldung As AktivitaetenMeldung, oAktivitaet As Aktivität, aktuelleAktivitätlist As List(Of Aktivität)) As Boolean
        ' Returns True only after a successful send, and only then writes the wflowErinnert rows.
        ' It also writes the wflowInfos note when WFLOWAutoSys is "True". Any ErinnerungsArt other
        ' than 1 or 2 sends nothing and returns False, so no row is written and the activity comes
        ' back next run.
        Dim retVal As Boolean = False
        Select Case oAktivitaetenMeldung.ErinnerungsArt
            Case 1 ' =Meldung per SMS
                Dim WebportalAccount As String = clsSrvBasis.getGrunddatenValue("WebPortalAccount")
                Dim WebLogin As String = ""
                Dim WebPassword As String = ""
                If WebportalAccount = "" Then
                    clsEventLogger.logEvent("Es wäre eine SMS-Erinnerung für eine Aktivität gesendet worden, jedoch ist kein Account für das ALVEDOR-Webportal im InfoCenter hinterlegt. Bitte holen Sie dies nach (im Register 'Einstellungen').", ProgName)
                Else
                    'Step 1 Account lesen und setzen:
                    Dim arrlogin() As String
                    ' The account text is "login,password". When splitting by comma gives fewer
                    ' than two parts, ";" is tried instead. With neither separator, arrlogin(1)
                    ' throws, the error is logged, and nothing is sent.
                    arrlogin = WebportalAccount.Split(","c)
                    If arrlogin.Length < 2 Then
                        arrlogin = WebportalAccount.Split(";"c)
                    End If
                    Try
                        WebLogin = arrlogin(0)
                        WebPassword = arrlogin(1)
                    Catch ex As Exception
                        clsEventLogger.logEvent(ex, "Hinterlegter Web-Portal Account konnte nicht zerlegt werden.", ProgName)
                        Exit Select
                    End Try
                    'Login OK
                    Dim MyService As New de.alvedor_online.webservice.sms.Service()
                    'Step 2 Text der SMS erzeugen
                    Dim tmpsMessage As String = oAktivitaet.Art
                    If oAktivitaet.ZurInfo Then tmpsMessage = tmpsMessage & " (z.Info)"
                    tmpsMessage = tmpsMessage & ": " & oAktivitaet.Betreff & ". "
                    If Not oAktivitaet.UserAenderung = "" Then
                        tmpsMessage = tmpsMessage & "(von " & oAktivitaet.UserAenderung & ")"
                    End If
                    If oAktivitaet.ZurInfo Then tmpsMessage = tmpsMessage & " (Zust.:" & oAktivitaet.Eigentuemer & ")"

                    Dim tmpsStatus As String = ""
                    Dim tmplErrorCode As Integer = 0
                    Dim tmplMessagesLeft As Integer = 0
                    Dim tmpsMessageText As String = ""
                    ' Exceptions from the web service call are not caught in this method. The
                    ' caller's Try logs them, and the current run stops there.
                    If MyService.SendTextSMS(WebLogin, WebPassword, oAktivitaetenMeldung.ErinnerungsZiel, "Aktivitaet", tmpsMessage,
                                       tmpsStatus, tmplErrorCode, tmplMessagesLeft, tmpsMessageText, "", "A-" & oAktivitaetenMeldung.BenutzerID) Then
                        If ErzeugeSystemEintraege Then
                            notiereAktivitaetenMeldung(oAktivitaetenMeldung, oAktivitaet)
                        End If
                        retVal = True
                        insertErinnert(locConnection, oAktivitaetenMeldung, aktuelleAktivitätlist, True)
                    Else
                        clsEventLogger.logEvent("Fehler beim Versand der SMS-Erinnerung: " & tmpsMessageText.ToString, ProgName)
                    End If
                End If
            Case 2 ' =Meldung per mail
                Try
                    'Step 1 Account überprüfen
                    If myObjSettings.EmailSMTPServer = "" Or myObjSettings.EmailAdresse = "" Then
                        clsEventLogger.logEvent("Es wäre eine eMail-Erinnerung gesendet worden, jedoch ist kein SMTP-Account hinterlegt. Bitte holen Sie dies nach (im Konfigurator des Erinnerungsdienstes).", ProgName)
                        Exit Select
                    End If
                    'Step 2 Mail-Text erzeugen:
                    Dim tmpsMessage As String
                    tmpsMessage = oAktivitaet.Art & ": " & oAktivitaet.Betreff & ". (von " & oAktivitaet.UserAenderung & ")" & vbNewLine & vbNewLine
                    If oAktivitaet.ZurInfo Then tmpsMessage = tmpsMessage & "AKTIVITÄT ZUR INFO - Zuständig: " & oAktivitaet.Eigentuemer & vbNewLine & vbNewLine
                    If Not oAktivitaet.UserAenderung = "" Then
                        tmpsMessage = tmpsMessage & "Zuletzt geändert von " & oAktivitaet.UserAenderung & " am " & oAktivitaet.DatumAenderung.ToString("dd.MM.yyyy HH:mm") & "." & vbNewLine
                    End If
                    tmpsMessage = tmpsMessage & "Die Aktivität wurde erstellt von " & oAktivitaet.UserErfasst & " am " & oAktivitaet.DatumErfasst.ToString("dd.MM.yyyy HH:mm") & "." & vbNewLine
                    tmpsMessage = tmpsMessage & "------------------------------------------" & vbNewLine
                    tmpsMessage = tmpsMessage & "Adresse: " & oAktivitaet.AdrNrGes & vbNewLine
                    tmpsMessage = tmpsMessage & oAktivitaet.Name & ", " & oAktivitaet.Strasse & ", " & oAktivitaet.PLZ & " " & oAktivitaet.Ort & vbNewLine
                    For Each locKontakt As Kontakt In oAktivitaet.Kontakte
                        If Not String.IsNullOrEmpty(locKontakt.Kontakt) Then
                            tmpsMessage = tmpsMessage & "  Kontakt:     " & locKontakt.KontaktName & vbCrLf
                            tmpsMessage = tmpsMessage & "       Verbindung:  " & locKontakt.Kontakt & vbCrLf
                            If Not String.IsNullOrEmpty(locKontakt.Bemerkung) Then tmpsMessage = tmpsMessage & "       Bemerkung:    " & locKontakt.Bemerkung & vbCrLf
                            tmpsMessage = tmpsMessage & "       KontaktArt: " & locKontakt.KontaktArt & vbCrLf
                        End If
                    Next
                    tmpsMessage = tmpsMessage & "------------------------------------------" & vbNewLine
                    tmpsMessage = tmpsMessage & "Info-Einträge: " & vbNewLine
                    tmpsMessage = tmpsMessage & "------------------------------------------" & vbNewLine
                    For Each locInfo As Infoeintrag In oAktivitaet.InfoEinträge
                        tmpsMessage = tmpsMessage & locInfo.InfoDatum.ToString("dd.MM.yyyy HH:mm") & ", " & locInfo.InfoUser & ": " & vbNewLine
                        tmpsMessage = tmpsMessage & locInfo.Info & vbNewLine
                        tmpsMessage = tmpsMessage & "------------------------------------------" & vbNewLine
                    Next
                    Dim msgSubject As String = ""

                    If oAktivitaet.ZurInfo Then msgSubject = "Zur Info: "
                    ' Line breaks and tabs in the subject are replaced by spaces so that the
                    ' subject stays on one line.
                    msgSubject = msgSubject & "Aktivität " & oAktivitaet.Art & " (ID: " & oAktivitaet.AktivitaetenId.ToString & "): " & oAktivitaet.Betreff.Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ").Replace(vbTab, " ")

                    'sub whitespaces: vbNewLine, vbCr, vbLf, vbCrLf, vbTab

                    If clsSrvMail.MailVersand(oAktivitaetenMeldung.ErinnerungsZiel, msgSubject, tmpsMessage, myObjSettings, False) Then
                        If ErzeugeSystemEintraege Then
                            notiereAktivitaetenMeldung(oAktivitaetenMeldung, oAktivitaet)
                        End If
                        insertErinnert(locConnection, oAktivitaetenMeldung, aktuelleAktivitätlist, True)
                        retVal = True
                    Else
                        clsEventLogger.logEvent("Fehler beim Versand der eMail-Erinnerung.", ProgName)
                    End If
                Catch ex As Exception
                    ' The exception is logged and False is returned, so no wflowErinnert row is
                    ' written and the activity comes back next run.
                    clsEventLogger.logEvent(ex, "Exception beim Versand via Mail", ProgName)
                End Try
        End Select
        Return retVal
    End Function

    ''' <summary>
    ''' Writes one wflowErinnert row per list entry, with each entry's own UserID and follow-up
    ''' date; these are the columns the exclusion join matches. GesendetAn holds "SMS: " or "eMail:
    ''' " plus the target after a send, otherwise the numeric reason code as text.
    ''' </summary>
    Private Function insertErinnert(locConnection As SqlConnection, oAktivitaetenMeldung As AktivitaetenMeldung, aktuelleAktivitätlist As List(Of Aktivität), mitEMailSMS As Boolean) As Boolean
        Dim retVal As Boolean = True
        Try
            Dim locCommand As SqlCommand
            For Each aktuelleAktivität In aktuelleAktivitätlist

                Dim sGesendetAn As String
                If mitEMailSMS Then
                    ' This is reached with mitEMailSMS True only after a send, where
                    ' ErinnerungsArt is 1 or 2.
                    If oAktivitaetenMeldung.ErinnerungsArt = 1 Then
                        sGesendetAn = "SMS: " & oAktivitaetenMeldung.ErinnerungsZiel
                    Else
                        sGesendetAn = "eMail: " & oAktivitaetenMeldung.ErinnerungsZiel
                    End If
                Else
                    sGesendetAn = CInt(aktuelleAktivität.ReasonWhyNotSend).ToString
                End If
                locCommand = New SqlCommand("INSERT INTO wflowErinnert (AktivitaetenId, GesendetAn, UserID, BenutzerID, GesendetAm, DatumWiedervorlage) VALUES (@AktivitaetenId, @GesendetAn, @UserID, @BenutzerID, @GesendetAm, @DatumWiedervorlage)", locConnection)
                locCommand.Parameters.AddWithValue("@AktivitaetenId", aktuelleAktivität.AktivitaetenId)
                locCommand.Parameters.AddWithValue("@GesendetAn", sGesendetAn)
                locCommand.Parameters.AddWithValue("@UserID", aktuelleAktivität.UserID)
                locCommand.Parameters.AddWithValue("@BenutzerID", If(aktuelleAktivität.BenutzerID, ""))
                locCommand.Parameters.AddWithValue("@GesendetAm", DateTime.Now)
                locCommand.Parameters.AddWithValue("@DatumWiedervorlage", aktuelleAktivität.DatumWiedervorlage)
                locCommand.ExecuteNonQuery()

            Next
        Catch ex As Exception
            ' An error stops the remaining inserts of this list, and the rows already written
            ' stay.
            clsEventLogger.logEvent(ex, "Problem beim schreiben der Systemmeldung für eine gemeldete Aktivität.", ProgName)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Uses its own connection, separate from the run's connection. A failure is only logged, and
    ''' recording the reminder in wflowErinnert still follows.
    ''' </summary>
    Private Function notiereAktivitaetenMeldung(oAktivitaetenMeldung As AktivitaetenMeldung, oAktivitaet As Aktivität) As Boolean
        Dim retVal As Boolean = True
        Try
            Dim tmpConnection As New SqlConnection(SQLConnectionString)
            Dim tmpCommand As SqlCommand
            tmpCommand = New SqlCommand("INSERT INTO wflowInfos (AktivitaetenId, Info, InfoDatum, InfoUser, InfoArt, DatumErfasst, UserErfasst) VALUES (@AktivitaetenId, @Info, @InfoDatum, @InfoUser, 1, @DatumErfasst, @UserErfasst)", tmpConnection)
            If oAktivitaetenMeldung.ErinnerungsArt = 1 Then
                tmpCommand.Parameters.AddWithValue("@Info", "Meldung per SMS an " & oAktivitaetenMeldung.ErinnerungsZiel & " versandt. (Erinnerungsdienst auf Server: " & System.Environment.MachineName & ")")
            Else
                tmpCommand.Parameters.AddWithValue("@Info", "Meldung per eMail an " & oAktivitaetenMeldung.ErinnerungsZiel & " versandt. (Erinnerungsdienst auf Server: " & System.Environment.MachineName & ")")
            End If
            tmpCommand.Parameters.AddWithValue("@AktivitaetenId", oAktivitaet.AktivitaetenId)
            tmpCommand.Parameters.AddWithValue("@InfoDatum", DateTime.Now)
            tmpCommand.Parameters.AddWithValue("@InfoUser", If(oAktivitaetenMeldung.BenutzerID, ""))
            tmpCommand.Parameters.AddWithValue("@DatumErfasst", DateTime.Now)
            tmpCommand.Parameters.AddWithValue("@UserErfasst", If(oAktivitaetenMeldung.BenutzerID, ""))

            tmpConnection.Open()
            Using tmpConnection
                tmpCommand.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            clsEventLogger.logEvent(ex, "Problem beim schreiben der Systemmeldung für eine gemeldete Aktivität.", ProgName)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Normalisiert die Handynummer, also von 0176123456 => 0049176123456
    ''' </summary>
    ''' <param name="EmpfängerNr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function normalizeHandyNr(EmpfängerNr As String) As String
        ' Example: "+49 (0)176 123456" becomes "0049176123456". Spaces are removed, "+" becomes
        ' "00" and brackets are dropped, then the single "0" after 0049 is removed. "0176/123456"
        ' also becomes "0049176123456". A number without a leading 0 stays as it is, and an empty
        ' string stays empty.
        EmpfängerNr = EmpfängerNr.Replace(" ", "")
        EmpfängerNr = EmpfängerNr.Replace("+", "00")
        EmpfängerNr = EmpfängerNr.Replace("(", "")
        EmpfängerNr = EmpfängerNr.Replace(")", "")
        EmpfängerNr = EmpfängerNr.Replace("/", "")
        EmpfängerNr = EmpfängerNr.Replace("-", "")
        ' A single leading 0 is treated as a national prefix and replaced by the German country
        ' code 0049, while a leading "00" is kept as an international prefix.
        If Not EmpfängerNr.StartsWith("00") Then
            If EmpfängerNr.StartsWith("0") Then
                EmpfängerNr = EmpfängerNr.Remove(0, 1)
                EmpfängerNr = EmpfängerNr.Insert(0, "0049")
            End If
        End If
        ' Substring(4, 1) needs at least five characters, so "0049" alone is returned unchanged.
        ' Only one zero after 0049 is removed.
        If EmpfängerNr.Length > 4 And EmpfängerNr.StartsWith("0049") Then
            If EmpfängerNr.Substring(4, 1) = "0" Then
                EmpfängerNr = EmpfängerNr.Remove(4, 1)
            End If
        End If
        Return EmpfängerNr
    End Function


#End Region

End Class
