' Shows the values of one database column as a checkable list in a C1FlexGrid and turns the user's
' choice back into a list of values. bnFilterInitialisieren keeps the caller's list, loads a
' DataTable through clsDBManager according to tFilterdialog, and calls WerteAnzeigen, which checks
' the rows matching that list, so tFilterdialog must be set first. Row 0's checkbox serves as the
' "all" box; the CellChecked handler and the text filter keep it and the iRowSelected count in
' step and raise bnFilterValid. bnFilterAuslesen later refills the same list from the checked
' rows.
Imports BasicsFA = ALVEDOR.Basics

Namespace fenlaVioFilter
Public Class ucFilterFuerStrukturierteDaten
    Implements IFenlaVioFilterControl

    ''' <summary>
    ''' Number of checked data rows, excluding row 0.
    ''' </summary>
    Private iRowSelected As Int32 = 0
    ''' <summary>
    ''' Number of data rows not hidden by the text filter; the handler compares iRowSelected with it
    ''' to set the "all" box.
    ''' </summary>
    Private iVisibleRows As Int32 = 0
    ''' <summary>
    ''' Chooses the database query, the column compared in WerteAnzeigen and the column returned by
    ''' bnFilterAuslesen.
    ''' </summary>
    Public tFilterdialog As BasicsFA.Controls.fenlaVioControls.FilterAttribute.FilterDialogType
    Private _WerteLookUp As New List(Of String)

#Region "Properties"
    ''' <summary>
    ''' For the LookUp and join types, filled by bnFilterAuslesen with the column 2 texts, in the
    ''' same order as the values in _Werte.
    ''' </summary>
    Public Property WerteLookUp As List(Of String)
        Get
            Return _WerteLookUp
        End Get
        Set
            _WerteLookUp = Value
        End Set
    End Property

#End Region

    Public Event bnFilterValid(ByVal Valid As Boolean) Implements IFenlaVioFilterControl.bnFilterValid
    Public Sub bnFilterAuslesen() Implements IFenlaVioFilterControl.bnFilterAuslesen
        ' _Werte is the list passed to bnFilterInitialisieren, so clearing it empties the caller's
        ' list as well.
        _Werte.Clear()
        _WerteLookUp.Clear()
        ' True when the text filter hides no row and the "all" cell holds DBNull.
        Dim IsAllRows As Boolean = iVisibleRows = C1FlexGrid1.Rows.Count - 1 And C1FlexGrid1.Rows(0)(1) Is DBNull.Value
        ' True when the text filter hides at least one row.
        Dim bNotAllCheckboxesSelected As Boolean = iVisibleRows < C1FlexGrid1.Rows.Count - 1

        ' Values are collected only in these two cases; in every other case both lists stay empty
        ' after the Clear calls above.
        If IsAllRows Or (bNotAllCheckboxesSelected And (C1FlexGrid1.Rows(0)(1) Is DBNull.Value OrElse CBool(C1FlexGrid1.Rows(0)(1)) = True)) = True Then
            For Each row As C1.Win.C1FlexGrid.Row In C1FlexGrid1.Rows
                If row.Index = 0 Then
                    ' erste Zeile "alle" nicht verarbeiten
                ElseIf CBool(row(1)) = True Then
                    ' StrukturierteDaten returns the displayed text in column 2; the other two
                    ' types return column 3, and their column 2 text goes to _WerteLookUp at the
                    ' same position.
                    Select Case tFilterdialog
                        Case BasicsFA.Controls.fenlaVioControls.FilterAttribute.FilterDialogType.StrukturierteDaten
                            _Werte.Add(row(2).ToString)
                        Case BasicsFA.Controls.fenlaVioControls.FilterAttribute.FilterDialogType.LookUp
                            _Werte.Add(row(3).ToString)
                        Case BasicsFA.Controls.fenlaVioControls.FilterAttribute.FilterDialogType.StrukturierteDatenMitJoinFeld
                            _Werte.Add(row(3).ToString)
                    End Select
                    If tFilterdialog <> BasicsFA.Controls.fenlaVioControls.FilterAttribute.FilterDialogType.StrukturierteDaten Then
                        _WerteLookUp.Add(row(2).ToString)
                    End If
                End If
            Next
        End If
    End Sub

    Dim _DbParameter As clsDbParameter
    Dim _SpaltenBezeichnung As String = ""
    Dim _Werte As List(Of String)

    ''' <summary>
    ''' Must run before bnFilterAuslesen, because _Werte stays Nothing until it is set here.
    ''' </summary>
    Friend Sub bnFilterInitialisieren(ByVal SpaltenBezeichnung As String, ByRef Werte As List(Of String), ByVal DbParameter As clsDbParameter) Implements IFenlaVioFilterControl.bnFilterInitialisieren
        _SpaltenBezeichnung = SpaltenBezeichnung
        _Werte = Werte
        _DbParameter = DbParameter
        DatenbankWerteLaden()
        WerteAnzeigen()
    End Sub

    Dim _DataTable As DataTable

    Private Sub DatenbankWerteLaden()
        Dim DB = clsDBManager.Instance
        Select Case tFilterdialog
            Case BasicsFA.Controls.fenlaVioControls.FilterAttribute.FilterDialogType.StrukturierteDaten
                _DataTable = DB.erzeugeDatatableFuerStrukurierteDaten(_DbParameter)
            Case BasicsFA.Controls.fenlaVioControls.FilterAttribute.FilterDialogType.LookUp
                _DataTable = DB.erzeugeDatatableFuerLookUp(_DbParameter)
            Case BasicsFA.Controls.fenlaVioControls.FilterAttribute.FilterDialogType.StrukturierteDatenMitJoinFeld
                _DataTable = DB.erzeugeDatatableFuerStrukturierteDatenMitJoin(_DbParameter)
        End Select
    End Sub

    ''' <summary>
    ''' The handler is detached while rows are checked by code, so those changes do not alter
    ''' iRowSelected, which counts the rows checked here from 0.
    ''' </summary>
    Sub WerteAnzeigen() Implements IFenlaVioFilterControl.WerteAnzeigen
        ' Controls-Events abmelden
        RemoveHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked
        ' Checks from an earlier load are not counted; the total is rebuilt from the matches
        ' below.
        iRowSelected = 0
        ' Datenquelle zuweisen bzw. Daten laden
        ' -----------------------------------------------
        C1FlexGrid1.DataSource = _DataTable

        ' Column 1 must hold Booleans so that it is drawn as a checkbox and CBool works on it.
        If C1FlexGrid1.Cols(1).DataType IsNot GetType(Boolean) Then
            C1FlexGrid1.Cols(1).DataType = GetType(Boolean)
        End If
        'wegen Anzeigeproblemen für die 1. Spalte(Checkbox)
        C1FlexGrid1.Cols(1).Width = 31

        'erste auszuwählende Zeile
        Dim index As Int32 = C1FlexGrid1.FindRow(True, 0, 1, False)
        ' This runs before the loop below, so it only finds rows that the DataTable itself marks
        ' as checked.
        If index > 10 Then
            C1FlexGrid1.TopRow = index
        End If
        C1FlexGrid1.Cols(2).AllowEditing = False
        ' Columns 3 and 4 are hidden only when the table supplies them.
        If _DataTable.Columns.Count >= 3 Then
            C1FlexGrid1.Cols(3).Visible = False
        End If
        If _DataTable.Columns.Count = 4 Then
            C1FlexGrid1.Cols(4).Visible = False
        End If
        ' ersten Eintrag markieren, wenn in der Datenbank kein Eintrag vorhanden ist
        ' alle Einträge markieren
        Dim iRow As Int32 = 1
        ' For StrukturierteDaten and LookUp, iRow is never reset between values, so the search
        ' expects _Werte and the rows to be sorted in the same ascending order. Example for
        ' LookUp: values "3","7" and column 3 holding 1,3,5,7; for 3 the walk stops at row 2 and
        ' checks it, and for 7 it moves on from row 2 to row 4.
        For Each Wert As String In _Werte
            Dim iWertCol As Int32 = 2
            Dim sWert As String = Wert
            Select Case tFilterdialog
                Case BasicsFA.Controls.fenlaVioControls.FilterAttribute.FilterDialogType.StrukturierteDaten
                    ' Formatierung von text-Werten (keine Zahlen oder Datum)
                    sWert = Wert.ToUpper.Replace("Ä", "AE").Replace("Ö", "OE").Replace("Ü", "UE").Replace("ß", "SS")
                    ' Both sides are upper-cased and umlauts and ß spelled out, so that the order
                    ' comparison and the equality check below use the same form.
                    While iRow < C1FlexGrid1.Rows.Count AndAlso _
                        C1FlexGrid1.Rows.Item(iRow)(iWertCol).ToString.ToUpper.Replace("Ä", "AE").Replace("Ö", "OE").Replace("Ü", "UE").Replace("ß", "SS") < sWert
                        iRow += 1
                    End While
                Case BasicsFA.Controls.fenlaVioControls.FilterAttribute.FilterDialogType.LookUp
                    iWertCol = 3
                    ' Compared as numbers, so column 3 and every value must convert with CDbl.
                    While iRow < C1FlexGrid1.Rows.Count AndAlso CDbl(C1FlexGrid1.Rows.Item(iRow)(iWertCol)) < CDbl(Wert)
                        iRow += 1
                    End While
                Case BasicsFA.Controls.fenlaVioControls.FilterAttribute.FilterDialogType.StrukturierteDatenMitJoinFeld
                    ' erster Schritt: Suche beenden, wenn der Wert erkannt ist oder wenn das Ende
                    '   des Gridss erreicht ist
                    iRow = 1
                    ' The search restarts at row 1 for each value, so order does not matter here,
                    ' and the row is checked inside this case rather than by the block below.
                    While iRow < C1FlexGrid1.Rows.Count AndAlso C1FlexGrid1.Rows.Item(iRow)(3).ToString.ToUpper <> sWert.ToUpper
                        iRow += 1
                    End While
                    ' zweiter Schritt: wenn nicht am Ende des Grid, Wert markieren
                    If iRow < C1FlexGrid1.Rows.Count Then
                        C1FlexGrid1.Rows.Item(iRow)(1) = True
                        iRowSelected += 1
                    End If
            End Select

            ' Formatierung des Werts, bei dem die Suche beendet wird
            If tFilterdialog <> BasicsFA.Controls.fenlaVioControls.FilterAttribute.FilterDialogType.StrukturierteDatenMitJoinFeld Then
                ' Reaching the end means the remaining values are larger than every row, so the
                ' rest of the list is skipped.
                If iRow = C1FlexGrid1.Rows.Count Then
                    Exit For
                ElseIf C1FlexGrid1.Rows.Item(iRow)(iWertCol).ToString.ToUpper.Replace("Ä", "AE").Replace("Ö", "OE").Replace("Ü", "UE").Replace("ß", "SS") = sWert Then
                    C1FlexGrid1.Rows(iRow)(1) = True
                    iRowSelected += 1
                End If
            End If
        Next
        ' With no match, every row including row 0 is checked, and the count becomes the number of
        ' data rows.
        If iRowSelected = 0 Then
            ' Kein Eintrag in der Datenbank vorhanden, daher alle Einträge befüllen
            For Each row As C1.Win.C1FlexGrid.Row In C1FlexGrid1.Rows
                row(1) = True
            Next
            iRowSelected = C1FlexGrid1.Rows.Count - 1

        ElseIf iRowSelected = C1FlexGrid1.Rows.Count - 1 Then
            ' alle Etrags markiert
            C1FlexGrid1.Rows(0)(1) = True
        Else
            ' nicht alle Einträge sind markiert
            C1FlexGrid1.Rows(0)(1) = Nothing
        End If
        ' Counts every data row as visible, whatever the text box holds.
        iVisibleRows = C1FlexGrid1.Rows.Count - 1
        ' Controls-Events anmelden
        AddHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked
    End Sub

    Private Sub C1FlexGrid1_CellChecked(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles C1FlexGrid1.CellChecked
        ' Detached while this handler writes checkbox cells, so those writes are not counted as
        ' user changes.
        RemoveHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked
        Select Case e.Row
            Case 0
                ' alle auswählen
                iRowSelected = 0
                ' Only visible rows take the state of the "all" box; rows hidden by the text
                ' filter keep their own check and are not counted.
                For Each row As C1.Win.C1FlexGrid.Row In C1FlexGrid1.Rows
                    If row.Index = 0 Then
                        ' erste Zeile "alle" nicht verarbeiten
                    ElseIf row.Visible Then
                        row.Item(1) = CBool(C1FlexGrid1.Rows(e.Row)(1))
                        If CBool(C1FlexGrid1.Rows(e.Row)(1)) = True Then
                            iRowSelected += 1
                        End If
                    End If
                Next
            Case Else
                ' einen Eintrag geständert
                If CBool(C1FlexGrid1.Rows(e.Row)(1)) = True Then
                    iRowSelected += 1
                Else
                    iRowSelected -= 1
                End If
                ' "Alle"-Checkbox setzen
                If iRowSelected = iVisibleRows Then
                    C1FlexGrid1.Rows(0)(1) = True
                Else
                    If iRowSelected = 0 Then
                        C1FlexGrid1.Rows(0)(1) = False
                    Else
                        C1FlexGrid1.Rows(0)(1) = Nothing
                    End If
                End If
        End Select
        AddHandler C1FlexGrid1.CellChecked, AddressOf C1FlexGrid1_CellChecked ' Controls-Events anmelden

        ' Valid as long as at least one row is counted as checked.
        RaiseEvent bnFilterValid(iRowSelected <> 0)
    End Sub

    Private Sub txtFilter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilter.TextChanged
        Try
            ' Performancesteigerung beim Ausblenden der Zeilen
            Dim bGefunden As Boolean = False
            Dim row As C1.Win.C1FlexGrid.Row

            ' BeginUpdate stops repainting while many rows change, and the Finally block makes
            ' sure EndUpdate runs even if an error occurs.
            C1FlexGrid1.BeginUpdate()
            ' An empty text shows and checks all data rows again.
            If txtFilter.Text.Length = 0 Then
                For Each row In C1FlexGrid1.Rows
                    If row.Index > 0 Then
                        bGefunden = True
                        row.Visible = True
                        row.Item(1) = True
                    End If
                Next
                iVisibleRows = C1FlexGrid1.Rows.Count - 1
            Else
                iVisibleRows = 0
                For Each row In C1FlexGrid1.Rows
                    If Not row.Index >= 1 Then
                        ' erste Zeile "alle" nicht verarbeiten
                    Else
                        ' Case-insensitive substring match on column 2; example: "ab" keeps "Abc"
                        ' and "Kab" and hides "xyz", giving iVisibleRows 2.
                        If CStr(row.Item(2)).ToUpper.Contains(txtFilter.Text.ToUpper) Then
                            bGefunden = True
                            row.Visible = True
                            row.Item(1) = True
                            iVisibleRows += 1
                        Else
                            row.Visible = False
                            row.Item(1) = False
                        End If
                    End If
                Next
            End If
            ' Every visible row has just been checked and every hidden one unchecked, so both
            ' counts are equal.
            iRowSelected = iVisibleRows
            ' mit True wird die erste Zeile "alle Zeilen" ausgewählt
            RaiseEvent bnFilterValid(bGefunden)
            C1FlexGrid1.Rows(0)(1) = bGefunden
        Finally
            C1FlexGrid1.EndUpdate()
        End Try
    End Sub

    Private Sub C1FlexGrid1_EnterCell(sender As Object, e As EventArgs) Handles C1FlexGrid1.EnterCell
        ' Entering column 2 turns on both scroll bars.
        If C1FlexGrid1.ColSel = 2 Then
            C1FlexGrid1.ScrollBars = ScrollBars.Both
        End If
    End Sub
End Class
End Namespace
