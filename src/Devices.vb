' Gathers shared helpers: packing a number into four little-endian characters and back, splitting
' Windows paths on the last backslash and dot, matching a file name against a filter with at most
' one '*', creating a folder chain, wiping a tmp folder, and checking that each bundled tool under
' bin turns a test image into an output file. The path helpers treat only '\' as a separator.
' Option Compare Text makes string comparisons and the Select Case on tool names ignore case. The
' tool checks work relative to the current directory and share the fixed bin\test.* names, so two
' checks running at once would delete each other's files.
Option Compare Text

Imports System.IO

Module Devices

#Region "conversão de bits"

    'Conversão de bits
    Function Ascii2Long(ByVal Texto As String) As Long
        ' Reads the first four characters as little-endian bytes, the first being the low byte, so
        ' codes 1, 2, 0, 0 give 1 + 2*256 = 513. Texto needs at least four characters, since Mid
        ' past the end yields an empty string and Asc of that raises an error.
        Ascii2Long = Asc(Mid(Texto, 1, 1))
        Ascii2Long = Ascii2Long + (Asc(Mid(Texto, 2, 1)) << 8)
        Ascii2Long = Ascii2Long + (Asc(Mid(Texto, 3, 1)) << 16)
        ' The fourth byte is widened to Long before the shift, so codes 128 to 255 add a positive
        ' amount instead of landing in the sign bit of an Integer.
        Ascii2Long = Ascii2Long + (CLng(Asc(Mid(Texto, 4, 1))) << 24)
    End Function
    'Conversão de bits
    Function Long2Ascii(ByVal Valor As Long) As String
        ' Inverse of Ascii2Long: Mod 256 and integer division peel off the low byte first, so 513
        ' gives the characters with codes 1, 2, 0, 0.
        Long2Ascii = Chr(Valor Mod 256)
        Valor = Valor \ 256
        Long2Ascii = Long2Ascii & Chr(Valor Mod 256)
        Valor = Valor \ 256
        Long2Ascii = Long2Ascii & Chr(Valor Mod 256)
        Valor = Valor \ 256
        ' The last step writes whatever remains, which is the fourth byte while Valor is below
        ' 2^32.
        Long2Ascii = Long2Ascii & Chr(Valor)
    End Function

#End Region

