Namespace fenlaVioFilter
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilterBaseForm
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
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
        Me.pnlBackGround = New System.Windows.Forms.Panel()
        Me.pnlBorder1 = New System.Windows.Forms.Panel()
        Me.pnlBorder2 = New System.Windows.Forms.Panel()
        Me.pnlFilterControl = New System.Windows.Forms.Panel()
        Me.btnAbrechen = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.pnlBackGround.SuspendLayout()
        Me.pnlBorder1.SuspendLayout()
        Me.pnlBorder2.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBackGround
        '
        Me.pnlBackGround.BackColor = System.Drawing.Color.White
        Me.pnlBackGround.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBackGround.Controls.Add(Me.pnlBorder1)
        Me.pnlBackGround.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBackGround.Location = New System.Drawing.Point(0, 0)
        Me.pnlBackGround.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnlBackGround.Name = "pnlBackGround"
        Me.pnlBackGround.Size = New System.Drawing.Size(212, 247)
        Me.pnlBackGround.TabIndex = 0
        '
        'pnlBorder1
        '
        Me.pnlBorder1.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlBorder1.Controls.Add(Me.pnlBorder2)
        Me.pnlBorder1.Location = New System.Drawing.Point(20, 1)
        Me.pnlBorder1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnlBorder1.Name = "pnlBorder1"
        Me.pnlBorder1.Size = New System.Drawing.Size(191, 236)
        Me.pnlBorder1.TabIndex = 0
        '
        'pnlBorder2
        '
        Me.pnlBorder2.BackColor = System.Drawing.Color.White
        Me.pnlBorder2.Controls.Add(Me.pnlFilterControl)
        Me.pnlBorder2.Controls.Add(Me.btnAbrechen)
        Me.pnlBorder2.Controls.Add(Me.btnOK)
        Me.pnlBorder2.Location = New System.Drawing.Point(1, 1)
        Me.pnlBorder2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnlBorder2.Name = "pnlBorder2"
        Me.pnlBorder2.Size = New System.Drawing.Size(191, 235)
        Me.pnlBorder2.TabIndex = 1
        '
        'pnlFilterControl
        '
        Me.pnlFilterControl.Location = New System.Drawing.Point(0, 0)
        Me.pnlFilterControl.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.pnlFilterControl.Name = "pnlFilterControl"
        Me.pnlFilterControl.Size = New System.Drawing.Size(190, 202)
        Me.pnlFilterControl.TabIndex = 2
        '
        'btnAbrechen
        '
        Me.btnAbrechen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAbrechen.Location = New System.Drawing.Point(116, 210)
        Me.btnAbrechen.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnAbrechen.Name = "btnAbrechen"
        Me.btnAbrechen.Size = New System.Drawing.Size(65, 19)
        Me.btnAbrechen.TabIndex = 1
        Me.btnAbrechen.Text = "Abbrechen"
        Me.btnAbrechen.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(44, 210)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(65, 19)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'frmFilterBaseForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(212, 247)
        Me.Controls.Add(Me.pnlBackGround)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "frmFilterBaseForm"
        Me.ShowInTaskbar = False
        Me.Text = "FilterFuerStrukturierteDaten"
        Me.pnlBackGround.ResumeLayout(False)
        Me.pnlBorder1.ResumeLayout(False)
        Me.pnlBorder2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBackGround As System.Windows.Forms.Panel
    Friend WithEvents pnlBorder1 As System.Windows.Forms.Panel
    Friend WithEvents pnlBorder2 As System.Windows.Forms.Panel
    Friend WithEvents btnAbrechen As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents pnlFilterControl As System.Windows.Forms.Panel
End Class
End Namespace
