' Gives shared access to the key/value table GrdFelde, keyed by GrdNummer, through one connection
' string shared by the whole class. Call init before the other methods; until then they run with
' an empty connection string, and their errors are only logged. getGrunddatenValue returns "" when
' the key is missing, the value is null, or an error occurs. setGrunddatenValue updates an
' existing key or inserts a new one.
Option Strict On
Option Explicit On

Imports ALVEDOR.Common.fenlaVioServerDienst.fenlaVioServiceBasis
Imports System.Windows.Forms

Public Class clsSrvBasis
    Private Const ProgName = "obriVel"
    ''' <summary>
    ''' Friend Shared, so every caller in the assembly uses the same value, which is the last one
    ''' passed to init.
    ''' </summary>
    Friend Shared SQLConnectionString As String = ""

    Public Shared Function init(ByVal sSQLConnectionString As String) As Boolean
        SQLConnectionString = sSQLConnectionString

        ' The connection string is only stored, not tested, so this always returns True.
        Return True
    End Function

    Public Shared Function getGrunddatenValue(ByVal sKey As String) As String
        Dim myVal = ""
        Try
            Dim SQLConn As New SqlClient.SqlConnection(SQLConnectionString)
            Dim SQLComm As New SqlClient.SqlCommand("SELECT GrdNummer, GrdInhalt FROM GrdFelde WHERE GrdNummer = @Key", SQLConn)
            ' If(sKey, "") makes a Nothing key search for an empty key, so the parameter never
            ' carries Nothing.
            SQLComm.Parameters.AddWithValue("@Key", If(sKey, ""))

            SQLConn.Open()
            Using SQLConn
                Dim DataReader As SqlClient.SqlDataReader = SQLComm.ExecuteReader()
                If DataReader.HasRows Then
                    ' Only the first row is read. If a key appears more than once, the value comes
                    ' from whichever row the server returns first.
                    DataReader.Read()
                    If DataReader.GetValue(1) IsNot DBNull.Value Then myVal = DataReader.GetValue(1).ToString()
                End If
            End Using

        Catch ex As Exception
            clsEventLogger.logEvent(ex, "Problem beim Zugriff auf Grunddaten", ProgName)
        End Try
        Return myVal
    End Function

    ''' <summary>
    ''' Returns False only when an exception occurs. Whether an UPDATE or an INSERT runs depends on
    ''' whether the SELECT found the key.
    ''' </summary>
    Public Shared Function setGrunddatenValue(ByVal sKey As String, ByVal Value As String) As Boolean
        Dim myVal = True
        Try
            Dim SQLConn As New SqlClient.SqlConnection(SQLConnectionString)
            Dim SQLComm As New SqlClient.SqlCommand("SELECT GrdNummer, GrdInhalt FROM GrdFelde WHERE GrdNummer = @Key", SQLConn)
            SQLComm.Parameters.AddWithValue("@Key", If(sKey, ""))
            SQLConn.Open()
            Using SQLConn
                Dim DataReader As SqlClient.SqlDataReader = SQLComm.ExecuteReader()
                If DataReader.HasRows Then
                    ' The reader must be closed before another command runs on the same
                    ' connection, because a connection allows only one open reader by default.
                    DataReader.Close()
                    SQLComm = New SqlClient.SqlCommand("UPDATE GrdFelde SET GrdInhalt = @Value WHERE GrdNummer = @Key", SQLConn)
                    SQLComm.Parameters.AddWithValue("@Value", If(Value, ""))
                    SQLComm.Parameters.AddWithValue("@Key", If(sKey, ""))
                    SQLComm.ExecuteNonQuery()
                Else
                    DataReader.Close()
                    SQLComm = New SqlClient.SqlCommand("INSERT INTO GrdFelde (GrdNummer, GrdInhalt) VALUES (@Key, @Value)", SQLConn)
                    SQLComm.Parameters.AddWithValue("@Key", If(sKey, ""))
                    SQLComm.Parameters.AddWithValue("@Value", If(Value, ""))
                    SQLComm.ExecuteNonQuery()
                End If
            End Using
        Catch ex As Exception
            ' The error is logged and reported through the return value, not rethrown.
            myVal = False
            clsEventLogger.logEvent(ex, "Problem beim Schreiben in Grunddaten (setzen der Flags)", ProgName)
        End Try
        Return myVal
    End Function

End Class
