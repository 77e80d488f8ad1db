' Stand-in for the maker's service event log (ALVEDOR.Common.fenlaVioServerDienst): appends each
' event to the file fenlaVioEvents.log beside the running program.
Imports System.IO

Namespace ALVEDOR.Common.fenlaVioServerDienst.fenlaVioServiceBasis

    Public Class clsEventLogger
        Public Shared Sub logEvent(ByVal ex As Exception, ByVal Text As String, ByVal ProgName As String)
            logEvent(Text & Environment.NewLine & ex.ToString(), ProgName)
        End Sub

        Public Shared Sub logEvent(ByVal Text As String, ByVal ProgName As String)
            File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "fenlaVioEvents.log"), Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " [" & ProgName & "] " & Text & Environment.NewLine)
        End Sub
    End Class

End Namespace
