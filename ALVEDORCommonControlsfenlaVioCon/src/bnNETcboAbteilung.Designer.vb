Partial Class bnNETcboAbteilung

	Protected Overrides Sub Dispose(disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.SuspendLayout()
		'
		'xBnCombiAbteilung
		'
		Me.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.Name = "xBnCombiAbteilung"
		Me.Size = New System.Drawing.Size(240, 25)
		Me.ResumeLayout(False)

	End Sub

End Class
