' Stand-in for the maker's filter attribute (ALVEDOR.Basics.Controls.fenlaVioControls): the kinds of
' filter dialog that the filter pop-up tells apart.
Namespace ALVEDOR.Basics.Controls.fenlaVioControls

    Public Class FilterAttribute
        Inherits Attribute

        Public Enum FilterDialogType
            StrukturierteDaten
            LookUp
            StrukturierteDatenMitJoinFeld
        End Enum
    End Class

End Namespace
