Option Explicit On

Imports ALVEDOR.Basics.bnNETDBConnect
Imports ALVEDOR.Basics.fenlaVioDbConn


Namespace Servers

''' <summary>
''' Single shared instance, created lazily through DBSrv. The constructor is private.
''' </summary>
Friend Class clsDBSrv
  Implements IDisposable

#Region "Declarations"
  Shared myDBSrv As clsDBSrv
  Private disposedValue As Boolean

  Private myPersonalPfad As String
  Private myPersonalDB As clsConnDB
#End Region

#Region "Properties"
  Friend Shared ReadOnly Property DBSrv() As clsDBSrv
    Get
      If myDBSrv Is Nothing Then
        myDBSrv = New clsDBSrv()
      End If
      Return myDBSrv
    End Get
  End Property
#End Region

#Region "Methods"
  ''' <summary>
  ''' Only resolves the path here. The database is opened on the first OpenPersonalDB access.
  ''' </summary>
  Private Sub New()
    Using oDBConnect As New DBConnect
      oDBConnect.Init(fenlaVioBasis.clsFenlaVioInit.AppPath, fenlaVioBasis.clsFenlaVioInit.LoginInfo, fenlaVioBasis.clsFenlaVioInit.EigeneGrundDaten)
      myPersonalPfad = oDBConnect.GetDBPfad(DBArten.Personal)
    End Using
  End Sub

  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    If Not Me.disposedValue Then
      If disposing Then
        ' Freigabecode (zum Freigeben von anderem Zustand (verwaltete Objekte).
        If myPersonalDB IsNot Nothing Then
          myPersonalDB.CloseDatabase()
          myPersonalDB.Dispose()
          myPersonalDB = Nothing
        End If
      End If

      ' Freigabecode (zum Freigeben von nicht verwalteten Objekten) 
      myDBSrv = Nothing
    End If
    Me.disposedValue = True
  End Sub

  Friend Overloads Sub Dispose()
    ' Ändern Sie diesen Code nicht. Einfügen von Bereinigungscode in der vorangehenden Dispose(disposing As Boolean)-Überladung.
    Dispose(True)
    ALVEDOR.Basics.fenlaVioBasis.clsGarbageCollection.GCSuppressFinalize(Me)
  End Sub

  Private Sub IDisposable_Dispose() Implements IDisposable.Dispose
    Me.Dispose()
  End Sub

  Friend ReadOnly Property OpenPersonalDB() As clsConnDB
    Get
      Try
        If myPersonalDB Is Nothing Then
          ' Opened once and reused by all callers until Dispose closes it.
          myPersonalDB = New clsConnDB(myPersonalPfad, 0)
          myPersonalDB.OpenDatabase(myPersonalPfad, 0, False, "", "")
        End If
        Return myPersonalDB
      Catch ex As Exception
        ' A connection that failed to open is not kept, so the next access tries again.
        If myPersonalDB IsNot Nothing Then myPersonalDB.Dispose()
        myPersonalDB = Nothing
        Throw New DataException(My.Resources.Ausnahmentexte.ZugriffsFehler, ex)
      End Try
    End Get
  End Property
#End Region

End Class

End Namespace
