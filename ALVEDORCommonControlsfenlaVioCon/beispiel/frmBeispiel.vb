Imports C1.Win.C1FlexGrid
Imports ALVEDOR.Common.Controls.fenlaVioControls.fenlaVioFilter

''' <summary>
''' Shows every public control of the library with the values its properties return. With a folder
''' as argument (holding Personal.db, Grunddaten.db and Journale.db) the wage-type and department
''' boxes are filled from it, and the text filter pop-up offers the wage types' names.
''' </summary>
Public Class frmBeispiel
    Inherits Form

    ''' <summary>
    ''' The six controls up to the grid are placed by a loop in the constructor; the grid, the label
    ''' and the two lists are used by the handlers below.
    ''' </summary>
    Private ReadOnly datum As New fenlaVioDateInput
    Private ReadOnly zahl As New fenlaVioNumericInput
    Private ReadOnly monat As New fenlaVioMonthPicker
    Private ReadOnly auswahl As New fenlaVioComboBox
    Private ReadOnly abteilung As New bnNETcboAbteilung
    Private ReadOnly lohnart As New fenlaVioLohnArt
    Private ReadOnly raster As New fenlaVioMasterChildGrid
    ''' <summary>
    ''' Receives the multi-line text that WerteZeigen builds from the controls' properties; AutoSize
    ''' lets the label grow with the number of lines.
    ''' </summary>
    Private ReadOnly werte As New Label With {.AutoSize = True}
    ''' <summary>
    ''' The lists outlive each pop-up: FilterOeffnen hands the same list to every new filter
    ''' control, so a reopened pop-up shows the last choice, and WerteZeigen prints the current
    ''' content.
    ''' </summary>
    Private ReadOnly zahlFilter As New List(Of String)
    Private ReadOnly textFilter As New List(Of String)

    Public Shared Sub Main(ByVal args() As String)
        ' Without an argument the folder is the empty string, which disables the wage-type filter
        ' button and skips filling the wage-type and department boxes.
        Application.Run(New frmBeispiel(If(args.Length > 0, args(0), "")))
    End Sub

    Public Sub New(ByVal datenOrdner As String)
        Text = "fenlaVio-Steuerelemente"
        ClientSize = New Size(640, 520)
        ' Y position of the next row, 32 pixels apart: the six controls take 10 to 170, the
        ' buttons sit at 202 and the grid and value label at 234.
        Dim zeile As Integer = 10
        For Each c As Control In New Control() {datum, zahl, monat, auswahl, abteilung, lohnart}
            ' Each row shows the control's type name at x 10, set 3 pixels lower than the control
            ' itself at x 190.
            Controls.Add(New Label With {.Text = c.GetType().Name, .Location = New Point(10, zeile + 3), .AutoSize = True})
            c.Location = New Point(190, zeile)
            Controls.Add(c)
            zeile += 32
        Next
        ' One short and one long entry, so that opening the list shows its drop-down width
        ' following the longest entry, as the ComboBox test checks.
        auswahl.Items.AddRange({"kurz", "ein ziemlich langer Eintrag in der Auswahlliste"})
        raster.Cols.Count = 3
        ' The child grid stays hidden until a record is expanded; the master grid then shows it
        ' below that record's row.
        raster.bnChildGrid = New C1FlexGrid With {.Visible = False}
        raster.bnChildGrid.Cols.Count = 3
        For i As Integer = 1 To 3
            ' Each call adds a record row followed by a collapsed detail row (the grid tests count
            ' five rows after two calls), so the three orders land in rows 1, 3 and 5, text in
            ' column 1.
            raster.bnAddRow(0)(1) = "Auftrag " & i
        Next
        Dim zahlKnopf As New Button With {.Text = "Zahlenfilter …", .Location = New Point(10, zeile), .Width = 150}
        ' Only enabled with a folder, because this filter reads its values from Personal.db in
        ' that folder.
        Dim textKnopf As New Button With {.Text = "Lohnarten-Filter …", .Location = New Point(190, zeile), .Width = 150, .Enabled = datenOrdner <> ""}
        ' Every click builds a fresh filter control; the number filter gets no database
        ' parameters.
        AddHandler zahlKnopf.Click, Sub() FilterOeffnen(New ucFilterFuerZahl, zahlFilter, Nothing)
        ' Offers the distinct non-null Beschriftung values of the Lohnarten table in Personal.db,
        ' preceded by the 'alle' row.
        AddHandler textKnopf.Click, Sub() FilterOeffnen(New ucFilterFuerStrukturierteDaten With {.tFilterdialog = ALVEDOR.Basics.Controls.fenlaVioControls.FilterAttribute.FilterDialogType.StrukturierteDaten},
                                                        textFilter, New clsDbParameter With {.DatenbankPfad = IO.Path.Combine(datenOrdner, "Personal.db"), .Tabelle = "Lohnarten", .Spalte = "Beschriftung"})
        Controls.AddRange({zahlKnopf, textKnopf})
        zeile += 32
        ' The value label goes right of the grid, at 10 + 420 + 10 = 440.
        raster.SetBounds(10, zeile, 420, 200)
        Controls.Add(raster)
        werte.Location = New Point(440, zeile)
        Controls.Add(werte)
        ' Raised with the record's row number when that record is expanded; the handler must fill
        ' the shared child grid before it is shown.
        AddHandler raster.bnFillChildGrid, AddressOf KindZeilenFuellen
        ' The date, number and wage-type controls refresh the label when they lose focus, the
        ' month picker on Changed, the department box on each selection.
        AddHandler datum.Leave, AddressOf WerteZeigen
        AddHandler zahl.Leave, AddressOf WerteZeigen
        AddHandler monat.Changed, AddressOf WerteZeigen
        AddHandler abteilung.SelectedIndexChanged, AddressOf WerteZeigen
        AddHandler lohnart.Leave, AddressOf WerteZeigen
        If datenOrdner <> "" Then
            lohnart.Init(datenOrdner, "", False)
            ' The 'alle' argument puts an 'alle' entry before the departments; on a missing file
            ' bnFill shows a message, returns False and keeps the old list, and the result is
            ' ignored here.
            abteilung.bnFill(IO.Path.Combine(datenOrdner, "Journale.db"), "alle")
        End If
        ' Fills the label once with the start values, before any control has raised an event.
        WerteZeigen(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Opens the filter pop-up below the buttons with the values chosen last time; OK writes the new
    ''' choice into them. It is shown and activated, not shown as a dialog: as a pop-up it closes as
    ''' soon as it is no longer the active window.
    ''' </summary>
    Private Sub FilterOeffnen(ByVal filter As IFenlaVioFilterControl, ByVal gewaehlt As List(Of String), ByVal parameter As clsDbParameter)
        ' Manual start position makes the form use Location; the client point (10, 270), just
        ' below the buttons at 202, is converted to screen coordinates.
        Dim f As New frmFilterBaseForm With {.bnFilterControl = filter, .StartPosition = FormStartPosition.Manual, .Location = PointToScreen(New Point(10, 270))}
        f.bnFilterControl.bnFilterInitialisieren("Wert", gewaehlt, parameter)
        ' Refreshes the label however the pop-up closes, so a choice written by OK shows at once.
        AddHandler f.FormClosed, Sub() WerteZeigen(Me, EventArgs.Empty)
        f.Show(Me)
        f.Activate()
    End Sub

    Private Sub KindZeilenFuellen(ByVal nRow As Integer)
        ' Dropping to one row removes the previous record's positions and keeps only the fixed
        ' first row.
        raster.bnChildGrid.Rows.Count = 1
        For i As Integer = 1 To 2
            ' Record row 3, for example, holds 'Auftrag 2' and gets the lines 'Auftrag 2, Position
            ' 1' and 'Auftrag 2, Position 2'.
            raster.bnChildGrid.Rows.Add()(1) = raster.Rows(nRow)(1).ToString() & ", Position " & i
        Next
    End Sub

    Private Sub WerteZeigen(ByVal sender As Object, ByVal e As EventArgs)
        ' Lines are joined with vbLf; the number filter is joined with spaces, so the stored pairs
        ' '>', '5', '<', '10' read '> 5 < 10', and wage-type names with commas.
        werte.Text = "Datum: " & datum.Value.ToShortDateString() & vbLf & "Zahl: " & zahl.Value & vbLf &
                     "Monat: " & monat.bnMonth & "/" & monat.bnYear & vbLf & "  von " & monat.bnDateBegin & vbLf & "  bis " & monat.bnDateEnd & vbLf &
                     "Abteilung: " & abteilung.bnAbteilungsnummer & " " & abteilung.bnAbteilungsBezeichnung & vbLf &
                     "Lohnart: " & lohnart.bnSelektierteLohnart & " " & lohnart.bnSelektierteLohnartBezeichnung & vbLf &
                     "Zahlenfilter: " & String.Join(" ", zahlFilter) & vbLf & "Lohnarten-Filter: " & String.Join(", ", textFilter)
    End Sub
End Class
