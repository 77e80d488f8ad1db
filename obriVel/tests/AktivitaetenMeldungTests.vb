''' <summary>
''' Checks that EinschränkungArtAbPrio pairs a listed Art with the priority at the same index in
''' EinschränkungArtenPrios. It falls back to 99 when that entry is missing or not numeric, or when
''' the Art is not listed.
''' </summary>
<TestFixture>
Public Class AktivitaetenMeldungTests

    <Test>
    Public Sub EinschränkungArtAbPrio_NimmtDiePrioMitGleichemIndexSonst99()
        Dim m As New AktivitaetenMeldung With {.EinschränkungArten = {"3", "7", "9"}, .EinschränkungArtenPrios = {"54", "x"}}
        Assert.AreEqual(54, m.EinschränkungArtAbPrio("3"))
        Assert.AreEqual(99, m.EinschränkungArtAbPrio("7"), "Prio ist keine Zahl")
        Assert.AreEqual(99, m.EinschränkungArtAbPrio("9"), "keine Prio an diesem Index")
        Assert.AreEqual(99, m.EinschränkungArtAbPrio("4"), "Art nicht gelistet")
    End Sub
End Class
