''' <summary>
''' Covers what the window takes from and gives back to its working folder: the ini written on close
''' and read on the next open, and ini rules that change what the texture converter gets. It also
''' covers the shared PreserveFile pattern table, presets and control coupling, falling back when an
''' archiver in bin is missing, the About topics from the readme, and a translate file. Each test
''' starts from NovaPasta, so relative paths such as NomeIni resolve in that fresh folder.
''' </summary>
Public Class ConfiguracaoTests
    <Fact>
    Sub FecharGravaIniQueAProximaAberturaLe()
        Dim pasta = NovaPasta()
        MkDir(pasta & "bak")
        ' Everything from the 80-character = line down is kept word for word on close. The
        ' settings above it are rewritten.
        File.WriteAllText(NomeIni, "Last_Folder = velho\" & vbNewLine & "Multitask = 2" & vbNewLine & StrDup(80, "=") & vbNewLine & "SKIP_FILE = a.dds" & vbNewLine & "[COMMON]" & vbNewLine)
        File.WriteAllText("Warning.txt", "aviso")
        ' Five MiB of log is cut to one MiB of text on close, and Warning.txt is deleted.
        File.WriteAllText("Ordenador.log", New String("x"c, 5 * 1024 * 1024))
        Dim f = Janela()
        ' The list ends up with five folders, and the expected file shows only the first four
        ' written, with the ini's old folder first.
        For Each p As String In {"p1\", "p2\", "p3\", "p4\"}
            f.lbPasta.Items.Add(p)
        Next
        ' Index 1 is written as RAR.
        f.selBackup.SelectedIndex = 1
        f.selBackupFolder.Text = pasta & "bak\"
        f.chkBSAmark.Checked = True
        f.chkKeepDataTime.Checked = False
        f.selThreads.Text = "6"
        f.Close()

        Dim linhas = File.ReadAllLines(NomeIni)
        Assert.Equal({"Last_Folder = velho\", "Last_Folder = p1\", "Last_Folder = p2\", "Last_Folder = p3\", "Backup = RAR = " & pasta & "bak\", "BSA = 标记 ", "Keep_DateTime = False", "Multitask = 6", StrDup(80, "="), "SKIP_FILE = a.dds", "[COMMON]"}, linhas)
        Assert.False(File.Exists("Warning.txt"))
        Assert.Equal(1024 * 1024, File.ReadAllText("Ordenador.log").Length)

        ' A fresh instance proves the values come from the ini. chkBSAcompress stays off because
        ' only the mark word was saved.
        f = Janela()
        Assert.Equal(4, f.lbPasta.Items.Count)
        Assert.Equal("velho\", f.lbPasta.Text)
        Assert.Equal(1, f.selBackup.SelectedIndex)
        Assert.Equal(pasta & "bak\", f.selBackupFolder.Text)
        Assert.True(f.chkBSAmark.Checked)
        Assert.False(f.chkBSAcompress.Checked)
        Assert.False(f.chkKeepDataTime.Checked)
        Assert.Equal("6", f.selThreads.Text)
        Assert.Equal(6, f.MTQ)
    End Sub

    <Fact>
    Sub RegrasDoIniMudamOQueOConversorRecebe()
        Dim pasta = NovaPasta()
        MkDir(pasta & "mod") : MkDir(pasta & "mod\Textures") : MkDir(pasta & "mod\Textures\sky") : MkDir(pasta & "bak")
        For Each nome As String In {"top", "plain", "common", "other", "own", "sky\cloud"}
            FazerDDS(pasta & "mod\Textures\" & nome & ".dds", SemAlfa)
        Next
        ' The rules combine global lines, (max) and (min) prefixes, a trailing // comment,
        ' [COMMON], and per-game sections.
        File.WriteAllText(NomeIni, String.Join(vbNewLine, {"Last_Folder = " & pasta & "mod\", "Backup = 7z = " & pasta & "bak\",
            "SKIP_FILE = top.dds", "SKIP_FOLDER = textures\sky", "(max) SKIP_FILE = plain.dds", "(min) SET_NOMIPMAP = plain.dds // comment",
            "[COMMON]", "SKIP_FILE = common.dds", "[辐射3]", "SKIP_FILE = other.dds", "[上古卷轴4：湮没]", "SET_ICON16X16 = own.dds"}))
        Dim f = Janela()
        ' Choosing the game named in the last section applies its rules and not those of the other
        ' game's section.
        f.selGame.Text = "上古卷轴4：湮没"

        f.btStart.PerformClick()

        ' Skipped by name, by [COMMON] and by folder, so they never reach the log.
        Assert.DoesNotContain("top.dds", f.txtLog.Text)
        Assert.DoesNotContain("common.dds", f.txtLog.Text)
        Assert.DoesNotContain("cloud.dds", f.txtLog.Text)
        ' Here the (min) rule took effect and the (max) skip did not. other.dds gets the full
        ' chain from 64 down to 1, which is 7 levels, because its section belongs to another game.
        ' own.dds is scaled to 16x16, which gives 5 levels.
        Assert.Contains("plain.dds" & vbNewLine & " ... R8G8B8 64x64 1 mipmaps => DXT1 64x64 1 mipmaps", f.txtLog.Text)
        Assert.Contains("other.dds" & vbNewLine & " ... R8G8B8 64x64 1 mipmaps => DXT1 64x64 7 mipmaps", f.txtLog.Text)
        Assert.Contains("own.dds" & vbNewLine & " ... R8G8B8 64x64 1 mipmaps => DXT1 16x16 5 mipmaps", f.txtLog.Text)
    End Sub

    <Fact>
    Sub PadroesDeArquivoPreservado()
        ' The table is shared and static, so it is reset at the start and at the end.
        Ordenador.PreserveFile.PreserveReset()
        For Each regra As String In {"textures\a\full.dds", "name.dds", "textures\sky*.dds", "tex_*.dds", "*part*", "textures\folder\", "ab*ba"}
            Ordenador.PreserveFile.PreserveAdd(regra, "preserve")
        Next
        Dim preservado = Function(arquivo As String) Ordenador.PreserveFile.ChkPreserve(arquivo).preserve
        Assert.True(preservado("TEXTURES\A\FULL.DDS"))
        ' A rule with folders is anchored at the start of the path, while a bare name matches in
        ' any folder. Matching ignores case.
        Assert.False(preservado("other\textures\a\full.dds"))
        Assert.True(preservado("x\y\Name.dds"))
        Assert.True(preservado("textures\sky\blue.dds"))
        Assert.False(preservado("meshes\textures\sky.dds"))
        Assert.True(preservado("x\TEX_01.dds"))
        Assert.False(preservado("x\tex_01.tga"))
        Assert.True(preservado("x\my_part_1.dds"))
        Assert.True(preservado("textures\folder\deep\x.dds"))
        ' Pattern "ab*ba" needs "ab" and "ba" without overlap, so "aba" fails and "abba" passes.
        Assert.False(preservado("aba"))
        Assert.True(preservado("abba"))
        Assert.False(preservado("textures\b.dds"))

        Ordenador.PreserveFile.PreserveReset()
        ' For overlapping rules, the later match decides in both pairs. r5g6b5 clears r8g8b8, and
        ' 256 replaces 512 for x.dds, while y.dds keeps r8g8b8.
        Ordenador.PreserveFile.PreserveAdd("*.dds", "r8g8b8")
        Ordenador.PreserveFile.PreserveAdd("x.dds", "r5g6b5")
        Ordenador.PreserveFile.PreserveAdd("*.dds", "maxsize512")
        Ordenador.PreserveFile.PreserveAdd("x*", "maxsize256")
        Dim r = Ordenador.PreserveFile.ChkPreserve("t\x.dds")
        Assert.True(r.r5g6b5)
        Assert.False(r.r8g8b8)
        Assert.Equal(256, r.maxsize)
        Assert.True(Ordenador.PreserveFile.ChkPreserve("t\y.dds").r8g8b8)
        Ordenador.PreserveFile.PreserveReset()
    End Sub

    <Fact>
    Sub PredefinicoesESeletores()
        NovaPasta()
        Dim f = Janela()
        f.selPreset.SelectedIndex = 2
        Assert.True(f.chkMipmaps.Checked And f.chkPattern.Checked And f.chkResize.Checked And f.chkRepeted.Checked)
        Assert.Equal(0, f.selResize.SelectedIndex)
        Assert.True(f.SelPattern.Enabled And f.selResize.Enabled)
        Assert.Equal("", f.Warnings1.Text)
        f.selPreset.SelectedIndex = 0
        Assert.False(f.chkMipmaps.Checked Or f.chkPattern.Checked Or f.chkResize.Checked)
        Assert.False(f.selMipmaps.Enabled Or f.SelPattern.Enabled Or f.selResize.Enabled)

        f.chkDXT1a.Checked = False
        Assert.False(f.SelDXT1a.Enabled)
        f.chkDXT1a.Checked = True
        Assert.True(f.SelDXT1a.Enabled)
        f.SelDXT3.SelectedIndex = 0
        Assert.StartsWith("DXT5 has a graduation", f.Warnings1.Text)

        f.selThreads.Text = "12"
        ' Thread counts above 8 are cut to 8. Text that is not a number gives MTQ 1.
        Assert.Equal("8", f.selThreads.Text)
        f.selThreads.Text = "x"
        Assert.Equal(1, f.MTQ)

        Assert.False(f.chkAlphaError.Enabled)
        ' Label3 has no public click, so OnClick is invoked through reflection to raise Click as a
        ' mouse click would.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f.Label3, {EventArgs.Empty})
        Assert.True(f.chkAlphaError.Enabled)
    End Sub

    <Fact>
    Sub CopiaDeSegurancaUsaOArquivadorPresente()
        NovaPasta()
        Dim f = Janela()
        ' Without rar.exe, choosing RAR falls back to index 0 and backup stays on. With 7z.exe
        ' gone as well, backup cannot be turned on and the selector is disabled.
        Kill("bin\rar.exe")
        f.selBackup.SelectedIndex = 0
        f.selBackup.SelectedIndex = 1
        Assert.Equal(0, f.selBackup.SelectedIndex)
        Assert.True(f.chkBackup.Checked)
        Kill("bin\7z.exe")
        f.chkBackup.Checked = False
        f.chkBackup.Checked = True
        Assert.False(f.chkBackup.Checked)
        Assert.False(f.selBackup.Enabled)
    End Sub

    <Fact>
    Sub SobreListaOsTopicosDoLeiame()
        NovaPasta()
        Dim f = Janela()
        Assert.Equal({"Ordenador", "Textures", "BSA", "Other", "Ordenador.ini"}, f.lstAbout.Items.Cast(Of String)().ToArray())
        f.lstAbout.SelectedIndex = 2
        Assert.StartsWith("Tick BSA to list the archives", f.txtAbout.Text)
        ' Only the chosen topic's text is shown, without the separator lines or the following
        ' topics.
        Assert.DoesNotContain("----", f.txtAbout.Text)
        Assert.DoesNotContain("Backup:", f.txtAbout.Text)
    End Sub

    <Fact>
    Sub TraducaoTrocaOsTextosEmOrdem()
        NovaPasta()
        MkDir("translate")
        ' Thirty-nine numbered lines, so each assertion shows which line number lands on which
        ' control.
        File.WriteAllLines("translate\translate.txt", Enumerable.Range(1, 39).Select(Function(n) "L" & n))
        Dim f = Janela()
        Assert.StartsWith("L1 - ", f.Text)
        Assert.Equal("L7", f.chkTEX.Text)
        Assert.Equal("L21", f.SelDXT1a.Items(1))
        Assert.Equal("L22", f.SelDXT1c.Items(2))
        Assert.Equal("L25", f.SelPattern.Items(1))
        Assert.Equal("L30", f.selResize.Items(4))
        Assert.Equal("L36", f.btStart.Text)
        Assert.Equal("L39", f.txtDone)
    End Sub

    <Fact>
    Sub BotoesAbremIniLogEPastaDeCopias()
        NovaPasta()
        Dim f = Janela()
        f.selBackupFolder.Text = "bin\"
        ' Only checks that opening the ini, the log and the backup folder raises no exception;
        ' bin\ is an existing folder.
        f.Button1.PerformClick()
        f.Button2.PerformClick()
        f.Button3.PerformClick()
    End Sub
End Class
