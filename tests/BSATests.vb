''' <summary>
''' Exercises the BSA tab end to end: each test builds archives with EscreverBSA in a fresh working
''' folder, opens the window through Preparar with an ini naming that folder and a 7z backup folder,
''' drives the controls, and checks the rewritten file with LerBSA and raw header bytes. The tests
''' cover the listing columns, the select all and none buttons, clearing the mark bit, and
''' optimizing uncompressed and compressed archives. They also check that a broken texture leaves
''' its archive untouched, that an existing .bak survives with backup off, and that identical files
''' are merged and marked.
''' </summary>
Public Class BSATests
    ''' <summary>
    ''' A non-texture entry whose bytes must come back unchanged after any rewrite.
    ''' </summary>
    Private Shared ReadOnly Malha As Byte() = Text.Encoding.ASCII.GetBytes("NIF mesh data, kept as it is")

    Private Function Textura(ByVal pasta As String, ByVal opcoes As String) As Byte()
        ' Always writes to the same t.dds, so each call overwrites the previous texture.
        FazerDDS(pasta & "t.dds", opcoes)
        Return File.ReadAllBytes(Replace(pasta, "\", "/") & "t.dds")
    End Function

    ''' <summary>A folder with the archive, the backup folder and the window set to optimize BSA only.</summary>
    Private Function Preparar(ByVal pasta As String, ByVal ini As String) As Ordenador.Form1
        MkDir(pasta & "jogo") : MkDir(pasta & "backup")
        ' The ini is written before Janela because the new window reads it while loading. The
        ' extra text is appended as further lines.
        File.WriteAllText(NomeIni, "Last_Folder = " & pasta & "jogo\" & vbNewLine & "Backup = 7z = " & pasta & "backup\" & vbNewLine & ini)
        Return Janela()
    End Function

    Private Sub Otimizar(ByVal f As Ordenador.Form1)
        ' Unticking textures leaves the BSA pass as the only work. Ticking chkBSA fills lstBSA, so
        ' index 0 exists only if at least one archive is in the folder.
        f.chkTEX.Checked = False
        f.chkBSA.Checked = True
        f.lstBSA.SetItemChecked(0, True)
        f.btStart.PerformClick()
    End Sub

    <Fact>
    Sub ListaArquivosComTamanhoEFlags()
        Dim pasta = NovaPasta()
        Dim f = Preparar(pasta, "")
        EscreverBSA(pasta & "jogo\Plain.bsa", 3, {"meshes\a.nif"}, {Malha})
        EscreverBSA(pasta & "jogo\Packed.bsa", 7 Or &H80000000, {"meshes\a.nif"}, {Malha})
        EscreverBSA(pasta & "jogo\Other.bsa", &H103, {"meshes\a.nif"}, {Malha})
        ' Not a .bsa, so it is not listed; the count of 3 checks that.
        File.WriteAllText(pasta & "jogo\notes.txt", "")
        f.chkBSA.Checked = True
        ' Sorted here so the checks do not depend on list order. Each line is fixed-width: a
        ' 40-character name, a 13-character right-aligned size with thousands separators, then
        ' flag markers.
        Dim linhas = f.lstBSA.Items.Cast(Of String)().OrderBy(Function(l) l).ToList()
        Assert.Equal(3, linhas.Count)
        Assert.Equal("Other.bsa", Trim(Left(linhas(0), 40)))
        Assert.Equal(Right(Space(13) & Format(FileLen(pasta & "jogo\Other.bsa"), "#,###,###"), 13) & " O  ", Mid(linhas(0), 41))
        Assert.Equal("Packed.bsa", Trim(Left(linhas(1), 40)))
        ' Flags 7 with the top bit end in " CM". Flags 3 show four spaces, and &H103 shows " O  ".
        Assert.EndsWith(" CM", linhas(1))
        Assert.EndsWith("    ", linhas(2))
        Assert.Equal(1, f.TabControl1.SelectedIndex)
    End Sub

    <Fact>
    Sub SelecionarTodosDeixaPreservadosEMarcados()
        Dim pasta = NovaPasta()
        MkDir(pasta & "outro")
        Dim f = Preparar(pasta, "SKIP_FILE = Kept.bsa")
        f.lbPasta.Items.Add(pasta & "outro\")
        f.lbPasta.SelectedIndex = 1
        ' PData stays on the ini's folder even though the list now shows the archives of the
        ' selected outro folder.
        Assert.Equal(pasta & "jogo\", f.PData)
        EscreverBSA(pasta & "outro\A.bsa", 3, {"meshes\a.nif"}, {Malha})
        EscreverBSA(pasta & "outro\Kept.bsa", 3, {"meshes\a.nif"}, {Malha})
        EscreverBSA(pasta & "outro\Marked.bsa", 3 Or &H80000000, {"meshes\a.nif"}, {Malha})
        f.chkBSA.Checked = True
        ' Select all skips the SKIP_FILE name and the archive whose top bit is set, leaving only
        ' A.bsa; Button8 then unticks everything.
        f.Button7.PerformClick()
        Assert.Equal({"A.bsa"}, f.lstBSA.CheckedItems.Cast(Of String)().Select(Function(l) Trim(Left(l, 40))).ToArray())
        f.Button8.PerformClick()
        Assert.Empty(f.lstBSA.CheckedItems)
    End Sub

    <Fact>
    Sub TirarMarcaLimpaOBitDeCima()
        Dim pasta = NovaPasta()
        Dim f = Preparar(pasta, "")
        EscreverBSA(pasta & "jogo\Marked.bsa", 7 Or &H80000000, {"meshes\a.nif"}, {Malha})
        f.chkBSA.Checked = True
        f.lstBSA.SetItemChecked(0, True)
        f.Button9.PerformClick()
        ' Byte 12 holds the flags, so only the top bit went, from 7 Or &H80000000 to 7. The
        ' listing loses its M.
        Assert.Equal(7, BitConverter.ToInt32(File.ReadAllBytes(pasta & "jogo\Marked.bsa"), 12))
        Assert.EndsWith(" C ", CStr(f.lstBSA.Items(0)))
    End Sub

    <Fact>
    Sub ArquivoSemCompressaoEncolhe()
        Dim pasta = NovaPasta()
        Dim f = Preparar(pasta, "")
        Dim original = Textura(pasta, SemAlfa)
        Dim tamanho = EscreverBSA(pasta & "jogo\Plain.bsa", 3, {"textures\plain.dds", "meshes\a.nif"}, {original, Malha})
        ' Header plus the two 16-byte folder records (textures and meshes). These must stay
        ' byte-identical: counts, flags and hashes kept.
        Dim cabecalho = File.ReadAllBytes(pasta & "jogo\Plain.bsa").Take(36 + 2 * 16).ToArray()

        ' Run as on a Windows whose ANSI code page is double-byte (Chinese).
        Dim cultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("zh-CN")
        Try
            Otimizar(f)
        Finally
            ' Restored in Finally because tests run one at a time on shared thread state, so a
            ' leaked culture would change later tests.
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try

        Assert.Equal(cabecalho, File.ReadAllBytes(pasta & "jogo\Plain.bsa").Take(36 + 2 * 16).ToArray())
        Dim lido = LerBSA(pasta & "jogo\Plain.bsa")
        ' Byte 84 of a DDS file is the pixel-format FourCC.
        Assert.Equal("DXT1", Text.Encoding.ASCII.GetString(lido("textures\plain.dds"), 84, 4))
        Assert.Equal(Malha, lido("meshes\a.nif"))
        Assert.True(FileLen(pasta & "jogo\Plain.bsa") < tamanho)
        Assert.Equal(3, BitConverter.ToInt32(File.ReadAllBytes(pasta & "jogo\Plain.bsa"), 12))
        ' The backup keeps the original archive whole, so its size equals what EscreverBSA
        ' returned.
        Assert.Equal(tamanho, FileLen(pasta & "backup\Plain.bsa.000.bak"))
        Assert.Contains("Checking: PLAIN.BSA" & vbCrLf, f.txtLog.Text)
        Assert.Contains("备份: " & pasta & "backup\Plain.bsa.000.bak", f.txtLog.Text)
        Assert.Contains("PLAIN.BSA => 优化 (", f.txtLog.Text)
        Assert.Contains("PLAIN.BSA: textures\plain.dds", f.txtLog.Text)
        Assert.False(Directory.Exists("bsatmp"))

        ' The program reads its own result back: nothing is left to do.
        f.btStart.PerformClick()
        ' The press just above closes the log view and returns to the settings, as in
        ' TexturasTests, so the archive must be ticked again before the second run.
        f.chkBSA.Checked = True
        f.lstBSA.SetItemChecked(0, True)
        f.btStart.PerformClick()
        Assert.Contains("PLAIN.BSA => is already optimized.", f.txtLog.Text)
    End Sub

    <Fact>
    Sub ArquivoComprimidoLidoERefeito()
        Dim pasta = NovaPasta()
        Dim f = Preparar(pasta, "")
        Dim original = Textura(pasta, AlfaGradual)
        ' Flags 7 include bit 4, so both entries are stored as length plus zlib and must come back
        ' that way.
        EscreverBSA(pasta & "jogo\Packed.bsa", 7, {"textures\graded.dds", "meshes\a.nif"}, {original, Malha})

        Otimizar(f)

        Dim lido = LerBSA(pasta & "jogo\Packed.bsa")
        Assert.Equal("DXT5", Text.Encoding.ASCII.GetString(lido("textures\graded.dds"), 84, 4))
        Assert.Equal(Malha, lido("meshes\a.nif"))
        Assert.Equal(7, BitConverter.ToInt32(File.ReadAllBytes(pasta & "jogo\Packed.bsa"), 12))
        Assert.Contains("PACKED.BSA => 优化 (", f.txtLog.Text)
        Assert.True(File.Exists(pasta & "backup\Packed.bsa.000.bak"))
    End Sub

    <Fact>
    Sub TexturaQueNaoAbreFicaComoEstava()
        Dim pasta = NovaPasta()
        Dim f = Preparar(pasta, "")
        ' A texture whose stream breaks partway: stored blocks, then a block of the reserved type.
        Dim original = Textura(pasta, Replace(SemAlfa, "64x64", "512x256"))
        ' Hand-built zlib data: the 4-byte length, header 78 01, then stored blocks (type byte 0,
        ' LEN FFFF, NLEN 0000, 65535 bytes each). p takes 0, 65535 and 131070, so three blocks
        ' carry 196605 bytes, fewer than the texture holds.
        Dim fluxo As New List(Of Byte)(BitConverter.GetBytes(original.Length))
        fluxo.AddRange(New Byte() {&H78, 1})
        For p = 0 To 131070 Step 65535
            fluxo.AddRange(New Byte() {0, &HFF, &HFF, 0, 0})
            fluxo.AddRange(original.Skip(p).Take(65535))
        Next
        ' Byte 6 is BFINAL 0 with block type 3, which deflate reserves, so unpacking fails at this
        ' point.
        fluxo.AddRange(New Byte() {6, 0, 0, 0, 0, 0})
        ' Written with flags 3 so EscreverBSA stores these bytes raw. Patching the flags' low byte
        ' to 7 afterwards makes the program treat them as compressed.
        EscreverBSA(pasta & "jogo\Packed.bsa", 3, {"textures\broken.dds"}, {fluxo.ToArray()})
        Dim bsa = File.ReadAllBytes(pasta & "jogo\Packed.bsa")
        bsa(12) = 7
        File.WriteAllBytes(pasta & "jogo\Packed.bsa", bsa)

        Otimizar(f)

        ' The whole file stays byte for byte as it was, and the archive is reported as having
        ' nothing to do.
        Assert.Equal(bsa, File.ReadAllBytes(pasta & "jogo\Packed.bsa"))
        Assert.Contains("PACKED.BSA => is already optimized.", f.txtLog.Text)
    End Sub

    <Fact>
    Sub SemBackupGuardaOBakQueJaExiste()
        Dim pasta = NovaPasta()
        Dim f = Preparar(pasta, "Backup = No")
        Dim tamanho = EscreverBSA(pasta & "jogo\Plain.bsa", 3, {"textures\plain.dds"}, {Textura(pasta, SemAlfa)})
        File.WriteAllText(pasta & "jogo\Plain.bsa.bak", "the original, from an earlier run")

        ' "Enable Backup?" is answered No.
        ResponderCaixa(f, Function(caixa) caixa.CancelButton)
        ' The answer is queued before Start because the box blocks until pressed; the timer runs
        ' inside its message loop.
        Otimizar(f)

        Assert.False(f.chkBackup.Checked)
        Assert.True(FileLen(pasta & "jogo\Plain.bsa") < tamanho)
        Assert.Equal("the original, from an earlier run", File.ReadAllText(pasta & "jogo\Plain.bsa.bak"))
    End Sub

    <Fact>
    Sub CompactaUneIguaisEMarca()
        Dim pasta = NovaPasta()
        ' The ini asks for compressing, merging files and marking, with dds and nif as the
        ' extensions to compress.
        Dim f = Preparar(pasta, "BSA = 压缩 合并文件 标记" & vbNewLine & "BSA_COMPRESS = dds nif")
        Dim pronta = Textura(pasta, Otimizada)
        ' Two identical textures that are already DXT1 in different folders give merging something
        ' to find.
        EscreverBSA(pasta & "jogo\Twins.bsa", 3, {"textures\a\x.dds", "textures\b\y.dds", "meshes\a.nif"}, {pronta, pronta, Malha})

        Otimizar(f)

        Dim posicoes As New Dictionary(Of String, Integer)
        Dim lido = LerBSA(pasta & "jogo\Twins.bsa", posicoes)
        Assert.Equal(pronta, lido("textures\a\x.dds"))
        Assert.Equal(pronta, lido("textures\b\y.dds"))
        Assert.Equal(Malha, lido("meshes\a.nif"))
        ' Both records point at one offset, so only one copy of the data remains.
        Assert.Equal(posicoes("textures\a\x.dds"), posicoes("textures\b\y.dds"))
        Assert.Contains("Unified: ...\y.dds = ...\x.dds", f.txtLog.Text)
        Assert.Contains("TWINS.BSA => 压缩 (", f.txtLog.Text)
        ' Flags go from 3 to 7 with the top bit set.
        Assert.Equal(7 Or &H80000000, BitConverter.ToInt32(File.ReadAllBytes(pasta & "jogo\Twins.bsa"), 12))
    End Sub
End Class
