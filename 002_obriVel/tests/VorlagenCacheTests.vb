<TestFixture>
Public Class VorlagenCacheTests

    <Test>
    Public Sub VorlageIsValid_GiltFuerIntervallPlusDreiMinuten()
        Dim cache As New VorlagenCache
        cache.AddNewVorlage(New AktivitaetenVorlage With {.BenutzerID = "AB", .AktualisiertAm = Date.Now.AddMinutes(-12)})
        cache.AddNewVorlage(New AktivitaetenVorlage With {.BenutzerID = "CD", .AktualisiertAm = Date.Now.AddMinutes(-14)})
        Assert.IsTrue(cache.VorlageIsValid("AB", 10))
        Assert.IsFalse(cache.VorlageIsValid("CD", 10))
        Assert.IsFalse(cache.VorlageIsValid("XY", 10), "nicht im Cache")
    End Sub

    <Test>
    Public Sub UpdateExistingVorlage_ErsetztNurDieVorlageDesBenutzers()
        Dim cache As New VorlagenCache
        Dim ab As New AktivitaetenVorlage With {.BenutzerID = "AB"}
        cache.AddNewVorlage(ab)
        cache.AddNewVorlage(New AktivitaetenVorlage With {.BenutzerID = "CD"})
        Dim neu As New AktivitaetenVorlage With {.BenutzerID = "CD", .Aktualisiert = True}
        cache.UpdateExistingVorlage(neu)
        Assert.AreSame(ab, cache.getVorlage("AB"))
        Assert.AreSame(neu, cache.getVorlage("CD"))
    End Sub

    <Test>
    Public Sub getVorlage_UnbekannterBenutzerGibtLeereVorlageOhneSieAufzunehmen()
        Dim cache As New VorlagenCache
        Dim v As AktivitaetenVorlage = cache.getVorlage("XY")
        Assert.IsNotNull(v)
        Assert.AreEqual("", v.BenutzerID)
        Assert.IsFalse(cache.VorlageExists("XY"))
    End Sub
End Class
