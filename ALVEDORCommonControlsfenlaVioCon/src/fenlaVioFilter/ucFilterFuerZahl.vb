' A user control edits a numeric column filter made of two operator and operand pairs. It reads
' and writes them through a string list it shares with the caller. bnFilterInitialisieren stores
' that list and shows its values, and bnFilterAuslesen rewrites the same list from the controls.
' Choosing one of the operator box's last two items disables the operands. bnFilterValid is raised
' only when validity flips.
Namespace fenlaVioFilter
Public Class ucFilterFuerZahl
    Implements IFenlaVioFilterControl

    Event bnFilterValid(ByVal IsValid As Boolean) Implements IFenlaVioFilterControl.bnFilterValid

    Private _SpaltenBezeichnung As String = ""
    ''' <summary>
    ''' Starts True, so the event is first raised only when the filter becomes invalid.
    ''' </summary>
    Private _LastFilterValid As Boolean = True
    ''' <summary>
    ''' Cleared while entferneFilter resets several controls, so their change handlers report no
    ''' intermediate validity.
    ''' </summary>
    Private _CheckFilterValid As Boolean = True
    Private _Werte As List(Of String)

    ''' <summary>
    ''' The filter counts as valid when one of the last two operators is chosen, otherwise only when
    ''' operand 1 has text. For example, choosing "=" with an empty operand turns True into False
    ''' and raises the event once.
    ''' </summary>
    Private Sub bnIsFilterValid()
        If Not _CheckFilterValid Then Return
        Dim lOperantValid As Boolean = False

        If cbOperator1.SelectedIndex >= (cbOperator1.Items.Count - 2) Then ' No Value 
            lOperantValid = True
        Else
            lOperantValid = (neOperant1.Text <> "")
        End If

        If _LastFilterValid <> lOperantValid Then
            RaiseEvent bnFilterValid(lOperantValid)
            _LastFilterValid = lOperantValid
        End If

    End Sub

    Friend Sub bnFilterInitialisieren(ByVal SpaltenBezeichnung As String, ByRef Werte As List(Of String), DbParameter As clsDbParameter) Implements IFenlaVioFilterControl.bnFilterInitialisieren
        _SpaltenBezeichnung = SpaltenBezeichnung
        ' The caller's list object itself is kept, so bnFilterAuslesen fills the same list later.
        _Werte = Werte
        WerteAnzeigen()
    End Sub

    Private Sub WerteAnzeigen() Implements IFenlaVioFilterControl.WerteAnzeigen
        lblFeld.Text = _SpaltenBezeichnung
        ' A non-empty list needs four entries in this order: operator 1, operand 1, operator 2,
        ' operand 2.
        If _Werte.Count = 0 Then
            cbOperator1.SelectedItem = "="
            neOperant1.Value = Nothing
            cbOperator2.SelectedItem = "="
            neOperant2.Value = Nothing
        Else
            cbOperator1.SelectedItem = _Werte(0)
            If String.IsNullOrEmpty(_Werte(1)) Then
                neOperant1.Value = Nothing
            Else
                neOperant1.Value = _Werte(1)
            End If
            cbOperator2.SelectedItem = _Werte(2)
            If String.IsNullOrEmpty(_Werte(3)) Then
                neOperant2.Value = Nothing
            Else
                neOperant2.Value = _Werte(3)
            End If
        End If
    End Sub

    Friend Sub bnFilterAuslesen() Implements IFenlaVioFilterControl.bnFilterAuslesen
        _Werte.Clear()
        ' With the last item chosen the list stays empty, which WerteAnzeigen shows as "=" with no
        ' operands. The second-to-last item still stores four entries.
        If cbOperator1.SelectedIndex = cbOperator1.Items.Count - 1 Then
            ' leerer Filter
        Else
            _Werte.Add(cbOperator1.SelectedItem)
            ' A missing operand is stored as "", which WerteAnzeigen turns back into Nothing.
            If neOperant1.Value Is Nothing Then _Werte.Add("") Else _Werte.Add(neOperant1.Value.ToString)
            _Werte.Add(cbOperator2.SelectedItem)
            If neOperant2.Value Is Nothing Then _Werte.Add("") Else _Werte.Add(neOperant2.Value.ToString)
        End If
    End Sub

    Private Sub btnFilterEntfernen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilterEntfernen.Click
        entferneFilter()
    End Sub

    Private Sub entferneFilter()
        _CheckFilterValid = False
        neOperant1.Value = Nothing
        neOperant2.Value = Nothing
        ' This triggers cbOperator1_SelectedIndexChanged, whose validity check is skipped here.
        ' Only the call after the flag is restored reports.
        cbOperator1.SelectedIndex = cbOperator1.Items.Count - 1 ' Filter entfernen Feld
        cbOperator2.SelectedIndex = -1
        _CheckFilterValid = True
        bnIsFilterValid()
    End Sub

    Private Sub cbOperator1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbOperator1.SelectedIndexChanged
        If cbOperator1.SelectedIndex >= (cbOperator1.Items.Count - 2) Then
            cbOperator2.Enabled = False
            neOperant1.Enabled = False
            neOperant2.Enabled = False
        Else
            cbOperator2.Enabled = True
            neOperant1.Enabled = True
            neOperant2.Enabled = True
        End If
        bnIsFilterValid()
    End Sub

    ''' <summary>
    ''' Only operand 1's text is checked. Operand 2 never affects validity.
    ''' </summary>
    Private Sub neOperant1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles neOperant1.TextChanged
        bnIsFilterValid()
    End Sub

    Private Sub neOperant1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles neOperant1.ValueChanged
    End Sub
End Class
End Namespace
