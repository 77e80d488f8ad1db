' A user control wrapping the date editor C1dtDateInput that exposes its format, read-only flag,
' null handling and value. It also offers a SQL date literal. Key and mouse events of the inner
' editor are passed to the wrapper's own On* methods, so handlers attached to the wrapper,
' including its Delete filter, receive them with the same argument objects. Text changes are
' re-raised through the wrapper's own TextChanged event. The outer height always follows the inner
' editor.
Imports System.ComponentModel
Public Class fenlaVioDateInput
	''' <summary>
	''' Event löst aus, wenn Text in der Eigenschaft "Text" geändert wird.
	''' </summary>
	Event TextChanged(ByVal sender As Object, ByVal e As EventArgs)

	Private m_bShowTime As Boolean = False
	Private m_bAllowNullValue As Boolean = True

	Public Sub New()
		MyBase.New()

		'This call is required by the Component Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call.
		Me.Height = Me.C1dtDateInput.Height
		Me.Width = 100

	End Sub

	''' <summary>
	''' Gibt an, ob die Zeit angezeigt wird
	''' </summary>
	<Category("ALVEDOR")> _
	<Description("Legt fest, ob die Zeit mit angezeigt wird")> _
	Public Property ShowTime() As Boolean
		Get
			Return m_bShowTime
		End Get
		Set(ByVal Value As Boolean)
			m_bShowTime = Value
			If m_bShowTime Then
				Me.C1dtDateInput.CustomFormat = "dd/MM/yyyy HH:mm"
			Else
				Me.C1dtDateInput.CustomFormat = "dd/MM/yyyy"
			End If
		End Set
	End Property

	<Category("Verhalten")> _
	<Description("Steuert, ob der Text im Bearbeitungssteuerelement geändert werden kann")> _
	<DefaultValue(False)> _
	Public Property [ReadOnly]() As Boolean
		Get
			Return Me.C1dtDateInput.ReadOnly
		End Get
		Set(ByVal Value As Boolean)
			Me.C1dtDateInput.ReadOnly = Value
		End Set
	End Property

	<Category("Verhalten")> _
	<Description("Gibt an, ob ein NULL-Wert in das Steuerelement eingegeben werden kann.")> _
	<DefaultValue(True)> _
	Public Property AllowNullValue() As Boolean
		Get
			Return m_bAllowNullValue
		End Get
		Set(ByVal Value As Boolean)
			m_bAllowNullValue = Value
			' The field, the editor's DbNull acceptance and its calendar clear button are switched
			' together. The field also decides whether Delete is swallowed in the KeyDown handler.
			Me.C1dtDateInput.PostValidation.AllowDbNull = Value
			Me.C1dtDateInput.Calendar.ShowClearButton = Value
		End Set
	End Property

	<Category("Darstelltung")> _
	<Description("Der Text im Steuerelement.")> _
	<System.ComponentModel.ReadOnly(True)> _
	Public Overrides Property Text() As String
		Get
			Return C1dtDateInput.Text
		End Get
		Set(ByVal Value As String)
			' Text is display-only; the date is changed through Value.
			Throw New ReadOnlyException("Die Eigenschaft ""Text"" ist ReadOnly.")
		End Set
	End Property

	''' <summary>
	''' Gibt das Datum im VB-Datumsformat zurück oder setzt es
	''' </summary>
	''' <returns>Date</returns>
	<Category("Verhalten")> _
	<Description("Der aktuelle Wert des Steuerelements")> _
	Public Property Value() As Date
		Get
			' Returning Nothing yields Date.MinValue for a non-date content such as DbNull.
			' Passing that back to the setter clears the editor again.
			If Not IsDate(Me.C1dtDateInput.Value) Then Return Nothing
			Return C1dtDateInput.Value
		End Get
		Set(ByVal Datum As Date)
			' Leerer Wert oder Nullwert
			If Datum = Nothing Then
				Me.C1dtDateInput.Value = Nothing
			Else
				Me.C1dtDateInput.Value = Datum
			End If
		End Set
	End Property

	''' <summary>
	''' Gibt das Datum im SQL-Format zurück
	''' </summary>
	''' <returns>String</returns>
	<Category("ALVEDOR"), Browsable(False), _
	 Description("Gibt das Datum im SQL-Format zurück")> _
	ReadOnly Property bnDateAsSQL() As String
		Get
			Dim dtDate As DateTime

			If C1dtDateInput.ValueIsDbNull Then Return ""

			dtDate = C1dtDateInput.Value
			' Day 5 of month 3 becomes "#03/05/yyyy#": month first, hash-delimited, time dropped.
			' An empty editor gives "".
			Return "#" & Format(dtDate, "MM") & "/" & Format(dtDate, "dd") & "/" & Format(dtDate, "yyyy") & "#"
		End Get
	End Property

	''' <summary>
	''' Lets callers tell an empty editor from a real date, which Value cannot because it returns
	''' Date.MinValue for both.
	''' </summary>
	Function ValueIsDbNull() As Boolean
		Return C1dtDateInput.ValueIsDbNull
	End Function

	Protected Overrides Sub OnResize(ByVal e As EventArgs)
		C1dtDateInput.Width = Me.Width
		' The height snaps back to the editor's height, so only the width can really be resized.
		' This runs before the base call so Resize handlers see the final size.
		Me.Height = C1dtDateInput.Height
		MyBase.OnResize(e)
	End Sub

	Public Overrides Function ToString() As String
		Return C1dtDateInput.Text
	End Function

	Private Sub fenlaVioDateInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		If Not m_bAllowNullValue Then
			If e.KeyCode = Windows.Forms.Keys.Delete Then
				' This runs when the editor's KeyDown is forwarded with the same argument object,
				' so marking it handled also stops the editor from clearing its value.
				e.Handled = True
			End If
		End If
	End Sub

	Private Sub C1dtDateInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1dtDateInput.KeyDown
		' Raises the wrapper's KeyDown with the editor's arguments, which lets outer handlers
		' inspect or suppress the key.
		MyBase.OnKeyDown(e)
	End Sub

	Private Sub C1dtDateInput_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles C1dtDateInput.KeyPress
		MyBase.OnKeyPress(e)
	End Sub

	Private Sub C1dtDateInput_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles C1dtDateInput.KeyUp
		MyBase.OnKeyUp(e)
	End Sub

	Private Sub C1dtDateInput_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1dtDateInput.MouseDown
		MyBase.OnMouseDown(e)
	End Sub

	Private Sub C1dtDateInput_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1dtDateInput.MouseEnter
		MyBase.OnMouseEnter(e)
	End Sub

	Private Sub C1dtDateInput_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1dtDateInput.MouseHover
		MyBase.OnMouseHover(e)
	End Sub

	Private Sub C1dtDateInput_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1dtDateInput.MouseLeave
		MyBase.OnMouseLeave(e)
	End Sub

	Private Sub C1dtDateInput_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1dtDateInput.MouseMove
		MyBase.OnMouseMove(e)
	End Sub

	Private Sub C1dtDateInput_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles C1dtDateInput.MouseUp
		MyBase.OnMouseUp(e)
	End Sub

	Private Sub C1dtDateInput_TextChanged(sender As Object, e As System.EventArgs) Handles C1dtDateInput.TextChanged
		' The sender is replaced with the wrapper so subscribers never see the inner editor.
		RaiseEvent TextChanged(Me, e)
	End Sub
End Class
