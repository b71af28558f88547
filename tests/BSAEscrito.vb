''' <summary>
''' Writes and reads small BSA archives as the program's OptBSA reads them: a 36-byte header, folder
''' records (hash 8, count 4, offset 4), each folder's name (length byte with its zero) and file
''' records (hash 8, size 4, offset 4), the file names ending in zero, then the data; a compressed
''' file is its 4-byte size and a zlib stream.
''' </summary>
Friend Module BSAEscrito
    ''' <summary>
    ''' Every name must contain a backslash, because Pasta cuts at the last one. The returned
    ''' position is where the next byte would go, so it equals the finished file's length. Example:
    ''' folder "meshes" and file "a.nif" give 36 + 17 + 7 + 16 + 6 = 82 bytes before the data.
    ''' </summary>
    Function EscreverBSA(ByVal arquivo As String, ByVal flags As Integer, ByVal nomes() As String, ByVal dados()() As Byte) As Integer
        Dim pastas As New List(Of String)
        For Each nome As String In nomes
            ' Folders keep the order in which they first appear. The record, name and data loops
            ' below all walk this same order, so each offset written matches where its data really
            ' lands.
            If Not pastas.Contains(Pasta(nome)) Then pastas.Add(Pasta(nome))
        Next
        Dim corpo As New List(Of Byte())
        For Each d As Byte() In dados
            ' Flag bit 4 decides storage for every file at once: either raw bytes, or the 4-byte
            ' unpacked length followed by a zlib stream.
            If (flags And 4) = 0 Then
                corpo.Add(d)
            Else
                Dim z As Byte() = Ionic.Zlib.ZlibStream.CompressBuffer(d)
                corpo.Add(BitConverter.GetBytes(d.Length).Concat(z).ToArray())
            End If
        Next
        ' Each folder name costs its characters plus the zero. Its length byte is counted in the
        ' 17 per folder below, which is 16 for the record plus that byte.
        Dim nomesPastas As Integer = pastas.Sum(Function(p) p.Length + 1)
        Dim nomesArquivos As Integer = nomes.Sum(Function(n) Path.GetFileName(n).Length + 1)
        Dim posicao As Integer = 36 + pastas.Count * 17 + nomesPastas + nomes.Length * 16 + nomesArquivos
        Using w As New BinaryWriter(File.Create(Replace(arquivo, "\", "/")), Text.Encoding.ASCII)
            w.Write(Text.Encoding.ASCII.GetBytes("BSA" & Chr(0)))
            ' Header after the four magic bytes: eight Int32s, with the flags at byte 12 and the
            ' folder count at byte 16. Those two fields are what LerBSA and the tests read back.
            For Each valor As Integer In {103, 36, flags, pastas.Count, nomes.Length, nomesPastas, nomesArquivos, 2}
                w.Write(valor)
            Next
            For Each p As String In pastas
                ' The folder's offset field is written as 0; LerBSA never reads it.
                w.Write(Hash) : w.Write(nomes.Count(Function(n) Pasta(n) = p)) : w.Write(0)
            Next
            For Each p As String In pastas
                w.Write(CByte(p.Length + 1)) : w.Write(Text.Encoding.ASCII.GetBytes(p & Chr(0)))
                For i As Integer = 0 To nomes.Length - 1
                    If Pasta(nomes(i)) <> p Then Continue For
                    ' Offsets are absolute from the start of the file. They advance by the stored
                    ' size, so compressed entries take their packed length.
                    w.Write(Hash) : w.Write(corpo(i).Length) : w.Write(posicao)
                    posicao += corpo(i).Length
                Next
            Next
            For Each p As String In pastas
                For Each nome As String In nomes.Where(Function(n) Pasta(n) = p)
                    w.Write(Text.Encoding.ASCII.GetBytes(Path.GetFileName(nome) & Chr(0)))
                Next
            Next
            For Each p As String In pastas
                For i As Integer = 0 To nomes.Length - 1
                    If Pasta(nomes(i)) = p Then w.Write(corpo(i))
                Next
            Next
        End Using
        Return posicao
    End Function

    ''' <summary>The hash every record gets: bytes above 127, as real archives have.</summary>
    Public Const Hash As Long = &H9F00E980FF408141L

    Private Function Pasta(ByVal nome As String) As String
        ' InStrRev returns 0 when there is no backslash, which makes Left get -1 and throw.
        Return Left(nome, InStrRev(nome, "\") - 1)
    End Function

    ''' <summary>Reads every file of an archive back: "folder\name" to its data, unpacked, and its offset.</summary>
    Function LerBSA(ByVal arquivo As String, Optional ByVal posicoes As Dictionary(Of String, Integer) = Nothing) As Dictionary(Of String, Byte())
        Dim b As Byte() = File.ReadAllBytes(Replace(arquivo, "\", "/"))
        Dim flags As Integer = BitConverter.ToInt32(b, 12)
        Dim pastas As Integer = BitConverter.ToInt32(b, 16)
        ' Skips the 16-byte folder records. The counts are read from them by index inside the
        ' loop.
        Dim p As Integer = 36 + pastas * 16
        Dim registros As New List(Of String())
        For i As Integer = 0 To pastas - 1
            Dim quantos As Integer = BitConverter.ToInt32(b, 36 + i * 16 + 8)
            ' The length byte counts the trailing zero, so the name is one byte shorter. The
            ' following line skips the length byte, the name and the zero.
            Dim nome As String = Text.Encoding.ASCII.GetString(b, p + 1, b(p) - 1)
            p += b(p) + 1
            For j As Integer = 1 To quantos
                registros.Add({nome, BitConverter.ToInt32(b, p + 8).ToString(), BitConverter.ToInt32(b, p + 12).ToString()})
                p += 16
            Next
        Next
        Dim resultado As New Dictionary(Of String, Byte())
        For Each r As String() In registros
            ' File names follow all file records, zero-terminated, in the same order as the
            ' records collected above.
            Dim fim As Integer = Array.IndexOf(b, CByte(0), p)
            Dim chave As String = r(0) & "\" & Text.Encoding.ASCII.GetString(b, p, fim - p)
            p = fim + 1
            Dim d As Byte() = b.Skip(CInt(r(2))).Take(CInt(r(1))).ToArray()
            ' With bit 4 set, the 4-byte length prefix is dropped before unpacking.
            If (flags And 4) <> 0 Then d = Ionic.Zlib.ZlibStream.UncompressBuffer(d.Skip(4).ToArray())
            resultado(chave) = d
            ' Recorded offsets let a test see whether two entries share one copy of their data.
            If posicoes IsNot Nothing Then posicoes(chave) = CInt(r(2))
        Next
        Return resultado
    End Function
End Module
