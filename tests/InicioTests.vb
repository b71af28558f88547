Public Class InicioTests
    <Fact>
    Sub JanelaAbreComAutoTesteAprovado()
        NovaPasta()
        File.WriteAllText("Warning.txt", "aviso")
        Dim f = Janela()
        Assert.True(f.Visible)
        Assert.Equal("优化材质 " & Strings.Left(Ordenador.My.MyProject.Application.Info.Version.ToString, 5), f.Warnings1.Text)
    End Sub
End Class
