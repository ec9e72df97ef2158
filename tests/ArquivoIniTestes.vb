Public Class ArquivoIniTestes

    <Fact>
    Public Sub SalvarParametroGuardaConfigEIdiomaAoLadoDoPrograma()
        IO.File.Delete(ArquivoConfiguracao)

        SalvarParametro("Config", "Intervalo", "10")
        SalvarParametro("Idioma", "Arquivo", "português.xml")

        Assert.Equal("10", LerChave("Intervalo"))
        Assert.Equal("português.xml", LerIdioma("Arquivo"))
        Assert.Equal("", LerIdioma("Intervalo"))
        Assert.True(IO.File.Exists(IO.Path.Combine(Application.StartupPath, "autoclique.ini")))
    End Sub

    <Fact>
    Public Sub ReadIniDaOPadraoEWriteIniSubstituiOValor()
        Dim arquivo As String = IO.Path.GetTempFileName()

        WriteIni(arquivo, "Config", "Tecla", "F6")
        WriteIni(arquivo, "Config", "Tecla", "F7")

        Assert.Equal("F7", ReadIni(arquivo, "config", "TECLA", "nada"))
        Assert.Single(IO.File.ReadAllLines(arquivo), Function(linha) linha.StartsWith("Tecla="))
        Assert.Equal("nada", ReadIni(arquivo, "Config", "Ausente", "nada"))
        Assert.Equal("nada", ReadIni(arquivo & ".ausente", "Config", "Tecla", "nada"))
    End Sub

    <Fact>
    Public Sub CheckFilePrefereACopiaDaVirtualStore()
        Dim pasta As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Dim virtualStore As String = pasta & "\VirtualStore\Program Files (x86)\" & Application.ProductName & "\"

        Assert.Equal(pasta & "\a.ini", CheckFile(pasta, "a.ini"))
        Assert.Equal(pasta & "\a.ini", CheckFile(pasta & "\", "a.ini"))

        IO.Directory.CreateDirectory(virtualStore)
        IO.File.WriteAllText(virtualStore & "a.ini", "")

        Assert.Equal(virtualStore & "a.ini", CheckFile(pasta, "a.ini"))
    End Sub

End Class
