' Holds form-wide public state for other code to read and set: folder paths, size totals, an array
' of MulTiTarefas, tool executable paths and caption strings. The constructor only builds the
' designer controls.
Partial Public Class Form1

    ' Caminhos da Data, Texturas, Meshes, Som
    Public PData As String
    Public PTextures As String
    Public PMeshes As String
    Public PSound As String
    Public PBackup As String
    Public Free As Long
    Public TamTotal As Integer
    Public TamReduzido As Integer

    ''' <summary>
    ''' Bounds 0 to 10 give eleven slots.
    ''' </summary>
    Public MT(10) As MulTiTarefas

    Public MTQ As Integer

#Region "Variaveis para o uso de programas"
    Public PARMSDDS As String
    Public DDSexe As String
    Public NIFexe As String
    Public WAVexe As String
    Public MP3exe As String
    Public ESPexe As String
    Public BSAexe As String
    Public RARexe As String
    Public ZIPexe As String
#End Region



    Public txtStart = "开始"
    Public txtWait = "稍等"
    Public txtOthers = "其他"
    Public txtDone As String = "完成!"

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
