' Keeps one cached list of wage types read from the Personal database through the shared clsDBSrv
' connection. The default property Lohnarten compares the requested filter flags with those of the
' last load and reloads through ladeLohnarten when they differ or when the last load did not
' succeed. ladeLohnarten picks the query from the flags, turns each row into a clsLohnart, logs
' data and arithmetic errors instead of throwing them, and replaces the cache with whatever rows
' it managed to read. ToArrayList and find read the list only through the default property, so
' they share the same cache.
Option Explicit On

Imports ALVEDOR.Basics.fenlaVioBasis
Imports ALVEDOR.Basics.fenlaVioDbConn


Namespace Servers

Friend Class clsLohnartSrv
#Region "Declarations"
  ''' <summary>
  ''' Cached result of the last load; Nothing until the first access, and an empty array after a
  ''' load that read no rows.
  ''' </summary>
  Private myLohnarten() As clsLohnart
  ''' <summary>
  ''' Filter flags of the last load, compared with the caller's flags to decide whether to reload.
  ''' </summary>
  Private myUnproduktiv As Boolean
  Private myInaktiv As Boolean
  ''' <summary>
  ''' True only after a load that raised no caught exception.
  ''' </summary>
  Private myGeladen As Boolean
#End Region

#Region "Properties"
  ''' <summary>
  ''' Default property, so callers can write srv(bUnproduktiv, bInaktiv). The list is loaded again
  ''' for other flags, and after a load that failed.
  ''' </summary>
  Default Friend ReadOnly Property Lohnarten(ByVal bUnproduktiv As Boolean, ByVal bInaktiv As Boolean) As clsLohnart()
    Get
      ' For example, after a good load with (False, False), calling (False, False) again returns
      ' the cache, while (True, False) reloads.
      If Not myGeladen OrElse bUnproduktiv <> myUnproduktiv OrElse bInaktiv <> myInaktiv Then
        myGeladen = ladeLohnarten(bUnproduktiv, bInaktiv)
        myUnproduktiv = bUnproduktiv
        myInaktiv = bInaktiv
      End If
      Return myLohnarten
    End Get
  End Property
#End Region

#Region "Methods"
  Private Function ladeLohnarten(ByVal bUnproduktiv As Boolean, ByVal bInaktiv As Boolean) As Boolean
    Dim oRs As New clsConnRS
    Dim oList As New ArrayList
    Dim SQL As String = "SELECT LohnArt, Beschriftung, Unproduktiv, Inaktiv FROM Lohnarten ORDER BY LohnArt;"

    ' The three checks pick one query each: (False, False) skips unproductive and inactive types,
    ' (True, False) skips only inactive ones, (False, True) skips only unproductive ones, and
    ' (True, True) keeps the unfiltered query.
    If Not bUnproduktiv And Not bInaktiv Then
      SQL = "SELECT LohnArt, Beschriftung, Unproduktiv, Inaktiv FROM Lohnarten WHERE Unproduktiv = 0 AND Inaktiv = 0 ORDER BY LohnArt;"
    End If
    If bUnproduktiv And Not bInaktiv Then
      SQL = "SELECT LohnArt, Beschriftung, Unproduktiv, Inaktiv FROM Lohnarten WHERE Inaktiv = 0 ORDER BY LohnArt;"
    End If
    If Not bUnproduktiv And bInaktiv Then
      SQL = "SELECT LohnArt, Beschriftung, Unproduktiv, Inaktiv FROM Lohnarten WHERE Unproduktiv = 0 ORDER BY LohnArt;"
    End If


    Try
      ' OpenPersonalDB wraps open failures in a DataException, which the first Catch below logs.
      oRs.Database = clsDBSrv.DBSrv.OpenPersonalDB
      oRs.SQL(SQL, "ladeLohnarten", 0, 0)
      oRs.MoveFirst()
      Do While Not oRs.EOF
        Dim oLohnart As New clsLohnart
        ' A value too large for Integer makes CInt raise an OverflowException, which is an
        ' ArithmeticException and is logged as a query error.
        oLohnart.Lohnart = CInt(oRs.Field(0))
        oLohnart.Bezeichnung = CStr(oRs.Field(1))
        oLohnart.Unproduktiv = CBool(oRs.Field(2))
        oLohnart.Inaktiv = CBool(oRs.Field(3))
        oList.Add(oLohnart)
        oRs.MoveNext(1)
      Loop
      ' Reached only when every row was read; after a caught exception the function returns False,
      ' so the next access loads again.
      ladeLohnarten = True
    Catch ex As DataException
      clsFenlaVioErrorLog.Init(fenlaVioBasis.clsFenlaVioInit.AppPath, fenlaVioBasis.clsFenlaVioInit.LoginInfo, fenlaVioBasis.clsFenlaVioInit.EigeneGrundDaten)
      ' Logs the wrapped original error rather than the DataException itself.
      clsFenlaVioErrorLog.ErrorLog(ex.InnerException, My.Resources.Ausnahmentexte.LadeFehler, My.Resources.Ausnahmentexte.ZugriffsFehler, MessageBoxIcon.Error)
      clsFenlaVioErrorLog.Dispose()
    Catch ex As ArithmeticException
      clsFenlaVioErrorLog.Init(fenlaVioBasis.clsFenlaVioInit.AppPath, fenlaVioBasis.clsFenlaVioInit.LoginInfo, fenlaVioBasis.clsFenlaVioInit.EigeneGrundDaten)
      clsFenlaVioErrorLog.ErrorLog(ex, My.Resources.Ausnahmentexte.LadeFehler, My.Resources.Ausnahmentexte.AbfrageFehler, MessageBoxIcon.Error)
      clsFenlaVioErrorLog.Dispose()
    Finally
      oRs.Dispose()
      oRs = Nothing
    End Try
    ' Runs after a caught error too, so the cache then holds the rows read before the failure.
    myLohnarten = CType(oList.ToArray(GetType(clsLohnart)), clsLohnart())
    Array.Sort(myLohnarten)
  End Function

  ''' <summary>
  ''' The wage types, filtered as in Lohnarten, as the items of a list control.
  ''' </summary>
  Friend Function ToArrayList(ByVal bUnproduktiv As Boolean, ByVal bInaktiv As Boolean) As Object()
    ' The clsLohnart array is returned directly as Object() through array covariance.
    Return Lohnarten(bUnproduktiv, bInaktiv)
  End Function

  Friend Function find(ByVal LohnArtNr As Integer,
                       ByVal bUnproduktiv As Boolean,
                       ByVal bInaktiv As Boolean) As clsLohnart
    Dim i As Integer
    ' Inside the loop the default property returns the cached array as long as the flags match and
    ' the last load succeeded.
    For i = 0 To Lohnarten(bUnproduktiv, bInaktiv).Length - 1
      Dim oLohnart As clsLohnart = Lohnarten(bUnproduktiv, bInaktiv)(i)
      If oLohnart.Lohnart = LohnArtNr Then
        Return oLohnart
      End If
    Next
    ' Also thrown when the type exists but is filtered out, such as an inactive type looked up
    ' with bInaktiv False.
    Throw New ArgumentException(My.Resources.Ausnahmentexte.NichtGefunden)
  End Function


#End Region


End Class

End Namespace
