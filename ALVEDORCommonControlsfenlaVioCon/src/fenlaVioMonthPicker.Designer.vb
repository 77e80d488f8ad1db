<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fenlaVioMonthPicker
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cboMonth As System.Windows.Forms.ComboBox
    Friend WithEvents udYear As System.Windows.Forms.NumericUpDown
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cboMonth = New System.Windows.Forms.ComboBox()
        Me.udYear = New System.Windows.Forms.NumericUpDown()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.udYear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboMonth
        '
        Me.cboMonth.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonth.Location = New System.Drawing.Point(0, 0)
        Me.cboMonth.Name = "cboMonth"
        Me.cboMonth.Size = New System.Drawing.Size(92, 21)
        Me.cboMonth.TabIndex = 0
        '
        'udYear
        '
        Me.udYear.Dock = System.Windows.Forms.DockStyle.Right
        Me.udYear.Location = New System.Drawing.Point(92, 0)
        Me.udYear.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.udYear.MinimumSize = New System.Drawing.Size(60, 0)
        Me.udYear.Name = "udYear"
        Me.udYear.Size = New System.Drawing.Size(60, 20)
        Me.udYear.TabIndex = 1
        Me.udYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.udYear.Value = New Decimal(New Integer() {2099, 0, 0, 0})
        '
        'fenlaVioMonthPicker
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.cboMonth)
        Me.Controls.Add(Me.udYear)
        Me.Name = "fenlaVioMonthPicker"
        Me.Size = New System.Drawing.Size(152, 25)
        CType(Me.udYear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
