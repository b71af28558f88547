''' <summary>
''' Runs the texture pass on a mod folder from PrepararMod and checks the log, the freed-byte
''' totals, junk removal, and 7z or RAR backups of the originals. It also checks Stop mid-run, the
''' parameter string built from the controls, the folder dialog's handling of game and Textures
''' folders, and the recent folder list. Backup is always on here, and the backup folder sits beside
''' the mod in the working folder.
''' </summary>
Public Class TexturasTests
    ''' <summary>A mod folder with a few textures of different kinds and junk, and a backup folder.</summary>
    Private Function PrepararMod(ByVal f As Ordenador.Form1, ByVal pasta As String) As String
        Dim mods As String = pasta & "mod\"
        ' plain needs converting, graded has gradual alpha, and done is already DXT1. x.dds and
        ' x.tga share a base name, and thumbs.db is junk.
        MkDir(mods) : MkDir(mods & "Textures") : MkDir(mods & "Textures\armor") : MkDir(pasta & "backup")
        FazerDDS(mods & "Textures\plain.dds", SemAlfa)
        FazerDDS(mods & "Textures\armor\graded.dds", AlfaGradual)
        FazerDDS(mods & "Textures\done.dds", Otimizada)
        FazerDDS(mods & "Textures\x.dds", Otimizada)
        FileCopy(mods & "Textures\plain.dds", mods & "Textures\x.tga")
        File.WriteAllText(mods & "Textures\armor\thumbs.db", "junk")
        f.lbPasta.Items.Add(mods)
        f.lbPasta.SelectedIndex = 0
        f.selBackupFolder.Text = pasta & "backup\"
        f.chkBackup.Checked = True
        Return mods
    End Function

    <Fact>
    Sub OtimizaTexturasRegistraELimpa()
        Dim pasta = NovaPasta()
        Dim f = Janela()
        Dim mods = PrepararMod(f, pasta)
        ' Index 0 writes a .7z backup and index 1 a .rar one.
        f.selBackup.SelectedIndex = 0
        Dim antes As Long = FileLen(mods & "Textures\plain.dds")

        f.btStart.PerformClick()

        Assert.Contains("plain.dds" & vbNewLine & " ... R8G8B8 64x64 1 mipmaps => DXT1 64x64 7 mipmaps", f.txtLog.Text)
        Assert.Contains("Textures\armor\graded.dds" & vbNewLine & " ... A8R8G8B8 64x64 1 mipmaps => DXT5", f.txtLog.Text)
        Assert.Contains("Textures\armor\thumbs.db" & vbNewLine & " ... removed", f.txtLog.Text)
        Assert.Contains("x.tga", f.txtLog.Text)
        ' A texture that is already optimized is neither logged nor backed up.
        Assert.DoesNotContain("done.dds", f.txtLog.Text)
        Assert.True(FileLen(mods & "Textures\plain.dds") < antes)
        Assert.False(File.Exists(mods & "Textures\armor\thumbs.db"))
        Assert.Equal(f.Free, CLng(f.txtFree.Text))
        Assert.Contains(" - " & Format(f.Free, "#,##0") & " = ", f.txtLog.Text)
        Assert.Matches("Len: [0-9,]+ - [0-9,]+ = [0-9,]+ bytes", f.txtLog.Text)
        Dim arquivo As String = Assert.Single(Directory.GetFiles(pasta & "backup", "*.7z"))
        ' The removed junk is inside the backup, stored with forward slashes.
        Assert.Contains("textures/armor/thumbs.db", SeteZip("l """ & arquivo & """"))
        Assert.Contains("Backup file: " & pasta & "backup\", f.txtLog.Text)
        Assert.False(Directory.Exists("tmp"))
        Assert.StartsWith(f.txtLog.Text, File.ReadAllText("Ordenador.log"))

        ' A second Start leaves the log view and re-enables the settings tabs.
        f.btStart.PerformClick()
        Assert.False(f.grpLog.Visible)
        Assert.True(f.TabControl1.Enabled)
    End Sub

    <Fact>
    Sub CopiaDeSegurancaGuardaOsOriginais()
        Dim pasta = NovaPasta()
        Dim f = Janela()
        Dim mods = PrepararMod(f, pasta)
        f.selBackup.SelectedIndex = 1
        Dim original As Byte() = File.ReadAllBytes(mods & "Textures\armor\graded.dds")

        f.btStart.PerformClick()

        Dim arquivo As String = Assert.Single(Directory.GetFiles(pasta & "backup", "*.rar"))
        Assert.Contains("Backup file: " & pasta & "backup\" & Path.GetFileName(arquivo), f.txtLog.Text)
        SeteZip("x -o" & pasta & "aberto """ & arquivo & """")
        Assert.Equal(original, File.ReadAllBytes(pasta & "aberto/textures/armor/graded.dds"))
        Assert.True(File.Exists(pasta & "aberto/textures/armor/thumbs.db"))
        ' Only files that were changed or removed are stored, with their original bytes.
        Assert.False(File.Exists(pasta & "aberto/textures/done.dds"))
        Assert.False(Directory.Exists("tmp"))
    End Sub

    <Fact>
    Sub PararTerminaDepoisDoArquivoAtual()
        Dim pasta = NovaPasta()
        Dim f = Janela()
        Dim mods = PrepararMod(f, pasta)
        ' A 1 ms timer presses Stop once the run pumps messages. At least one later file must
        ' still be untouched, and the run still ends with its Done! line.
        Dim relogio As New Timer With {.Interval = 1}
        AddHandler relogio.Tick, Sub()
                                     relogio.Stop()
                                     f.btStop.PerformClick()
                                 End Sub
        relogio.Start()

        f.btStart.PerformClick()

        Assert.True(File.Exists(mods & "Textures\armor\thumbs.db") Or File.Exists(mods & "Textures\x.tga"))
        Assert.Contains("Done!", f.txtLog.Text)
    End Sub

    <Fact>
    Sub ParametrosSeguemAsCaixasEListas()
        NovaPasta()
        Dim f = Janela()
        Assert.Equal("201551100100", f.GetParmsOptDDS())
        f.SelDXT3.SelectedIndex = 0
        ' SelDXT3 index 0 changes only the fourth character, from 5 to 3.
        Assert.Equal("201531100100", f.GetParmsOptDDS())
        f.SelDXT1a.SelectedIndex = 0
        f.SelDXT1c.SelectedIndex = 2
        f.chkMipmaps.Checked = False
        f.chkBackup.Checked = False
        f.chkResize.Checked = True
        f.selResize.SelectedIndex = 4
        f.chkPattern.Checked = True
        f.SelPattern.SelectedIndex = 1
        Assert.Equal("105139102110", f.GetParmsOptDDS())
        f.chkDXT1c.Checked = False
        f.chkDXT3.Checked = False
        f.selResize.SelectedIndex = 0
        Assert.Equal("100109102160", f.GetParmsOptDDS())
    End Sub

    <Fact>
    Sub PastaDoJogoLevaAosDados()
        Dim pasta = NovaPasta()
        Dim f = Janela()
        MkDir(pasta & "jogo") : MkDir(pasta & "jogo\Data Files")
        File.WriteAllText(pasta & "jogo\Morrowind.exe", "")
        MkDir(pasta & "velho")
        MkDir(pasta & "mod") : MkDir(pasta & "mod\Textures")
        ' The dialog opens on PData; a timer presses its OK as the user would.
        f.PData = Replace(pasta, "\", "") & "/jogo"
        EscolherNaCaixa(f)
        Assert.Equal(f.PData, f.lbPasta.Text)
        ' A folder holding a game executable and a data subfolder leads to that subfolder, written
        ' with backslashes, and the game is chosen.
        Assert.Equal(Replace(pasta, "/", "\") & "jogo\Data Files\", f.PData)
        Assert.Equal("上古卷轴3：晨风", f.selGame.Text)

        ' Choosing a mod's Textures folder moves up to the mod and ticks textures alone.
        f.chkTEX.Checked = False
        f.PData = Replace(pasta, "\", "") & "/mod/Textures"
        EscolherNaCaixa(f)
        Assert.Equal(Replace(pasta, "/", "\") & "mod\", f.lbPasta.Text)
        Assert.True(f.chkTEX.Checked)

        ' A folder that no longer exists opens the dialog on its nearest parent.
        f.PData = pasta & "velho\sumiu\mais"
        EscolherNaCaixa(f)
        ' A missing path opens on its nearest existing parent. Each OK adds one folder, so three
        ' are listed.
        Assert.EndsWith("velho\", f.PData)
        Assert.Equal(3, f.lbPasta.Items.Count)
    End Sub

    Private Sub EscolherNaCaixa(ByVal f As Ordenador.Form1)
        ' Queued before the click because the dialog blocks until its OK is pressed.
        ResponderCaixa(f, Function(caixa) caixa.AcceptButton)
        f.btFolderSearch.PerformClick()
    End Sub

    <Fact>
    Sub PastaRecenteSobeEReconheceOJogo()
        Dim pasta = NovaPasta()
        Dim f = Janela()
        MkDir(pasta & "jogo") : MkDir(pasta & "jogo\Data")
        File.WriteAllText(pasta & "jogo\Oblivion.exe", "")
        f.lbPasta.Items.Add(pasta & "outro\")
        f.lbPasta.Items.Add(pasta & "jogo\Data\")
        ' Choosing a recent folder moves it to the top and selects it there. The executable beside
        ' Data picks the game.
        f.lbPasta.SelectedIndex = 1
        Assert.Equal(pasta & "jogo\Data\", f.lbPasta.Items(0))
        Assert.Equal(pasta & "outro\", f.lbPasta.Items(1))
        Assert.Equal(0, f.lbPasta.SelectedIndex)
        Assert.Equal("上古卷轴4：湮没", f.selGame.Text)
    End Sub
End Class
