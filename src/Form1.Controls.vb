' Keeps the main form's option controls consistent, lists and flags the BSA archives in the chosen
' folder, and loads the readme and translation text files. The checkbox and combo handlers
' recompute which selectors are enabled and which warning shows. The preset handler sets many
' controls in a row, so their change handlers fire as a cascade before it clears the warning. The
' BSA handlers read a 32-bit value at byte position 13 of each archive and build list rows whose
' first 40 columns hold the file name, which later handlers parse back. Option Compare Text makes
' every string = and Select Case in this file ignore case.
Option Compare Text
Imports System.IO
Imports System.Text
Imports System.Math
Imports System.Threading
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Master"
    Structure InfoArqDDS
        Dim arquivo As String
        Dim nome As String
        Dim ext As String
        Dim tam As Long
        Dim x As Int16
        Dim y As Int16
        Dim dxt As String
        Dim out As String
        Dim mipmap As Boolean
        Dim Cores As Integer
        Dim Unicor As Boolean
        Dim Opaco As Boolean
        Dim Trans As Boolean
        Dim Alpha As Boolean
        Dim espera As Long
    End Structure
    ''' <summary>
    ''' The IDT field holds a Process object, not a Thread, despite its trailing comment.
    ''' </summary>
    Structure MulTiTarefas       'estrutura de multiThreads
        Dim IDT As Process ' Identificação Thread
        Dim WORKING As Integer
        Dim Textura As String
        Dim Tam1 As Integer
        Dim Tam2 As Integer
    End Structure

#End Region
#Region "Basic"
    ''' <summary>
    ''' One handler is shared by many checkboxes. The Select Case runs actions tied to the sender,
    ''' then every selector's enabled state is recomputed from its checkbox, so a single change
    ''' refreshes the whole panel. chkResize is not among the handled events, but its selector is
    ''' refreshed here too.
    ''' </summary>
    Private Sub chkTEX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTEX.CheckedChanged, chkWAV.CheckedChanged, chkNIF.CheckedChanged, chkRepeted.CheckedChanged, chkPattern.CheckedChanged, chkAlphaError.CheckedChanged, chkDXT3.CheckedChanged, chkDXT1a.CheckedChanged, chkDXT1c.CheckedChanged, chkMipmaps.CheckedChanged
        Select Case sender.Name
            ' A sender with an empty Name does nothing and skips the recompute below.
            Case ""
                Exit Sub
            Case "chkPattern"
                If chkPattern.Checked = True Then
                    SelPattern.Enabled = True
                Else
                    SelPattern.Enabled = False
                End If
            Case "chkTEX"
                TabControl1.SelectedIndex = 0
            Case "chkMipmaps"
                If chkMipmaps.Checked = True Then
                    Warnings1.Text = "Mipmaps is necessary to improve performace. Can increase the file size up to 33%"
                End If
        End Select

        ' A selector is enabled only when its checkbox is both checked and enabled. Disabling a
        ' checkbox elsewhere therefore also greys out its selector the next time this runs.
        If chkDXT1a.Checked = True And chkDXT1a.Enabled = True Then
            SelDXT1a.Enabled = True
        Else
            SelDXT1a.Enabled = False
        End If
        If chkDXT1c.Checked = True And chkDXT1c.Enabled = True Then
            SelDXT1c.Enabled = True
        Else
            SelDXT1c.Enabled = False
        End If
        If chkDXT3.Checked = True And chkDXT3.Enabled = True Then
            SelDXT3.Enabled = True
        Else
            SelDXT3.Enabled = False
        End If
        If chkPattern.Checked = True And chkPattern.Enabled = True Then
            SelPattern.Enabled = True
        Else
            SelPattern.Enabled = False
        End If
        If chkResize.Checked = True And chkResize.Enabled = True Then
            selResize.Enabled = True
        Else
            selResize.Enabled = False
        End If
        If chkMipmaps.Checked = False Then
            selMipmaps.Enabled = False
        Else
            selMipmaps.Enabled = True
            ' When mipmaps are turned on with no level chosen, the first entry is selected, so
            ' selMipmaps never stays enabled while empty.
            If selMipmaps.SelectedIndex = -1 Then
                selMipmaps.SelectedIndex = 0
            End If
        End If
    End Sub
    Private Sub btStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btStop.Click
        btStop.Enabled = False
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Shell("notepad """ & My.Application.Info.AssemblyName & ".ini""", vbNormalFocus)
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Shell("notepad """ & My.Application.Info.AssemblyName & ".log""", vbNormalFocus)
    End Sub
    Private Sub chkResize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkResize.CheckedChanged
        If chkResize.Checked = True Then
            selResize.Enabled = True
        Else
            selResize.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Resets every option to a baseline, then applies extras for preset indexes 1 and 2. Index 0
    ''' and any other index keep the baseline. Each Checked or SelectedIndex assignment that changes
    ''' a value fires that control's own handler, which may enable selectors or set warnings.
    ''' </summary>
    Private Sub selPreset_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selPreset.SelectedIndexChanged
        chkDXT1c.Checked = True
        SelDXT1c.SelectedIndex = 0
        chkDXT1a.Checked = True
        SelDXT1a.SelectedIndex = 2
        chkDXT3.Checked = True
        SelDXT3.SelectedIndex = 1
        chkRepeted.Checked = True
        chkPattern.Checked = False
        SelPattern.SelectedIndex = 0
        chkResize.Checked = False
        selResize.SelectedIndex = 0
        chkAlphaError.Checked = False
        chkMipmaps.Checked = False
        If selPreset.SelectedIndex = 1 Then
            chkMipmaps.Checked = True
            selMipmaps.SelectedIndex = 1
        ElseIf selPreset.SelectedIndex = 2 Then
            chkMipmaps.Checked = True
            selMipmaps.SelectedIndex = 1
            chkPattern.Checked = True
            chkResize.Checked = True
            selResize.SelectedIndex = 0
        End If
        ' The warning is cleared last because the handlers fired above, such as the mipmaps one,
        ' may have just written text into it.
        Warnings1.Text = ""
    End Sub
    ''' <summary>
    ''' The second test is applied after the first, so it wins. For example, SelDXT1a at 0 and
    ''' SelDXT3 at 0 together show the DXT5 message, not the pixelation caution.
    ''' </summary>
    Private Sub SelDXT_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelDXT1c.SelectedIndexChanged, SelDXT3.SelectedIndexChanged, SelDXT1a.SelectedIndexChanged
        Warnings1.Text = ""
        If SelDXT1a.SelectedIndex = 0 Then
            Warnings1.Text = "Caution, DXT1a can cause pixelation in textures"
        End If
        If SelDXT1c.SelectedIndex = 1 Or SelDXT1a.SelectedIndex = 1 Or SelDXT3.SelectedIndex = 0 Then
            Warnings1.Text = "DXT5 has a graduation alpha rather than DXT3 and both have the same size."
        End If
    End Sub
    ''' <summary>
    ''' Clamps the thread count to 1..8; non-numeric text gives Val 0, so MTQ becomes 1. Typing "12"
    ''' sets MTQ to 8 and rewrites the box to "8". That rewrite fires this handler once more, which
    ''' finds the value in range and stops.
    ''' </summary>
    Private Sub selThreads_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selThreads.TextChanged
        MTQ = Val(selThreads.Text)
        If MTQ < 1 Then MTQ = 1
        If MTQ > 8 Then MTQ = 8
        If MTQ <> Val(selThreads.Text) Then selThreads.Text = MTQ
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Quotes are stripped from the folder text and the whole path is then wrapped in one pair,
        ' so a path with spaces reaches explorer as a single argument.
        Shell("explorer.exe " & Chr(34) & Replace(selBackupFolder.Text, Chr(34), "") & Chr(34), vbNormalFocus)
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If TestarTodosExe(True) = True Then
            MsgBox("Success", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "Test Optimizer")
        End If
    End Sub
    ''' <summary>
    ''' If the chosen archiver fails TestarExecutavel, falls back to index 0 when "7z" passes, or
    ''' index 1 when "RAR" passes, or unchecks backup. Setting SelectedIndex re-enters this handler
    ''' and retests. Unchecking runs chkBackup_CheckedChanged, which disables the backup controls.
    ''' </summary>
    Private Sub selBackup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selBackup.SelectedIndexChanged
        If TestarExecutavel(selBackup.Text, False) = False Then
            If TestarExecutavel("7z", False) = True Then
                selBackup.SelectedIndex = 0
            ElseIf TestarExecutavel("RAR", False) = True Then
                selBackup.SelectedIndex = 1
            Else
                chkBackup.Checked = False
            End If
        End If
    End Sub
    Private Sub chkBackup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBackup.CheckedChanged
        If chkBackup.Checked = False Then
            selBackup.Enabled = False
            selBackupFolder.Enabled = False
        Else
            ' With backup checked but no archiver text, nothing is enabled or tested, and the
            ' controls keep their previous state.
            If selBackup.Text <> "" Then
                If TestarExecutavel(selBackup.Text, False) = False Then
                    If TestarExecutavel("7z", False) = True Then
                        selBackup.SelectedIndex = 0
                        selBackup.Enabled = True
                        selBackupFolder.Enabled = True
                    ElseIf TestarExecutavel("RAR", False) = True Then
                        selBackup.SelectedIndex = 1
                        selBackup.Enabled = True
                        selBackupFolder.Enabled = True
                    Else
                        chkBackup.Checked = False
                        selBackup.Enabled = False
                        selBackupFolder.Enabled = False
                    End If
                Else
                    selBackup.Enabled = True
                    selBackupFolder.Enabled = True
                End If
            End If
        End If
    End Sub
    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        ' Clicking the label toggles whether the alpha-error checkbox can be used at all.
        chkAlphaError.Enabled = Not chkAlphaError.Enabled
    End Sub
