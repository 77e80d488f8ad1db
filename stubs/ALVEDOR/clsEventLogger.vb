' Stand-in for the maker's service event log (ALVEDOR.Common.fenlaVioServerDienst): appends each
' event to the file fenlaVioEvents.log beside the running program.
Imports System.IO

Namespace ALVEDOR.Common.fenlaVioServerDienst.fenlaVioServiceBasis

    Public Class clsEventLogger
        Private Shared ReadOnly LockObject As New Object

        Public Shared ReadOnly Property LogFile As String
            Get
                Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "fenlaVioEvents.log")
            End Get
        End Property

        Public Shared Sub logEvent(ByVal ex As Exception, ByVal Text As String, ByVal ProgName As String)
            logEvent(Text & Environment.NewLine & ex.ToString(), ProgName)
        End Sub

        Public Shared Sub logEvent(ByVal Text As String, ByVal ProgName As String)
            SyncLock LockObject
                File.AppendAllText(LogFile, Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " [" & ProgName & "] " & Text & Environment.NewLine)
            End SyncLock
        End Sub
    End Class

End Namespace
