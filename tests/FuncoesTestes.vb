Public Class FuncoesTestes

    <Fact>
    Public Sub GerarLogEscreveAoLadoDoProgramaERecomecaPassadoOLimite()
        Dim log As String = IO.Path.Combine(Application.StartupPath, Application.ProductName & ".log")
        IO.File.Delete(log)

        GerarLog("primeira")
        Assert.Contains("]primeira", IO.File.ReadAllText(log))

        IO.File.WriteAllText(log, New String("x"c, 500001))
        GerarLog("depois")

        Dim texto As String = IO.File.ReadAllText(log)
        Assert.DoesNotContain("x", texto)
        Assert.Contains("]depois", texto)
    End Sub

End Class
