' Reads settings from an INI file named after the program and lets the user pick a data folder.
' LoadINI keeps only the lines under section headers that match the requested game, and it applies
' each key either to form controls or through PreserveAdd. Folder and UI keys are applied only
' when GetFolders is True. The preserve keys are applied on every call, after PreserveReset clears
' the list. btFolderSearch_Click starts from PData, moves the chosen path down to the game's data
' folder, and records it in lbPasta, which LoadINI also fills from LAST_FOLDER keys. Option
' Compare Text makes every "=" and Select Case comparison here case-insensitive.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Security.AccessControl

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' GAME picks the section to read. For example, "Oblivion" becomes "[OBLIVION]". An empty
    ''' value, "ANYONE" or "ALL" makes every section count.
    ''' </summary>
    Private Sub LoadINI(Optional ByVal GAME As String = "", Optional ByVal GetFolders As Boolean = False) 'obtém as definições salvas em "XXX.ini"
        GAME = "[" & UCase(GAME) & "]"
        ' Starts as True, so keys that come before any header are always read.
        Dim lerChaves As Boolean = True
        PreserveReset()
        ' Dir is given a bare file name, so the file is looked up relative to the current
        ' directory. If it is missing, only the PreserveReset call has any effect.
        If Dir(My.Application.Info.AssemblyName & ".ini") <> "" Then
            Dim j As Integer
            Dim linha As String
            Dim chave As String
            Dim conteudo As String
            Dim leia As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(My.Application.Info.AssemblyName & ".ini")
            Do While leia.Peek >= 0
                ' Everything after "//" or ";" is removed. For example, "BSA = compress ; note"
                ' becomes "BSA = compress". A value that itself contains ";" is cut off at that
                ' point as well.
                linha = Trim(leia.ReadLine) : j = InStr(linha, "//") : If j > 0 Then linha = Trim(Strings.Left(linha, j - 1))
                j = InStr(linha, ";") : If j > 0 Then linha = Trim(Strings.Left(linha, j - 1))
                j = InStr(linha, "=")
                If linha = "" Then 'ignora linhas vazias
                ElseIf InStr(linha, "==") Then 'ignora linhas condicionais VoiceOver
                ElseIf j = 0 Then 'da linha se não encontra '='
                    ' A line without "=" is taken as a header line; lerChaves decides whether the keys
                    ' after it are read.
                    If InStr(linha, "[") > 0 Then lerChaves = False
                    ' A "[" header turns reading off, and these checks then turn it back on. A
                    ' line without "=" and without "[" leaves the current state alone unless one
                    ' of them matches.
                    If GAME = "[]" Or GAME = "[ANYONE]" Or GAME = "[ALL]" Then lerChaves = True
                    If InStr(linha, GAME) > 0 Then lerChaves = True
                    If InStr(linha, "[COMMON]") > 0 Then lerChaves = True
                    If InStr(linha, "[ALL]") > 0 Then lerChaves = True
                    If InStr(linha, "[ANYONE]") > 0 Then lerChaves = True
                ElseIf lerChaves Then
                    ' The split happens at the first "=". For example, 'GAME = "Skyrim"' gives the
                    ' key "GAME" and, once the quotes are stripped on the next lines, the value
                    ' Skyrim.
                    chave = UCase(Trim(Strings.Left(linha, j - 1)))
                    conteudo = Trim(Strings.Right(linha, Len(linha) - j))
                    If Strings.Left(conteudo, 1) = """" Then conteudo = Strings.Right(conteudo, Len(conteudo) - 1)
                    If Strings.Right(conteudo, 1) = """" Then conteudo = Strings.Left(conteudo, Len(conteudo) - 1)
                    ' A key that starts with a prefix ending in ")" applies only to certain
                    ' presets. "(max) BSA_COMPRESS" counts only when selPreset is at index 2.
                    ' "(min)" also counts when nothing is selected. "(min,max)" counts for indexes
                    ' 0, -1 and 2. For any other preset the key is blanked, so no Case matches it.
                    j = InStr(chave, ")")
                    Dim prefixo As String
                    If j > 0 Then
                        prefixo = LCase(Trim(Strings.Left(chave, j)))
                        chave = Trim(Strings.Right(chave, Len(chave) - j))
                        If InStr(prefixo, "min") > 0 And (selPreset.SelectedIndex = 0 Or selPreset.SelectedIndex = -1) Then
                            chave = chave
                        ElseIf InStr(prefixo, "med") > 0 And selPreset.SelectedIndex = 1 Then
                            chave = chave
                        ElseIf InStr(prefixo, "max") > 0 And selPreset.SelectedIndex = 2 Then
                            chave = chave
                        Else
                            chave = ""
                        End If
                    End If
                    Select Case chave
                        Case "LAST_FOLDER"
                            ' Each LAST_FOLDER line is appended without a duplicate check.
                            If GetFolders Then lbPasta.Items.Add(conteudo)
                        Case "THREADS", "MULTITASK"
                            If GetFolders Then selThreads.Text = conteudo
                        Case "BSA"
                            ' These checks can only tick the boxes; none of them unticks one.
                            If GetFolders AndAlso InStr(conteudo, "压缩") > 0 Then chkBSAcompress.Checked = True
                            If GetFolders AndAlso InStr(conteudo, "合并文件") > 0 Then chkBSAMergeInternal.Checked = True
                            If GetFolders Then If InStr(conteudo, "标记") > 0 Then chkBSAmark.Checked = True
                        Case "BACKUP", "BACKUPS"
                            If GetFolders Then
                                ' The value can hold a second "=" that splits format from folder.
                                ' "BACKUP = 7z = D:\Bak" gives the format "7z" and the folder
                                ' "D:\Bak". Without it, the whole value is the format and the
                                ' folder text is left unchanged.
                                j = InStr(conteudo, "=")
                                If j > 0 Then
                                    selBackupFolder.Text = Trim(Strings.Right(conteudo, Len(conteudo) - j))
                                    conteudo = LCase(Trim(Strings.Left(conteudo, j - 1)))
                                End If
                                ' The loop finishes with j equal to Count when the text is not in
                                ' the list. In that case j is also the index of the item added
                                ' below.
                                For j = 0 To selBackupFolder.Items.Count - 1
                                    If selBackupFolder.Items(j) = selBackupFolder.Text Then Exit For
                                Next j
                                If j = selBackupFolder.Items.Count Then
                                    selBackupFolder.Items.Add(selBackupFolder.Text)
                                    selBackupFolder.SelectedIndex = j
                                End If
                                ' Only "7z" selects the first entry; any other format selects the
                                ' second.
                                If conteudo = "7z" Then
                                    selBackup.SelectedIndex = 0
                                Else
                                    selBackup.SelectedIndex = 1 '如果 .ini 里是 Zip、no、0 或 False
                                End If
                                ' Only "no" clears chkBackup; no value here sets it.
                                If conteudo = "no" Then
                                    chkBackup.Checked = False
                                End If
                                If selBackupFolder.Text = "" Then selBackupFolder.Text = "C:\Textures Backup\"
                                Dim erro As Exception
                                Try
                                    ' Dir gets the path without its trailing "\", which the
                                    ' default folder ends with. Any error from the check or from
                                    ' creating the folder falls back to the default.
                                    If Dir(selBackupFolder.Text.TrimEnd("\"c), FileAttribute.Directory) = "" Then CriarPasta(selBackupFolder.Text)
                                Catch erro
                                    selBackupFolder.Text = "C:\Textures Backup\"
                                End Try
                            End If
                        Case "GAME"
                            If GetFolders Then selGame.Text = conteudo '设置当前读取的是哪种游戏
                        Case "KEEP_DATETIME"
                            If GetFolders Then
                                ' With Option Compare Text, "YES", "True" and similar forms also
                                ' count as true.
                                If conteudo = "yes" Or conteudo = "true" Or conteudo = "1" Then
                                    chkKeepDataTime.Checked = True
                                Else
                                    chkKeepDataTime.Checked = False
                                End If
                            End If
                        Case "BSA_COMPRESS"
                            If GetFolders Then BSA.BSAcompress = " " & conteudo & " "
                        Case "BSA_NOCOMPRESS"
                            If GetFolders Then BSA.BSAnocompress = " " & conteudo & " "
                        ' Folder keys are normalised to a "\*" wildcard. Both "textures\foo" and
                        ' "textures\foo\" become "textures\foo\*", and "textures\foo\*" is kept as
                        ' it is.
                        Case "PRESERVE_FOLDER", "FOLDER_IGNORED", "IGNORED_FOLDER", "FOLDER_IGNORE", "IGNORE_FOLDER", "SKIP_FOLDER", "FOLDER_SKIP"
                            If Strings.Right(conteudo, 1) = "\" Then conteudo = conteudo & "*"
                            If Strings.Right(conteudo, 2) <> "\*" Then conteudo = conteudo & "\*"
                            PreserveAdd(conteudo, "preserve")
                        Case "PRESERVE_FILE", "FILE_IGNORED", "IGNORED_FILE", "FILE_IGNORE", "IGNORE_FILE", "SKIP_FILE", "FILE_SKIP"
                            PreserveAdd(conteudo, "preserve")
                        ' Each of the following Case groups maps several key spellings to one tag,
                        ' which is passed to PreserveAdd together with the file pattern.
                        Case "FILE_IS_NOMIPMAP", "FILE_IS_NOMIPMAPS", "SET_FILE_NOMIPMAP", "SET_FILE_NOMIPMAPS", "SET_NOMIPMAP", "SET_NOMIPMAPS"
                            PreserveAdd(conteudo, "nomips")
                        Case "FILE_IS_R5G6B5", "SET_FILE_R5G6B5", "PRESERVE_FILE_R5G6B5", "SET_R5G6B5", "FILE_IS_RGB565", "SET_FILE_RGB565", "PRESERVE_FILE_RGB565", "SET_RGB565"
                            PreserveAdd(conteudo, "r5g6b5")
                        Case "FILE_IS_R8G8B8", "SET_FILE_R8G8B8", "PRESERVE_FILE_R8G8B8", "SET_R8G8B8", "FILE_IS_A8R8G8B8", "SET_FILE_A8R8G8B8", "PRESERVE_FILE_A8R8G8B8", "SET_A8R8G8B8", "FILE_IS_ARGB", "SET_FILE_ARGB", "PRESERVE_FILE_ARGB", "SET_ARGB"
                            PreserveAdd(conteudo, "r8g8b8")
                        Case "FILE_IS_NORESIZE", "FILE_NORESIZE", "FILE_NO_RESIZE", "SET_FILE_NORESIZE", "PRESERVE_FILE_NORESIZE", "SET_NORESIZE"
                            PreserveAdd(conteudo, "noresize")
                        Case "FILE_IS_INVISIBLE", "SET_FILE_INVISIBLE", "PRESERVE_FILE_INVISIBLE", "SET_INVISIBLE"
                            PreserveAdd(conteudo, "invisible")
                        Case "FILE_IS_ICON16X16", "SET_FILE_ICON16X16", "PRESERVE_FILE_ICON16X16", "SET_ICON16X16"
                            PreserveAdd(conteudo, "icon16")
                        Case "FILE_IS_ICON32X32", "SET_FILE_ICON32X32", "PRESERVE_FILE_ICON32X32", "SET_ICON32X32"
                            PreserveAdd(conteudo, "icon32")
                        Case "FILE_IS_ICON64X64", "SET_FILE_ICON64X64", "PRESERVE_FILE_ICON64X64", "SET_ICON64X64"
                            PreserveAdd(conteudo, "icon64")
                        Case "FILE_IS_MAXSIZE256", "SET_FILE_MAXSIZE256", "PRESERVE_FILE_MAXSIZE256", "SET_MAXSIZE256"
                            PreserveAdd(conteudo, "maxsize256")
                        Case "FILE_IS_MAXSIZE512", "SET_FILE_MAXSIZE512", "PRESERVE_FILE_MAXSIZE512", "SET_MAXSIZE512"
                            PreserveAdd(conteudo, "maxsize512")
                        Case "FILE_IS_MAXSIZE1024", "SET_FILE_MAXSIZE1024", "PRESERVE_FILE_MAXSIZE1024", "SET_MAXSIZE1024"
                            PreserveAdd(conteudo, "maxsize1024")
                        Case "FILE_IS_MAXSIZE2048", "SET_FILE_MAXSIZE2048", "PRESERVE_FILE_MAXSIZE2048", "SET_MAXSIZE2048"
                            PreserveAdd(conteudo, "maxsize2048")
                    End Select
                End If
            Loop
            leia.Close()
        End If
    End Sub

    ''' <summary>
    ''' Runs on every change to the log, so the caret stays in view.
    ''' </summary>
    Private Sub txtLog_TextChanged(sender As Object, e As EventArgs) Handles txtLog.TextChanged
        txtLog.ScrollToCaret()
    End Sub

    Private Sub btFolderSearch_Click(sender As Object, e As EventArgs) Handles btFolderSearch.Click
        Dim diaPasta As New FolderBrowserDialog
        Dim j As Integer
        ' Walks PData up one level at a time until it names an existing directory. For example, a
        ' missing "D:\G\Data\textures" becomes "D:\G\Data". The loop stops once no "\" is left.
        If PData <> "" Then 'copiado de XXX_LOAD
            While Dir(PData, FileAttribute.Directory) = ""
                j = InStrRev(PData, "\")
                If j = 0 Then Exit While
                PData = Strings.Left(PData, j - 1)
            End While
            diaPasta.SelectedPath = PData
        End If
        Dim dResult As DialogResult = diaPasta.ShowDialog()
        If dResult = System.Windows.Forms.DialogResult.OK Then
            PData = diaPasta.SelectedPath
            ' Mono's dialog gives the path with "/"; Windows gives it with "\".
            PData = Replace(PData, "/", "\")
            ' The trailing "\" lets the subfolder names below be appended directly.
            If Strings.Right(PData, 1) <> "\" Then PData = PData & "\"
            ' When the user picks a game root that has "Data Files" or "Data" but no "textures"
            ' folder, the path moves into that folder. The second check runs after the first and
            ' looks inside the new path.
            If Dir(PData & "Data Files", FileAttribute.Directory) <> "" And Dir(PData & "textures", FileAttribute.Directory) = "" Then PData = PData & "Data Files\"
            If Dir(PData & "Data", FileAttribute.Directory) <> "" And Dir(PData & "textures", FileAttribute.Directory) = "" Then PData = PData & "Data\"
            ' Picking a Textures, Meshes or Sound folder cuts the path back to its parent and
            ' ticks only the matching file type. For example, "D:\G\Data\Textures\" drops its last
            ' 9 characters and becomes "D:\G\Data\".
            If Strings.Right(PData, 10) = "\Textures\" Then        'Votados como os usados
                PData = Strings.Left(PData, Len(PData) - 9)
                chkTEX.Checked = True
                chkNIF.Checked = False
                chkWAV.Checked = False
                chkBSA.Checked = False
            ElseIf Strings.Right(PData, 8) = "\Meshes\" Then        'Votados como os usados
                PData = Strings.Left(PData, Len(PData) - 7)
                chkTEX.Checked = False
                chkNIF.Checked = True
                chkWAV.Checked = False
                chkBSA.Checked = False
            ElseIf Strings.Right(PData, 7) = "\Sound\" Then        'Votados como os usados
                PData = Strings.Left(PData, Len(PData) - 6)
                chkTEX.Checked = False
                chkNIF.Checked = False
                chkWAV.Checked = True
                chkBSA.Checked = False
            End If
            ' If the path is not in the list, j ends equal to Count, so the line below adds the
            ' path and the selection lands on the new item. Otherwise the existing entry is
            ' selected.
            For j = 0 To lbPasta.Items.Count - 1 : If PData = lbPasta.Items(j) Then Exit For
            Next j
            If j = lbPasta.Items.Count Then lbPasta.Items.Add(PData)
            lbPasta.SelectedIndex = j
        End If
    End Sub

End Class
