' A combo box that widens its drop-down on opening so the longest item text fits, measured in the
' control's font and capped by MaximaleBreiteInPixeln.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math

Public Class fenlaVioComboBox
	Inherits ComboBox

	Public Sub New()
		MyBase.New()
		MaximaleBreiteInPixeln = 250
	End Sub

	<Category("alvedor-bnWin.net")> _
	<Description("Bestimmt die maximale Breite des Aufgeklappten Bereiches")> _
	<DefaultValue(250)> _
	Property MaximaleBreiteInPixeln As Integer

	Private Sub fenlaVioComboBox_DropDown(sender As Object, e As System.EventArgs) Handles Me.DropDown
		Dim gfx As Graphics = Me.CreateGraphics()

		For Each Item As Object In Items
			' The width argument makes long texts wrap instead of measuring past the limit; one
			' pixel is added to avoid clipping.
			Dim itemWidth As Integer = CInt(gfx.MeasureString(GetItemText(Item), Me.Font, MaximaleBreiteInPixeln).Width) + 1

			' The width only grows, so it keeps its largest value even after items are removed.
			If DropDownWidth < itemWidth Then DropDownWidth = itemWidth
		Next
		gfx.Dispose()
	End Sub
End Class
