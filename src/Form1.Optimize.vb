' Runs the optimizer: picking a folder in the recent list guesses the game from an executable in
' its parent folder. The start button checks settings, builds a twelve-digit parameter string from
' the options and, when textures are enabled, hands every file under the textures folder to
' OptDDS. OptDDS runs bin\ADPDDS.exe in up to eleven parallel slots held in MT, limited by MTQ,
' and moves .bak copies into a tmp mirror tree. That tree is then archived with 7-Zip or RAR,
' checked BSA entries go to OptBSA, and a timed size summary is prepended to the log file. Option
' Compare Text makes every string = and <> here case-insensitive.
Option Compare Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the chosen folder to the top of the list so the most recently used one comes first. It
    ''' also sets selGame from the executable found one level above the folder, which assumes the
    ''' folder text ends in a backslash.
    ''' </summary>
    Private Sub lbPasta_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbPasta.SelectedIndexChanged
        ' Setting SelectedIndex to -1 further down raises this event again, and this line ends
        ' that nested call.
        If lbPasta.SelectedIndex = -1 Then Exit Sub
        If PData = "" Then PData = lbPasta.Text
        If Dir(lbPasta.Text & "..\Morrowind.exe") <> "" Then
            selGame.Text = "上古卷轴3：晨风"
        ElseIf Dir(lbPasta.Text & "..\FalloutNV.exe") <> "" Then
            selGame.Text = "辐射：新维加斯"
        ElseIf Dir(lbPasta.Text & "..\Fallout3.exe") <> "" Then
            selGame.Text = "辐射3"
        ElseIf Dir(lbPasta.Text & "..\Fallout.exe") <> "" Then
            selGame.Text = "辐射"
        ElseIf Dir(lbPasta.Text & "..\Oblivion.exe") <> "" Or Dir(lbPasta.Text & "..\TESIV.exe") <> "" Then
            selGame.Text = "上古卷轴4：湮没"
        ElseIf Dir(lbPasta.Text & "..\TESV.exe") <> "" Or Dir(lbPasta.Text & "..\Skyrim.exe") <> "" Then
            selGame.Text = "上古卷轴5：天际"
        End If
        ' Setting SelectedIndex to 0 below raises the event again; game detection runs once more
        ' and the handler stops here because item 0 now matches.
        If lbPasta.Items(0) = lbPasta.Text Then Exit Sub
        Dim cont As Integer
        Dim selItem As Integer = lbPasta.SelectedIndex
        Dim itemVal As String = lbPasta.Items(selItem)
        lbPasta.SelectedIndex = -1
        ' Shifts the items above the selection down by one, e.g. A,B,C with C selected:
        ' items(2)=B, items(1)=A, then items(0)=C, giving C,A,B.
        For cont = selItem To 1 Step -1
            lbPasta.Items(cont) = lbPasta.Items(cont - 1)
        Next
        lbPasta.Items(0) = itemVal
        lbPasta.SelectedIndex = 0
        ' Each newly picked folder starts with BSA processing unchecked.
        chkBSA.Checked = False
    End Sub

    ''' <summary>
    ''' Starts a run, or closes the log of a finished run: after a run the log group stays visible,
    ''' so the next click lands in the first branch, restores the controls and exits.
    ''' </summary>
    Private Sub btStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btStart.Click
        Dim file As String
        Dim Log As String
        Dim tamTotal As Long
        Free = 0
        Log = ""

        If grpLog.Visible = True Then
            GroupBox1.Enabled = True
            txtFree.Text = ""
            txtFree.Visible = False
            lblFree.Visible = False
            btStart.Text = txtStart
            btStart.Enabled = True
            btStop.Enabled = False
            btStop.Visible = False
            btStart.Image = img01.Image
            btStop.Image = img03.Image
            grpLog.Visible = False
            TabControl1.Enabled = True
            Exit Sub
        End If
        ' Dir with the Directory attribute returns an empty string when the folder does not exist.
        If lbPasta.Text = "" Or Dir(lbPasta.Text, FileAttribute.Directory) = "" Then
            MsgBox("选择插件文件夹.", MsgBoxStyle.Exclamation, "找不到文件夹")
            Exit Sub
        End If
        If PData <> lbPasta.Text Then PData = lbPasta.Text
        ' Falls back to a fixed default backup folder and ensures a trailing backslash, because
        ' the archive name is appended directly to this text.
        If selBackupFolder.Text = "" Then selBackupFolder.Text = "C:\Textures Backup\"
        If Strings.Right(selBackupFolder.Text, 1) <> "\" Then selBackupFolder.Text &= "\"
        Try
            If Dir(selBackupFolder.Text, FileAttribute.Normal) = "" Then CriarPasta(selBackupFolder.Text)
        Catch ex As Exception
            selBackupFolder.Text = "C:\Textures Backup\"
        End Try
        ' Asks for confirmation only for resize choices beyond index 1; answering No cancels the
        ' whole run.
        If chkResize.Checked And selResize.SelectedIndex > 1 Then
            If MsgBox("Resize images?", MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "注意: 调整启用") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        ' Backup is optional, but the user is offered the chance to turn it on before anything is
        ' changed.
        If chkBackup.Checked = False Then
            If MsgBox("Enable Backup?", MsgBoxStyle.Critical Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "注意: 备份关闭") = MsgBoxResult.Yes Then
                chkBackup.Checked = True
            End If
        End If

        ' Locks the options and turns btStop into the only way to interrupt the loops below, which
        ' test btStop.Enabled.
        TabControl1.Enabled = False
        GroupBox1.Enabled = False
        txtFree.Text = ""
        txtFree.Visible = True
        lblFree.Visible = True
        btStart.Text = txtWait
        btStart.Enabled = False
        btStop.Enabled = True
        btStop.Visible = True
        btStart.Image = img04.Image
        btStop.Image = img02.Image
        txtObs.Text = "处理"
        grpLog.BringToFront()
        grpLog.Visible = True

        Dim t_inicio As DateTime = DateTime.Now
        Dim i As Long
        ' Each run opens the log with a ruler line, a timestamp and the data folder.
        txtLog.Text = StrDup(80, "=") & vbNewLine & Format(Now, "yyyy/MM/dd HH:mm") & " - " & PData
        Log = "选项: "
        Dim vir As String = ""
        If chkTEX.Checked Then
            Log &= vir & "Textures"
            vir = ", "
        End If
        If chkNIF.Checked Then
            Log &= vir & "Meshes"
            vir = ", "
        End If
        If chkWAV.Checked Then
            Log &= vir & "Sounds"
            vir = ", "
        End If
        If chkBSA.Checked Then
            Log &= vir & "BSA"
            vir = ", "
        End If
        If chkDXT1c.Checked Then
            ' InStr stops a compression label from being listed twice when two DXT options use the
            ' same selection text.
            If InStr(Log, SelDXT1c.Text, CompareMethod.Text) = 0 Then
                Log &= vir & SelDXT1c.Text
                vir = ", "
            End If
        End If
        If chkDXT1a.Checked Then
            If InStr(Log, SelDXT1a.Text, CompareMethod.Text) = 0 Then
                Log &= vir & SelDXT1a.Text
                vir = ", "
            End If
        End If
        If chkDXT3.Checked Then
            If InStr(Log, SelDXT3.Text, CompareMethod.Text) = 0 Then
                Log &= vir & SelDXT3.Text
                vir = ", "
            End If
        End If
        If chkMipmaps.Checked Then
            Log &= vir & "Mip贴图"
        End If
        If chkPattern.Checked Then
            Log &= vir & "降低模式: " & SelPattern.Text
        End If
        If chkAlphaError.Checked Then
            Log &= vir & "修复阿尔法"
        End If
        If chkResize.Checked Then
            Log &= vir & "调整大小： " & selResize.Text
            vir = ", "
        End If
        If Log <> "" Then
            txtLog.AppendText(vbNewLine & Log)
        End If
        txtLog.AppendText(vbNewLine & StrDup(80, "=") & vbNewLine)
        ' Empties tmp first, so the later backup holds only originals moved there during this run.
        CleanTmp()
        LoadINI(selGame.Text, False)
        ' Resets all eleven worker slots (0 to 10) that OptDDS fills.
        For i = 0 To 10
            MT(i).WORKING = 0
            MT(i).Textura = ""
            MT(i).Tam1 = 0
            MT(i).Tam2 = 0
        Next
        ' GetParmsOptDDS always returns 12 characters. Blanking PARMSDDS here makes OptDDS rebuild
        ' it on first use.
        PARMSDDS = GetParmsOptDDS()
        If Len(PARMSDDS) < 12 Then
            MsgBox("Parameters Wrong" & vbNewLine & PARMSDDS, , "错误")
            PARMSDDS = ""
        End If
        If chkTEX.Checked Then
            ' Uses a Textures subfolder if there is one. If PData already lies inside a Textures
            ' path it is split, e.g. "D:\Data\Textures\Armor\" gives i=8, PTextures
            ' "Textures\Armor\" and PData "D:\Data\", so relative names still start with
            ' Textures\.
            If Dir(PData & "Textures", FileAttribute.Directory) <> "" Then
                PTextures = "Textures\"
            ElseIf InStr(PData, "\Textures\", CompareMethod.Text) > 0 Then
                i = InStr(PData, "\Textures\", CompareMethod.Text)
                PTextures = Strings.Right(PData, Len(PData) - i)
                PData = Strings.Left(PData, i)
            Else
                PTextures = ""
            End If
            ' GetFiles returns every file in all subfolders, not only DDS files; OptDDS gets each
            ' one.
            Dim arquivos As Object = System.IO.Directory.GetFiles(PData & PTextures, "*.*", IO.SearchOption.AllDirectories)
            Progresso.Visible = True
            ' UBound is the file count minus one, so the bar has four spare steps and never
            ' reaches its maximum inside the loop.
            Progresso.Maximum = UBound(arquivos) + 5
            Progresso.Value = 0
            For Each file In arquivos
                ' Mono lists names as folder\/name, with "/"; Windows gives folder\name.
                file = Replace(Replace(file, "\/", "\"), "/", "\")
                Progresso.Value += 1
                If btStop.Enabled = False Then Exit For
                ' Shows the path relative to PData. OptDDS strips the same prefix, so PData must
                ' not change while files are queued.
                txtObs.Text = Microsoft.VisualBasic.Right(file, Len(file) - Len(PData))
                tamTotal += FileLen(file)
                ' Returns as soon as fewer than MTQ workers are busy, so conversions overlap with
                ' the scan.
                OptDDS(file, False, False, "")
            Next
            ' An empty name with Esperar set queues nothing and waits for every running worker, so
            ' all .bak files are in tmp before the backup.
            OptDDS("", True, False, "")
        End If
        Progresso.Visible = False
        txtObs.Text = "开始备份"
        txtObs.Refresh()
        Application.DoEvents()
        Dim TmpExists As Boolean = False
        ' Only checks whether tmp holds at least one file; the archive is skipped when nothing was
        ' moved there.
        If Dir("tmp", FileAttribute.Directory) <> "" Then
            Dim arqTmp() As String
            arqTmp = System.IO.Directory.GetFiles("tmp", "*.*", IO.SearchOption.AllDirectories)
            Dim q As Integer
            For q = 0 To UBound(arqTmp)
                file = arqTmp(q)
                TmpExists = True
                Exit For
            Next
        End If
        If chkBackup.Checked And TmpExists = True Then
            ' If the chosen archiver is not usable, 7z is tried and then rar; when both pass, rar
            ' is picked because it is tested last.
            If Not TestarExecutavel(selBackup.Text, False) Then
                If TestarExecutavel("7z", False) Then selBackup.SelectedIndex = 0
                If TestarExecutavel("rar", False) Then selBackup.SelectedIndex = 1
            End If
            Dim proc As Process = New Process
            Dim bakfile As String = selBackupFolder.Text
            If Strings.Right(bakfile, 1) <> "\" Then bakfile &= "\"
            ' The archive name is the backup folder plus the current time to the minute.
            bakfile &= Format(Now, "yyyy-MM-dd-HHmm")
            ' Option Compare Text lets this match "7z" as well.
            ' "Textures\*.*" is quoted: Mono's Process.Start drops an unquoted "\".
            If selBackup.Text = "7Z" Then
                bakfile &= ".7z"
                proc.StartInfo.FileName = "bin\7z.exe"
                proc.StartInfo.Arguments = "a -r -y " & """" & bakfile & """" & " ""Textures\*.*"" *.esp *.esm *.dds *.png *.tga *.bmp *.nif *.wav *.mp3"
            Else
                bakfile &= ".rar"
                proc.StartInfo.FileName = "bin\rar.exe"
                proc.StartInfo.Arguments = "m -r -y -m1 " & """" & bakfile & """" & " ""Textures\*.*"" *.esp *.esm *.dds *.png *.tga *.bmp *.nif *.wav *.mp3"
            End If
            ' With tmp as the working folder, paths inside the archive are relative, e.g.
            ' Textures\a.dds.
            proc.StartInfo.WorkingDirectory = "tmp"
            proc.StartInfo.UseShellExecute = False
            proc.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            proc = Process.Start(proc.StartInfo)
            ' Blocks the form until the archiver finishes, so CleanTmp below cannot delete files
            ' still being read.
            proc.WaitForExit()
            proc.Close()
            txtLog.AppendText(vbNewLine & "Backup file: " & bakfile)
        End If
        CleanTmp()
        If (chkBSA.Checked) Then
            txtLog.AppendText(vbNewLine)
            For Each file In lstBSA.CheckedItems
                If btStop.Enabled = False Then Exit For
                If PData <> lbPasta.Text Then PData = lbPasta.Text
                ' The first 40 characters of a checked entry hold the BSA file name, padded with
                ' spaces.
                file = Trim(Microsoft.VisualBasic.Left(file, 40))
                txtObs.Text = SemPasta(file)
                ' BSA sizes count toward the total before OptBSA runs.
                tamTotal += FileLen(lbPasta.Text & file)
                OptBSA(lbPasta.Text & file)
            Next
        End If
        CleanTmp()

        ' Undoes any split of PData made for the textures pass.
        If PData <> lbPasta.Text Then PData = lbPasta.Text

        Dim t_span As TimeSpan = DateTime.Now.Subtract(t_inicio)
        txtLog.AppendText(vbNewLine & StrDup(80, "-") & vbNewLine & _
                          "Done!  " & DateTime.Now.ToString("yyyy/MM/dd - HH:mm") & " - " & _
                          "Elapsed: " & Format(t_span.Hours, "00") & ":" & Format(t_span.Minutes, "00") & ":" & Format(t_span.Seconds, "00") & "." & _
                          Format(t_span.Milliseconds, "000"))
        txtLog.AppendText(vbNewLine & "Len: " & Format(tamTotal, "#,##0"))
        ' Free is the number of bytes saved; a negative value means files grew. E.g. total
        ' 1,000,000 and Free 200,000 print "1,000,000 - 200,000 = 800,000 bytes", while Free
        ' -50,000 prints "+ 50,000 = 1,050,000".
        If Free >= 0 Then txtLog.AppendText(" - ") Else txtLog.AppendText(" + ")
        txtLog.AppendText(Format(Math.Abs(Free), "#,##0") & " = " & Format(tamTotal - Free, "#,##0") & " bytes" & vbNewLine & StrDup(80, "-"))
        If Dir(My.Application.Info.AssemblyName & ".log") <> "" Then
            Log = My.Computer.FileSystem.ReadAllText(My.Application.Info.AssemblyName & ".log")
        Else
            Log = ""
        End If
        ' The new run is placed before the earlier log text, so the log file reads newest first.
        Log = txtLog.Text & vbNewLine & vbNewLine & Log
        My.Computer.FileSystem.WriteAllText(My.Application.Info.AssemblyName & ".log", Log, False)
        Me.Text = "Ordenador - Optimizer Textures, Meshes, Sound, BSA (by QuadaRel)"
        txtObs.Text = txtDone
        btStart.Text = txtDone
        btStart.Enabled = True
        GroupBox1.Enabled = True
        btStop.Enabled = False
        btStop.Visible = False
        btStart.Image = img01.Image
        TabControl1.SelectTab(0)
    End Sub


    ''' <summary>
    ''' Queues one file into a free MT slot, then polls the slots until fewer than MTQ are busy.
    ''' Arquivo must lie under PData, because the relative name is found by cutting Len(PData)
    ''' characters.
    ''' </summary>
    Public Sub OptDDS(ByVal Arquivo As String, Optional ByVal Esperar As Boolean = False, Optional ByRef isTmp As Boolean = False, Optional ByRef texto As String = "")
        Application.DoEvents()
        Dim MTpos As Integer
        If Arquivo <> "" Then
            If Dir(Arquivo, FileAttribute.Normal) <> "" Then
                ' Takes the first idle slot among the eleven. If all are busy the file is skipped,
                ' so MTQ must not be above 11.
                For MTpos = 0 To 10
                    If MT(MTpos).WORKING = 0 Then
                        If PARMSDDS = "" Then PARMSDDS = GetParmsOptDDS()
                        Dim PDDS As String = PARMSDDS
                        ' Per-file preserve rules, looked up by the path relative to PData, change
                        ' single digits of a copy of PARMSDDS.
                        Dim [Preserve] As PreserveFile.PreserveFiles = PreserveFile.ChkPreserve(Strings.Right(Arquivo, Len(Arquivo) - Len(PData)))
                        If [Preserve].preserve Then
                            ' A preserved file outside tmp is skipped: Exit For leaves the slot
                            ' search without starting a worker.
                            If isTmp Then Kill(Arquivo) Else Exit For
                        End If
                        ' Overwrites characters 3 to 12 of the 12-character string, i.e. the DXT,
                        ' mipmap and all later digits.
                        If [Preserve].preserve Then Mid(PDDS, 3, 10) = "8882000000"
                        If [Preserve].r5g6b5 Then Mid(PDDS, 3, 3) = "666"
                        If [Preserve].r8g8b8 Then Mid(PDDS, 3, 3) = "888"
                        ' Zeroes the digits GetParmsOptDDS fills with the fixed 1 (7), the pattern
                        ' choice (9) and the resize choice (11).
                        If [Preserve].noresize Then
                            Mid(PDDS, 7, 1) = "0"
                            Mid(PDDS, 9, 1) = "0"
                            Mid(PDDS, 11, 1) = "0"
                        End If
                        If [Preserve].nomips Then
                            Mid(PDDS, 6, 1) = "0"
                        End If
                        ' Icon and maxsize rules reuse the same positions 7 and 11. They are
                        ' applied after noresize, so they win over it.
                        If [Preserve].icon = 16 Then Mid(PDDS, 7, 1) = "2"
                        If [Preserve].icon = 32 Then Mid(PDDS, 7, 1) = "3"
                        If [Preserve].icon = 64 Then Mid(PDDS, 7, 1) = "4"
                        If [Preserve].maxsize = 256 Then Mid(PDDS, 11, 1) = "2"
                        If [Preserve].maxsize = 512 Then Mid(PDDS, 11, 1) = "3"
                        If [Preserve].maxsize = 1024 Then Mid(PDDS, 11, 1) = "4"
                        If [Preserve].maxsize = 2048 Then Mid(PDDS, 11, 1) = "5"
                        If [Preserve].maxsize = 4096 Then Mid(PDDS, 11, 1) = "6"
                        If [Preserve].invisible Then Mid(PDDS, 8, 1) = "2"
                        ' The first digit, normally the backup choice, is set to 3 for files under
                        ' tmp.
                        If isTmp Then Mid(PDDS, 1, 1) = "3"
                        Try
                            MT(MTpos).Textura = Arquivo
                            MT(MTpos).Tam1 = FileLen(Arquivo)
                            MT(MTpos).IDT = New Process
                            MT(MTpos).IDT.StartInfo.FileName = "bin\ADPDDS.exe"
                            ' The file path is quoted so paths with spaces reach ADPDDS.exe as one
                            ' argument.
                            MT(MTpos).IDT.StartInfo.Arguments = PDDS & " " & Chr(34) & Arquivo & Chr(34)
                            MT(MTpos).IDT.StartInfo.UseShellExecute = False
                            MT(MTpos).IDT.StartInfo.RedirectStandardOutput = True
                            MT(MTpos).IDT.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                            MT(MTpos).IDT.StartInfo.CreateNoWindow = True
                            MT(MTpos).IDT = System.Diagnostics.Process.Start(MT(MTpos).IDT.StartInfo)
                            ' The slot counts as busy only after Process.Start succeeds; on an
                            ' exception it stays idle and the file is skipped.
                            MT(MTpos).WORKING = 1
                        Catch ex As Exception
                        End Try
                        Exit For
                    End If
                Next MTpos
            End If
        End If
        Dim MTActives As Integer
        ' Each pass harvests finished workers and counts those still running. Without Esperar this
        ' spins until a slot frees up; with Esperar it waits on each one and ends with none
        ' active.
        Do
            MTActives = 0
            For MTpos = 0 To 10
                If MT(MTpos).WORKING <> 0 Then
                    If Esperar Then
                        MT(MTpos).IDT.WaitForExit()
                    End If
                    If MT(MTpos).IDT.HasExited Then
                        ' Only a nonzero exit code leads to logging, size accounting and moving
                        ' the .bak; a worker that exits with 0 is just closed.
                        If MT(MTpos).IDT.ExitCode <> 0 Then
                            ' texto is a caller-supplied prefix written before the relative file
                            ' name.
                            Dim ReadS As String = texto & Microsoft.VisualBasic.Right(MT(MTpos).Textura, Len(MT(MTpos).Textura) - Len(PData))
                            txtLog.AppendText(ReadS & vbNewLine & " ... ")
                            ' Standard output is read only after the process has exited.
                            ReadS = MT(MTpos).IDT.StandardOutput.ReadToEnd
                            If Not IsNothing(ReadS) Then
                                txtLog.AppendText(ReadS & vbNewLine)
                            End If
                            MT(MTpos).Tam2 = 0
                            ' A file that no longer exists counts as size 0, so its whole original
                            ' size is added to Free.
                            If MT(MTpos).Textura <> "" Then If Dir(MT(MTpos).Textura, FileAttribute.Normal) <> "" Then MT(MTpos).Tam2 = FileLen(MT(MTpos).Textura)
                            ' Files under tmp are not counted toward the savings.
                            If Not isTmp Then
                                Free += (MT(MTpos).Tam1 - MT(MTpos).Tam2)
                                txtFree.Text = Format(Free, "#,###,###")
                            End If
                            ' Mirrors the relative path under tmp, e.g. "D:\Data\Textures\a.dds"
                            ' with PData "D:\Data\" becomes "tmp\Textures\a.dds", matching the
                            ' backup pattern.
                            ReadS = "tmp\" & Microsoft.VisualBasic.Right(MT(MTpos).Textura, Len(MT(MTpos).Textura) - Len(PData))
                            CriarPasta(Pasta(ReadS, True))
                            ' If tmp already holds this file, the first copy is kept and the new
                            ' .bak is deleted.
                            If Dir(MT(MTpos).Textura & ".bak", FileAttribute.Normal) <> "" And Not isTmp Then
                                If Dir(ReadS, FileAttribute.Normal) = "" Then
                                    Rename(MT(MTpos).Textura & ".bak", ReadS)
                                Else
                                    Kill(MT(MTpos).Textura & ".bak")
                                End If
                            End If
                        End If
                        MT(MTpos).IDT.Close()
                        MT(MTpos).WORKING = 0
                    End If
                End If
                ' Checked after the harvest above, so a worker that just finished no longer
                ' counts.
                If MT(MTpos).WORKING <> 0 Then
                    MTActives += 1
                End If
            Next MTpos
        Loop Until MTActives < MTQ
    End Sub

    ''' <summary>
    ''' Builds one digit per position: 1 backup, 2 fixed 0, 3 DXT1c, 4 DXT1a, 5 DXT3, 6 mipmaps, 7
    ''' fixed 1, 8 alpha fix, 9 pattern, 10 repeated, 11 resize, 12 fixed 0. E.g. with backup on,
    ''' DXT1c at index 1 and everything else off, the result is "203009100000".
    ''' </summary>
    Public Function GetParmsOptDDS() As String
        Dim PDDS As String = ""
        If chkBackup.Checked = False Then
            PDDS &= "1"
        Else
            PDDS &= "2"
        End If
        PDDS &= "0"
        If chkDXT1c.Checked = False Then
            PDDS &= "0"
        Else
            Select Case SelDXT1c.SelectedIndex
                Case 0
                    PDDS &= "1"
                Case 1
                    PDDS &= "3"
                Case 2
                    PDDS &= "5"
                ' An unknown DXT1c index falls back to 1, while DXT1a and DXT3 fall back to 5.
                Case Else
                    PDDS &= "1"
            End Select
        End If
        If chkDXT1a.Checked = False Then
            PDDS &= "0"
        Else
            Select Case SelDXT1a.SelectedIndex
                Case 0
                    PDDS &= "1"
                Case 1
                    PDDS &= "3"
                Case 2
                    PDDS &= "5"
                Case Else
                    PDDS &= "5"
            End Select
        End If
        If chkDXT3.Checked = False Then
            PDDS &= "0"
        Else
            Select Case SelDXT3.SelectedIndex
                Case 0
                    PDDS &= "3"
                Case Else
                    PDDS &= "5"
            End Select
        End If
        ' Unchecked mipmaps give 9. Index 0 gives 0, index 2 gives 2, and any other index gives 1.
        If chkMipmaps.Checked = False Then
            PDDS &= "9"
        Else
            If selMipmaps.SelectedIndex = 0 Then
                PDDS &= "0"
            Else
                If selMipmaps.SelectedIndex = 2 Then
                    PDDS &= "2"
                Else
                    PDDS &= "1"
                End If
            End If
        End If
        PDDS &= "1"
        If chkAlphaError.Checked = False Then
            PDDS &= "0"
        Else
            PDDS &= "1"
        End If
        If chkPattern.Checked = False Then
            PDDS &= "0"
        Else
            Select Case SelPattern.SelectedIndex
                Case 0
                    PDDS &= "3"
                Case 1
                    PDDS &= "2"
                Case Else
                    PDDS &= "1"
            End Select
        End If
        If Not chkRepeted.Checked Then
            PDDS &= "0"
        Else
            PDDS &= "1"
        End If
        ' Resize index 1 to 4 map to 5, 4, 3 and 1; index 0 or any other index gives 6, and
        ' unchecked gives 0.
        If chkResize.Checked Then
            Select Case selResize.SelectedIndex
                Case 1
                    PDDS &= "5"
                Case 2
                    PDDS &= "4"
                Case 3
                    PDDS &= "3"
                Case 4
                    PDDS &= "1"
                Case Else
                    PDDS &= "6"
            End Select
        Else
            PDDS &= "0"
        End If
        PDDS &= "0"
        Return PDDS
    End Function

End Class
