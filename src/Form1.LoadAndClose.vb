' Restores the working folder and form state when the window opens, and writes settings back when
' it closes. Loading takes an optional folder from the command line, fills tooltips, readme text
' and translations, sets default list choices and calls LoadINI before setting the title and
' status label. Closing writes the current settings to a .tmp file, then appends each line of the
' existing .ini that it does not rewrite itself, and finally replaces the .ini with the .tmp.
' Closing also deletes the warning file and trims an oversized log.
Option Compare Text
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Form Load"
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Argument As String
        'change drive and dir
        ' A folder with spaces arrives in quotes, which no path may hold.
        Argument = Replace(Command$(), """", "")
        If Argument <> "" Then
            ' Only an existing directory changes the drive and folder, so a file name or a missing
            ' path is ignored.
            If Dir(Argument, FileAttribute.Directory) <> "" Then
                ChDrive(Argument)
                ChDir(Argument)
            End If
        End If

        SetToolTips()
        LoadReadme()
        Translate()

        selThreads.SelectedIndex = 1
        selBackup.SelectedIndex = 1
        If lbPasta.Items.Count > 0 Then
            lbPasta.SelectedIndex = 0
        End If

        LoadINI("", True)
        SelDXT1c.SelectedIndex = 0
        SelDXT1a.SelectedIndex = 2
        SelDXT3.SelectedIndex = 1
        selResize.SelectedIndex = 1
        SelPattern.SelectedIndex = 0
        selMipmaps.SelectedIndex = 1
        If lbPasta.Items.Count > 0 Then lbPasta.SelectedIndex = 0

        Text = Text & " - " & Strings.Left(My.Application.Info.Version.ToString, 5)

        If Devices.TestarTodosExe(True) Then
            Warnings1.Text = "优化材质 " & Strings.Left(My.Application.Info.Version.ToString, 5)
        Else
            Warnings1.Text = "优化测试失败"
        End If

        ' Loading waits up to 2000 ms for Notepad before it goes on.
        If Dir("Warning.txt") <> "" Then Shell("notepad warning.txt", AppWinStyle.NormalFocus, True, 2000)
    End Sub
#End Region
#Region "Form close"
    Private Sub Form1_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim sw As StreamWriter
        LoadINI("", False)
        sw = My.Computer.FileSystem.OpenTextFileWriter(My.Application.Info.AssemblyName & ".tmp", False)
        Dim f As Integer
        For f = 0 To lbPasta.Items.Count - 1
            ' At most the first four folders in the list are saved.
            If f = 4 Then Exit For
            sw.WriteLine("Last_Folder = {0}", lbPasta.Items(f))
        Next
        If chkBackup.Checked Then
            ' Index 0 records 7z and any other index records RAR, followed by the backup folder
            ' text.
            If selBackup.SelectedIndex = 0 Then
                sw.WriteLine("Backup = 7z = " & selBackupFolder.Text)
            Else
                sw.WriteLine("Backup = RAR = " & selBackupFolder.Text)
            End If
        Else
            sw.WriteLine("Backup = No")
        End If
        ' The BSA line is written when any of its three options is checked.
        If chkBSAcompress.Checked Or chkBSAMergeInternal.Checked Or chkBSAmark.Checked Then
            sw.Write("BSA = ")
            If chkBSAcompress.Checked Then sw.Write("压缩 ")
            If chkBSAMergeInternal.Checked Then sw.Write("合并文件 ")
            If chkBSAmark.Checked Then sw.Write("标记 ")
            sw.WriteLine("")
        End If

        sw.WriteLine("Keep_DateTime = {0}", chkKeepDataTime.Checked)
        sw.WriteLine("Multitask = {0}", selThreads.Text)
        ' This line of 80 "=" characters separates the rewritten settings from the lines carried
        ' over from the old file.
        sw.WriteLine(StrDup(80, "="))

        Dim linha As String
        Dim topo As Boolean
        Dim sr As StreamReader
        If Dir(My.Application.Info.AssemblyName & ".ini") <> "" Then
            sr = My.Computer.FileSystem.OpenTextFileReader(My.Application.Info.AssemblyName & ".ini")
            While sr.Peek >= 0
                linha = sr.ReadLine()
                f = InStr(linha, "=", CompareMethod.Text)
                If f > 0 Then
                    ' The key is the trimmed, upper-cased text before the first "=", so "Backup =
                    ' RAR = x" gives BACKUP. A line with a rewritten key is marked with the
                    ' "-lixo-" sentinel and dropped.
                    Select Case UCase(Trim(Strings.Left(linha, f - 1)))
                        Case "LAST_FOLDER", "KEEP_DATETIME", "NVCOMPRESS", "GAME", "THREADS", "BACKUP", "MULTITASK", "BSA"
                            linha = "-lixo-"
                    End Select
                End If
                ' Only the first all-"=" line, the old separator, is dropped, so the new separator
                ' is not doubled. An empty line also matches, because StrDup(0, "=") is empty.
                If linha = StrDup(Len(linha), "=") And topo = False Then
                    linha = "-lixo-"
                    topo = True
                End If
                If linha <> "-lixo-" Then sw.WriteLine(linha)
            End While
            sr.Close()
            Kill(My.Application.Info.AssemblyName & ".ini")
        End If
        sw.Close()
        ' The old .ini is deleted before this step because Rename fails when the target already
        ' exists.
        Rename(My.Application.Info.AssemblyName & ".tmp", My.Application.Info.AssemblyName & ".ini")
        If Dir("warning.txt") <> "" Then Kill("warning.txt")
        If Dir(My.Application.Info.AssemblyName & ".log") <> "" Then
            ' A log over 4 MiB (4,194,304 bytes) is cut to its first 1,048,576 characters, so the
            ' oldest text is kept.
            If FileLen(My.Application.Info.AssemblyName & ".log") > 1024 * 1024 * 4 Then
                linha = My.Computer.FileSystem.ReadAllText(My.Application.Info.AssemblyName & ".log", System.Text.Encoding.UTF8)
                linha = Strings.Left(linha, 1024 * 1024)
                My.Computer.FileSystem.WriteAllText(My.Application.Info.AssemblyName & ".log", linha, False, System.Text.Encoding.UTF8)
            End If
        End If
    End Sub
#End Region

End Class
