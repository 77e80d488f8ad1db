' Stand-in for the maker's font namespace (ALVEDOR.Basics.Controls.fenlaVioFont), which frmTester
' imports; nothing in it is called.
Namespace ALVEDOR.Basics.Controls.fenlaVioFont

    Public Class clsFenlaVioFont
    End Class

End Namespace
