' A combo box that lists departments from the ErlGrp table of a journal database, each shown as
' "(AbtNr) AbtText" and optionally preceded by an "alle" entry. bnFill has to run first, because
' the properties read and set the selection only by parsing or prefix-searching that display
' format. bnAbteilungsnummer and bnAbteilungsBezeichnung split the current text back into number
' and label. Typed digits build a short-lived prefix that jumps to the first matching number.
' bnsetDefaultAbtNr reads a stored default number that callers can pass to the bnAbteilungsnummer
' setter.
Imports System.Windows
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports ALVEDOR.Basics.fenlaVioGrdSrv
Imports ALVEDOR.Basics.fenlaVioDbConn
Public Class bnNETcboAbteilung
	Inherits Windows.Forms.ComboBox

	Private Const APP_NAME As String = "Abteilungs-Auswahl"

	Private _Path2Journale As String = ""
	''' <summary>
	''' Digits typed in quick succession, and the time of the last digit; the first keystroke is
	''' compared against construction time.
	''' </summary>
	Private _InputString As String = ""
	Private _InputDate As Date = Now

	Public Sub New()
		MyBase.New()

		InitializeComponent()
	End Sub

	''' <summary>
	''' Returns False after a warning at whichever stage fails (open, query, fill), disposing both
	''' objects on every path. Items are cleared before reading, so a failure while filling can
	''' leave a partial list. A Nothing sParam fails at ToLower inside the third Try and is reported
	''' as a display error.
	''' </summary>
	Public Function bnFill(Path2Journale As String, sParam As String) As Boolean
		Dim qConn As New clsConnDB
		Dim qRS As New clsConnRS

		Try
			qConn.OpenDatabase(Path2Journale)
		Catch ex As Exception
			MessageBox.Show("Fehler beim Öffnen der Journal-Datenbank!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			qRS.Dispose()
			qConn.Dispose()
			Return False
		End Try

		Try
			qRS.Database = qConn
			qRS.SQL("SELECT AbtNr, AbtText FROM ErlGrp ORDER BY AbtNr", "GetAbteilungen")
		Catch ex As Exception
			MessageBox.Show("Fehler beim Abfragen der Abteilungen!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			qRS.Dispose()
			qConn.Dispose()
			Return False
		End Try

		Try
			Items.Clear()
			With qRS
				If sParam.ToLower = "alle" Then Items.Add("alle")
				Do While Not .EOF
					' For AbtNr 12 and AbtText "Lager", this yields "(12) Lager", the format both
					' properties parse.
					Items.Add("(" + .Field("AbtNr").ToString + ") " + CStr(.Field("AbtText")))
					.MoveNext(1)
				Loop
			End With
		Catch ex As Exception
			MessageBox.Show("Fehler beim Anzeigen der Abteilungen!", APP_NAME, MessageBoxButtons.OK, MessageBoxIcon.Warning)
			qRS.Dispose()
			qConn.Dispose()
			Return False
		End Try

		qRS.Dispose()
		qRS = Nothing
		qConn.Dispose()
		qConn = Nothing

		Return True
	End Function

	<DefaultValue("0"), Category("ALVEDOR"), _
	Description("Der aktuelle Wert für die Abteilungsnummer")> _
	Public Property bnAbteilungsnummer() As String
		Get
			Dim iPos As Integer

			If Trim(MyBase.Text) = "" Then
				bnAbteilungsnummer = ""
			ElseIf Trim(MyBase.Text).ToLower = "alle" Then
				bnAbteilungsnummer = ""
			Else
				' For "(12) Lager", InStr finds ") " at 4, Mid(Text, 2, 3) gives "12)", and
				' dropping the last character leaves "12".
				iPos = InStr(MyBase.Text, ") ")
				If iPos = 0 Then
					bnAbteilungsnummer = ""
				Else
					bnAbteilungsnummer = Mid(MyBase.Text, 2, iPos - 1)
					bnAbteilungsnummer = Mid(bnAbteilungsnummer, 1, Len(bnAbteilungsnummer) - 1)
				End If
			End If
		End Get

		Set(ByVal Wert As String)
			If Not Wert Is Nothing Then
				If Wert.ToLower = "alle" Then
					MyBase.SelectedIndex = MyBase.FindString(Wert)
				Else
					' The closing ") " stops "12" from matching "(120) ...". FindString is a
					' case-insensitive prefix search, and a miss returns -1, which clears the
					' selection.
					MyBase.SelectedIndex = MyBase.FindString("(" + Wert + ") ")
				End If
			End If
		End Set

	End Property

	<Category("ALVEDOR"), _
	Description("Die Bezeichnung der Abteilung")> _
	Public ReadOnly Property bnAbteilungsBezeichnung() As String
		Get
			Dim iPos As Integer

			If Trim(MyBase.Text) = "" Then
				bnAbteilungsBezeichnung = ""
			ElseIf Trim(MyBase.Text).ToLower = "alle" Then
				bnAbteilungsBezeichnung = "alle"
			Else
				iPos = InStr(MyBase.Text, ") ")
				If iPos = 0 Then
					bnAbteilungsBezeichnung = ""
				Else
					' For "(12) Lager" (length 10, iPos 4), Right takes the last 6 characters, "
					' Lager", and Trim leaves "Lager".
					bnAbteilungsBezeichnung = Microsoft.VisualBasic.Right(MyBase.Text, MyBase.Text.Length - iPos).Trim
				End If
			End If
		End Get
	End Property

	Private Sub bnNETcboAbteilung_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		If e.KeyCode = Keys.F4 Then
		End If
	End Sub

	Private Sub bnNETcboAbteilung_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
		Dim iIndex As Integer

		If Char.IsDigit(e.KeyChar) = True Then
			' If more than one second (per DateDiff) has passed since the last digit, the buffer
			' restarts with this digit; otherwise the digit is appended.
			If DateDiff(DateInterval.Second, _InputDate, Now) > 1 Then
				_InputString = e.KeyChar
			Else
				_InputString &= e.KeyChar
			End If
			_InputDate = Now

			iIndex = -1
			iIndex = Me.FindString("(" & _InputString)
			If iIndex <> -1 Then
				MyBase.SelectedIndex = iIndex
			Else
				' If the accumulated prefix matches nothing, the search is retried with the last
				' digit alone. For example, "1" then "5" with no "(15" entry selects the first
				' "(5" entry. When the buffer already is that single digit, the retry is skipped.
				If e.KeyChar <> _InputString Then
					_InputString = e.KeyChar
					iIndex = Me.FindString("(" & _InputString)
					If iIndex <> -1 Then
						MyBase.SelectedIndex = iIndex
					End If
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Returns the GLOBAL_ABTNR value read through clsFenlaVioGrdSrv after init with the app path,
	''' login info and base-data flag. The selection is not touched here.
	''' </summary>
	Public Function bnsetDefaultAbtNr(GrunddatenPath As String, AppPath As String, Logininfo As String, BenutzEigeneGrunddaten As String, ByRef sParam As String) As String
		bnsetDefaultAbtNr = GrunddatenPath

		Using ClsGrd As New clsFenlaVioGrdSrv

			With ClsGrd
				' init must precede Lesen, and the Using block disposes the service even if Lesen
				' throws.
				.init(AppPath, Logininfo, BenutzEigeneGrunddaten)

				bnsetDefaultAbtNr = .Lesen("GLOBAL_ABTNR", enumFeldtyp.String, "GLOBAL_ABTNR")
			End With
		End Using
	End Function

End Class
