''' <summary>
''' Lets the user pick a month and a year through a month combo box and a year up-down. It exposes
''' the choice as month and year numbers, and as first-day and last-day dates in d.m.yyyy and
''' #MM/dd/yyyy# form. With bnShowAll on, an extra first combo entry stands for the whole year, so
''' every month index shifts by one and month 0 means January to December. Changes made in the child
''' controls update m_nMonth and m_nYear and raise Changed, but only after Load has cleared
''' bNoChangedEvent. Key and mouse events of both child controls are passed on as the picker's own
''' events.
''' </summary>
Public Class fenlaVioMonthPicker

    ''' <summary>
    ''' Text of the whole-year entry; the code spots that entry by comparing item 0 with this value.
    ''' </summary>
    Const ALL = "<alle>"
    ''' <summary>
    ''' Raised with Nothing as the event arguments after the month or year changes through the child
    ''' controls.
    ''' </summary>
    Public Event Changed(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Starts True so that setting up the combo box and up-down in New and in the designer raises
    ''' no Changed event; Load sets it to False.
    ''' </summary>
    Dim bNoChangedEvent As Boolean = True
    Dim m_bShowAll As Boolean = False

    <System.ComponentModel.Category("ALVEDOR"), System.ComponentModel.Description("Legt fest, ob der Eintrag <Alle> angezeigt wird")> _
Public Property bnShowAll() As Boolean
        Get
            Return m_bShowAll
        End Get
        Set(ByVal value As Boolean)
            m_bShowAll = value
            ' Item 0 is checked first so that setting True twice does not insert a second
            ' whole-year entry.
            If m_bShowAll Then
                If CStr(cboMonth.Items(0)) <> ALL Then
                    cboMonth.Items.Insert(0, ALL)
                End If
            Else
                If CStr(cboMonth.Items(0)) = ALL Then
                    cboMonth.Items.RemoveAt(0)
                    ' Without the whole-year entry, month 0 becomes January.
                    If m_nMonth = 0 Then bnMonth = 1
                End If
            End If
        End Set
    End Property

    Dim m_nYear As Integer = Now.Year
    <System.ComponentModel.Category("ALVEDOR"), System.ComponentModel.Description("Legt den Wert für das Jahr fest")> _
    Public Property bnYear() As Integer
        Get
            Return m_nYear
        End Get
        Set(ByVal value As Integer)
            ' Only years that DateTime can hold (1 to 9999) are kept; other values are ignored
            ' without an error.
            If value <= DateTime.MaxValue.Year And value >= DateTime.MinValue.Year Then
                m_nYear = value
                ' Once the control is loaded, this write fires udYear_ValueChanged and so raises
                ' Changed.
                udYear.Value = m_nYear
            End If
        End Set
    End Property
    Dim m_nMonth As Integer = Now.Month
    <System.ComponentModel.Category("ALVEDOR"), System.ComponentModel.Description("Legt den Wert für das Monat fest")> _
    Public Property bnMonth() As Integer
        Get
            Return m_nMonth
        End Get
        Set(ByVal value As Integer)
            ' With the whole-year entry, the combo index equals the month, for example March gives
            ' index 3; without it, March gives index 2. Values out of range are ignored.
            If m_bShowAll Then
                If value >= 0 And value < 13 Then
                    m_nMonth = value
                    cboMonth.SelectedIndex = m_nMonth
                End If

            Else
                If value > 0 And value < 13 Then
                    m_nMonth = value
                    cboMonth.SelectedIndex = m_nMonth - 1
                End If

            End If
        End Set
    End Property
    <System.ComponentModel.Category("ALVEDOR"), System.ComponentModel.Browsable(False), System.ComponentModel.Description("Gibt das Datum des ersten Tages im Monat zurück")> _
    Public ReadOnly Property bnDateBegin() As String
        Get
            ' The whole-year case is chosen by the combo's selected index, not by m_nMonth. For
            ' example, it returns "1.1.2024" for the whole year and "1.3.2024" for March 2024.
            If m_bShowAll And cboMonth.SelectedIndex = 0 Then
                Return "1.1." & m_nYear
            Else
                Return "1." & m_nMonth & "." & m_nYear
            End If
        End Get
    End Property
    <System.ComponentModel.Category("ALVEDOR"), System.ComponentModel.Browsable(False), System.ComponentModel.Description("Gibt das Datum des letzten Tages im Monat zurück")> _
    Public ReadOnly Property bnDateEnd() As String
        Get
            If m_bShowAll And cboMonth.SelectedIndex = 0 Then
                Return "31.12." & m_nYear
            Else
                ' The last day comes from DaysInMonth, so February 2024 gives "29.2.2024"; the
                ' whole year gives "31.12.2024".
                Return DateTime.DaysInMonth(m_nYear, m_nMonth).ToString & "." & m_nMonth.ToString & "." & m_nYear.ToString
            End If
        End Get
    End Property
    <System.ComponentModel.Category("ALVEDOR"), System.ComponentModel.Browsable(False), System.ComponentModel.Description("Gibt das Datum des ersten Tages im Monat im SQL-Format zurück")> _
    Public ReadOnly Property bnDateBeginAsSQL() As String
        Get
            ' The d.m.yyyy string is turned into a DateTime implicitly, then rebuilt month first
            ' between # signs, for example "#03/01/2024#".
            Dim d As DateTime = bnDateBegin
            Return "#" & Format(d, "MM") & "/" & Format(d, "dd") & "/" & Format(d, "yyyy") & "#"
        End Get
    End Property
    <System.ComponentModel.Category("ALVEDOR"), System.ComponentModel.Browsable(False), System.ComponentModel.Description("Gibt das Datum des letzten Tages im Monat im SQL-Format zurück")> _
    Public ReadOnly Property bnDateEndAsSQL() As String
        Get
            ' Same conversion as bnDateBeginAsSQL; February 2024 gives "#02/29/2024#".
            Dim d As DateTime = bnDateEnd
            Return "#" & Format(d, "MM") & "/" & Format(d, "dd") & "/" & Format(d, "yyyy") & "#"
        End Get
    End Property
    Dim bLoaded As Boolean = False
    Public Sub New()

        ' Dieser Aufruf ist für Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        m_nYear = Now.Year
        m_nMonth = Now.Month

        ' m_bShowAll is still False here, so only the twelve month names from MonthName are listed
        ' and the index is the month minus one.
        Dim i As Integer
        With cboMonth
            .Items.Clear()
            If m_bShowAll Then
                cboMonth.Items.Add(ALL)
            End If
            For i = 1 To 12
                cboMonth.Items.Add(MonthName(i))
            Next
        End With
        If m_bShowAll Then
            cboMonth.SelectedIndex = m_nMonth
        Else
            cboMonth.SelectedIndex = m_nMonth - 1
        End If
        udYear.Value = m_nYear
        bLoaded = True
    End Sub

    ''' <summary>
    ''' Rebuilds the month list for the current bnShowAll setting and selects the stored month and
    ''' year again, without resetting them to today.
    ''' </summary>
    Public Sub bnInit()
        Dim i As Integer
        With cboMonth
            .Items.Clear()
            If m_bShowAll Then
                cboMonth.Items.Add(ALL)
            End If
            For i = 1 To 12
                cboMonth.Items.Add(MonthName(i))
            Next
        End With
        If m_bShowAll Then
            cboMonth.SelectedIndex = m_nMonth
        Else
            cboMonth.SelectedIndex = m_nMonth - 1
        End If
        udYear.Value = m_nYear
    End Sub

    Private Sub MonthPicker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

    End Sub

    Private Sub udYear_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles udYear.Validating
        ' A year of at most four digits goes through CDate and comes back as its Year, so 2024
        ' becomes "1.1.2024" and then 2024. Longer values are reset to the last valid year.
        If udYear.Value.ToString.Length <= 4 Then
            m_nYear = CDate("1.1." & udYear.Value).Year
            ' The flag stops the write back to udYear from raising Changed again through
            ' udYear_ValueChanged. It is left False afterwards.
            bNoChangedEvent = True
            udYear.Value = m_nYear
            bNoChangedEvent = False
        Else
            udYear.Value = m_nYear
        End If
    End Sub

    Private Sub cboMonth_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMonth.SelectedIndexChanged
        If bNoChangedEvent Then Exit Sub
        ' With the whole-year entry, index 0 gives month 0 (the whole year); otherwise index 0
        ' gives month 1.
        If m_bShowAll Then
            m_nMonth = cboMonth.SelectedIndex
        Else
            m_nMonth = cboMonth.SelectedIndex + 1
        End If
        RaiseEvent Changed(Me, Nothing)
    End Sub

    Private Sub udYear_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles udYear.ValueChanged
        If bNoChangedEvent Then Exit Sub
        ' The year is stored before Changed is raised, so handlers read the new bnYear. The
        ' Validating call passes Nothing because that handler never uses its event arguments.
        udYear_Validating(sender, Nothing)
        RaiseEvent Changed(Me, Nothing)
    End Sub

    Private Sub MonthPicker_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' From here on, user changes in the child controls raise Changed.
        bNoChangedEvent = False
    End Sub

    ''' <summary>
    ''' Key events from the month combo are passed to the picker's own On methods, so handlers
    ''' attached to the picker see typing done inside it.
    ''' </summary>
    Private Sub cboMonth_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboMonth.KeyDown
        MyBase.OnKeyDown(e)
    End Sub

    Private Sub cboMonth_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboMonth.KeyPress
        MyBase.OnKeyPress(e)
    End Sub

    Private Sub cboMonth_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cboMonth.KeyUp
        MyBase.OnKeyUp(e)
    End Sub

    ''' <summary>
    ''' The year up-down passes on its key events in the same way.
    ''' </summary>
    Private Sub udYear_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles udYear.KeyDown
        MyBase.OnKeyDown(e)
    End Sub

    Private Sub udYear_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles udYear.KeyPress
        MyBase.OnKeyPress(e)
    End Sub

    Private Sub udYear_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles udYear.KeyUp
        MyBase.OnKeyUp(e)
    End Sub

    ''' <summary>
    ''' Mouse events from the month combo are raised as the picker's own mouse events.
    ''' </summary>
    Private Sub cboMonth_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboMonth.MouseDown
        MyBase.OnMouseDown(e)
    End Sub

    Private Sub cboMonth_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMonth.MouseEnter
        MyBase.OnMouseEnter(e)
    End Sub

    Private Sub cboMonth_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMonth.MouseHover
        MyBase.OnMouseHover(e)
    End Sub

    Private Sub cboMonth_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMonth.MouseLeave
        MyBase.OnMouseLeave(e)
    End Sub

    Private Sub cboMonth_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboMonth.MouseMove
        MyBase.OnMouseMove(e)
    End Sub

    Private Sub cboMonth_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboMonth.MouseUp
        MyBase.OnMouseUp(e)
    End Sub

    ''' <summary>
    ''' Mouse events from the year up-down are passed on in the same way.
    ''' </summary>
    Private Sub udYear_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles udYear.MouseDown
        MyBase.OnMouseDown(e)
    End Sub

    Private Sub udYear_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles udYear.MouseEnter
        MyBase.OnMouseEnter(e)
    End Sub

    Private Sub udYear_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles udYear.MouseHover
        MyBase.OnMouseHover(e)
    End Sub

    Private Sub udYear_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles udYear.MouseLeave
        MyBase.OnMouseLeave(e)
    End Sub

    Private Sub udYear_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles udYear.MouseMove
        MyBase.OnMouseMove(e)
    End Sub

    Private Sub udYear_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles udYear.MouseUp
        MyBase.OnMouseUp(e)
    End Sub
End Class
