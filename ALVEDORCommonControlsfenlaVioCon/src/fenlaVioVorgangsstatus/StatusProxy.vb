Namespace fenlaVioVorgangsstatus
    ''' <summary>
    ''' Builds the status trees for project, Regie and Wartung orders. Initialize must run first;
    ''' until then every list method returns an empty list.
    ''' </summary>
    Public Class StatusProxy

        ''' <summary>
        ''' Set only at the end of Initialize, after all three paths are read. Each list method
        ''' checks it first and returns an empty list while it is False.
        ''' </summary>
        Private _initialized As Boolean

        ''' <summary>
        ''' Does no work. The paths are read by Initialize, which callers must invoke before any
        ''' list method yields entries.
        ''' </summary>
        Public Sub New()


        End Sub

        Private _pfadGrunddaten As String
        ''' <summary>
        ''' Opened by ErmittleBenutzerStatusAusProjekt to read the user-defined project statuses.
        ''' </summary>
        Private _pfadProjektDB As String
        ''' <summary>
        ''' Opened by ErmittleBenutzerStatusAusRegie to read the user-defined Regie statuses.
        ''' </summary>
        Private _pfadRegieDB As String

        ''' <summary>
        ''' Reads the database paths only once per instance. Later calls return at once, so this
        ''' instance never picks up paths changed afterwards.
        ''' </summary>
        Public Sub Initialize()

            ' The flag is set only after the last path is read. So an exception from Init or
            ' GetDBPfad leaves it False, and a later call tries again from the start.
            If _initialized Then Exit Sub

            ' This connection object only resolves paths. The readers of user rows later open
            ' their own connections from the stored strings.
            Dim db As New Basics.bnNETDBConnect.DBConnect

            ' Init takes the same three application-wide values that ErmittleSortIndex and the
            ' error log also pass to their own init calls.
            db.Init(Common.fenlaVioBasis.clsFenlaVioInit.AppPath, Common.fenlaVioBasis.clsFenlaVioInit.LoginInfo, Common.fenlaVioBasis.clsFenlaVioInit.EigeneGrundDaten)

            _pfadGrunddaten = db.GetDBPfad(Basics.bnNETDBConnect.DBArten.Grunddaten)
            _pfadProjektDB = db.GetDBPfad(Basics.bnNETDBConnect.DBArten.Projekte)
            _pfadRegieDB = db.GetDBPfad(Basics.bnNETDBConnect.DBArten.Regie)

            _initialized = True
        End Sub

        ''' <summary>
        ''' Top-level entries carry Nummer 1000, 3000, 5000, 7000 and 8000. User-defined rows from
        ''' the Projektstatus table are then attached as sub statuses of the top-level entry whose
        ''' Nummer equals their ProjektstatusID.
        ''' </summary>
        Public Function ListeFüllenProjekt() As List(Of Auftragsstatus)

            ' Created before the guard, so an uninitialised instance returns a new empty list
            ' rather than Nothing.
            Dim statusListe As New List(Of Auftragsstatus)
            If Not _initialized Then Return statusListe

            ' Nummer is the value that user rows are matched against. NummerOriginal and
            ' StatusOriginal carry separate codes. Top-level SortIndex values 1, 2 and 4 are
            ' fixed, while sub statuses take theirs from configuration.
            Dim stat As New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_NichtVergeben
                .Nummer = 1000
                .NummerOriginal = 0
                .SortIndex = 1
                .StatusOriginal = 0
            End With
            statusListe.Add(stat)

            ' The first sub status shares its parent's Nummer 3000 and the second steps to 3100.
            ' The 7000 branch below follows the same pattern in steps of 100, up to 7500.
            stat = New Auftragsstatus
            ' Reused for every sub status of every branch. Each use starts with a fresh New, so no
            ' two children share an object.
            Dim subStatus As Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_AuftragErhalten
                .Nummer = 3000
                .NummerOriginal = 1
                .SortIndex = 2
                .StatusOriginal = 8

                subStatus = New Auftragsstatus
                With subStatus
                    .Bezeichnung = My.Resources.Resources.Status_AuftragZugesagt
                    .Nummer = 3000
                    .NummerOriginal = 11
                    .StatusOriginal = 7
                    ' The fallback 11 equals this entry's NummerOriginal, as every project
                    ' fallback does. Example: with ProjSort4 unset, the 7100 entry gets SortIndex
                    ' 6, its own NummerOriginal.
                    .SortIndex = ErmittleSortIndex("ProjSort1", 11)
                End With
                .AddSubStatus(subStatus)

                subStatus = New Auftragsstatus
                With subStatus
                    .Bezeichnung = My.Resources.Resources.Status_AuftragEingegangen
                    .Nummer = 3100
                    .NummerOriginal = 12
                    .StatusOriginal = 8
                    .SortIndex = ErmittleSortIndex("ProjSort2", 12)
                End With
                .AddSubStatus(subStatus)


            End With
            statusListe.Add(stat)

            ' No SortIndex is assigned here, so this entry keeps the value a new Auftragsstatus
            ' starts with. It has no built-in children, only user rows whose ProjektstatusID is
            ' 5000.
            stat = New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_AuftragAbgeschlossen
                .Nummer = 5000
                .NummerOriginal = 3
                .StatusOriginal = 9
            End With
            statusListe.Add(stat)

            ' The six sub statuses below carry StatusOriginal 1 to 6 in order, while their
            ' NummerOriginal runs from 5 to 10.
            stat = New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_AuftragNichtErhalten
                .Nummer = 7000
                .NummerOriginal = 4
                .SortIndex = 4
                .StatusOriginal = 1
                subStatus = New Auftragsstatus
                With subStatus
                    .Bezeichnung = My.Resources.Resources.Status_BauvorhWirdNichtausgeführ
                    .Nummer = 7000
                    .NummerOriginal = 5
                    .StatusOriginal = 1
                    .SortIndex = ErmittleSortIndex("ProjSort3", 5)
                End With
                .AddSubStatus(subStatus)

                subStatus = New Auftragsstatus
                With subStatus
                    .Bezeichnung = My.Resources.Resources.Status_BauvorhNeuAusgeschrieben
                    .Nummer = 7100
                    .NummerOriginal = 6
                    .StatusOriginal = 2
                    .SortIndex = ErmittleSortIndex("ProjSort4", 6)
                End With
                .AddSubStatus(subStatus)

                subStatus = New Auftragsstatus
                With subStatus
                    .Bezeichnung = My.Resources.Resources.Status_BauvorhMitErsatzangebot
                    .Nummer = 7200
                    .NummerOriginal = 7
                    .StatusOriginal = 3
                    .SortIndex = ErmittleSortIndex("ProjSort5", 7)
                End With
                .AddSubStatus(subStatus)

                subStatus = New Auftragsstatus
                With subStatus
                    .Bezeichnung = My.Resources.Resources.Status_AuftragZurückgestellt
                    .Nummer = 7300
                    .NummerOriginal = 8
                    .StatusOriginal = 4
                    .SortIndex = ErmittleSortIndex("ProjSort6", 8)
                End With
                .AddSubStatus(subStatus)

                subStatus = New Auftragsstatus
                With subStatus
                    .Bezeichnung = My.Resources.Resources.Status_AuftragNichtErhaltenZuTeuer
                    .Nummer = 7400
                    .NummerOriginal = 9
                    .StatusOriginal = 5
                    .SortIndex = ErmittleSortIndex("ProjSort7", 9)
                End With
                .AddSubStatus(subStatus)

                subStatus = New Auftragsstatus
                With subStatus
                    .Bezeichnung = My.Resources.Resources.Status_AuftragNichtErhaltenSontiges
                    .Nummer = 7500
                    .NummerOriginal = 10
                    .StatusOriginal = 6
                    .SortIndex = ErmittleSortIndex("ProjSort8", 10)
                End With
                .AddSubStatus(subStatus)

            End With
            statusListe.Add(stat)

            ' Unlike the other top-level entries, its SortIndex comes from configuration, key
            ' ProjSort9. With no usable setting it is 13.
            stat = New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_AuftragVersioniert
                .Nummer = 8000
                .NummerOriginal = 13
                .StatusOriginal = 9
                .SortIndex = ErmittleSortIndex("ProjSort9", 13)
            End With
            statusListe.Add(stat)

            ' Must run after all built-in entries are added, because user rows can only attach to
            ' top-level entries already in the list.
            ErmittleBenutzerStatusAusProjekt(statusListe)

            ' The list holds five top-level entries. User rows appear only inside their SubStatus
            ' lists and are never added as extra top-level items.
            Return statusListe
        End Function


        ''' <summary>
        ''' Same layout as the project list, with user rows taken from the Regiestatus table of the
        ''' Regie database.
        ''' </summary>
        Public Function ListeFüllenRegie() As List(Of Auftragsstatus)

            Dim statusListe As New List(Of Auftragsstatus)
            If Not _initialized Then Return statusListe

            Dim stat As New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_NichtVergeben
                .Nummer = 1000
                ' Regie entries use their own codes. The same Nummer marks the same place in the
                ' tree but not the same stored value: 1000 carries NummerOriginal 0 in the project
                ' list and 4 here.
                .NummerOriginal = 4
                .SortIndex = 1
                .StatusOriginal = 4
            End With
            statusListe.Add(stat)

            stat = New Auftragsstatus
            Dim subStatus As Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_AuftragErhalten
                .Nummer = 3000
                .NummerOriginal = 5
                .SortIndex = 2

                ' This sub status sets neither NummerOriginal nor StatusOriginal, so both keep
                ' their defaults. Its SortIndex falls back to 6 through REGSort1.
                subStatus = New Auftragsstatus
                With subStatus
                    .Bezeichnung = My.Resources.Resources.Status_NichtFreigegeben
                    .Nummer = 3000
                    .SortIndex = ErmittleSortIndex("REGSort1", 6)
                End With
                .AddSubStatus(subStatus)

                subStatus = New Auftragsstatus
                With subStatus
                    .Bezeichnung = "ohne Rechnung"
                    .Nummer = 3100
                    .NummerOriginal = 1
                    .StatusOriginal = 1
                    ' Unlike the project list, the Regie fallbacks do not follow NummerOriginal:
                    ' here the fallback is 7 while NummerOriginal is 1.
                    .SortIndex = ErmittleSortIndex("REGSort2", 7)
                End With
                .AddSubStatus(subStatus)


            End With
            statusListe.Add(stat)

            ' Neither SortIndex nor StatusOriginal is set on this top-level entry. Its only
            ' built-in child is the sub status with StatusOriginal 2.
            stat = New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_AuftragAbgeschlossen
                .Nummer = 5000
                .NummerOriginal = 6

                subStatus = New Auftragsstatus
                With subStatus
                    .Bezeichnung = My.Resources.Resources.Status_RechGedruckt
                    .Nummer = 5000
                    .NummerOriginal = 2
                    .StatusOriginal = 2
                    .SortIndex = ErmittleSortIndex("REGSort3", 8)
                End With
                .AddSubStatus(subStatus)


            End With
            statusListe.Add(stat)

            stat = New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_AuftragNichtErhalten
                .Nummer = 7000
                .NummerOriginal = 7
                .StatusOriginal = 3
                .SortIndex = 4


                ' REGSort4 falls back to 5, which is lower than the fallbacks 6 to 8 of the
                ' earlier Regie sub statuses.
                subStatus = New Auftragsstatus
                With subStatus
                    .Bezeichnung = My.Resources.Resources.Status_RechOhne
                    .Nummer = 7000
                    .NummerOriginal = 3
                    .StatusOriginal = 3
                    .SortIndex = ErmittleSortIndex("REGSort4", 5)
                End With
                .AddSubStatus(subStatus)
            End With
            statusListe.Add(stat)

            ' As in the project list, this must follow all Add calls. The Regie list has no 8000
            ' entry, so a user row with RegiestatusID 8000 attaches nowhere.
            ErmittleBenutzerStatusAusRegie(statusListe)

            Return statusListe
        End Function

        ''' <summary>
        ''' A flat, fixed list. Nummer, NummerOriginal, SortIndex and StatusOriginal are equal, from
        ''' 0 to 6, and nothing is read from the database or the configuration.
        ''' </summary>
        Public Function ListeFüllenWartung() As List(Of Auftragsstatus)

            Dim statusListe As New List(Of Auftragsstatus)
            ' This list needs no path from Initialize, yet it keeps the same guard and stays empty
            ' until Initialize has run.
            If Not _initialized Then Return statusListe

            Dim stat As New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_Angebot
                .Nummer = 0
                .NummerOriginal = 0
                .SortIndex = 0
                .StatusOriginal = 0
            End With
            statusListe.Add(stat)

            stat = New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_AuftragAngelegt
                .Nummer = 1
                .NummerOriginal = 1
                .SortIndex = 1
                .StatusOriginal = 1

            End With
            statusListe.Add(stat)

            stat = New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_AuftragGedruckt
                .Nummer = 2
                .NummerOriginal = 2
                .SortIndex = 2
                .StatusOriginal = 2

            End With
            statusListe.Add(stat)

            stat = New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_PosAngelegt
                .Nummer = 3
                .NummerOriginal = 3
                .SortIndex = 3
                .StatusOriginal = 3

            End With
            statusListe.Add(stat)

            stat = New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_RechFreigegeben
                .Nummer = 4
                .NummerOriginal = 4
                .SortIndex = 4
                .StatusOriginal = 4

            End With
            statusListe.Add(stat)

            stat = New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_RechGedruckt
                .Nummer = 5
                .NummerOriginal = 5
                .SortIndex = 5
                .StatusOriginal = 5

            End With
            statusListe.Add(stat)

            stat = New Auftragsstatus
            With stat
                .Bezeichnung = My.Resources.Resources.Status_RechOhne
                .Nummer = 6
                .NummerOriginal = 6
                .SortIndex = 6
                .StatusOriginal = 6
            End With
            statusListe.Add(stat)

            ' Seven entries, none with sub statuses, so the order of the list is the only
            ' structure.
            Return statusListe
        End Function

        ''' <summary>
        ''' Returns the configured value of the key grdFeld, or -1 when it cannot be parsed as an
        ''' integer. Each call creates, initialises and disposes its own settings reader, so every
        ''' sort index is a separate read.
        ''' </summary>
        Private Function ErmittleSortIndex(ByVal grdFeld As String) As Integer
            ' -1 is the marker for "no usable setting", which the overload with a default
            ' recognises.
            Dim sortValue As Integer = -1
            Dim sortIndex As String = String.Empty

            ' Using disposes the reader even if init or Lesen throws. The exception is not caught
            ' here, so it ends the list method that asked for the sort index.
            Using grdSrv As New Basics.fenlaVioGrdSrv.clsFenlaVioGrdSrv
                Dim s As String = String.Empty
                grdSrv.init(Common.fenlaVioBasis.clsFenlaVioInit.AppPath, Common.fenlaVioBasis.clsFenlaVioInit.LoginInfo, Common.fenlaVioBasis.clsFenlaVioInit.EigeneGrundDaten, s)

                sortIndex = grdSrv.Lesen(grdFeld, 0, grdFeld)

                ' Integer.TryParse leaves 0 in sortValue on failure. -1 is set again so that an
                ' unparseable value stays distinct from a stored 0.
                If Not Integer.TryParse(sortIndex, sortValue) Then sortValue = -1
            End Using
            Return sortValue
        End Function

        ''' <summary>
        ''' Falls back to defWert when the key is missing, not numeric or holds 0. Any other value
        ''' is returned as read, including a negative one other than -1. Example: an empty
        ''' "ProjSort1" gives 11, and "ProjSort1" = "3" gives 3.
        ''' </summary>
        Private Function ErmittleSortIndex(ByVal grdFeld As String, ByVal defWert As Integer) As Integer
            Dim vorgabeWert As Integer = ErmittleSortIndex(grdFeld)

            ' A stored 0 is treated like a missing key. Example: "ProjSort3" = "0" gives the
            ' fallback 5, not 0.
            If vorgabeWert = -1 Or vorgabeWert = 0 Then Return defWert Else Return vorgabeWert
        End Function

        ''' <summary>
        ''' Adds every Projektstatus row to each top-level entry of listeStatus whose Nummer equals
        ''' the row's ProjektstatusID. Sub statuses are never compared, so a row matching no
        ''' top-level Nummer is dropped without notice.
        ''' </summary>
        Private Sub ErmittleBenutzerStatusAusProjekt(listeStatus As List(Of Auftragsstatus))
            ' Created outside Try, so the Finally block can always dispose them.
            Dim db As Basics.fenlaVioDbConn.clsConnDB = New Basics.fenlaVioDbConn.clsConnDB
            Dim rs As Basics.fenlaVioDbConn.clsConnRS = New Basics.fenlaVioDbConn.clsConnRS

            Try
                ' If opening fails, the Catch below logs it and the list keeps only its built-in
                ' entries.
                db.OpenDatabase(_pfadProjektDB)
                rs.Database = db

                ' Rows arrive ordered by ProjektstatusID, so rows for one parent are attached one
                ' after another. A new GUID string is passed with each query.
                rs.SQL("SELECT Projektstatus.* FROM Projektstatus order by Projektstatus.ProjektstatusID", Guid.NewGuid().ToString())

                rs.MoveFirst()
                While Not rs.EOF
                    Dim projStatus As New Auftragsstatus
                    With projStatus
                        .Benutzerdefiniert = True
                        .Bezeichnung = rs.Field("ProjektstatusText")
                        ' A user row takes its own ID as Nummer, while NummerOriginal holds the
                        ' Nummer of its parent. Built-in entries instead keep a small code in
                        ' NummerOriginal.
                        .Nummer = rs.Field("ID")
                        .NummerOriginal = rs.Field("ProjektstatusID")
                        ' Gives the row the same StatusOriginal as the built-in top-level entry
                        ' with that Nummer. Any other ID, 8000 included, leaves StatusOriginal at
                        ' its default.
                        Select Case .NummerOriginal
                            Case 1000
                                .StatusOriginal = 0
                            Case 3000
                                .StatusOriginal = 8
                            Case 5000
                                .StatusOriginal = 9
                            Case 7000
                                .StatusOriginal = 1
                        End Select
                        ' Taken straight from the row and not passed through ErmittleSortIndex, so
                        ' configuration keys have no effect on user rows.
                        .SortIndex = rs.Field("SortIndex")
                    End With

                    ' The same object is attached to every matching parent.
                    For Each status In listeStatus
                        ' Example: a row with ProjektstatusID 7000 is added to the top-level 7000
                        ' entry next to its six built-in children. A row with ID 7100 matches
                        ' nothing, because only top-level entries are checked.
                        If status.Nummer = projStatus.NummerOriginal Then status.AddSubStatus(projStatus)
                    Next

                    ' The cursor advances only after matching, so each row is handled once. If an
                    ' exception is thrown partway, rows already attached stay in the tree.
                    rs.MoveNext()
                End While

            Catch ex As Exception
                ' The error log is initialised, written and disposed inside the handler, so no log
                ' object is kept between calls. Reading stops at the first failure, and the method
                ' then returns normally.
                Basics.fenlaVioBasis.clsFenlaVioErrorLog.Init(Common.fenlaVioBasis.clsFenlaVioInit.AppPath, Common.fenlaVioBasis.clsFenlaVioInit.LoginInfo, Common.fenlaVioBasis.clsFenlaVioInit.EigeneGrundDaten, Common.fenlaVioBasis.clsFenlaVioInit.Param)
                Basics.fenlaVioBasis.clsFenlaVioErrorLog.ErrorLog(ex, "Fehler beim Auslesen der Benutzerspezifischen Status", ex.Message, MessageBoxIcon.Error)
                Basics.fenlaVioBasis.clsFenlaVioErrorLog.Dispose()

            Finally
                ' Runs whether reading succeeded or not. The recordset is disposed before the
                ' database it reads from is closed.
                rs.Dispose()
                db.CloseDatabase()
                db.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Regie counterpart of ErmittleBenutzerStatusAusProjekt. Rows are matched on RegiestatusID
        ''' against the top-level Nummer in the same way, and failures are handled the same way.
        ''' </summary>
        Private Sub ErmittleBenutzerStatusAusRegie(listeStatus As List(Of Auftragsstatus))
            Dim db As Basics.fenlaVioDbConn.clsConnDB = New Basics.fenlaVioDbConn.clsConnDB
            Dim rs As Basics.fenlaVioDbConn.clsConnRS = New Basics.fenlaVioDbConn.clsConnRS

            Try
                db.OpenDatabase(_pfadRegieDB)
                rs.Database = db

                rs.SQL("SELECT Regiestatus.* FROM Regiestatus ORDER BY Regiestatus.RegiestatusID", Guid.NewGuid().ToString())

                rs.MoveFirst()
                While Not rs.EOF
                    Dim regieStatus As New Auftragsstatus
                    With regieStatus
                        .Benutzerdefiniert = True
                        .Bezeichnung = rs.Field("RegiestatusText")
                        ' As in the project reader, the row's ID becomes Nummer and RegiestatusID
                        ' names the parent entry.
                        .Nummer = rs.Field("ID")
                        .NummerOriginal = rs.Field("RegiestatusID")
                        ' Only 1000 and 7000 match the StatusOriginal of the built-in top-level
                        ' entry with that Nummer. 5000 maps to 2, the value of the built-in
                        ' "Rechnung gedruckt" sub status. Any other ID leaves StatusOriginal at
                        ' its default.
                        Select Case .NummerOriginal
                            Case 1000
                                .StatusOriginal = 4
                            Case 3000
                                ' The built-in Regie 3000 entry sets no StatusOriginal, while its
                                ' user rows get 0 here.
                                .StatusOriginal = 0
                            Case 5000
                                .StatusOriginal = 2
                            Case 7000
                                .StatusOriginal = 3
                        End Select
                        ' Read from the row as in the project reader, without any configuration
                        ' override.
                        .SortIndex = rs.Field("SortIndex")
                    End With

                    For Each status In listeStatus
                        ' Example: a row with RegiestatusID 5000 is added under the top-level 5000
                        ' entry, beside the built-in sub status with StatusOriginal 2.
                        If status.Nummer = regieStatus.NummerOriginal Then status.AddSubStatus(regieStatus)
                    Next

                    rs.MoveNext()
                End While

            Catch ex As Exception
                Basics.fenlaVioBasis.clsFenlaVioErrorLog.Init(Common.fenlaVioBasis.clsFenlaVioInit.AppPath, Common.fenlaVioBasis.clsFenlaVioInit.LoginInfo, Common.fenlaVioBasis.clsFenlaVioInit.EigeneGrundDaten, Common.fenlaVioBasis.clsFenlaVioInit.Param)
                ' The same text as in the project reader is logged. ListeFüllenRegie still returns
                ' its built-in entries afterwards.
                Basics.fenlaVioBasis.clsFenlaVioErrorLog.ErrorLog(ex, "Fehler beim Auslesen der Benutzerspezifischen Status", ex.Message, MessageBoxIcon.Error)
                Basics.fenlaVioBasis.clsFenlaVioErrorLog.Dispose()

            Finally
                ' Same cleanup order as the project reader: the recordset first, then the database
                ' is closed and disposed.
                rs.Dispose()
                db.CloseDatabase()
                db.Dispose()
            End Try
        End Sub

    End Class
End Namespace
