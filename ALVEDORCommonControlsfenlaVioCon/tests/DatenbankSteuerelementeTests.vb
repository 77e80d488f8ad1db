Imports System.Windows.Forms
Imports ALVEDOR.Common.fenlaVioBasis
Imports ALVEDOR.Common.Controls.fenlaVioControls.fenlaVioVorgangsstatus

''' <summary>The controls that read the path-based databases, on files the tests make.</summary>
<TestFixture>
Public Class DatenbankSteuerelementeTests

    ''' <summary>
    ''' Runs once for the fixture: each database is created anew from its schema in the shared temp
    ''' folder, then filled with the rows the tests below expect.
    ''' </summary>
    <OneTimeSetUp>
    Public Sub DatenbankenAnlegen()
        ' Judged by the wage-type test cases, the third column marks a wage type as unproductive
        ' and the fourth as inactive; only number 1 has neither.
        Anlegen("Personal", "INSERT INTO Lohnarten VALUES (1, 'Arbeit', 0, 0), (2, 'Urlaub', 1, 0), (3, 'Alt', 0, 1), (4, 'Alter Urlaub', 1, 1)")
        Anlegen("Journale", "INSERT INTO ErlGrp VALUES (12, 'Verkauf'), (1, 'Lager')")
        ' GLOBAL_ABTNR 12 is the default department; ProjSort1 is a number and is taken as sort
        ' index, REGSort1 is not, so the status test expects the default there.
        Anlegen("Grunddaten", "INSERT INTO GrdFelde VALUES ('GLOBAL_ABTNR', '12'), ('ProjSort1', '3'), ('REGSort1', 'x')")
        Anlegen("Projekte", "INSERT INTO Projektstatus VALUES (101, 3000, 'Auftrag mündlich', 4)")
        Anlegen("Regie", "INSERT INTO Regiestatus VALUES (201, 7000, 'Wartet auf Material', 2)")
        ' Initialises the library for the test folder before any test runs; the Personal.db test
        ' repeats this in its Finally block.
        Dim init As New clsFenlaVioInit(Ordner, "", False)
    End Sub

    ''' <summary>
    ''' Number 1 is always listed; 2 needs unproductive, 3 needs inactive and 4 needs both.
    ''' </summary>
    <TestCase(False, False, "1")>
    <TestCase(True, False, "1,2")>
    <TestCase(False, True, "1,3")>
    <TestCase(True, True, "1,2,3,4")>
    Public Sub LohnArt_ListetNachAnzeigeArt(ByVal unproduktive As Boolean, ByVal inaktive As Boolean, ByVal nummern As String)
        Using l As New fenlaVioLohnArt With {.bnAnzeigeUnproduktive = unproduktive, .bnAnzeigeInaktive = inaktive}
            l.Init(Ordner, "", False)
            Dim liste As ComboBox = l.Controls.OfType(Of ComboBox).Single()
            ' The number is taken from the front of each item text, e.g. '(2) Urlaub' splits at
            ' ')' to '(2', trimmed to '2'.
            Assert.AreEqual(nummern, String.Join(",", liste.Items.Cast(Of Object).Select(Function(i) i.ToString().Split(")"c)(0).Trim("("c))))
            liste.SelectedIndex = liste.Items.Count - 1
            ' Selecting the last item must give its number and a description contained in the list
            ' text.
            Assert.AreEqual(CInt(nummern.Split(","c).Last()), l.bnSelektierteLohnart)
            StringAssert.Contains(l.bnSelektierteLohnartBezeichnung, liste.Text)
        End Using
    End Sub

    <Test>
    Public Sub LohnArt_OhnePersonalDb_ProtokolliertBleibtLeerUndLaedtSpaeter()
        Dim leer As String = Path.Combine(Ordner, "ohnePersonal")
        Directory.CreateDirectory(leer)
        ' Old log and database files from earlier runs are removed, so the assertions see only
        ' this run's outcome.
        File.Delete(Path.Combine(leer, "fenlaVioErrorLog.log"))
        File.Delete(Path.Combine(leer, "Personal.db"))
        Servers.clsDBSrv.DBSrv.Dispose() ' the shared server keeps the path of its first use
        Try
            Dim srv As New Servers.clsLohnartSrv
            Using l As New fenlaVioLohnArt
                l.Init(leer, "", False)
                ' The failed load leaves the list empty, and formatting an empty cell yields the
                ' empty string rather than an error.
                Assert.AreEqual(0, l.Controls.OfType(Of ComboBox).Single().Items.Count)
                Assert.AreEqual("", l.C1EditorFormat(Nothing, ""), "leere Zelle")
            End Using
            ' The error is logged into fenlaVioErrorLog.log in the folder that was passed to Init.
            StringAssert.Contains("SqliteException", File.ReadAllText(Path.Combine(leer, "fenlaVioErrorLog.log")))
            Assert.AreEqual(0, srv(True, False).Length)

            File.Copy(Path.Combine(Ordner, "Personal.db"), Path.Combine(leer, "Personal.db"))
            ' Once the file exists the server reads again instead of keeping the empty result; the
            ' counts 2 and 1 match the wage-type cases with the same two flags.
            Assert.AreEqual(2, srv(True, False).Length, "nach dem Fehler neu geladen")
            Assert.AreEqual(1, srv(False, False).Length, "andere Anzeigeart")
        Finally
            ' Runs even when an assertion fails, so later tests get a server and an initialisation
            ' for the main folder again.
            Servers.clsDBSrv.DBSrv.Dispose()
            Dim init As New clsFenlaVioInit(Ordner, "", False)
        End Try
    End Sub

    <Test>
    Public Sub Abteilung_FuellenMitUndOhneAlleUndFalscherPfad()
        Using c As New bnNETcboAbteilung
            ' Any casing of 'alle' puts the 'alle' entry first; departments come in order of their
            ' number, 1 before 12, although 12 was inserted first.
            Assert.IsTrue(c.bnFill(Path.Combine(Ordner, "Journale.db"), "ALLE"))
            CollectionAssert.AreEqual({"alle", "(1) Lager", "(12) Verkauf"}, c.Items)
            Assert.IsTrue(c.bnFill(Path.Combine(Ordner, "Journale.db"), ""))
            CollectionAssert.AreEqual({"(1) Lager", "(12) Verkauf"}, c.Items)
            ' The default number is read from GLOBAL_ABTNR in the Grunddaten database, 12, whose
            ' item text is '(12) Verkauf'.
            c.bnAbteilungsnummer = c.bnsetDefaultAbtNr("", Ordner, "", "False", "")
            Assert.AreEqual("Verkauf", c.bnAbteilungsBezeichnung, "GLOBAL_ABTNR aus den Grunddaten")
            Dim ergebnis As Boolean = True
            ' A missing file leads to one message, a False result and the earlier two items left
            ' in place.
            Assert.AreEqual(1, MessageBoxTitel(Sub() ergebnis = c.bnFill(Path.Combine(Ordner, "fehlt.db"), "")).Count)
            Assert.IsFalse(ergebnis)
            Assert.AreEqual(2, c.Items.Count, "die alte Liste bleibt")
        End Using
    End Sub

    <Test>
    Public Sub StatusProxy_ListenMitBenutzerStatusUndSortierung()
        Dim proxy As New StatusProxy
        ' Before Initialize the lists are empty, not Nothing.
        Assert.AreEqual(0, proxy.ListeFüllenProjekt().Count, "vor Initialize leer")
        proxy.Initialize()
        Dim projekt As List(Of Auftragsstatus) = proxy.ListeFüllenProjekt()
        ' The user-defined row of Projektstatus hangs below the status whose number is in its
        ' second column, 3000, with its own number 101.
        Dim erhalten As Auftragsstatus = projekt.Single(Function(s) s.Nummer = 3000)
        Assert.AreEqual(3, erhalten.SubStatus(0).SortIndex, "ProjSort1 aus den Grunddaten")
        Assert.AreEqual(12, erhalten.SubStatus(1).SortIndex, "ProjSort2 fehlt: Vorgabe")
        Dim eigen As Auftragsstatus = erhalten.SubStatus.Single(Function(s) s.Benutzerdefiniert)
        Assert.AreEqual("Auftrag mündlich", eigen.Bezeichnung)
        Assert.AreEqual(101, eigen.Nummer)
        Assert.AreEqual(8, eigen.StatusOriginal)

        Dim regie As List(Of Auftragsstatus) = proxy.ListeFüllenRegie()
        Dim eigenRegie As Auftragsstatus = regie.SelectMany(Function(s) s.SubStatus).Single(Function(s) s.Benutzerdefiniert)
        Assert.AreEqual("Wartet auf Material", eigenRegie.Bezeichnung)
        Assert.AreEqual(3, eigenRegie.StatusOriginal)
        ' REGSort1 holds 'x', which is not a number, so the first predefined Regie entry keeps its
        ' default sort index 6.
        Assert.AreEqual(6, regie.SelectMany(Function(s) s.SubStatus).First(Function(s) Not s.Benutzerdefiniert).SortIndex, "REGSort1 keine Zahl: Vorgabe")
    End Sub
End Class