#Region "Funções para arquivos"

    Function Extensão(ByRef Arquivo As String) As String
        Dim PosPonto As Short
        Dim PosInvBar As Short

        PosPonto = InStrRev(Arquivo, ".", , CompareMethod.Text)
        PosInvBar = InStrRev(Arquivo, "\", , CompareMethod.Text)

        ' A dot counts only when it comes after the last backslash, so in c:\a.b\file the
        ' extension is empty; otherwise it is lower-cased without the dot, as c:\x\Img.DDS gives
        ' dds.
        If PosPonto > PosInvBar Then
            Extensão = LCase(Right(Arquivo, Len(Arquivo) - PosPonto))
        Else
            Extensão = ""
        End If
    End Function

    Function SemExtensão(ByRef Arquivo As String) As String
        Dim PosPonto As Short
        Dim PosInvBar As Short

        PosPonto = InStrRev(Arquivo, ".", , CompareMethod.Text)
        PosInvBar = InStrRev(Arquivo, "\", , CompareMethod.Text)

        ' Same dot-after-backslash rule as Extensão, but the case is kept: c:\x\img.dds becomes
        ' c:\x\img, and names without an extension come back unchanged.
        If PosPonto > PosInvBar Then
            SemExtensão = Left(Arquivo, PosPonto - 1)
        Else
            SemExtensão = Arquivo
        End If

    End Function

    Function Pasta(ByRef Arquivo As String, Optional comContraBarra As Boolean = True) As String
        Dim PosInvBar As Short

        PosInvBar = InStrRev(Arquivo, "\", , CompareMethod.Text)

        ' With no backslash, Left of zero characters returns an empty string for either flag, and
        ' Left is never called with -1. Otherwise the folder is lower-cased: c:\X\a.dds gives
        ' c:\x\, or c:\x when comContraBarra is False.
        If PosInvBar = 0 Or comContraBarra Then
            Pasta = LCase(Left(Arquivo, PosInvBar))
        Else
            Pasta = LCase(Left(Arquivo, PosInvBar - 1))
        End If
    End Function

    Function SemPasta(ByRef Arquivo As String) As String
        Dim PosInvBar As Short

        PosInvBar = InStrRev(Arquivo, "\", , CompareMethod.Text)

        ' Returns the text after the last backslash with its case kept, or the whole string when
        ' there is none.
        If PosInvBar > 0 Then
            SemPasta = Right(Arquivo, Len(Arquivo) - PosInvBar)
        Else
            SemPasta = Arquivo
        End If
    End Function

    Public Function ArquivoFazParte(ByVal Arquivo As String, ByVal filtro As String) As Boolean
        Dim pos As Integer
        Dim nome As String

        ' A filter without a backslash is compared with the bare file name, so the folder part of
        ' Arquivo is dropped first; a filter with a backslash is compared with the full path.
        pos = InStr(filtro, "\", CompareMethod.Text)
        If pos = 0 Then
            pos = InStrRev(Arquivo, "\", , CompareMethod.Text)
            Arquivo = Right(Arquivo, Len(Arquivo) - pos)
        End If

        ' Only the first '*' counts: the text before it must match the start of the name and the
        ' text after it the end, ignoring case. A filter of tex*.dds matches texture01.dds, whose
        ' first 3 characters are tex and last 4 are .dds.
        pos = InStr(filtro, "*", CompareMethod.Text)
        If pos = 0 Then
            If (StrComp(Arquivo, filtro, CompareMethod.Text) = 0) Then
                Return True
            Else
                Return False
            End If
        Else
            ' A name shorter than the text around the '*' cannot match it.
            If Len(Arquivo) < Len(filtro) - 1 Then Return False
            nome = Left(Arquivo, pos - 1)
            If (StrComp(nome, Left(filtro, pos - 1), CompareMethod.Text) <> 0) Then Return False
            nome = Right(Arquivo, Len(filtro) - pos)
            If (StrComp(nome, Right(filtro, Len(filtro) - pos), CompareMethod.Text) <> 0) Then Return False
            Return True
        End If

    End Function

    ''' <summary>
    ''' Visits each backslash in turn and creates any prefix that Dir does not report, so a\b\c
    ''' creates a, then a\b, then a\b\c.
    ''' </summary>
    Public Sub CriarPasta(ByVal Pasta As String)
        Dim pos As Integer = 0

        ' The added trailing backslash gives the last segment its own pass through the loop.
        If Right(Pasta, 1) <> "\" Then
            Pasta = Pasta & "\"
        End If
        Do
            pos = InStr(pos + 1, Pasta, "\")
            If pos = 0 Then Exit Do
            If Dir(Left(Pasta, pos - 1), FileAttribute.Directory) = "" Then
                MkDir(Left(Pasta, pos - 1))
            End If
        Loop
    End Sub

#End Region

#Region "Temporários"

    ''' <summary>
    ''' Removes the tmp folder under the current directory and everything in it. Any error is
    ''' swallowed, so a locked file stops the loop silently and leaves the remaining files in place.
    ''' </summary>
    Sub CleanTmp()
        Dim Arquivo As String

        Try

            'Apagar todos os arquivos temporários existentes
            If Dir("tmp", FileAttribute.Directory) = "" Then Exit Sub
            For Each Arquivo In Directory.GetFiles("tmp\", "*.*", SearchOption.AllDirectories)
                Kill(Arquivo)
            Next
            Directory.Delete("tmp", True)

        Catch ex As Exception

        End Try

    End Sub

#End Region

#Region "Verificar a capacidade de processamento de disco"

    ''' <summary>
    ''' Every check runs, not just until the first failure, so with Informar set each missing or
    ''' failing tool gets its own message. The result is True only when all three pass.
    ''' </summary>
    Function TestarTodosExe(Optional ByRef Informar As Boolean = False) As Boolean
        TestarTodosExe = True

        If Not TestarExecutavel("adpdds", Informar) Then TestarTodosExe = False
        If Not TestarExecutavel("rar", Informar) Then TestarTodosExe = False
        If Not TestarExecutavel("7z", Informar) Then TestarTodosExe = False
    End Function


    ''' <summary>
    ''' Looks for bin\&lt;EXE&gt;.exe, runs it hidden on a copy of bin\test.dat named test.bmp, and
    ''' judges success only by whether the expected output file appears.
    ''' </summary>
    Function TestarExecutavel(ByRef EXE As String, Optional ByRef Informar As Boolean = False) As Boolean
        Dim Comando As String
        Dim arquivo As String
        Dim teste As Boolean

        If EXE = "" Then Return False

        arquivo = "bin\" & EXE & ".exe"
        If Dir(arquivo, FileAttribute.Normal) = "" Then
            If Informar Then
                MsgBox(arquivo, vbCritical, "没有找到")
            End If
            Return False
        End If

        ' Only these three names have a command line; any other name returns False without running
        ' anything, even when its exe exists.
        Select Case EXE
            Case "adpdds"
                Comando = " bin\test.bmp"
            Case "rar"
                Comando = " a bin\test.rar bin\test.bmp"
            Case "7z"
                Comando = " a bin\test.7z bin\test.bmp"
            Case Else
                Return False
        End Select

        Try

            'Apagar todos os arquivos de teste existentes
            If Dir("bin\test.bmp", FileAttribute.Normal) <> "" Then Kill("bin\test.bmp")
            If Dir("bin\test.dds", FileAttribute.Normal) <> "" Then Kill("bin\test.dds")
            If Dir("bin\test.rar", FileAttribute.Normal) <> "" Then Kill("bin\test.rar")
            If Dir("bin\test.7z", FileAttribute.Normal) <> "" Then Kill("bin\test.7z")

            FileCopy("bin\test.dat", "bin\test.bmp")

            'Executar
            Shell(arquivo & Comando, AppWinStyle.Hide, True, -1)

            Select Case EXE
                Case "adpdds"
                    'Verificar se arquivo dds foi criado com sucesso
                    If Dir("bin\test.dds", FileAttribute.Normal) = "" Then
                        teste = False
                    Else
                        teste = True
                    End If
                Case "rar"
                    'Verificar se arquivo rar foi criado com sucesso
                    If Dir("bin\test.rar", FileAttribute.Normal) = "" Then
                        teste = False
                    Else
                        teste = True
                    End If
                Case "7z"
                    'Verificar se arquivo 7z foi criado com sucesso
                    If Dir("bin\test.7z", FileAttribute.Normal) = "" Then
                        teste = False
                    Else
                        teste = True
                    End If
                Case Else
                    teste = False
            End Select


            'Apagar arquivos utilizados
            If Dir("bin\test.bmp", FileAttribute.Normal) <> "" Then Kill("bin\test.bmp")
            If Dir("bin\test.dds", FileAttribute.Normal) <> "" Then Kill("bin\test.dds")
            If Dir("bin\test.rar", FileAttribute.Normal) <> "" Then Kill("bin\test.rar")
            If Dir("bin\test.7z", FileAttribute.Normal) <> "" Then Kill("bin\test.7z")

        Catch ex As Exception
            teste = False
        End Try

        ' A missing exe has already reported and returned, so this message covers only tools that
        ' ran and failed or raised an error.
        If Informar And Not teste Then MsgBox(arquivo & " 失败", vbCritical, "错误")
        Return teste
    End Function

#End Region

End Module
