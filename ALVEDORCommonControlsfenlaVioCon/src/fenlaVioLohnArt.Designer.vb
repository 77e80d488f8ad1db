<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fenlaVioLohnArt
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            If disposing Then
                ALVEDOR.Common.Controls.fenlaVioControls.Servers.clsDBSrv.DBSrv.Dispose()
            End If
            myLohnArtSrv = Nothing
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmbLohnArt = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'cmbLohnArt
        '
        Me.cmbLohnArt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbLohnArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLohnArt.FormattingEnabled = True
        Me.cmbLohnArt.Location = New System.Drawing.Point(0, 0)
        Me.cmbLohnArt.Margin = New System.Windows.Forms.Padding(0)
        Me.cmbLohnArt.Name = "cmbLohnArt"
        Me.cmbLohnArt.Size = New System.Drawing.Size(237, 21)
        Me.cmbLohnArt.TabIndex = 0
        '
        'ucLohnart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cmbLohnArt)
        Me.Name = "ucLohnart"
        Me.Size = New System.Drawing.Size(237, 21)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents cmbLohnArt As System.Windows.Forms.ComboBox

End Class
