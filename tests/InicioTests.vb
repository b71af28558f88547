''' <summary>
''' Checks startup and the external tools. The application's main-form hook must reuse the window
''' Janela showed, and the label must carry the version. A second copy started with mono from the
''' test folder, given a folder with a space in its name, must print that folder's Warning.txt.
''' FerramentasTests calls TestarExecutavel directly on the copied bin tools.
''' </summary>
Public Class InicioTests
    <Fact>
    Sub JanelaAbreComAutoTesteAprovado()
        Dim pasta = NovaPasta()
        File.WriteAllText("Warning.txt", "aviso" & vbLf)
        Dim f = Janela()
        Dim aplicacao = Ordenador.My.MyProject.Application
        Dim protegido = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' OnCreateMainForm is protected, so it is reached through reflection. MainForm must then
        ' be the same default instance, not a new Form1.
        aplicacao.GetType().GetMethod("OnCreateMainForm", protegido).Invoke(aplicacao, Nothing)
        Assert.Same(f, GetType(ApplicationServices.WindowsFormsApplicationBase).GetProperty("MainForm", protegido).GetValue(aplicacao))
        Assert.True(f.Visible)
        Assert.NotNull(f.btStart.Image)
        Assert.NotNull(f.Icon)
        ' Only the first five characters of the assembly version follow the label text.
        Assert.Equal("优化材质 " & Strings.Left(Ordenador.My.MyProject.Application.Info.Version.ToString, 5), f.Warnings1.Text)

        ' Started from another folder and given one whose name has a space, the program works in
        ' that one: its Warning.txt reaches notepad, which prints it.
        Dim outra = pasta & "meu mod\"
        FileIO.FileSystem.CopyDirectory(pasta & "bin", outra & "bin")
        File.WriteAllText(outra & "Warning.txt", "aviso" & vbLf)
        Dim info As New ProcessStartInfo("mono", "Ordenador.exe """ & Replace(outra, "\", "/") & """")
        info.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using programa As Process = Process.Start(info)
            ' Waits at most 60 seconds so a stuck copy cannot hang the run. The program is then
            ' killed because it stays open, and the line read lacks its LF.
            Dim linha = programa.StandardOutput.ReadLineAsync()
            linha.Wait(60000)
            programa.Kill()
            Assert.Equal("aviso", linha.Result)
        End Using
    End Sub
End Class

Public Class FerramentasTests
    <Fact>
    Sub AutoTesteAcusaFerramentaAusenteOuFalha()
        NovaPasta()
        Assert.True(Ordenador.Devices.TestarExecutavel("adpdds", False))
        Assert.True(Ordenador.Devices.TestarExecutavel("7z", False))
        Assert.True(Ordenador.Devices.TestarExecutavel("RAR", False))
        ' A successful self-test leaves none of its scratch files in bin.
        Assert.False(File.Exists("bin\test.dds") Or File.Exists("bin\test.7z") Or File.Exists("bin\test.bmp"))
        Kill("bin\rar.exe")
        Assert.False(Ordenador.Devices.TestarExecutavel("rar", False))
        File.WriteAllText("bin\7z.exe", "#!/bin/sh" & vbLf & "exit 0" & vbLf)
        Assert.False(Ordenador.Devices.TestarExecutavel("7z", False))
        Assert.False(Ordenador.Devices.TestarExecutavel("zip", False))
    End Sub
End Class
