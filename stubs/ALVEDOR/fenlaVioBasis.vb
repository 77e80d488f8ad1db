' Stand-in for the maker's base libraries (ALVEDOR.Common.fenlaVioBasis, ALVEDOR.Basics.fenlaVioBasis):
' the program-wide settings that the controls read (program path, login, own base data, parameter),
' the init interface of the controls, an error log that appends to fenlaVioErrorLog.log in the
' program path, and the finalizer helper.
Namespace ALVEDOR.Common.fenlaVioBasis

    Public Class clsFenlaVioInit
        Public Shared AppPath As String = ""
        Public Shared LoginInfo As String = ""
        Public Shared EigeneGrundDaten As Boolean
        Public Shared Param As String = ""

        Public Sub New(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, Optional ByRef sParam As String = "")
            AppPath = sAppPath
            LoginInfo = sLoginInfo
            EigeneGrundDaten = bEigeneGrundDaten
            Param = sParam
        End Sub

        Public Sub New(ByVal oInit As clsFenlaVioInit, ByRef sParam As String)
            Param = sParam
        End Sub
    End Class

    Public Interface IBnInit
        Function Init(ByVal oInit As clsFenlaVioInit) As Boolean
        Function Init(ByVal oInit As clsFenlaVioInit, ByRef sParam As String) As Boolean
        Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean) As Boolean
        Function Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, ByRef sParam As String) As Boolean
    End Interface

End Namespace

Namespace ALVEDOR.Basics.fenlaVioBasis

    Public Class clsFenlaVioErrorLog
        Private Shared AppPath As String = ""

        Public Shared Sub Init(ByVal sAppPath As String, ByVal sLoginInfo As String, ByVal bEigeneGrundDaten As Boolean, Optional ByVal sParam As String = "")
            AppPath = sAppPath
        End Sub

        Public Shared Sub ErrorLog(ByVal ex As Exception, ByVal sTitel As String, ByVal sText As String, ByVal icon As MessageBoxIcon)
            File.AppendAllText(Path.Combine(If(AppPath = "", AppDomain.CurrentDomain.BaseDirectory, AppPath), "fenlaVioErrorLog.log"),
                               Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " [" & icon.ToString() & "] " & sTitel & ": " & sText & Environment.NewLine & If(ex Is Nothing, "", ex.ToString() & Environment.NewLine))
        End Sub

        Public Shared Sub Dispose()
            AppPath = ""
        End Sub
    End Class

    Public Class clsGarbageCollection
        Public Shared Sub GCSuppressFinalize(ByVal obj As Object)
            GC.SuppressFinalize(obj)
        End Sub
    End Class

End Namespace
