Public Class DemarrageTests

    <Fact>
    Public Sub Demarrage_AfficheGenese1DansUneFenetreFille()
        Dim f = Principal()
        Dim rtf = FenetreBible(f, "BHS - Genèse 1:1")
        Assert.NotNull(rtf)
        Assert.StartsWith("1 ", rtf.RTF.Text)
        Assert.Contains(vbLf & "2 ", rtf.RTF.Text)
    End Sub

End Class
