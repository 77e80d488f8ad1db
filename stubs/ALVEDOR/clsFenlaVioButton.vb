' Stand-in for the maker's button control (ALVEDOR.Basics.Controls.fenlaVioButton): a plain
' WinForms Button that holds the bn… properties that the designers set.
Namespace ALVEDOR.Basics.Controls.fenlaVioButton

    Public Class clsFenlaVioButton
        Inherits Button

        Public Enum enuStandardButton
            Help = 12
            _Close = 35
            Execute = 40
        End Enum

        Public Enum enuPositionierung
            oben
        End Enum

        Public Enum enuAppearance
            Color
        End Enum

        Public Enum enuBnWinStyle
            Win
        End Enum

        Public Property bnAnzahl As Object
        Public Property bnImage As Bitmap
        Public Property bnImageDisabled As Bitmap
        Public Property bnImageDown As Bitmap
        Public Property bnInfoObject As Object
        Public Property bnInfoText As String
        Public Property bnLizenzVorhanden As Boolean
        Public Property bnLogikVorhanden As Boolean
        Public Property bnRechtVorhanden As Boolean
        Public Property bnParentButton As clsFenlaVioButton
        Public Property bnPositionierung As enuPositionierung
        Public Property bnStandardButton As enuStandardButton
        Public Property bnAppearance As enuAppearance
        Public Property bnWinStyle As enuBnWinStyle
        Public Property bnValue As Boolean
        ''' <summary>
        ''' Setting IsDefault here changes only this property, not WinForms' protected
        ''' Button.IsDefault, so the button never gets the default-button frame.
        ''' </summary>
        Public Shadows Property IsDefault As Boolean
    End Class

End Namespace
