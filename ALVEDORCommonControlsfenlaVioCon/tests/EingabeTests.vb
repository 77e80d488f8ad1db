Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports Microsoft.Win32

''' <summary>The input controls, the master/child grid and the licence provider as a user meets them.</summary>
<TestFixture>
Public Class EingabeTests

    <SetUp>
    Public Sub Init()
        ' The expected texts such as '03.02.2024' and '1.234,500' need German formatting; it is
        ' set again before each test.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
    End Sub

    <Test>
    Public Sub Datum_WertLeerSqlUndTextNurLesbar()
        Using d As New fenlaVioDateInput
            d.Value = New Date(2024, 2, 3)
            Assert.AreEqual(New Date(2024, 2, 3), d.Value)
            Assert.AreEqual("03.02.2024", d.Text)
            ' The SQL form is month first between hash signs, whatever the current culture.
            Assert.AreEqual("#02/03/2024#", d.bnDateAsSQL)
            ' Setting Nothing stores a database null: Value then reads Date.MinValue and the SQL
            ' text is empty.
            d.Value = Nothing
            Assert.IsTrue(d.ValueIsDbNull())
            Assert.AreEqual(Date.MinValue, d.Value)
            Assert.AreEqual("", d.bnDateAsSQL)
            Assert.Throws(Of ReadOnlyException)(Sub() d.Text = "1.1.2020")
            d.AllowNullValue = False
            ' ShouldSerializeValue being True means the designer writes the non-default False into
            ' the form's code.
            Assert.IsTrue(TypeDescriptor.GetProperties(d)("AllowNullValue").ShouldSerializeValue(d), "der Designer speichert False")
        End Using
    End Sub

    <Test>
    Public Sub Zahl_NachkommastellenFehlerUndNurLesen()
        Using n As New fenlaVioNumericInput
            n.bnDisplayFormat = fenlaVioNumericInput.enuDisplayFormat.Numeric
            n.DecimalPlaces = 3
            n.Value = 1234.5
            ' With three places 1234.5 is shown as '1.234,500'; with none it rounds up to '1.235'.
            Assert.AreEqual("1.234,500", n.Text)
            n.DecimalPlaces = 0
            Assert.AreEqual("1.235", n.Text)
            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() n.DecimalPlaces = -1)
            Dim gemeldet As Integer = 0
            ' The event is counted to show that a second ReadOnly = True with no change raises
            ' nothing.
            AddHandler n.ReadOnlyChanged, Sub() gemeldet += 1
            n.BackColor = Drawing.Color.Yellow
            n.ReadOnly = True
            n.ReadOnly = True
            Assert.IsTrue(n.ReadOnly)
            Assert.AreEqual(1, gemeldet, "nur bei einer Änderung")
            ' The colour set before turning read-only survives it instead of being replaced by a
            ' read-only background.
            Assert.AreEqual(Drawing.Color.Yellow, n.BackColor, "nur lesbar mit dem eigenen Hintergrund")
        End Using
    End Sub

    <Test>
    Public Sub Zahl_FormatwechselBehaeltGetipptenWertUndRechner()
        Using n As New fenlaVioNumericInput
            n.bnCalculatorEnabled = True
            n.DecimalPlaces = 2
            ' Changing the decimal places must not hide the calculator drop-down button.
            Assert.AreEqual(C1.Win.C1Input.DropDownControlButtonFlags.DropDown, n.C1numNumericInput.VisibleButtons, "der Rechner bleibt")
            n.Value = 5
            n.C1numNumericInput.Text = "77,5"
            ' The typed 77,5 replaces the earlier 5; the format change must keep this value
            ' instead of reverting it.
            n.C1numNumericInput.UpdateValueWithCurrentText() ' as leaving the field does
            n.bnDisplayFormat = fenlaVioNumericInput.enuDisplayFormat.Currency
            Assert.AreEqual(77.5, n.Value)
        End Using
    End Sub

    <Test>
    Public Sub Monat_ChangedBeiAuswahlDurchDenBenutzer()
        ' The picker sits on a shown form; choosing index 1 in its inner combo box as a user would
        ' raises Changed once and gives month 2.
        Using f As New Form, m As New fenlaVioMonthPicker
            f.Controls.Add(m)
            f.Show()
            Dim geaendert As Integer = 0
            AddHandler m.Changed, Sub() geaendert += 1
            m.Controls.OfType(Of ComboBox).Single().SelectedIndex = 1
            Assert.AreEqual(1, geaendert)
            Assert.AreEqual(2, m.bnMonth)
        End Using
    End Sub

    <Test>
    Public Sub ComboBox_WirdBeimAufklappenBisZumLaengstenEintragBreiter()
        Using f As New Form, c As New fenlaVioComboBox With {.Width = 60}
            ' Non-string items and a 200-character string check that the widened list measures
            ' every item and stays within MaximaleBreiteInPixeln.
            c.Items.AddRange({"kurz", New Drawing.Point(1, 2), "ein ziemlich langer Eintrag", New String("x"c, 200)})
            f.Controls.Add(c)
            f.Show()
            c.DroppedDown = True
            Assert.Greater(c.DropDownWidth, 100)
            Assert.LessOrEqual(c.DropDownWidth, c.MaximaleBreiteInPixeln + 1)
            c.DroppedDown = False
        End Using
    End Sub

    ''' <summary>A master/child grid with a child grid and two records, on the form.</summary>
    Private Shared Function ZweiDatensaetze(ByVal f As Form) As fenlaVioMasterChildGrid
        ' Row 0 is the header; each bnAddRow adds a record and a collapsed detail row, giving
        ' records at 1 and 3, details at 2 and 4, five rows in all.
        Dim g As New fenlaVioMasterChildGrid
        g.Cols.Count = 2
        g.bnChildGrid = New C1FlexGrid
        g.bnAddRow(0)
        g.bnAddRow(0)
        g.SetBounds(0, 0, 300, 300)
        f.Controls.Add(g)
        Return g
    End Function

    <Test>
    Public Sub MasterChildGrid_AufklappenFuelltUndZeigtDasKindUnterDerZeile()
        Using f As New Form
            Dim g As fenlaVioMasterChildGrid = ZweiDatensaetze(f)
            Dim gefuellt As New List(Of Integer)
            ' Records which record asked for filling and gives the child grid three rows.
            AddHandler g.bnFillChildGrid, Sub(zeile As Integer)
                                              gefuellt.Add(zeile)
                                              g.bnChildGrid.Rows.Count = 3
                                          End Sub
            Assert.AreEqual(5, g.Rows.Count)
            Assert.IsFalse(g.Rows(2).Visible, "Detailzeile zugeklappt")
            f.Show()

            g.Rows(1).Node.Expanded = True
            CollectionAssert.AreEqual({1}, gefuellt)
            Assert.IsTrue(g.bnChildGrid.Visible)
            Assert.AreEqual(g.GetCellRectDisplay(1, 0).Bottom, g.bnChildGrid.Top, "direkt unter der Zeile")
            Assert.AreEqual(g.bnChildGrid.Height, g.Rows(2).Height)
            ' Three child rows give a height of 60; the detail row takes the same height, and the
            ' child grid starts at the bottom of the record's displayed cell.
            Assert.AreEqual(60, g.bnChildGrid.Height, "drei Zeilen")

            ' Only one record is open at a time: expanding row 3 collapses row 1, hides its detail
            ' row and fills the child grid again for 3.
            g.Rows(3).Node.Expanded = True
            Assert.IsFalse(g.Rows(1).Node.Expanded, "die erste klappt zu")
            Assert.IsFalse(g.Rows(2).Visible)
            CollectionAssert.AreEqual({1, 3}, gefuellt)
            Assert.AreEqual(g.GetCellRectDisplay(3, 0).Bottom, g.bnChildGrid.Top)
        End Using
    End Sub

    <Test>
    Public Sub MasterChildGrid_KlickAufDenBaumKlapptNurDatensaetze()
        Using f As New Form
            Dim g As fenlaVioMasterChildGrid = ZweiDatensaetze(f)
            f.Show()

            ' Column 0 holds the tree: a click on record 3 expands it, while clicks on its detail
            ' row 4 leave it expanded.
            FilterTests.Klick(g, 3, 0)
            Assert.IsTrue(g.Rows(3).Node.Expanded, "ein Datensatz klappt auf")
            FilterTests.Klick(g, 4, 0)
            FilterTests.Klick(g, 4, 0)
            Assert.IsTrue(g.Rows(3).Node.Expanded, "die Detailzeile ändert nichts")
            Assert.IsTrue(g.bnChildGrid.Visible)
        End Using
    End Sub

    <Test>
    Public Sub Lizenz_OhneWertKeineLizenz()
        ' Mono's registry may lack the standard key; only the key is made, never the licence value.
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion")
            Assert.IsNull(key.GetValue("Controls"))
        End Using
        ' With the key present but no Controls value the provider returns Nothing; the last
        ' argument asks it not to throw.
        Dim lizenz As License = New ALVEDORLicenceProvider().GetLicense(LicenseManager.CurrentContext, GetType(fenlaVioComboBox), Nothing, False)
        Assert.IsNull(lizenz)
    End Sub
End Class
