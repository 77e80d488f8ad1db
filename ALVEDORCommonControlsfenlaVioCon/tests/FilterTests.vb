Imports System.Reflection
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports ALVEDOR.Common.Controls.fenlaVioControls.fenlaVioFilter
Imports Typ = ALVEDOR.Basics.Controls.fenlaVioControls.FilterAttribute.FilterDialogType

''' <summary>The filter pop-up with its two filter controls, opened as a program using the library opens it.</summary>
<TestFixture>
Public Class FilterTests

    <OneTimeSetUp>
    Public Sub DatenbankAnlegen()
        ' Ulm appears twice to test DISTINCT, Öhringen and Überlingen test the umlaut sort, and
        ' postcode 10 is referred to by no place.
        Anlegen("Filter", "CREATE TABLE Orte (Name TEXT, PlzId INTEGER)", "CREATE TABLE Plz (Id INTEGER, Text TEXT)",
                "INSERT INTO Orte VALUES ('Zell', 3), ('Öhringen', 1), ('Ulm', 2), ('Aalen', 1), ('Überlingen', 3), ('Ulm', 2)",
                "INSERT INTO Plz VALUES (10, 'nie benutzt'), (2, '89073'), (1, '74613'), (3, '88662')")
    End Sub

    ''' <summary>Opens the pop-up with the filter control, as a program does, and shows it.</summary>
    Private Shared Function PopUp(ByVal filter As IFenlaVioFilterControl, ByVal werte As List(Of String), Optional ByVal spalte As String = "Name") As frmFilterBaseForm
        ' Unlike the sample form the position is left to Windows; spalte is PlzId for the join
        ' test.
        Dim f As New frmFilterBaseForm With {.bnFilterControl = filter}
        f.bnFilterControl.bnFilterInitialisieren("Ort", werte, New clsDbParameter With {.DatenbankPfad = Path.Combine(Ordner, "Filter.db"), .Tabelle = "Orte", .Spalte = spalte,
                                                                                         .LookUpTabelle = "Plz", .LookUpSchluessel = "Id", .LookUpText = "Text"})
        f.Show()
        Return f
    End Function

    ''' <summary>A user's click on a cell of the grid, by default the check box.</summary>
    Friend Shared Sub Klick(ByVal grid As C1FlexGrid, ByVal row As Integer, Optional ByVal col As Integer = 1)
        Dim rc As Drawing.Rectangle = grid.GetCellRectDisplay(row, col)
        ' Calls the protected OnMouseDown by reflection, 5 pixels inside the cell, so the grid
        ' handles a left click without real mouse input.
        grid.GetType().GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(grid, {New MouseEventArgs(MouseButtons.Left, 1, rc.X + 5, rc.Y + 5, 0)})
    End Sub

    <Test>
    Public Sub Zahl_ZweiBedingungenOhneWertUndLoeschen()
        Dim werte As New List(Of String)
        Dim uc As New ucFilterFuerZahl
        Using f As frmFilterBaseForm = PopUp(uc, werte)
            uc.cbOperator1.SelectedItem = ">"
            ' An operator without a number disables OK; entering 5 enables it.
            Assert.IsFalse(f.btnOK.Enabled, "ohne Zahl ungültig")
            uc.neOperant1.Value = 5
            Assert.IsTrue(f.btnOK.Enabled)
            uc.cbOperator2.SelectedItem = "<"
            uc.neOperant2.Value = 10
            f.btnOK.PerformClick()
            Assert.AreEqual(DialogResult.OK, f.DialogResult)
        End Using
        ' The choice is stored as operator and value pairs, in the order of the two conditions.
        CollectionAssert.AreEqual({">", "5", "<", "10"}, werte)

        Using f As frmFilterBaseForm = PopUp(uc, werte)
            ' The same control is reused, so the stored operator shows again; 'ohne Wert' disables
            ' the number field and becomes the first stored value.
            Assert.AreEqual(">", uc.cbOperator1.SelectedItem, "wieder angezeigt")
            uc.cbOperator1.SelectedItem = "ohne Wert"
            Assert.IsFalse(uc.neOperant1.Enabled)
            f.btnOK.PerformClick()
        End Using
        Assert.AreEqual("ohne Wert", werte(0))

        Using f As frmFilterBaseForm = PopUp(uc, werte)
            ' Removing the filter and pressing OK empties the list.
            uc.btnFilterEntfernen.PerformClick()
            f.btnOK.PerformClick()
        End Using
        Assert.AreEqual(0, werte.Count, "Filter gelöscht")
    End Sub

    <Test>
    Public Sub Strukturiert_GespeicherteWerteSuchenAlleZeileUndOK()
        Dim werte As New List(Of String) From {"Öhringen", "Ulm"}
        Dim uc As New ucFilterFuerStrukturierteDaten With {.tFilterdialog = Typ.StrukturierteDaten}
        Using f As frmFilterBaseForm = PopUp(uc, werte)
            Dim grid As C1FlexGrid = uc.C1FlexGrid1
            ' Column 2 is the text, column 1 the check box; sorting on upper case with umlauts
            ' spelled out gives OEHRINGEN before UEBERLINGEN before ULM.
            Assert.AreEqual({"alle", "Aalen", "Öhringen", "Überlingen", "Ulm", "Zell"}, grid.Rows.Select(Function(r) r(2).ToString()).ToArray())
            Assert.AreEqual({False, True, False, True, False}, grid.Rows.Skip(1).Select(Function(r) CBool(r(1))).ToArray(), "Umlaute wiedererkannt")
            ' With two of five checked the 'alle' row holds DBNull, the partly-chosen state.
            Assert.AreEqual(DBNull.Value, grid.Rows(0)(1), "teilweise gewählt")

            uc.txtFilter.Text = "ul"
            ' The search is case-insensitive and hides the non-matching rows, leaving only Ulm.
            Assert.AreEqual({"Ulm"}, grid.Rows.Skip(1).Where(Function(r) r.Visible).Select(Function(r) r(2).ToString()).ToArray())
            Klick(grid, 0)
            ' Clicking 'alle' unchecks the visible Ulm in row 4; with nothing chosen OK is
            ' disabled, and a second click enables it again.
            Assert.IsFalse(CBool(grid.Rows(4)(1)), "die alle-Zeile nimmt die sichtbaren Zeilen mit")
            Assert.IsFalse(f.btnOK.Enabled, "nichts gewählt")
            Klick(grid, 0)
            Assert.IsTrue(f.btnOK.Enabled)
            uc.txtFilter.Text = ""
            Klick(grid, 2)
            Klick(grid, 5)
            f.btnOK.PerformClick()
        End Using
        ' Emptying the search checks every row; unchecking Öhringen (row 2) and Zell (row 5)
        ' leaves three names, in grid order.
        CollectionAssert.AreEqual({"Aalen", "Überlingen", "Ulm"}, werte, "leere Suche wählt alle, zwei abgewählt")

        werte.RemoveAt(0)
        Using f As frmFilterBaseForm = PopUp(uc, werte)
            ' With Aalen removed two of five are checked again, so the 'alle' row is partly
            ' chosen.
            Assert.AreEqual(DBNull.Value, uc.C1FlexGrid1.Rows(0)(1), "wieder geöffnet: teilweise gewählt")
        End Using
    End Sub

    <Test>
    Public Sub LookUp_SchreibtSchluesselUndTexte()
        Dim werte As New List(Of String) From {"2"}
        Dim uc As New ucFilterFuerStrukturierteDaten With {.tFilterdialog = Typ.LookUp}
        Using f As frmFilterBaseForm = PopUp(uc, werte)
            ' The look-up rows are ordered by key 1, 2, 3, 10, so the texts are not sorted; the
            ' stored key 2 checks 89073.
            Assert.AreEqual({"alle", "74613", "89073", "88662", "nie benutzt"}, uc.C1FlexGrid1.Rows.Select(Function(r) r(2).ToString()).ToArray())
            Klick(uc.C1FlexGrid1, 3)
            f.btnOK.PerformClick()
        End Using
        CollectionAssert.AreEqual({"2", "3"}, werte)
        ' The stored values are the keys, WerteLookUp holds the matching texts.
        CollectionAssert.AreEqual({"89073", "88662"}, uc.WerteLookUp)

        werte.Clear()
        Dim join As New ucFilterFuerStrukturierteDaten With {.tFilterdialog = Typ.StrukturierteDatenMitJoinFeld}
        Using f As frmFilterBaseForm = PopUp(join, werte, "PlzId")
            ' The join lists only postcodes that places use, 1, 2 and 3, plus the 'alle' row.
            Assert.AreEqual(4, join.C1FlexGrid1.Rows.Count, "nur benutzte Postleitzahlen")
            Assert.IsTrue(CBool(join.C1FlexGrid1.Rows(0)(1)), "ohne gespeicherte Werte alles gewählt")
            f.btnOK.PerformClick()
        End Using
        ' With every row checked OK leaves the list empty, which stands for no filter.
        Assert.AreEqual(0, werte.Count, "alles gewählt heißt kein Filter")
    End Sub
End Class
