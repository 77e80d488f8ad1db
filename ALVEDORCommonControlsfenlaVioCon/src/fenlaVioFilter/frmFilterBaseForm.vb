' Dialog that hosts an IFenlaVioFilterControl in a panel and enables OK only while the control
' reports its filter as valid. On OK the control first reads out its filter, and the form then
' closes with DialogResult.OK. Every other way of closing, including losing focus, leaves the
' result at Cancel.
Namespace fenlaVioFilter

    Public Class frmFilterBaseForm

        Private WithEvents _FilterControl As IFenlaVioFilterControl = Nothing

        Public Property bnFilterControl() As IFenlaVioFilterControl
            Get
                Return _FilterControl
            End Get
            Set(ByVal value As IFenlaVioFilterControl)
                ' The value must also be a Control, or the DirectCast below throws
                ' InvalidCastException; it is docked to fill the panel with a white background.
                _FilterControl = value

                pnlFilterControl.Controls.Add(_FilterControl)
                With DirectCast(_FilterControl, Control)
                    .Dock = DockStyle.Fill
                    .BackColor = Color.White
                End With
            End Set

        End Property

        Private Sub frmFilterBaseForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
            ' Default result, so closing through Abbrechen, the title bar or Deactivate reports
            ' Cancel; only btnOK overwrites it.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Sub

        Private Sub frmFilterBaseForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
            ' Detaches the hosted control so it is not disposed together with the form's child
            ' controls and can be shown in another form.
            pnlFilterControl.Controls.Remove(_FilterControl)
        End Sub

        Private Sub frmFilterBaseForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
            ' Closing on focus loss makes the dialog behave like a drop-down, so a click outside
            ' it cancels.
            Me.Close()
        End Sub

        Private Sub btnAbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbrechen.Click
            Me.Close()
        End Sub

        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
            ' Reads out the filter before DialogResult is set, so the caller already sees the new
            ' filter once OK is reported.
            _FilterControl.bnFilterAuslesen()
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End Sub

        Private Sub _FilterControl_FilterValid(ByVal Valid As Boolean) Handles _FilterControl.bnFilterValid
            btnOK.Enabled = Valid
        End Sub

        Private Sub frmFilterBaseForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
            Cursor.Current = Cursors.Default
        End Sub


    End Class

End Namespace
