<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'O Form substitui o método Dispose para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btStart As System.Windows.Forms.Button
    Friend WithEvents grpLog As System.Windows.Forms.GroupBox
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents btFolderSearch As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFree As System.Windows.Forms.Label
    Friend WithEvents txtFree As System.Windows.Forms.Label
    Friend WithEvents chkTEX As System.Windows.Forms.CheckBox
    Friend WithEvents chkWAV As System.Windows.Forms.CheckBox
    Friend WithEvents chkNIF As System.Windows.Forms.CheckBox
    Friend WithEvents btStop As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents chkResize As System.Windows.Forms.CheckBox
    Friend WithEvents chkRepeted As System.Windows.Forms.CheckBox
    Friend WithEvents chkPattern As System.Windows.Forms.CheckBox
    Friend WithEvents chkAlphaError As System.Windows.Forms.CheckBox
    Friend WithEvents txtAbout As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDXT3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDXT1a As System.Windows.Forms.CheckBox
    Friend WithEvents chkDXT1c As System.Windows.Forms.CheckBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtObs As System.Windows.Forms.Label
    Friend WithEvents selResize As System.Windows.Forms.ComboBox
    Friend WithEvents chkKeepDataTime As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents SelDXT1c As System.Windows.Forms.ComboBox
    Friend WithEvents SelDXT3 As System.Windows.Forms.ComboBox
    Friend WithEvents SelDXT1a As System.Windows.Forms.ComboBox
    Friend WithEvents chkBSA As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents selPreset As System.Windows.Forms.ComboBox
    Friend WithEvents SelPattern As System.Windows.Forms.ComboBox
    Friend WithEvents chkBackup As System.Windows.Forms.CheckBox
    Friend WithEvents chkMipmaps As System.Windows.Forms.CheckBox
    Friend WithEvents Warnings1 As System.Windows.Forms.Label
    Friend WithEvents lbPasta As System.Windows.Forms.ComboBox
    Friend WithEvents img01 As System.Windows.Forms.PictureBox
    Friend WithEvents img08 As System.Windows.Forms.PictureBox
    Friend WithEvents img07 As System.Windows.Forms.PictureBox
    Friend WithEvents img06 As System.Windows.Forms.PictureBox
    Friend WithEvents img05 As System.Windows.Forms.PictureBox
    Friend WithEvents img04 As System.Windows.Forms.PictureBox
    Friend WithEvents img03 As System.Windows.Forms.PictureBox
    Friend WithEvents img02 As System.Windows.Forms.PictureBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents selGame As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents selThreads As System.Windows.Forms.ComboBox
    Friend WithEvents selBackup As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents selBackupFolder As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents selMipmaps As System.Windows.Forms.ComboBox
    Friend WithEvents Progresso As System.Windows.Forms.ProgressBar
    Friend WithEvents chkBSAcompress As System.Windows.Forms.CheckBox
    Friend WithEvents lstBSA As System.Windows.Forms.CheckedListBox
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents lstAbout As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkBSAMergeInternal As System.Windows.Forms.CheckBox
    Friend WithEvents chkBSAmark As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button9 As System.Windows.Forms.Button

End Class