#End Region
#Region "BSA"
    ''' <summary>
    ''' Rebuilds the BSA list from the top level of lbPasta.Text whenever the checkbox changes. The
    ''' list stays empty when the box is unchecked or the folder is blank or missing. The sender is
    ''' not used, which lets Button9 call this with Nothing to refresh.
    ''' </summary>
    Private Sub chkBSA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkBSA.CheckedChanged
        Dim teste As Integer
        Dim Nomebsa As String
        Dim N As Integer
        lstBSA.Items.Clear()
        If chkBSA.Checked = True Then
            TabControl1.SelectedIndex = 1
            If lbPasta.Text = "" Then
                GoTo Saida
            ElseIf Dir(lbPasta.Text, vbDirectory) = "" Then
                GoTo Saida
            End If
            For Each File As String In Directory.GetFiles(lbPasta.Text, "*.bsa", SearchOption.TopDirectoryOnly)
                ' Mono lists names as folder\/name, with "/"; Windows gives folder\name.
                File = Replace(Replace(File, "\/", "\"), "/", "\")
                teste = FreeFile()
                FileOpen(teste, File, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
                ' In Binary mode, FileGet with position 13 reads a 4-byte Integer starting at the
                ' 13th byte (1-based).
                FileGet(teste, N, 13)
                FileClose(teste)
                ' The row holds the name padded or cut to 40 columns, then the size right-aligned
                ' in 13 columns with thousand separators, then a space and three flag columns. For
                ' example, a 1234567-byte file gives "1,234,567" in the size field.
                Nomebsa = Strings.Left(SemPasta(File) & Space(40), 40) & Strings.Right(Space(14) & Format(FileLen(File), "#,###,###"), 13) & " "
                ' Flag letters follow the lstBSA tooltip legend. O is set by any bit in
                ' &H7FFFFF00, C by bit value 4, and M by the top bit. For example, N = &H80000004
                ' ends the row with " CM".
                If (N And &H7FFFFF00) = 0 Then
                    Nomebsa = Nomebsa & " "
                Else
                    Nomebsa = Nomebsa & "O"
                End If
                If (N And 4) = 0 Then
                    Nomebsa = Nomebsa & " "
                Else
                    Nomebsa = Nomebsa & "C"
                End If
                If (N And &H80000000) = 0 Then
                    Nomebsa = Nomebsa & " "
                Else
                    Nomebsa = Nomebsa & "M"
                End If
                lstBSA.Items.Add(Nomebsa)
            Next File
Saida:
        End If
    End Sub
    ''' <summary>
    ''' Button7 checks and Button8 unchecks every eligible row. Rows whose name ChkPreserve marks as
    ''' preserve, and archives with any bit set above the low byte, are always left unchecked. That
    ''' mask, &amp;HFFFFFF00, includes the top bit.
    ''' </summary>
    Private Sub SelectAllBSA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click, Button7.Click
        Dim blFile As Integer
        Dim SL As Boolean
        Dim N As Integer
        Dim marca As Int32
        If sender.Name = "Button7" Then SL = True Else SL = False
        For N = 0 To lstBSA.Items.Count - 1
            If ChkPreserve(Trim(Strings.Left(lstBSA.Items(N), 40))).preserve = True Then
                lstBSA.SetItemChecked(N, False)
            Else
                blFile = FreeFile()
                ' The name is recovered from the first 40 columns of the row and appended directly
                ' to lbPasta.Text, so the folder text must end with a path separator.
                FileOpen(blFile, lbPasta.Text & Trim(Strings.Left(lstBSA.Items(N), 40)), OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
                FileGet(blFile, marca, 13)
                FileClose(blFile)
                If (marca And &HFFFFFF00) <> 0 Then
                    lstBSA.SetItemChecked(N, False)
                Else
                    lstBSA.SetItemChecked(N, SL)
                End If
            End If
        Next
    End Sub
#End Region
#Region "About"
    ''' <summary>
    ''' Rescans the readme and collects the section whose title line equals the selected item. The
    ''' title is compared after trimming and without regard to case. The list is filled by
    ''' LoadReadme.
    ''' </summary>
    Private Sub lstAbout_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAbout.SelectedIndexChanged
        Dim TXT As String = ""
        Dim pegou As Boolean
        Dim w As System.IO.StreamReader
        Dim OT As String
        txtAbout.Clear()
        w = My.Computer.FileSystem.OpenTextFileReader(My.Application.Info.AssemblyName & ".readme.txt")
        Do While w.Peek() >= 0
            OT = Trim(w.ReadLine())
            ' A line starting with 16 "=" characters ends any section being collected, and the
            ' line after it is read as the next title.
            If Strings.Left(OT, 16) = StrDup(16, "=") Then
                pegou = False
                If w.Peek >= 0 Then
                    OT = Trim(w.ReadLine)
                End If
                If OT = lstAbout.Text Then
                    If w.Peek >= 0 Then
                        ' On a match, the line right after the title is read and dropped, so it
                        ' never appears in txtAbout. Collecting starts with the line after that.
                        OT = w.ReadLine()
                    End If
                    pegou = True
                End If
            ElseIf pegou = True Then
                ' Collected lines are trimmed, so indentation in the readme is lost in the
                ' display.
                TXT = TXT & OT & vbCrLf
            End If
        Loop
        w.Close()
        txtAbout.Text = TXT
    End Sub
    ''' <summary>
    ''' Clears the top bit of the Integer at byte position 13 in every checked archive, leaving the
    ''' other bits as read. It then rebuilds the list so the M column reflects the change.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim marca As Integer
        Dim ibsa As Integer
        Dim Sel As Object
        ' PData is updated to the current folder and used as the path prefix for the checked row
        ' names below.
        If PData <> lbPasta.Text Then PData = lbPasta.Text
        For Each Sel In lstBSA.CheckedItems
            Sel = PData & Trim(Strings.Left(Sel, 40))
            ibsa = FreeFile()
            FileOpen(ibsa, Sel, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.Shared)
            FileGet(ibsa, marca, 13)
            FilePut(ibsa, marca And &H7FFFFFFF, 13)
            FileClose(ibsa)
        Next
        chkBSA_CheckedChanged(Nothing, Nothing)
    End Sub
#End Region
    Private Sub SetToolTips()
        ToolTip1.SetToolTip(Me.lstBSA, "File Name, Lenght, OCM = Original, Compacted, Marked")
        ToolTip1.SetToolTip(Me.chkBSAcompress, "Compress BSA")
        ToolTip1.SetToolTip(Me.chkBSAMergeInternal, "Merge internal files identicals")
        ToolTip1.SetToolTip(Me.chkBSAmark, "Mark BSA in position hex:0D whit hex:80000000")
    End Sub
    ''' <summary>
    ''' Exits early when the readme is absent, leaving lstAbout unfilled. Otherwise it shows the
    ''' whole file in txtAbout and adds each section title, the trimmed line after every 16-"="
    ''' separator, to lstAbout.
    ''' </summary>
    Private Sub LoadReadme()
        If Dir(My.Application.Info.AssemblyName & ".readme.txt") = "" Then Exit Sub
        txtAbout.Text = My.Computer.FileSystem.ReadAllText(My.Application.Info.AssemblyName & ".readme.txt", System.Text.Encoding.UTF8)
        Dim w As System.IO.StreamReader
        Dim OT As String
        w = My.Computer.FileSystem.OpenTextFileReader(My.Application.Info.AssemblyName & ".readme.txt")
        Do While w.Peek() >= 0
            OT = Trim(w.ReadLine())
            If Strings.Left(OT, 16) = StrDup(16, "=") Then
                If w.Peek >= 0 Then
                    OT = Trim(w.ReadLine)
                    lstAbout.Items.Add(OT)
                End If
            End If
        Loop
        w.Close()
    End Sub
    ''' <summary>
    ''' Uses translate.txt from the working directory if present, otherwise translate\translate.txt,
    ''' and exits if neither exists. Each line replaces one caption in a fixed order, so inserting
    ''' or removing a line shifts every later caption. Reading stops quietly when the file runs out.
    ''' </summary>
    Public Sub Translate()
        Dim fName As String
        If Dir("translate.txt") <> "" Then
            fName = "translate.txt"
        Else
            fName = "translate\translate.txt"
        End If
        If Dir(fName) = "" Then Exit Sub
        Dim w As System.IO.StreamReader
        w = My.Computer.FileSystem.OpenTextFileReader(fName)
        If w.Peek() >= 0 Then Me.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.GroupBox1.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.TabControl1.TabPages(0).Text = w.ReadLine
        If w.Peek() >= 0 Then Me.TabControl1.TabPages(1).Text = w.ReadLine
        If w.Peek() >= 0 Then Me.TabControl1.TabPages(2).Text = w.ReadLine
        If w.Peek() >= 0 Then Me.GroupBox3.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.chkTEX.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.chkNIF.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.chkWAV.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.chkBSA.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.GroupBox6.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.chkDXT1c.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.chkDXT1a.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.chkDXT3.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.chkRepeted.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.chkPattern.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.chkAlphaError.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.chkResize.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.SelDXT1a.Items(0) = w.ReadLine
        If w.Peek() >= 0 Then Me.SelDXT1c.Items(0) = w.ReadLine
        If w.Peek() >= 0 Then Me.SelDXT3.Items(0) = w.ReadLine
        ' This copy consumes no line. It reuses the text just read for SelDXT3, and it happens
        ' only while more input remains.
        If w.Peek() >= 0 Then Me.SelDXT1a.Items(1) = Me.SelDXT3.Items(0)
        If w.Peek() >= 0 Then Me.SelDXT1c.Items(1) = Me.SelDXT3.Items(0)
        If w.Peek() >= 0 Then Me.SelDXT3.Items(1) = w.ReadLine
        If w.Peek() >= 0 Then Me.SelDXT1a.Items(2) = Me.SelDXT3.Items(1)
        If w.Peek() >= 0 Then Me.SelDXT1c.Items(2) = Me.SelDXT3.Items(1)
        If w.Peek() >= 0 Then Me.SelPattern.Items(0) = w.ReadLine
        ' This line is read into fName, which is no longer used, so that position in the file is
        ' skipped.
        If w.Peek() >= 0 Then fName = w.ReadLine
        If w.Peek() >= 0 Then Me.SelPattern.Items(1) = w.ReadLine
        If w.Peek() >= 0 Then Me.selResize.Items(0) = w.ReadLine
        If w.Peek() >= 0 Then Me.selResize.Items(1) = w.ReadLine
        If w.Peek() >= 0 Then Me.selResize.Items(2) = w.ReadLine
        If w.Peek() >= 0 Then Me.selResize.Items(3) = w.ReadLine
        If w.Peek() >= 0 Then Me.selResize.Items(4) = w.ReadLine
        If w.Peek() >= 0 Then Me.chkKeepDataTime.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.Button1.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.Button2.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.lblFree.Text = w.ReadLine
        If w.Peek() >= 0 Then Me.btStop.Text = w.ReadLine
        ' txtStart and the following txt fields are assigned strings rather than controls. btStart
        ' reuses txtStart without reading a new line.
        If w.Peek() >= 0 Then Me.txtStart = w.ReadLine
        If w.Peek() >= 0 Then Me.btStart.Text = Me.txtStart
        If w.Peek() >= 0 Then Me.txtWait = w.ReadLine
        If w.Peek() >= 0 Then Me.txtOthers = w.ReadLine
        If w.Peek() >= 0 Then Me.txtDone = w.ReadLine
        w.Close()
    End Sub

End Class
