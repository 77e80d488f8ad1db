' Wraps one C1 numeric input box in a user control that exposes a reduced set of properties and
' passes the box's events on as its own. The display format and decimal places properties rewrite
' the box's format, then re-assign its value so the text is redrawn. They also pick the visible
' buttons from three settings together: format, decimal places and the calculator flag. Mouse,
' key, click and enter events of the box go through the base On* methods, and TextChanged and
' ReadOnlyChanged are raised as separate events. The control's height always follows the box,
' while its width sizes the box.
Imports C1.Win.C1Input

Public Class fenlaVioNumericInput

    ''' <summary>
    ''' Numeric uses the custom pattern that DecimalPlaces builds. Currency switches the box to its
    ''' own currency formatting.
    ''' </summary>
    Public Enum enuDisplayFormat
        Numeric = 1
        Currency
    End Enum

    Public Sub New()
        InitializeComponent()
        ' The height is taken from the box, matching what OnResize enforces later.
        Me.Width = 105
        Me.Height = C1numNumericInput.Height
    End Sub

    Private m_nDisplayFormat As enuDisplayFormat = enuDisplayFormat.Numeric
    <ComponentModel.Category("ALVEDOR"), ComponentModel.Description("Legt das Anzeigeformat des Wertes fest")> _
    Public Property bnDisplayFormat() As enuDisplayFormat
        Get
            Return m_nDisplayFormat
        End Get
        Set(ByVal value As enuDisplayFormat)
            m_nDisplayFormat = value

            ' Only the format type changes here. The Numeric digit pattern comes from
            ' CustomFormat, which only DecimalPlaces sets.
            Select Case m_nDisplayFormat
                Case enuDisplayFormat.Numeric
                    C1numNumericInput.FormatType = FormatTypeEnum.CustomFormat
                Case enuDisplayFormat.Currency
                    C1numNumericInput.FormatType = FormatTypeEnum.Currency
            End Select
            ' Wert aktualisieren
            m_dValue = Me.Value
            C1numNumericInput.Value = 0
            ' Setting 0 first makes this assignment a real change, so the text is redrawn in the
            ' new format. The current value, typed or set in code, is kept.
            C1numNumericInput.Value = m_dValue

            ' Spin buttons with step 1 are shown only for whole numbers in Numeric format.
            ' Otherwise only the calculator drop-down is shown, while bnCalculatorEnabled is set.
            If m_nDisplayFormat = enuDisplayFormat.Numeric And m_nDecimalPlaces = 0 Then
                C1numNumericInput.VisibleButtons = DropDownControlButtonFlags.UpDown
                C1numNumericInput.Increment = 1
            Else
                C1numNumericInput.VisibleButtons = If(m_bCalculatorEnabled, DropDownControlButtonFlags.DropDown, DropDownControlButtonFlags.None)
            End If
        End Set
    End Property

    Private m_bCalculatorEnabled As Boolean = True
    <ComponentModel.Description("Legt fest, ob der Kalender angezeigt werden kann"), ComponentModel.Category("ALVEDOR")> _
    Public Property bnCalculatorEnabled() As Boolean
        Get
            Return m_bCalculatorEnabled
        End Get
        Set(ByVal value As Boolean)
            ' Buttons are set here without looking at the format. The next change to
            ' bnDisplayFormat or DecimalPlaces recomputes them from all three settings.
            m_bCalculatorEnabled = value

            If value = True Then
                C1numNumericInput.VisibleButtons = DropDownControlButtonFlags.DropDown
            Else
                C1numNumericInput.VisibleButtons = DropDownControlButtonFlags.None
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read only by the first-click handler. It decides whether that click selects the whole
    ''' number.
    ''' </summary>
    Private m_bSelectAllOnClick As Boolean = True
    Public Property bnSelectAllOnClick() As Boolean
        Get
            Return m_bSelectAllOnClick
        End Get
        Set(ByVal value As Boolean)
            m_bSelectAllOnClick = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the last value assigned, but the Value getter never reads it. The format setters also
    ''' use it to park the current value while they reset the box.
    ''' </summary>
    Private m_dValue As Double
    <ComponentModel.Description("Der aktuelle Wert des Steuerelements"), ComponentModel.Category("Verhalten")> _
    Public Property Value() As Double
        Get
            ' An empty box or one holding DBNull fails IsNumeric and reports 0. ValueIsDbNull
            ' tells that case apart from a real zero.
            If IsNumeric(C1numNumericInput.Value) = False Then
                Return 0
            End If

            ' Converts whatever the box holds to Double, so a Currency-formatted value is read as
            ' a plain number.
            Return CDbl(C1numNumericInput.Value)
        End Get
        Set(ByVal value As Double)
            m_dValue = value
            C1numNumericInput.Value = value
        End Set
    End Property

    Public Delegate Sub TextChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Raised from the box's TextChanged handler with this control as sender, so subscribers never
    ''' see the inner box.
    ''' </summary>
    Public Event TextChanged As TextChangedEventHandler

    <ComponentModel.Category("Darstelltung"), ComponentModel.ReadOnly(True), ComponentModel.Description("Der Text im Steuerelement.")> _
     Public Overrides Property Text() As String
        Get
            ' Returns the text as displayed, formatted by the current pattern or currency setting,
            ' not the raw number. Any attempt to set it throws.
            Return C1numNumericInput.Text
        End Get
        Set(ByVal value As String)
            Throw (New ReadOnlyException("Die Eigenschaft ""Text"" ist ReadOnly."))
        End Set
    End Property

    Private m_nDecimalPlaces As Integer = 2
    <ComponentModel.Description("Die Anzahl der Nachkommastellen"), ComponentModel.Category("Verhalten")> _
    Public Property DecimalPlaces() As Integer
        Get
            Return m_nDecimalPlaces
        End Get
        Set(ByVal value As Integer)
            ' Only negatives are rejected. Values above 4 fall through to Case Else and show four
            ' places. Example: 7 is stored as 7 and displayed with four decimals. Since it is not
            ' 0, the box gets the calculator or no buttons.
            If value < 0 Then
                Throw New System.ArgumentOutOfRangeException("DecimalPlaces" & vbCrLf & "'" & CStr(value) & "' ist kein gültiger Wert für 'DecimalPlaces'. 'DecimalPlaces' muss größer oder gleich 0 und kleiner oder gleich 4 sein.")
            End If

            m_nDecimalPlaces = value
            ' Nachkommastellen festlegen
            Select Case value
                Case 0
                    C1numNumericInput.CustomFormat = "#,###,##0"
                Case 1
                    C1numNumericInput.CustomFormat = "#,###,##0.0"
                Case 2
                    C1numNumericInput.CustomFormat = "#,###,##0.00"
                Case 3
                    C1numNumericInput.CustomFormat = "#,###,##0.000"
                Case 4
                    C1numNumericInput.CustomFormat = "#,###,##0.0000"
                Case Else
                    C1numNumericInput.CustomFormat = "#,###,##0.0000"
            End Select
            ' Wert aktualisieren
            m_dValue = Me.Value
            ' Same zero-then-restore step as in bnDisplayFormat, so the new digit count shows at
            ' once.
            C1numNumericInput.Value = 0
            C1numNumericInput.Value = m_dValue

            If m_nDisplayFormat = enuDisplayFormat.Numeric And m_nDecimalPlaces = 0 Then
                C1numNumericInput.VisibleButtons = DropDownControlButtonFlags.UpDown
                C1numNumericInput.Increment = 1
            Else
                C1numNumericInput.VisibleButtons = If(m_bCalculatorEnabled, DropDownControlButtonFlags.DropDown, DropDownControlButtonFlags.None)
            End If
        End Set
    End Property

    <ComponentModel.Category("Verhalten"), ComponentModel.Description("Steuert, ob der Text im Bearbeitungssteuerelement geändert werden kann"), ComponentModel.DefaultValue(False)> _
    Public Shadows Property [ReadOnly]() As Boolean
        Get
            Return C1numNumericInput.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            ' Wenn aktueller Wert mit zu setztendem identisch -> Abbruch
            If C1numNumericInput.ReadOnly = value Then Exit Property
            ' Read-only drops the border and takes the control's own back color, so the number
            ' looks like plain text. Editable restores the 3D border and the window color.
            If value = True Then
                C1numNumericInput.BorderStyle = BorderStyle.None ' wichtig!
                C1numNumericInput.BackColor = MyBase.BackColor
            Else
                C1numNumericInput.BorderStyle = BorderStyle.Fixed3D  ' wichtig!!
                C1numNumericInput.BackColor = SystemColors.Window
            End If
            Me.Invalidate()
            C1numNumericInput.ReadOnly = value
            ' Raised after the change, so a handler reading ReadOnly sees the new value. The check
            ' above means it fires only on a real change.
            RaiseEvent ReadOnlyChanged(Me, New System.EventArgs())
        End Set
    End Property
    ''' <summary>
    ''' Set on Enter and cleared by the first Click after it. Selection therefore happens at most
    ''' once per focus entry.
    ''' </summary>
    Private bFirstClick As Boolean = False


    Public Delegate Sub ReadOnlyChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ReadOnlyChanged As ReadOnlyChangedEventHandler


    ''' <summary>
    ''' True when the box holds DBNull, a case that Value reports as 0.
    ''' </summary>
    Public Function ValueIsDbNull() As Boolean
        Return C1numNumericInput.ValueIsDbNull
    End Function
    ''' <summary>
    ''' Sorgt dafür, dass bei Änderung der Höhe
    ''' des UserControls die Höhe nicht ändbar ist
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' Any height set by the designer or a layout is reverted to the box's height. The width is
        ' handed on to the box.
        Me.Height = C1numNumericInput.Height
        C1numNumericInput.Width = Me.Width
        MyBase.OnResize(e)
    End Sub

    Protected Overrides Sub OnBackColorChanged(ByVal e As System.EventArgs)
        MyBase.OnBackColorChanged(e)
    End Sub

    Protected Overrides Sub OnForeColorChanged(ByVal e As System.EventArgs)
        MyBase.OnForeColorChanged(e)
        ' Only the foreground color is copied to the box. Back color is handled by the BackColor
        ' property and the ReadOnly setter.
        C1numNumericInput.ForeColor = Me.ForeColor
    End Sub

    ''' <summary>
    ''' The handler for the box's KeyDown raises this control's KeyDown, so F4 typed inside the box
    ''' also opens the calculator.
    ''' </summary>
    Private Sub fenlaVioNumericInput_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F4 Then
            C1numNumericInput.Calculator.Show()
        End If
    End Sub

    ''' <summary>
    ''' These handlers pass the box's events to the base On* methods, so subscribers of this control
    ''' receive them with the box's event arguments.
    ''' </summary>
    Private Sub C1numNumericInput_Click(sender As Object, e As EventArgs) Handles C1numNumericInput.Click
        MyBase.OnClick(e)
    End Sub
    ''' <summary>
    ''' Enter from the box has two handlers. This one forwards the event, and the one further down
    ''' arms the select-all flag.
    ''' </summary>
    Private Sub C1numNumericInput_Enter(sender As Object, e As EventArgs) Handles C1numNumericInput.Enter
        MyBase.OnEnter(e)
    End Sub
    Private Sub C1numNumericInput_KeyDown(sender As Object, e As KeyEventArgs) Handles C1numNumericInput.KeyDown
        MyBase.OnKeyDown(e)
    End Sub
    Private Sub C1numNumericInput_KeyPress(sender As Object, e As KeyPressEventArgs) Handles C1numNumericInput.KeyPress
        MyBase.OnKeyPress(e)
    End Sub

    Private Sub C1numNumericInput_KeyUp(sender As Object, e As KeyEventArgs) Handles C1numNumericInput.KeyUp
        MyBase.OnKeyUp(e)
    End Sub

    Private Sub C1numNumericInput_Leave(sender As Object, e As EventArgs) Handles C1numNumericInput.Leave
        ' Commits the typed text into the box's value before focus moves, so Value read after
        ' leaving returns the edited number.
        C1numNumericInput.UpdateValueWithCurrentText()
    End Sub

    Private Sub C1numNumericInput_MouseDown(sender As Object, e As MouseEventArgs) Handles C1numNumericInput.MouseDown
        MyBase.OnMouseDown(e)
    End Sub

    Private Sub C1numNumericInput_MouseEnter(sender As Object, e As EventArgs) Handles C1numNumericInput.MouseEnter
        MyBase.OnMouseEnter(e)
    End Sub

    Private Sub C1numNumericInput_MouseHover(sender As Object, e As EventArgs) Handles C1numNumericInput.MouseHover
        MyBase.OnMouseHover(e)
    End Sub

    Private Sub C1numNumericInput_MouseLeave(sender As Object, e As EventArgs) Handles C1numNumericInput.MouseLeave
        MyBase.OnMouseLeave(e)
    End Sub

    Private Sub C1numNumericInput_MouseMove(sender As Object, e As MouseEventArgs) Handles C1numNumericInput.MouseMove
        MyBase.OnMouseMove(e)
    End Sub
    Private Sub C1numNumericInput_MouseUp(sender As Object, e As MouseEventArgs) Handles C1numNumericInput.MouseUp
        MyBase.OnMouseUp(e)
    End Sub
    ''' <summary>
    ''' sorgt dafür, dass beim ersten Klick in das Feld
    ''' der INhalt selektiert wird #281
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FenlaVioNumericInput1_Enter(sender As System.Object, e As System.EventArgs) Handles C1numNumericInput.Enter
        bFirstClick = True
    End Sub
    ''' <summary>
    ''' sorgt dafür, dass beim ersten Klick in das feld
    ''' der Inhalt selektiert wird. #281
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FenlaVioNumericInput1_Click(sender As System.Object, e As System.EventArgs) Handles C1numNumericInput.Click
        ' Only the first click after entering selects everything; later clicks place the caret as
        ' usual. Entering by Tab also arms the flag, so the next click still selects all.
        If bFirstClick Then
            If m_bSelectAllOnClick Then
                C1numNumericInput.SelectAll()
            End If

            bFirstClick = False
        End If
    End Sub
    Private Sub C1numNumericInput_TextChanged(sender As System.Object, e As System.EventArgs) Handles C1numNumericInput.TextChanged
        RaiseEvent TextChanged(Me, e)
    End Sub
    ''' <summary>
    ''' selektiert die Zahl im Steuerelement
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SelectAll()
        ' Focus comes first so the selection lands in the active box and is visible.
        C1numNumericInput.Focus()
        C1numNumericInput.SelectAll()
    End Sub


    ''' <summary>
    ''' Gibt die Hintergrundfarbe an, die im Steuerelement angezeigt wird
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Property BackColor() As System.Drawing.Color
        Get
            Return C1numNumericInput.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' The base color is stored so the ReadOnly setter can reuse it when switching to
            ' read-only. The getter returns the box's color, so while the control is editable it
            ' reads back as the window color, not the assigned one.
            MyBase.BackColor = value

            If Me.ReadOnly = True Then
                C1numNumericInput.BackColor = value
            Else
                C1numNumericInput.BackColor = SystemColors.Window
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets a value that determines how text is aligned in the text box.
    ''' </summary>
    ''' <value>One of the 
    ''' System.Windows.Forms.HorizontalAlignment values.</value>
    ''' <exception cref="System.ComponentModel.InvalidEnumArgumentException">
    ''' The value specified is outside the range of valid values.</exception>
    Public Property TextAlign() As System.Windows.Forms.HorizontalAlignment
        Get
            Return C1numNumericInput.TextAlign
        End Get
        Set(ByVal value As System.Windows.Forms.HorizontalAlignment)
            ' Passed straight to the box. Nothing is kept in this control.
            C1numNumericInput.TextAlign = value
        End Set
    End Property


    ''' <summary>
    ''' The setter keeps the outer control borderless and puts the requested border on the inner
    ''' box.
    ''' </summary>
    Private Shadows Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return C1numNumericInput.BorderStyle
        End Get
        Set(ByVal value As System.Windows.Forms.BorderStyle)
            MyBase.BorderStyle = BorderStyle.None ' Rahmen immer am Eltern-Control
            C1numNumericInput.BorderStyle = value
        End Set
    End Property
End Class
