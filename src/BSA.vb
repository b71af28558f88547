Option Compare Text
''' <summary>
''' Holds the parsed archive in InfoBSA and the scratch record dinfo at module level. Every file
''' position in this module is 1-based, as FileGet and FilePut expect.
''' </summary>
Module BSA

    ''' <summary>
    ''' Filled by OptBSA and overwritten on each call. Its file entries end up pointing into the
    ''' rewritten copy once step 2 has run.
    ''' </summary>
    Public InfoBSA As sBSA

    ''' <summary>
    ''' The three fields total 16 bytes, matching the step by which npos and pos advance after each
    ''' FileGet of it. It serves both folder records (count, offset) and file records (size,
    ''' offset).
    ''' </summary>
    Public Structure sinfo
        Dim hash As Double
        Dim qnt As Integer
        Dim pos As Integer
    End Structure

    ''' <summary>
    ''' pdat is the 1-based position of the record's size field; the offset field sits 4 bytes after
    ''' it. pos is the 1-based data position. marca is the last byte of the packed data. compress is
    ''' the form code (0 to 4) found in step 1. fnome is the name read from inside the data.
    ''' </summary>
    Public Structure sfrarquivos
        Dim nome As String
        Dim pdat As Integer
        Dim tam As Integer
        Dim pos As Integer
        Dim marca As Byte
        Dim compress As Integer
        Dim fnome As String
    End Structure

    ''' <summary>
    ''' qarq and pdat come from the folder record; nome is the name read from the name block that
    ''' follows it.
    ''' </summary>
    Public Structure sfrpastas
        Dim nome As String
        Dim qarq As Integer
        Dim pdat As Integer
        Dim arq() As sfrarquivos
    End Structure

    ''' <summary>
    ''' compressed reflects the archive's own flag; compress decides whether step 2 packs data. QP
    ''' and QA are the folder and file counts from the header.
    ''' </summary>
    Public Structure sBSA
        Dim nome As String
        Dim version As Integer
        Dim dia1 As Date
        Dim dia2 As Date
        Dim dia3 As Date
        Dim compressed As Boolean
        Dim compress As Boolean
        Dim flags As Integer
        Dim QP As Integer
        Dim QA As Integer
        Dim pst() As sfrpastas
        Dim ok As Boolean
    End Structure

    ''' <summary>
    ''' Scratch buffer reused for every 16-byte folder and file record read.
    ''' </summary>
    Private dinfo As sinfo


    ''' <summary>
    ''' Both lists are searched for a space followed by a file's extension, so an entry only matches
    ''' when a space comes before it.
    ''' </summary>
    Public BSAcompress As String
    Public BSAnocompress As String

    ''' <summary>
    ''' Step 1 unpacks each DDS entry to bsatmp and hands it to Form1.OptDDS. Step 2 rebuilds the
    ''' archive into ArqBSA.tmp and swaps it in only if it is smaller. Returns False for a missing
    ''' file, unsupported flags, an unterminated name or a write failure; otherwise True, even when
    ''' cancelled or not smaller.
    ''' </summary>
    Function OptBSA(ByVal ArqBSA As String) As Boolean

        If ArqBSA = "" Then
            Return False
        End If

        ' With vbNormal, Dir returns an empty string when no matching normal file exists.
        If Dir(ArqBSA, vbNormal) = "" Then '文件不存在,退出
            Return False
        End If

        ' Filled lazily, so the options are fetched only on the first call.
        If Form1.PARMSDDS = "" Then
            Form1.PARMSDDS = Form1.GetParmsOptDDS()
        End If

        Dim FIA As System.IO.FileInfo
        FIA = My.Computer.FileSystem.GetFileInfo(ArqBSA)
        ' Clears attributes so the final Kill and Rename calls on the archive are not stopped by a
        ' read-only flag.
        FIA.Attributes = IO.FileAttributes.Normal
        ' Saved so the replacement file can be given the original times at the end.
        InfoBSA.dia1 = FIA.CreationTime
        InfoBSA.dia2 = FIA.LastWriteTime
        InfoBSA.dia3 = FIA.LastAccessTime

        Dim ibsa0, ibsa1, ibsa2 As Integer

        Dim i, j, k As Integer
        Dim x, y As Integer
        Dim opcao As Integer

        Dim pronto As Boolean

        Dim pd, pa, pt, pos, npos As Integer

        Dim n, u As String
        Dim unificados As String = ""
        Dim d As Byte
        Dim marca As Integer

        Dim conteudo() As Byte
        Dim conteudov() As Byte

        Dim tam As Integer
        Dim tamv As Integer

        Dim DirTMP As String

        ' ibsa0 stays open for the whole run; each exit path below closes it.
        ibsa0 = FreeFile()
        FileOpen(ibsa0, ArqBSA, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)

        '读 BSA 信息

        With InfoBSA
            .nome = Devices.SemExtensão(Devices.SemPasta(ArqBSA))

            .ok = False
            .compress = False

            ' Positions are 1-based, so 5, 13, 17, 21, 29 and 33 read the 32-bit values at byte
            ' offsets 4, 12, 16, 20, 28 and 32 of the header.
            FileGet(ibsa0, .version, 5)
            FileGet(ibsa0, .QP, 17)
            FileGet(ibsa0, .QA, 21)
            FileGet(ibsa0, .flags, 33)

            '压缩标记
            FileGet(ibsa0, marca, 13)
            ' Bit 0x4 means entries are compressed by default. It decides which read path step 1
            ' takes.
            If marca And &H4 Then
                .compressed = True
            Else
                .compressed = False
            End If

            ' Both low bits must be set, because the parsing below always reads folder names and a
            ' file name block.
            If (marca And 3) <> 3 Then
                FileClose(ibsa0)
                Return False
            End If

            ' npos walks the folder records. pos walks the blocks that follow them, each made of a
            ' name and that folder's file records.
            npos = 37

            ' Example: with QP = 3 the folder records fill 37 to 84, so the first folder name
            ' block starts at 85.
            pos = 37 + .QP * 16

            .pst = New sfrpastas(.QP - 1) {}

            For i = 0 To .QP - 1

                'folder record

                FileGet(ibsa0, dinfo, npos)
                npos = npos + 16

                .pst(i).qarq = dinfo.qnt
                .pst(i).pdat = dinfo.pos

                ' The length byte counts a trailing zero. With d = 6, five characters are read and
                ' pos moves past all six bytes.
                FileGet(ibsa0, d, pos)
                pos = pos + 1

                .pst(i).nome = Space(d - 1)
                FileGet(ibsa0, .pst(i).nome, pos, False)
                pos = pos + d

                .pst(i).arq = New sfrarquivos(.pst(i).qarq - 1) {}

                For j = 0 To .pst(i).qarq - 1

                    ' Skips the 8-byte hash, so pdat points at the size field that step 2
                    ' overwrites.
                    .pst(i).arq(j).pdat = pos + 8

                    FileGet(ibsa0, dinfo, pos)
                    pos = pos + 16

                    .pst(i).arq(j).tam = dinfo.qnt
                    ' Offsets are stored 0-based; adding 1 turns them into FileGet positions.
                    .pst(i).arq(j).pos = dinfo.pos + 1

                Next

            Next

            Form1.txtLog.AppendText(vbCrLf & "Checking: " & UCase(.nome) & ".BSA" & vbCrLf)

            ' The checkbox only sets the starting value; the extension checks below can still turn
            ' it off.
            If Form1.chkBSAcompress.Checked Then
                .compress = True
            Else
                .compress = False
            End If

            'get tfrnomearq string
            FileGet(ibsa0, marca, 29)
            n = Space(marca)
            FileGet(ibsa0, n, pos, False)
            pos = pos + marca

            pd = 1
            For i = 0 To .QP - 1
                For j = 0 To .pst(i).qarq - 1
                    ' Names are taken in record order. A missing terminator means the counts and
                    ' the block disagree, so the archive is rejected.
                    pt = InStr(pd, n, Chr(0), CompareMethod.Text)
                    If pt = 0 Then
                        FileClose(ibsa0)
                        Return False
                    End If
                    .pst(i).arq(j).nome = Mid(n, pd, pt - pd)
                    pd = pt + 1
                    '查找压缩的扩展
                    If Form1.selPreset.SelectedIndex < 2 Then

                        If InStr(BSAcompress, " " & Devices.Extensão(.pst(i).arq(j).nome) & "", CompareMethod.Text) = 0 Then
                            .compress = False
                        End If

                    Else

                        If InStr(BSAnocompress, " " & Devices.Extensão(.pst(i).arq(j).nome) & "", CompareMethod.Text) > 0 Then
                            .compress = False
                        End If

                    End If

                Next
            Next

        End With

        '优化 BSA

        Form1.Progresso.Visible = True
        ' Each file advances the bar once in step 1 and once in step 2.
        Form1.Progresso.Maximum = InfoBSA.QA * 2 + 2
        Form1.Progresso.Value = 0

        ' Clears any earlier run's temp tree first, so step 2 never picks up a stale file.
        CleanBSATmp()

        ' Relative path, so it resolves against the current directory.
        Form1.PData = "bsatmp\" & InfoBSA.nome & "\"
        Devices.CriarPasta(Form1.PData)

        For i = 0 To InfoBSA.QP - 1

            ' A disabled stop button is the cancel signal. The inner Exit For leaves only the
            ' folder loop, so both loops check it.
            If Not Form1.btStop.Enabled Then
                Exit For
            End If

            For j = 0 To InfoBSA.pst(i).qarq - 1

                ' Keeps the UI responsive without pumping messages on every file.
                If j Mod 256 = 0 Then
                    Application.DoEvents()
                End If

                If Not Form1.btStop.Enabled Then
                    Exit For
                End If

                Form1.txtObs.Text = "(Step 1/2) " & UCase(InfoBSA.nome) & ".BSA: " & InfoBSA.pst(i).arq(j).nome

                Form1.Progresso.Value = Form1.Progresso.Value + 1
                ' k still holds the form that worked for the previous entry. Non-DDS entries keep
                ' this value, which step 2 then uses when packing them.
                InfoBSA.pst(i).arq(j).compress = k

                ' Option Compare Text makes this match ".DDS" too; only DDS entries are unpacked.
                If Right(InfoBSA.pst(i).arq(j).nome, 4) = ".dds" Then
                    ' Skips entries whose folder and name would resolve outside the temp folder.
                    If Not DentroDaPasta(Form1.PData, Form1.PData & InfoBSA.pst(i).nome & "\" & InfoBSA.pst(i).arq(j).nome) Then
                        Continue For
                    End If
                    DirTMP = Form1.PData & InfoBSA.pst(i).nome & "\"
                    Devices.CriarPasta(DirTMP)
                    DirTMP = DirTMP & InfoBSA.pst(i).arq(j).nome

                    If InfoBSA.compressed Then 'BSA compactado

                        ' Pass 0 retries the last working form k. Passes 1 to 4 try each form in
                        ' turn, and pass 5 gives up.
                        For opcao = 0 To 5

                            If opcao > 0 Then
                                k = opcao
                            End If

                            Try
                                ' Forms: 1 is a bare zlib stream; 2 has a 4-byte size first; 3 has
                                ' a name (length byte plus bytes) first; 4 has a name and then a
                                ' size.
                                Select Case k
                                    Case 0
                                        Continue For
                                    ' Skips the 2-byte zlib header and leaves off the 4-byte
                                    ' checksum. With tam = 100, 94 bytes are read from pos + 2.
                                    Case 1
                                        ReDim conteudo(InfoBSA.pst(i).arq(j).tam - 7)
                                        FileGet(ibsa0, conteudo, InfoBSA.pst(i).arq(j).pos + 2, False, False)
                                    ' Skips the 4-byte size and the 2-byte header. With tam = 100,
                                    ' 90 bytes are read from pos + 6.
                                    Case 2
                                        ReDim conteudo(InfoBSA.pst(i).arq(j).tam - 11)
                                        FileGet(ibsa0, tam, InfoBSA.pst(i).arq(j).pos)
                                        FileGet(ibsa0, conteudo, InfoBSA.pst(i).arq(j).pos + 6, False, False)
                                    Case 3
                                        ' The first byte is the name length; the name is kept in
                                        ' fnome so step 2 can write it back.
                                        FileGet(ibsa0, d, InfoBSA.pst(i).arq(j).pos)
                                        marca = d
                                        ReDim conteudo(InfoBSA.pst(i).arq(j).tam - marca - 7)
                                        InfoBSA.pst(i).arq(j).fnome = Space(marca)
                                        FileGet(ibsa0, InfoBSA.pst(i).arq(j).fnome, InfoBSA.pst(i).arq(j).pos + 1, False)
                                        FileGet(ibsa0, conteudo, InfoBSA.pst(i).arq(j).pos + marca + 3, False, False)
                                    Case 4
                                        FileGet(ibsa0, d, InfoBSA.pst(i).arq(j).pos)
                                        marca = d
                                        ReDim conteudo(InfoBSA.pst(i).arq(j).tam - marca - 11)
                                        InfoBSA.pst(i).arq(j).fnome = Space(marca)
                                        FileGet(ibsa0, InfoBSA.pst(i).arq(j).fnome, InfoBSA.pst(i).arq(j).pos + 1, False)
                                        FileGet(ibsa0, conteudo, InfoBSA.pst(i).arq(j).pos + marca + 7, False, False)
                                    Case 5
                                        k = 0
                                        ' Every form failed: what a failed one wrote must not be packed in step 2.
                                        If Dir(DirTMP, vbNormal) <> "" Then Kill(DirTMP)
                                        Exit For
                                End Select

                                ' DeflateStream expects raw deflate data, which is why the zlib
                                ' header was skipped above. Any exception (wrong form, negative
                                ' ReDim) falls to the Catch, and the next pass's File.Create
                                ' truncates what this one wrote.
                                Using operacao = New IO.MemoryStream(conteudo)
                                    Using original = IO.File.Create(DirTMP)
                                        Using descompressor = New IO.Compression.DeflateStream(operacao, IO.Compression.CompressionMode.Decompress)

                                            descompressor.CopyTo(original)
                                            ' Leaves the form loop once a form decompresses fully;
                                            ' the Using blocks still close both streams.
                                            Exit For

                                        End Using
                                    End Using
                                End Using

                            Catch ex As Exception
                            End Try

                        Next opcao

                        ' Recorded so step 2 packs the entry in the same form. An entry no form
                        ' could read gets no temp file, and step 2 copies its original bytes.
                        InfoBSA.pst(i).arq(j).compress = k
                        If k = 0 Then Continue For

                    Else 'BSA descompactado

                        ' Stored data is copied to the temp file unchanged.
                        ReDim conteudo(InfoBSA.pst(i).arq(j).tam - 1)

                        'LeBSA não compactado
                        FileGet(ibsa0, conteudo, InfoBSA.pst(i).arq(j).pos, False, False)

                        ibsa2 = FreeFile()
                        FileOpen(ibsa2, DirTMP, OpenMode.Binary, OpenAccess.Default)
                        FilePut(ibsa2, conteudo)
                        FileClose(ibsa2)

                    End If

                    ' Step 2 reads back whatever this call leaves in DirTMP.
                    Form1.OptDDS(DirTMP, False, True, UCase(InfoBSA.nome) & ".BSA: ")

                End If

            Next

        Next

        '重新编译文件

        Form1.OptDDS("", True, True, UCase(InfoBSA.nome) & ".BSA: ")

        ' An archive that was compressed is always repacked compressed, whatever the checkbox or
        ' extension rules said.
        If InfoBSA.compressed Then
            InfoBSA.compress = True
        End If

        ibsa1 = FreeFile()
        ' All output goes to a side file; the original is only replaced at the end.
        FileOpen(ibsa1, ArqBSA & ".tmp", OpenMode.Binary, OpenAccess.Default)

        '写入头信息 BSA
        ReDim conteudo(pos - 2)
        ' Copies the header and index (pos - 1 bytes). Example: data starting at 5001 copies 5000
        ' bytes; sizes and offsets are then patched in place per file.
        FileGet(ibsa0, conteudo, 1, False, False)
        FilePut(ibsa1, conteudo, 1)

        For i = 0 To InfoBSA.QP - 1
            For j = 0 To InfoBSA.pst(i).qarq - 1
                ' Called for every file here, since step 2 does the slower packing and writing.
                Application.DoEvents()

                If Not Form1.btStop.Enabled Then
                    Exit For
                End If

                Form1.txtObs.Text = "(Step 2/2) " & UCase(InfoBSA.nome) & ".BSA: " & InfoBSA.pst(i).arq(j).nome

                Form1.Progresso.Value = Form1.Progresso.Value + 1

                DirTMP = Form1.PData & InfoBSA.pst(i).nome & "\" & InfoBSA.pst(i).arq(j).nome

                ' A temp file exists only for entries unpacked in step 1; every other entry is
                ' copied from the archive.
                If DentroDaPasta(Form1.PData, DirTMP) AndAlso Dir(DirTMP, vbNormal) <> "" Then 'verifica se o arquivo do diretorio DDSopt existe

                    ReDim conteudo(FileLen(DirTMP) - 1)

                    ibsa2 = FreeFile()
                    FileOpen(ibsa2, DirTMP, OpenMode.Binary, OpenAccess.Default)
                    FileGet(ibsa2, conteudo)

                    FileClose(ibsa2)
                    ' Unpacked bytes still need packing if compression is on.
                    pronto = False

                Else
                    'LeBSA descompressed
                    ReDim conteudo(InfoBSA.pst(i).arq(j).tam - 1)
                    ' The original bytes are already in packed form when the archive was
                    ' compressed, so pronto stops them being packed twice.
                    FileGet(ibsa0, conteudo, InfoBSA.pst(i).arq(j).pos, False, False)
                    If InfoBSA.compressed Then
                        pronto = True
                    Else
                        pronto = False
                    End If

                End If

                If InfoBSA.compress And Not pronto Then 'BSA deve ser compactado

                    marca = conteudo.Length

                    ' CompressBuffer yields a full zlib stream with header and checksum, which is
                    ' the layout step 1 read back.
                    conteudov = Ionic.Zlib.ZlibStream.CompressBuffer(conteudo)
                    tamv = conteudov.Length

                    ' An entry with no form uses the last k found, or size-prefixed form 2 if none
                    ' was.
                    If InfoBSA.pst(i).arq(j).compress = 0 Then
                        If k <> 0 Then
                            InfoBSA.pst(i).arq(j).compress = k
                        Else
                            InfoBSA.pst(i).arq(j).compress = 2
                        End If
                    End If

                    If InfoBSA.pst(i).arq(j).compress = 3 Or InfoBSA.pst(i).arq(j).compress = 4 Then

                        ' Entries from an uncompressed archive have no stored name, so folder\name
                        ' is used.
                        If InfoBSA.pst(i).arq(j).fnome = Nothing Then
                            InfoBSA.pst(i).arq(j).fnome = InfoBSA.pst(i).nome & "\" & InfoBSA.pst(i).arq(j).nome
                        End If

                        ' One length byte plus the name characters.
                        tamv = tamv + (InfoBSA.pst(i).arq(j).fnome.Length + 1)

                    End If

                    '原始大小
                    If InfoBSA.pst(i).arq(j).compress = 2 Or InfoBSA.pst(i).arq(j).compress = 4 Then
                        tamv = tamv + 4
                    End If

                    ' Example: form 4, name "a\b.dds" (7 chars), 500 zlib bytes gives 500 + 8 + 4
                    ' = 512 bytes.
                    ReDim conteudo(tamv - 1)

                    pa = 0

                    If InfoBSA.pst(i).arq(j).compress = 3 Or InfoBSA.pst(i).arq(j).compress = 4 Then
                        ' Convert.ToByte throws for a name longer than 255 characters.
                        conteudo(pa) = Convert.ToByte(InfoBSA.pst(i).arq(j).fnome.Length)
                        ' When the loop ends, pa is length + 1, the next free slot. For forms 1
                        ' and 2 pa stays 0.
                        For pa = 1 To InfoBSA.pst(i).arq(j).fnome.Length
                            conteudo(pa) = CByte(Asc(Mid(InfoBSA.pst(i).arq(j).fnome, pa, 1)))
                        Next
                    End If

                    '原始大小
                    If InfoBSA.pst(i).arq(j).compress = 2 Or InfoBSA.pst(i).arq(j).compress = 4 Then
                        ' Writes the unpacked size low byte first. Example: 1000 (0x3E8) becomes
                        ' E8 03 00 00.
                        For x = 0 To 3
                            conteudo(pa) = CByte(marca And 255)
                            marca = marca >> 8
                            pa += 1
                        Next
                    End If

                    '导入Zlib缓冲区压缩
                    For x = 0 To conteudov.Length - 1
                        conteudo(pa) = conteudov(x)
                        pa += 1
                    Next
                End If

                ' Overwrites the record's size field in the copied index.
                FilePut(ibsa1, conteudo.Length, InfoBSA.pst(i).arq(j).pdat)

                InfoBSA.pst(i).arq(j).tam = conteudo.Length
                ' The last byte serves as a cheap filter before the byte-by-byte duplicate
                ' compare.
                If conteudo.Length > 0 Then
                    InfoBSA.pst(i).arq(j).marca = conteudo(conteudo.Length - 1)
                Else
                    InfoBSA.pst(i).arq(j).marca = 0
                End If

                '优化合并相同的文件
                pronto = False
                If Form1.chkBSAMergeInternal.Checked Then
                    ' Scans earlier entries: all files of earlier folders, and files before j in
                    ' this folder. Those files' pos already points into the .tmp file.
                    For x = 0 To i
                        For y = 0 To UBound(InfoBSA.pst(x).arq)
                            If x = i And y = j Then
                                Exit For
                            End If
                            If conteudo.Length = InfoBSA.pst(x).arq(y).tam Then
                                If InfoBSA.pst(i).arq(j).marca = InfoBSA.pst(x).arq(y).marca Then
                                    ' Reads the candidate from the output file, since earlier
                                    ' entries now live there.
                                    ReDim Preserve conteudov(conteudo.Length - 1)
                                    FileGet(ibsa1, conteudov, InfoBSA.pst(x).arq(y).pos)
                                    pronto = True
                                    For pa = 0 To conteudo.Length - 1
                                        If conteudo(pa) <> conteudov(pa) Then
                                            pronto = False
                                            Exit For
                                        End If
                                    Next
                                    If pronto Then
                                        'arquivo duplicado
                                        unificados &= "Unified: ...\" & InfoBSA.pst(i).arq(j).nome & " = ...\" & InfoBSA.pst(x).arq(y).nome & _
                                        "    ( -" & Format(conteudo.Length / 1024, "#,##0") & " Kb)" & vbCrLf
                                        ' The duplicate shares the earlier data instead of storing
                                        ' a second copy.
                                        InfoBSA.pst(i).arq(j).pos = InfoBSA.pst(x).arq(y).pos
                                        ' The offset field sits 4 bytes after the size field and
                                        ' is stored 0-based, hence pos - 1.
                                        FilePut(ibsa1, (InfoBSA.pst(x).arq(y).pos - 1), (InfoBSA.pst(i).arq(j).pdat + 4))
                                        ' Setting x to i makes the outer loop end after this Exit
                                        ' For leaves the inner one.
                                        x = i
                                        y = j
                                        Exit For
                                    End If
                                End If
                            End If

                        Next y
                    Next x
                End If

                If Not pronto Then

                    'Grava as posições dos arquivos em tfrpastas
                    InfoBSA.pst(i).arq(j).pos = pos

                    FilePut(ibsa1, (pos - 1), (InfoBSA.pst(i).arq(j).pdat + 4))

                    ' A failed write removes the partial .tmp and leaves the original archive
                    ' untouched.
                    Try
                        FilePut(ibsa1, conteudo, pos)
                        pos = pos + conteudo.Length
                    Catch ex As Exception 'erro gravando
                        MsgBox("Can't write " & ArqBSA & vbCrLf & _
                               "Check free space in HD" & vbCrLf & ex.Message)
                        FileClose(ibsa0)
                        FileClose(ibsa1)
                        If Dir(ArqBSA & ".tmp", vbNormal) <> "" Then
                            Kill(ArqBSA & ".tmp") 'apaga arquivo corrompido
                        End If
                        Return False
                    End Try

                End If

            Next
        Next

        ' Reads the archive flags again from the original, because marca was reused above.
        FileGet(ibsa0, marca, 13)
        If InfoBSA.compress Then
            ' Marks entries as compressed by default when step 2 packed them.
            marca = marca Or &H4
        End If

        If Form1.chkBSAmark.Checked Then
            ' Sets bit 31, the sign bit of the Integer.
            marca = marca Or &H80000000
        End If

        FilePut(ibsa1, marca, 13)

        FileClose(ibsa1)

        '优化完毕

        CleanBSATmp()

        FileClose(ibsa0)

        '备份优化的 BSA

        If FileLen(ArqBSA) > FileLen(ArqBSA & ".tmp") And Form1.btStop.Enabled Then

            ' Unified lines are logged together with the size summary.
            u = unificados & UCase(InfoBSA.nome) & ".BSA => "

            If InfoBSA.compressed = False And InfoBSA.compress = True Then
                u = u & "压缩 " '压缩
            Else
                u = u & "优化 " '优化
            End If

            ' Sizes are rounded to whole KB, e.g. 2,048,000 bytes shows as 2,000 Kb.
            u = u & "(" & Format(FileLen(ArqBSA) / 1024, "#,##0") & " Kb => " & Format(FileLen(ArqBSA & ".tmp") / 1024, "#,##0") & " Kb)" & vbCrLf
            Form1.txtLog.AppendText(u)
            ' Adds the bytes saved on this archive to the running total.
            Form1.Free = Form1.Free + (FileLen(ArqBSA) - FileLen(ArqBSA & ".tmp"))
            Form1.txtFree.Text = Format(Form1.Free, "#,###,###")

            If Form1.chkBackup.Checked Then

                ' Picks the first unused name from .000.bak to .100.bak; if all exist, u keeps the
                ' .100 name.
                For i = 0 To 100
                    u = Form1.selBackupFolder.Text & Devices.SemPasta(ArqBSA) & "." & Format(i, "000") & ".bak"
                    If Dir(u, vbNormal) = "" Then
                        Exit For
                    End If
                Next
                Form1.txtLog.AppendText("备份: " & u & vbCrLf) '备份
                Form1.txtObs.Text = "稍等! 正在备份: " & u 'aguarde backup
                Form1.Refresh()

                Try
                    ' Rename moves the original into the backup folder, so it no longer exists at
                    ' ArqBSA.
                    Rename(ArqBSA, u)
                Catch ex As Exception
                    MsgBox("无法移动备份 " & u & vbCrLf & ex.Message) 'falha backup
                End Try

            End If

            'renomeia arquivo optimizado para nome original
            Try

                ' After a successful backup, the rebuilt file simply takes the original name.
                If Dir(ArqBSA, vbNormal) = "" And Dir(ArqBSA & ".tmp", vbNormal) <> "" Then
                    Rename(ArqBSA & ".tmp", ArqBSA)
                End If
                ' Reached when no backup was made or it failed; the original is then deleted or
                ' renamed to .bak beside it.
                If Dir(ArqBSA & ".tmp", vbNormal) <> "" Then 'senao foi BACKUP
                    If Dir(ArqBSA, vbNormal) <> "" Then
                        ' An earlier run's .bak already holds the original, so it is kept.
                        If Dir(ArqBSA & ".bak", vbNormal) <> "" Then Kill(ArqBSA) Else Rename(ArqBSA, ArqBSA & ".bak")
                    End If
                    Rename(ArqBSA & ".tmp", ArqBSA)
                    ' FIA still refers to the ArqBSA path, so the times are set on the replacement
                    ' file; only this branch restores them.
                    FIA.CreationTime = InfoBSA.dia1
                    FIA.LastWriteTime = InfoBSA.dia2
                    FIA.LastAccessTime = InfoBSA.dia3
                End If

            Catch ex As Exception
            End Try

        Else
            ' The .tmp is discarded below whether it was not smaller or the run was cancelled.
            If Form1.btStop.Enabled Then
                Form1.txtLog.AppendText(UCase(InfoBSA.nome) & ".BSA => is already optimized." & vbCrLf)
            Else
                Form1.txtLog.AppendText("Canceled." & vbCrLf)
            End If

        End If

        'renomeia arquivo optimizado para nome original
        If Dir(ArqBSA, vbNormal) = "" And Dir(ArqBSA & ".tmp", vbNormal) <> "" Then
            ' Completes the swap if an earlier step left the original moved away but not yet
            ' replaced.
            Rename(ArqBSA & ".tmp", ArqBSA)
        End If
        ' Any remaining .tmp was not used and is removed.
        If Dir(ArqBSA & ".tmp", vbNormal) <> "" Then
            Kill(ArqBSA & ".tmp")
        End If

        Form1.txtObs.Text = "完成!"
        Form1.Progresso.Visible = False

        ' Returned for cancelled and unchanged archives too.
        Return True

    End Function


    ''' <summary>
    ''' Reads one entry of tam bytes at pos and replaces Conteudo with the unpacked bytes. Returns
    ''' the form number that worked, or 0. Its numbers differ from OptBSA's: 1 is size-prefixed, 2
    ''' has a name and size, 3 is a bare zlib stream.
    ''' </summary>
    Function GetBSAFile(ByRef ibsa0 As Integer, ByRef Conteudo() As Byte, ByRef tam As Integer, ByRef pos As Integer) As Integer

        ' Static, so the form that worked on the previous call is tried first on the next.
        Static formato As Integer
        Dim marca As Byte
        Dim marcav As Integer
        Dim arqv As String

        Dim ddsoption As Integer

        ' Pass 0 reuses formato, which skips when it is still 0; passes 1 to 3 try each form.
        For ddsoption = 0 To 3

            If ddsoption > 0 Then
                formato = ddsoption
            End If

            Try

                Select Case formato
                    Case 1
                        ' Example: tam = 100 reads 96 zlib bytes after the 4-byte size.
                        ReDim Conteudo(tam - 5)
                        FileGet(ibsa0, marcav, pos) 'uncompress size
                        FileGet(ibsa0, Conteudo, pos + 4, False, False) 'compress fluxo
                        Conteudo = Ionic.Zlib.ZlibStream.UncompressBuffer(Conteudo)
                    Case 2
                        FileGet(ibsa0, marca, pos) 'lenght filename
                        marcav = marca
                        ' The stream starts after the length byte, the name and the 4-byte size.
                        ReDim Conteudo(tam - marcav - 5)
                        arqv = Space(marcav)
                        FileGet(ibsa0, arqv, pos + 1, False) 'filename
                        FileGet(ibsa0, Conteudo, pos + marcav + 5, False, False) 'compress fluxo
                        Conteudo = Ionic.Zlib.ZlibStream.UncompressBuffer(Conteudo)
                    Case 3
                        ReDim Conteudo(tam - 1)
                        FileGet(ibsa0, Conteudo, pos, False, False) 'compress fluxo
                        ' UncompressBuffer takes the whole zlib stream, header included.
                        Conteudo = Ionic.Zlib.ZlibStream.UncompressBuffer(Conteudo)
                    Case Else
                        Continue For
                End Select

                ' Only reached when decompression did not throw.
                Return formato

            Catch ex As Exception 'erro

            End Try

        Next

        ' Conteudo may still hold raw bytes from the last failed pass.
        Return 0

    End Function

    ''' <summary>
    ''' Writes a zlib-compressed copy next to the file, with ".zlib" appended to its name.
    ''' </summary>
    Sub ZLIBCompactar(ByVal fileToCompress As String)

        Using original = IO.File.OpenRead(fileToCompress)
            Using compressor = IO.File.Create(fileToCompress & ".zlib")
                Using compressionStream = New Ionic.Zlib.ZlibStream(compressor, Ionic.Zlib.CompressionMode.Compress, Ionic.Zlib.CompressionLevel.BestSpeed, False)
                    ' New Byte(4096) holds 4097 bytes.
                    Dim buffer As Byte() = New Byte(4096) {}
                    Dim n As Integer = -1
                    ' n starts at -1, so the first pass only reads. The loop ends when Read
                    ' returns 0; disposing the stream then writes the final block.
                    While (n <> 0)
                        If (n > 0) Then
                            compressionStream.Write(buffer, 0, n)
                        End If
                        n = original.Read(buffer, 0, buffer.Length)
                    End While
                End Using
            End Using
        End Using

    End Sub

    Sub ZLIBExtrair(ByVal fileToCompress As String)

        Using original = IO.File.OpenRead(fileToCompress)
            Using compressor = IO.File.Create(fileToCompress & ".zlib")
                ' The stream sits on the writing side, so compressed bytes written to it reach the
                ' target file unpacked.
                Using compressionStream = New Ionic.Zlib.ZlibStream(compressor, Ionic.Zlib.CompressionMode.Decompress)
                    Dim buffer As Byte() = New Byte(4096) {}
                    Dim n As Integer = -1
                    While (n <> 0)
                        If (n > 0) Then
                            compressionStream.Write(buffer, 0, n)
                        End If
                        n = original.Read(buffer, 0, buffer.Length)
                    End While
                End Using
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Resolves both paths to absolute form, so ".." segments collapse before the prefix test.
    ''' Example: "bsatmp\x\..\..\f.dds" resolves outside "bsatmp\x\" and gives False.
    ''' </summary>
    Private Function DentroDaPasta(ByVal pasta As String, ByVal caminho As String) As Boolean
        Try
            ' Paths are written with "\", which is not a separator on every host.
            Dim baseFull As String = IO.Path.GetFullPath(Replace(pasta, "\", IO.Path.DirectorySeparatorChar))
            ' The trailing separator stops "bsatmp\a" from matching a sibling such as "bsatmp\ab".
            If Not baseFull.EndsWith(IO.Path.DirectorySeparatorChar.ToString()) Then
                baseFull &= IO.Path.DirectorySeparatorChar
            End If
            Dim full As String = IO.Path.GetFullPath(Replace(caminho, "\", IO.Path.DirectorySeparatorChar))
            ' Comparison ignores case.
            Return full.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            ' Paths that cannot be resolved count as outside, so the entry is skipped.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Deletes the relative bsatmp tree, swallowing errors, so a locked file just leaves leftovers.
    ''' </summary>
    Sub CleanBSATmp()

        Dim arqv As String

        Try

            ' Files are removed one by one first, then the emptied tree is deleted.
            If Dir("bsatmp", vbDirectory) <> "" Then

                For Each arqv In System.IO.Directory.GetFiles("bsatmp\", "*.*", IO.SearchOption.AllDirectories)
                    Kill(arqv)
                Next
                IO.Directory.Delete("bsatmp", True)
            End If

        Catch exp As Exception

        End Try

    End Sub

End Module
