<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fenlaVioNumericInput
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents C1numNumericInput As C1.Win.C1Input.C1NumericEdit

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.C1numNumericInput = New C1.Win.C1Input.C1NumericEdit()
        CType(Me.C1numNumericInput, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'C1numNumericInput
        '
        Me.C1numNumericInput.DataType = GetType(Double)
        Me.C1numNumericInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.C1numNumericInput.FormatType = C1.Win.C1Input.FormatTypeEnum.StandardNumber
        Me.C1numNumericInput.ImagePadding = New System.Windows.Forms.Padding(0)
        Me.C1numNumericInput.Location = New System.Drawing.Point(0, 0)
        Me.C1numNumericInput.Name = "C1numNumericInput"
        Me.C1numNumericInput.NumericInputKeys = CType(240, C1.Win.C1Input.NumericInputKeyFlags)
        Me.C1numNumericInput.Size = New System.Drawing.Size(288, 18)
        Me.C1numNumericInput.TabIndex = 0
        Me.C1numNumericInput.Tag = Nothing
        Me.C1numNumericInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.C1numNumericInput.TrimStart = True
        Me.C1numNumericInput.Value = 0.0R
        Me.C1numNumericInput.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.DropDown
        '
        'fenlaVioNumericInput
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.C1numNumericInput)
        Me.Name = "fenlaVioNumericInput"
        Me.Size = New System.Drawing.Size(288, 31)
        CType(Me.C1numNumericInput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
