' Holds one activity record and its address data, plus two lists that fill themselves from SQL
' Server the first time they are read while still empty. Before reading InfoEinträge or Kontakte,
' set SQLConnectionString, and also AktivitaetenId or AdrNrGes, because the getters use these
' values to query. A failed query is logged and not rethrown, so the caller gets an empty or
' partly filled list, and the next read tries again. Infoeintrag and Kontakt are the row objects
' stored in those lists.
Option Strict On
Option Explicit On

Imports ALVEDOR.Common.fenlaVioServerDienst.fenlaVioServiceBasis

Public Class Aktivität
    ''' <summary>
    ''' Wird bei der Ermittlung der Aktivitäten gesetzt, der Wert entspricht der ArtID
    ''' </summary>
    Public ReasonWhyNotSend As enumReasonWhyNotSend = enumReasonWhyNotSend.notset

    ''' <summary>
    ''' Wird bei der Initialisierung definitiv als -1 gesetzt
    ''' </summary>
    Public AktivitaetenId As Int32 = -1
    ''' <summary>
    ''' Wird bei der Initialisierung definitiv als leeren String gesetzt
    ''' </summary>
    Public SQLConnectionString As String = ""
    ''' <summary>
    ''' Wird als erstes aus den Grunddaten abgefragt, der Rest kann zum Teil auch als Stored Procedure abgefragt werden.
    ''' </summary>
    Public Eigentuemer As String = ""
    Public ZurInfo As Boolean = False
    Public Art As String = ""
    ''' <summary>
    ''' Kept as text because AktivitaetenMeldung compares it against its string arrays with plain
    ''' equality, so "5" and "05" count as different kinds.
    ''' </summary>
    Public ArtId As String = "-1"
    Public Status As Integer = -1
    Public Betreff As String = ""
    ''' <summary>
    ''' Assigning Nothing to a Date gives Date.MinValue, so here and in the other Date fields that
    ''' value means not set.
    ''' </summary>
    Public DatumErfasst As Date = Nothing
    Public UserErfasst As String = ""
    Public DatumAenderung As Date = Nothing
    Public UserAenderung As String = ""
    Public DatumWiedervorlage As Date = Nothing
    Public AdrNrGes As String = ""
    Public Name As String = ""
    Public Strasse As String = ""
    Public PLZ As String = ""
    Public Ort As String = ""
    ''' <summary>
    ''' The default 99 matches the value AktivitaetenMeldung.EinschränkungArtAbPrio returns when it
    ''' finds no priority setting.
    ''' </summary>
    Public Prioritaet As Integer = 99
    ''' <summary>
    ''' Enthält die zuletzt gesendete Meldeart
    ''' </summary>
    Public AktiveRueckmeldungArt As String = ""
    ''' <summary>
    ''' Enthält den zuletzt aktiv gemeldeten Benutzer
    ''' </summary>
    Public AktiveRueckmeldungUser As String = ""
    ''' <summary>
    ''' Wird als NEW aus den Grunddaten abgefragt. Wenn der Wert == letzter Wert + 1 ist, dann wurde der nächste Schritt gemacht
    ''' Wenn der Wert >letzter Wert + 1 ist, dann muss ermittelt werden ob die selbe Meldung oder eine neue Rückmeldung (Info eingetragen) ist.
    ''' </summary>
    Public InfoID As Integer = 0
    Public DatumErledigt As Date = Nothing
    Public DatumLastInfo As Date = Nothing
    Public DatumInformiertDelegiert As Date = Nothing
    ''' <summary>
    ''' Wird anhand des Eigentümers über die View vwAuswahl_Mitarbeiter ermittelt
    ''' </summary>
    Public UserID As Integer
    ''' <summary>
    ''' Wird als erstes aus den Grunddaten abgefragt.
    ''' </summary>
    Public BenutzerID As String
    Public VorherigerEigentuemer As String = ""

    ''' <summary>
    ''' An empty list means not loaded yet. If the query finds no rows, the list stays empty, so
    ''' every read of the property queries again.
    ''' </summary>
    Private _InfoEinträge As New ArrayList
    Private _Kontakte As New ArrayList

    ''' <summary>
    ''' Turns the numeric KontaktArt column into a label, for example 2 becomes "EMail". A code
    ''' outside 0 to 5 leaves Kontakt.KontaktArt as "".
    ''' </summary>
    Private Shared dicKontaktArt As New Dictionary(Of Int32, String) From {{0, "Telefon"}, {1, "Fax"}, {2, "EMail"}, {3, "Internet"}, {4, "Mobil"}, {5, "Info"}}

    ''' <summary>
    ''' The values are the reasons stored in ReasonWhyNotSend. Because notset is 0, a new object
    ''' starts with no reason.
    ''' </summary>
    Public Enum enumReasonWhyNotSend
        notset = 0
        PersoenlicherErinnerungsDienstNichtAktiviert = 1
        NurWennNichtAnBnInfoCenterAngemeldetAberUserIstAngemeldet = 2
        ZeitlicheBeschrankungAktiviertUndAusserhalb = 3
        EigeneWiedervorlageMeldenDeaktiviertUndTrifftZu = 4
        NurBestimmteAktivitaetenArtenUndAndereAktivitaetenArt = 5
        AuchInfoMeldenNichtAktivUndInfo = 6
        NurBestimmteAktivitaetenArtenUndPrioIstHoeher = 7
        BenutzerOderEigentuemerNichtInGrunddaten = 8
        AktivitaetGeradeAngelegt = 9
    End Enum

    Public Property InfoEinträge As ArrayList
        Get
            ' Loads only while the cache is empty. Once entries exist, later reads return the
            ' cached list and new rows in the database are not seen.
            If _InfoEinträge.Count = 0 Then
                Try
                    Dim SQLConn As New SqlClient.SqlConnection(SQLConnectionString)
                    ' Rows come newest first (InfoDatum DESC), so index 0 of the list is the most
                    ' recent info entry.
                    Dim SQLComm As New SqlClient.SqlCommand("SELECT wflowInfos.InfoId, wflowInfos.AktivitaetenId, wflowInfos.Info, wflowInfos.InfoDatum, wflowInfos.InfoUser, wflowInfos.InfoArt FROM wflowInfos WHERE wflowInfos.AktivitaetenId = " & AktivitaetenId.ToString & " ORDER BY wflowInfos.InfoDatum DESC", SQLConn)
                    SQLConn.Open()
                    ' Using disposes the connection opened just above, even when reading fails.
                    ' The reader is closed before the connection is disposed.
                    Using SQLConn
                        Dim DataReader As SqlClient.SqlDataReader = SQLComm.ExecuteReader()
                        If DataReader.HasRows Then
                            Do While DataReader.Read()
                                Dim myInfoEintrag As New Infoeintrag
                                ' InfoId is read without a DBNull check. A null there throws, the
                                ' error is logged below, and the rows already added stay in the
                                ' list.
                                myInfoEintrag.InfoId = DataReader.GetInt32(0)
                                ' A null column keeps the Infoeintrag default, which is -1 for
                                ' numbers and "" for text.
                                If Not DataReader.GetValue(1) Is DBNull.Value Then myInfoEintrag.AktivitaetenId = DataReader.GetInt32(1)
                                If Not DataReader.GetValue(2) Is DBNull.Value Then myInfoEintrag.Info = DataReader.GetString(2)
                                If Not DataReader.GetValue(3) Is DBNull.Value Then myInfoEintrag.InfoDatum = DataReader.GetDateTime(3)
                                If Not DataReader.GetValue(4) Is DBNull.Value Then myInfoEintrag.InfoUser = DataReader.GetString(4)
                                If Not DataReader.GetValue(5) Is DBNull.Value Then myInfoEintrag.InfoArt = DataReader.GetInt32(5)
                                _InfoEinträge.Add(myInfoEintrag)
                            Loop
                        End If
                        DataReader.Close()
                    End Using
                Catch ex As Exception
                    clsEventLogger.logEvent(ex, "Problem beim Nachlesen der Infoeinträge von.", "obriVeler")
                End Try
            End If
            Return _InfoEinträge
        End Get

        Set(ByVal value As ArrayList)
            _InfoEinträge = value
        End Set
    End Property

    Public Property Kontakte As ArrayList
        Get
            ' With no AdrNrGes the getter does not query and returns the empty list.
            If _Kontakte.Count = 0 And Not String.IsNullOrEmpty(AdrNrGes) Then
                Try
                    Dim SQLConn As New SqlClient.SqlConnection(SQLConnectionString)
                    ' An address points to up to three contacts through Kontakt1, Kontakt2 and
                    ' Kontakt3. Each slot gets its own join, and the OR keeps a contact that any
                    ' slot of the given address points to. For example, an address with
                    ' Kontakt1=10 and Kontakt3=12 gives two rows.
                    Dim SQLComm As New SqlClient.SqlCommand("SELECT [Kontakt] ,[KontaktName] ,[Bemerkung] ,[KontaktArt] " &
                                                            " FROM adrKontakte left outer join adrAdressen a1 on a1.Kontakt1=KontaktID left outer join adrAdressen a2 on a2.Kontakt2=KontaktID left outer join adrAdressen a3 on a3.Kontakt3=KontaktID WHERE a1.AdrNrGes = @AdrNrGes or a2.AdrNrGes = @AdrNrGes or a3.AdrNrGes = @AdrNrGes", SQLConn)
                    SQLComm.Parameters.AddWithValue("@AdrNrGes", AdrNrGes)
                    SQLConn.Open()
                    Using SQLConn
                        Dim DataReader As SqlClient.SqlDataReader = SQLComm.ExecuteReader()
                        If DataReader.HasRows Then
                            Do While DataReader.Read()
                                Dim myKontakt As New Kontakt

                                If Not DataReader.GetValue(0) Is DBNull.Value Then myKontakt.Kontakt = DataReader.GetString(0)
                                If Not DataReader.GetValue(1) Is DBNull.Value Then myKontakt.KontaktName = DataReader.GetString(1)
                                If Not DataReader.GetValue(2) Is DBNull.Value Then myKontakt.Bemerkung = DataReader.GetString(2)
                                If Not DataReader.GetValue(3) Is DBNull.Value Then
                                    ' For example, code 4 sets "Mobil", while code 9 is skipped
                                    ' and KontaktArt stays "".
                                    Dim i = DataReader.GetInt32(3)
                                    If dicKontaktArt.ContainsKey(i) Then
                                        myKontakt.KontaktArt = dicKontaktArt.Item(i)
                                    End If
                                End If
                                _Kontakte.Add(myKontakt)
                            Loop
                        End If
                        DataReader.Close()
                    End Using
                Catch ex As Exception
                    clsEventLogger.logEvent(ex, "Problem beim Nachlesen der Kontakte von.", "obriVeler")
                End Try
            End If
            Return _Kontakte
        End Get

        Set(ByVal value As ArrayList)
            _Kontakte = value
        End Set
    End Property

End Class


''' <summary>
''' One row of wflowInfos. The -1 defaults remain when a column was null, and InfoDatum then stays
''' Date.MinValue.
''' </summary>
Public Class Infoeintrag
    Public InfoId As Integer = -1
    Public AktivitaetenId As Integer = -1
    Public Info As String = ""
    Public InfoDatum As Date
    Public InfoUser As String = ""
    Public InfoArt As Integer = -1
End Class

''' <summary>
''' One row of adrKontakte. KontaktArt holds the text label from dicKontaktArt, not the numeric
''' code.
''' </summary>
Public Class Kontakt
    Public KontaktName As String = ""
    Public Kontakt As String = ""
    Public Bemerkung As String = ""
    Public KontaktArt As String = ""

End Class
