' Stand-in for ComponentOne's input controls (C1.Win.C1Input), which are not to be had here:
' C1DateEdit and C1NumericEdit are plain TextBoxes that keep a typed Value, show it in their format
' and parse typed text back into it when the focus leaves.
Imports System.ComponentModel
Imports System.Globalization

Namespace C1.Win.C1Input

    Public Enum FormatTypeEnum
        StandardNumber
        Currency
        CustomFormat
    End Enum

    <Flags>
    Public Enum DropDownControlButtonFlags
        None = 0
        UpDown = 1
        DropDown = 2
    End Enum

    <Flags>
    Public Enum NumericInputKeyFlags
        None = 0
    End Enum

    Public Class PostValidation
        Public Property AllowDbNull As Boolean = True
    End Class

    Public Class DropDownCalendar
        Public Property BackColor As Color
        Public Property ClearText As String
        Public Property DayNameLength As Integer
        Public Property ShowWeekNumbers As Boolean
        Public Property TodayText As String
        Public Property ShowClearButton As Boolean
    End Class

    Public Class DropDownCalculator
        Public Sub Show()
        End Sub
    End Class

    ''' <summary>The part that both edits share: value, format and parsing.</summary>
    Public MustInherit Class C1InputBase
        Inherits TextBox
        Implements ISupportInitialize

        Private _value As Object = DBNull.Value
        Private _formatType As FormatTypeEnum
        Private _customFormat As String = ""

        Public Event ValueChanged As EventHandler

        Public Property EmptyAsNull As Boolean
        Public Property ImagePadding As Padding
        Public Property TrimStart As Boolean
        ''' <summary>
        ''' VisibleButtons is only stored, and this stub draws no up-down or drop-down buttons,
        ''' unlike ComponentOne's edits, which show the buttons chosen here.
        ''' </summary>
        Public Property VisibleButtons As DropDownControlButtonFlags
        Public Property PostValidation As New PostValidation

        Public Property FormatType As FormatTypeEnum
            Get
                Return _formatType
            End Get
            Set(ByVal value As FormatTypeEnum)
                _formatType = value
                ShowValue()
            End Set
        End Property

        Public Property CustomFormat As String
            Get
                Return _customFormat
            End Get
            Set(ByVal value As String)
                _customFormat = value
                ShowValue()
            End Set
        End Property

        ''' <summary>The typed value, or DBNull when empty; Nothing empties the edit.</summary>
        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(ByVal v As Object)
                v = If(v Is Nothing, DBNull.Value, ConvertValue(v))
                If Object.Equals(v, _value) Then Return
                _value = v
                ShowValue()
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public ReadOnly Property ValueIsDbNull As Boolean
            Get
                Return _value Is DBNull.Value
            End Get
        End Property

        ''' <summary>Parses the typed text into Value; text that does not parse restores the shown value.</summary>
        Public Sub UpdateValueWithCurrentText()
            If Text.Trim() = "" Then
                If PostValidation.AllowDbNull Then Value = DBNull.Value Else ShowValue()
                Return
            End If
            Dim parsed As Object = ParseText(Text.Trim())
            If parsed Is Nothing Then ShowValue() Else Value = parsed
        End Sub

        Protected MustOverride Function ConvertValue(ByVal v As Object) As Object
        Protected MustOverride Function ParseText(ByVal s As String) As Object
        Protected MustOverride Function FormatValue(ByVal v As Object) As String

        Private Sub ShowValue()
            Text = If(_value Is DBNull.Value, "", FormatValue(_value))
        End Sub

        Protected Overrides Sub OnLeave(ByVal e As EventArgs)
            UpdateValueWithCurrentText()
            MyBase.OnLeave(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class C1DateEdit
        Inherits C1InputBase

        Public Property AutoOpen As Boolean
        ''' <summary>
        ''' Calendar only holds its settings, and this stub never opens a drop-down calendar, unlike
        ''' the ComponentOne date edit, which opens one from its drop-down button.
        ''' </summary>
        Public Property Calendar As New DropDownCalendar

        Protected Overrides Function ConvertValue(ByVal v As Object) As Object
            Return If(v Is DBNull.Value, v, CObj(Convert.ToDateTime(v)))
        End Function

        Protected Overrides Function FormatValue(ByVal v As Object) As String
            Return CDate(v).ToString(If(FormatType = FormatTypeEnum.CustomFormat AndAlso CustomFormat <> "", CustomFormat, "d"))
        End Function

        Protected Overrides Function ParseText(ByVal s As String) As Object
            Dim d As Date
            Dim formats As String() = {CustomFormat, "dd.MM.yyyy", "d.M.yyyy", "dd.MM.yy", "dd.MM.yyyy HH:mm"}
            If Date.TryParseExact(s, formats, CultureInfo.CurrentCulture, DateTimeStyles.None, d) OrElse Date.TryParse(s, d) Then Return d
            Return Nothing
        End Function
    End Class

    Public Class C1NumericEdit
        Inherits C1InputBase

        Public Property DataType As Type = GetType(Decimal)
        Public Property Increment As Object = 1
        Public Property NumericInputKeys As NumericInputKeyFlags
        Public Property Calculator As New DropDownCalculator

        Protected Overrides Function ConvertValue(ByVal v As Object) As Object
            Return If(v Is DBNull.Value, v, Convert.ChangeType(v, DataType))
        End Function

        Protected Overrides Function FormatValue(ByVal v As Object) As String
            Dim d As Double = Convert.ToDouble(v)
            Select Case FormatType
                Case FormatTypeEnum.Currency : Return d.ToString("C")
                Case FormatTypeEnum.CustomFormat : Return d.ToString(If(CustomFormat = "", "G", CustomFormat))
                Case Else : Return d.ToString("N")
            End Select
        End Function

        Protected Overrides Function ParseText(ByVal s As String) As Object
            Dim d As Double
            If Double.TryParse(s, NumberStyles.Any, CultureInfo.CurrentCulture, d) Then Return d
            Return Nothing
        End Function
    End Class

End Namespace
