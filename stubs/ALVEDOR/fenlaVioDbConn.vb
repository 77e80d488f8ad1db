' Stand-in for the maker's database access (ALVEDOR.Basics.bnNETDBConnect, fenlaVioDbConn,
' fenlaVioGrdSrv): each kind of database is a file in the program path (Grunddaten.db, Personal.db,
' Projekte.db, Regie.db), opened through Mono's SQLite provider; a record set reads the rows of a
' query and walks through them; the base data server reads GrdFelde (GrdNummer, GrdInhalt) from
' Grunddaten.db. A database that cannot be opened or read fails with an ArithmeticException around
' the SQLite error, as the callers catch it.
Imports Mono.Data.Sqlite

Namespace ALVEDOR.Basics.bnNETDBConnect

    Public Enum DBArten
        Grunddaten
        Personal
        Projekte
        Regie
    End Enum

    Public Class DBConnect
        Implements IDisposable
        Private _appPath As String = ""

        Public Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean)
            _appPath = sAppPath
        End Sub

        Public Function GetDBPfad(ByVal art As DBArten) As String
            Return Path.Combine(_appPath, art.ToString() & ".db")
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace

Namespace ALVEDOR.Basics.fenlaVioDbConn

    Public Class clsConnDB
        Implements IDisposable
        Friend Connection As SqliteConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal sPfad As String, ByVal nModus As Integer)
        End Sub

        ''' <summary>Throws an ArithmeticException when the file does not exist.</summary>
        Public Sub OpenDatabase(ByVal sPfad As String, Optional ByVal nModus As Integer = 0, Optional ByVal bExklusiv As Boolean = False, Optional ByVal sBenutzer As String = "", Optional ByVal sPasswort As String = "")
            Connection = New SqliteConnection("Data Source=" & sPfad & ";FailIfMissing=True")
            Try
                Connection.Open()
            Catch ex As SqliteException
                Throw New ArithmeticException(ex.Message, ex)
            End Try
        End Sub

        Public Sub CloseDatabase()
            If Connection IsNot Nothing Then Connection.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If Connection IsNot Nothing Then Connection.Dispose()
        End Sub
    End Class

    Public Class clsConnRS
        Implements IDisposable
        Private _rows As New DataTable
        Private _position As Integer

        Public Property Database As clsConnDB

        ''' <summary>Throws an ArithmeticException when the query fails or the database is not open.</summary>
        Public Sub SQL(ByVal sSQL As String, ByVal sName As String, Optional ByVal nTyp As Integer = 0, Optional ByVal nSperre As Integer = 0)
            Try
                Using cmd As New SqliteCommand(sSQL, Database.Connection), reader As SqliteDataReader = cmd.ExecuteReader()
                    _rows = New DataTable
                    _rows.Load(reader)
                End Using
            Catch ex As Exception When TypeOf ex Is SqliteException OrElse TypeOf ex Is InvalidOperationException
                Throw New ArithmeticException(ex.Message, ex)
            End Try
            _position = 0
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return _position >= _rows.Rows.Count
            End Get
        End Property

        Public Sub MoveFirst()
            _position = 0
        End Sub

        Public Sub MoveNext(Optional ByVal nAnzahl As Integer = 1)
            _position += nAnzahl
        End Sub

        ''' <summary>The field of the current row, by index or by name.</summary>
        Public Function Field(ByVal index As Object) As Object
            If TypeOf index Is String Then Return _rows.Rows(_position)(CStr(index))
            Return _rows.Rows(_position)(CInt(index))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            _rows.Dispose()
        End Sub
    End Class

End Namespace

Namespace ALVEDOR.Basics.fenlaVioGrdSrv

    Public Enum enumFeldtyp
        [String]
        [Integer]
        [Boolean]
    End Enum

    Public Class clsFenlaVioGrdSrv
        Implements IDisposable
        Private _pfad As String = ""

        Public Sub init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, Optional ByRef sParam As String = "")
            Using db As New bnNETDBConnect.DBConnect
                db.Init(sAppPath, sLoginInfo, bEigeneGrundDaten)
                _pfad = db.GetDBPfad(bnNETDBConnect.DBArten.Grunddaten)
            End Using
        End Sub

        ''' <summary>The stored text of the field, or "" when it is missing.</summary>
        Public Function Lesen(ByVal sFeld As String, ByVal typ As enumFeldtyp, ByVal sBeschreibung As String) As String
            Using db As New fenlaVioDbConn.clsConnDB
                db.OpenDatabase(_pfad)
                Using cmd As New SqliteCommand("SELECT GrdInhalt FROM GrdFelde WHERE GrdNummer = @feld", db.Connection)
                    cmd.Parameters.AddWithValue("@feld", sFeld)
                    Return Convert.ToString(cmd.ExecuteScalar())
                End Using
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
