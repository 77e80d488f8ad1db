Partial Class fenlaVioDateInput
	Inherits System.Windows.Forms.UserControl

	'Control overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Component Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents C1dtDateInput As C1.Win.C1Input.C1DateEdit

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.C1dtDateInput = New C1.Win.C1Input.C1DateEdit()
		CType(Me.C1dtDateInput, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'C1dtDateInput
		'
		Me.C1dtDateInput.AutoOpen = False
		Me.C1dtDateInput.Calendar.BackColor = System.Drawing.SystemColors.Window
		Me.C1dtDateInput.Calendar.ClearText = "&Löschen"
		Me.C1dtDateInput.Calendar.DayNameLength = 1
		Me.C1dtDateInput.Calendar.ShowWeekNumbers = True
		Me.C1dtDateInput.Calendar.TodayText = "&Heute"
		Me.C1dtDateInput.CustomFormat = "dd/MM/yyyy"
		Me.C1dtDateInput.Dock = System.Windows.Forms.DockStyle.Fill
		Me.C1dtDateInput.EmptyAsNull = True
		Me.C1dtDateInput.FormatType = C1.Win.C1Input.FormatTypeEnum.CustomFormat
		Me.C1dtDateInput.ImagePadding = New System.Windows.Forms.Padding(0)
		Me.C1dtDateInput.Location = New System.Drawing.Point(0, 0)
		Me.C1dtDateInput.Name = "C1dtDateInput"
		Me.C1dtDateInput.Size = New System.Drawing.Size(208, 18)
		Me.C1dtDateInput.TabIndex = 0
		Me.C1dtDateInput.Tag = Nothing
		Me.C1dtDateInput.TrimStart = True
		Me.C1dtDateInput.Value = New Date(2005, 1, 1, 0, 0, 0, 0)
		Me.C1dtDateInput.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
		'
		'fenlaVioDateInput
		'
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Controls.Add(Me.C1dtDateInput)
		Me.Name = "fenlaVioDateInput"
		Me.Size = New System.Drawing.Size(208, 32)
		CType(Me.C1dtDateInput, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
