' Stand-in for the maker's base form (ALVEDOR.Basics.Controls.fenlaVioForm): a plain WinForms
' Form with the status label and the info panel switch that the derived forms use.
Namespace ALVEDOR.Basics.Controls.fenlaVioForm

    Public Class clsFenlaVioForm
        Inherits Form

        Protected Friend WithEvents lblStatus As New Label With {.Name = "lblStatus"}

        Public Property bnShowInfoPanel As Boolean

        Public Sub New()
            Controls.Add(lblStatus)
        End Sub
    End Class

End Namespace
