Public Class EmplacementsTests

    <Fact>
    Public Sub UneCleNommeeEtUneCleNumerotee_DonnentChacuneLeurFichier()
        Dim journal As String = "", preferences As String = ""
        fctNavigationGenerale.EmplacementDuFichier(eFichier.eBP_Log, journal)
        fctNavigationGenerale.EmplacementDuFichier("22", preferences)
        Assert.EndsWith("\tools\log\BP_evenements.log", journal)
        Assert.EndsWith("\tools\lst\lst_Preferences.bpf", preferences)
        Assert.StartsWith(Dossier, journal)
        Assert.True(File.Exists(preferences))
    End Sub

    <Fact>
    Public Sub UneCleAbsente_DonneLeSeulDossierDuProgramme()
        Dim chemin As String = ""
        fctNavigationGenerale.EmplacementDuFichier("99999", chemin)
        Assert.Equal(Dossier, chemin)
    End Sub

End Class
