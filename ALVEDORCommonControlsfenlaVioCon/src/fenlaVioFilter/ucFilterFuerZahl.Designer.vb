Namespace fenlaVioFilter
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucFilterFuerZahl
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.neOperant2 = New C1.Win.C1Input.C1NumericEdit()
        Me.neOperant1 = New C1.Win.C1Input.C1NumericEdit()
        Me.lblFeld = New System.Windows.Forms.Label()
        Me.btnFilterEntfernen = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbOperator2 = New System.Windows.Forms.ComboBox()
        Me.cbOperator1 = New System.Windows.Forms.ComboBox()
        CType(Me.neOperant2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.neOperant1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'neOperant2
        '
        Me.neOperant2.AutoSize = False
        Me.neOperant2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.neOperant2.Location = New System.Drawing.Point(125, 93)
        Me.neOperant2.Name = "neOperant2"
        Me.neOperant2.Size = New System.Drawing.Size(113, 24)
        Me.neOperant2.TabIndex = 24
        Me.neOperant2.Tag = Nothing
        Me.neOperant2.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.None
        '
        'neOperant1
        '
        Me.neOperant1.AutoSize = False
        Me.neOperant1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.neOperant1.Location = New System.Drawing.Point(125, 39)
        Me.neOperant1.Name = "neOperant1"
        Me.neOperant1.Size = New System.Drawing.Size(113, 24)
        Me.neOperant1.TabIndex = 23
        Me.neOperant1.Tag = Nothing
        Me.neOperant1.VisibleButtons = C1.Win.C1Input.DropDownControlButtonFlags.None
        '
        'lblFeld
        '
        Me.lblFeld.AutoSize = True
        Me.lblFeld.Location = New System.Drawing.Point(13, 10)
        Me.lblFeld.Name = "lblFeld"
        Me.lblFeld.Size = New System.Drawing.Size(35, 17)
        Me.lblFeld.TabIndex = 22
        Me.lblFeld.Text = "Feld"
        '
        'btnFilterEntfernen
        '
        Me.btnFilterEntfernen.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFilterEntfernen.Location = New System.Drawing.Point(13, 131)
        Me.btnFilterEntfernen.Name = "btnFilterEntfernen"
        Me.btnFilterEntfernen.Size = New System.Drawing.Size(225, 23)
        Me.btnFilterEntfernen.TabIndex = 21
        Me.btnFilterEntfernen.Text = "Filter entfernen"
        Me.btnFilterEntfernen.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 17)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "und"
        '
        'cbOperator2
        '
        Me.cbOperator2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbOperator2.FormattingEnabled = True
        Me.cbOperator2.Items.AddRange(New Object() {"=", ">", "<", ">=", "<=", "!="})
        Me.cbOperator2.Location = New System.Drawing.Point(13, 93)
        Me.cbOperator2.Name = "cbOperator2"
        Me.cbOperator2.Size = New System.Drawing.Size(106, 24)
        Me.cbOperator2.TabIndex = 19
        '
        'cbOperator1
        '
        Me.cbOperator1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbOperator1.FormattingEnabled = True
        Me.cbOperator1.Items.AddRange(New Object() {"=", ">", "<", ">=", "<=", "!=", "ohne Wert", "Filter löschen"})
        Me.cbOperator1.Location = New System.Drawing.Point(13, 38)
        Me.cbOperator1.Name = "cbOperator1"
        Me.cbOperator1.Size = New System.Drawing.Size(106, 24)
        Me.cbOperator1.TabIndex = 18
        '
        'ucFilterFuerZahl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.neOperant2)
        Me.Controls.Add(Me.neOperant1)
        Me.Controls.Add(Me.lblFeld)
        Me.Controls.Add(Me.btnFilterEntfernen)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbOperator2)
        Me.Controls.Add(Me.cbOperator1)
        Me.Name = "ucFilterFuerZahl"
        Me.Size = New System.Drawing.Size(253, 248)
        CType(Me.neOperant2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.neOperant1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents neOperant2 As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents neOperant1 As C1.Win.C1Input.C1NumericEdit
    Friend WithEvents lblFeld As System.Windows.Forms.Label
    Friend WithEvents btnFilterEntfernen As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbOperator2 As System.Windows.Forms.ComboBox
    Friend WithEvents cbOperator1 As System.Windows.Forms.ComboBox

End Class
End Namespace
