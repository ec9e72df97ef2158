Public Class IdiomaTestes

    <Fact>
    Public Sub InsereBandeirasCarregaAPastaDoIdiomaOuAPadrao()
        Dim lista As New ImageList
        Dim outra As New ImageList

        InsereBandeiras(_IdiomaPadrao, lista)
        InsereBandeiras(Application.StartupPath & "\ausente\xx.xml", outra)

        Assert.Contains("br", lista.Images.Keys.Cast(Of String))
        Assert.Equal(lista.Images.Keys.Cast(Of String), outra.Images.Keys.Cast(Of String))
    End Sub

    <Fact>
    Public Sub AchaBandeiraIgnoraACaixaESenaoDaOIconeDeIdioma()
        Dim lista As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit}
        For Each cor In {Color.Red, Color.Green}
            Dim bandeira As New Bitmap(16, 16)
            Graphics.FromImage(bandeira).Clear(cor)
            lista.Images.Add(If(cor = Color.Red, "us", "br"), bandeira)
        Next

        Dim achada As Bitmap = AchaBandeira(lista, "BR")
        Dim icone As Bitmap = AchaBandeira(lista, "xx")

        Assert.Equal(Color.Green.ToArgb, achada.GetPixel(0, 0).ToArgb)
        Assert.NotNull(icone)
        Assert.Equal(0, icone.GetPixel(0, 0).A)
    End Sub

    <Fact>
    Public Sub LocalizaIdiomaETextosDoArquivo()
        Dim arquivo = ArquivoIdioma("<tela><control name='Nome' text='Primeiro' /><control name='NOME' text='Segundo' /></tela>")

        Assert.Equal("BR", LocalizarIdioma(_IdiomaPadrao))
        Assert.Equal("EN", LocalizarIdioma(arquivo & ".ausente"))
        Assert.Equal("Primeiro", TraduzirTextosInformado(arquivo, "Tela", "nome"))
        Assert.Equal("", TraduzirTextosInformado(arquivo, "Tela", "outro"))
        Assert.Equal("Primeiro", LerArquivoXML(arquivo, "tela", "nome"))
        Assert.Equal("", LerArquivoXML(arquivo, "tela", "outro"))
    End Sub

End Class
