Imports System.Globalization
Imports System.Threading
Imports ALVEDOR.Common.Controls.fenlaVioControls.fenlaVioVorgangsstatus

''' <summary>
''' Controls whose results follow from their own properties: the SQL text of a Vorgangsstatus, the
''' month picker's dates and the department number read from the item text.
''' </summary>
<TestFixture>
Public Class SteuerelementeTests

    <SetUp>
    Public Sub Init()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
    End Sub

    <Test>
    Public Sub Vorgangsstatus_SqlCommandFuerDieDreiArten()
        Dim projekt As New Vorgangsstatus(AnzeigeArt.Projekt) With {.AStatus = New List(Of Integer) From {3000, 3100}, .BStatus = New List(Of Integer) From {7000}}
        ' Projekt joins AAuftragStatus and BAuftragStatus with OR; Regie uses only B, an empty
        ' choice gives the empty string, and Wartung quotes each value and ends without a space.
        Assert.AreEqual(" AND (AAuftragStatus IN ( 3000 , 3100)  OR BAuftragStatus IN ( 7000 )) ", projekt.SqlCommand)
        Dim regie As New Vorgangsstatus(AnzeigeArt.Regie) With {.BStatus = New List(Of Integer) From {7000}}
        Assert.AreEqual(" AND (BAuftragStatus IN ( 7000 )) ", regie.SqlCommand)
        Assert.AreEqual("", New Vorgangsstatus(AnzeigeArt.Regie).SqlCommand, "nichts gewählt")
        Dim wartung As New Vorgangsstatus(AnzeigeArt.Wartung) With {.AStatus = New List(Of Integer) From {1, 4}}
        Assert.AreEqual(" AND (WartAuftraege.Status IN ( '1' , '4'))", wartung.SqlCommand)
        Assert.AreEqual("", New Vorgangsstatus(AnzeigeArt.Wartung).SqlCommand)
    End Sub

    <Test>
    Public Sub MonthPicker_DatumstexteMitUndOhneAlle()
        Using m As New fenlaVioMonthPicker
            m.bnYear = 2024
            m.bnMonth = 2
            ' Dates are written without leading zeros; February 2024 ends on the 29th, and the SQL
            ' form is month first between hash signs.
            Assert.AreEqual("1.2.2024", m.bnDateBegin)
            Assert.AreEqual("29.2.2024", m.bnDateEnd, "Schaltjahr")
            Assert.AreEqual("#02/01/2024#", m.bnDateBeginAsSQL)
            Assert.AreEqual("#02/29/2024#", m.bnDateEndAsSQL)
            m.bnShowAll = True
            ' With 'alle' allowed, month 0 spans the whole year; without it the same month gives
            ' January.
            m.bnMonth = 0
            Assert.AreEqual("1.1.2024", m.bnDateBegin)
            Assert.AreEqual("#12/31/2024#", m.bnDateEndAsSQL)
            m.bnShowAll = False
            Assert.AreEqual("31.1.2024", m.bnDateEnd, "ohne <alle> der Januar")
        End Using
    End Sub

    <Test>
    Public Sub Abteilung_NummerUndBezeichnungAusDemText()
        Using c As New bnNETcboAbteilung
            c.Items.AddRange({"alle", "(12) Verkauf", "(1) Lager"})
            c.bnAbteilungsnummer = "1"
            ' Number 1 must select '(1) Lager', although '(12) Verkauf' also starts with '(1';
            ' 'alle' gives an empty number and the description 'alle'.
            Assert.AreEqual("1", c.bnAbteilungsnummer, "(1) und nicht (12)")
            Assert.AreEqual("Lager", c.bnAbteilungsBezeichnung)
            c.bnAbteilungsnummer = "12"
            Assert.AreEqual("Verkauf", c.bnAbteilungsBezeichnung)
            c.bnAbteilungsnummer = "alle"
            Assert.AreEqual("", c.bnAbteilungsnummer)
            Assert.AreEqual("alle", c.bnAbteilungsBezeichnung)
        End Using
    End Sub
End Class
