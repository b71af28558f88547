<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Lays out a working folder as stubs/start does (bin\ tools, readme) and shows the program's own
''' main window, the default instance of Form1, in it.
''' </summary>
Friend Module Ambiente
    Function NovaPasta() As String
        Dim pasta As String = Path.Combine(Path.GetTempPath(), "ordenador-" & Guid.NewGuid().ToString("N")) & "\"
        Dim origem As String = AppDomain.CurrentDomain.BaseDirectory
        MkDir(pasta)
        MkDir(pasta & "bin")
        For Each arquivo As String In Directory.GetFiles(Path.Combine(origem, "bin"))
            FileCopy(arquivo, pasta & "bin\" & Path.GetFileName(arquivo))
        Next
        FileCopy(Path.Combine(origem, "Ordenador.readme.txt"), pasta & "Ordenador.readme.txt")
        ChDir(pasta)
        Return pasta
    End Function

    Function Janela() As Ordenador.Form1
        Ordenador.My.MyProject.Forms.Form1 = Nothing
        Dim f As Ordenador.Form1 = Ordenador.My.MyProject.Forms.Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Presses the given button of the next box shown over the window, once it opens.</summary>
    Sub ResponderCaixa(ByVal f As Form, ByVal botao As Func(Of Form, IButtonControl))
        Dim relogio As New Timer With {.Interval = 50}
        AddHandler relogio.Tick, Sub()
                                     For Each caixa As Form In Application.OpenForms
                                         If caixa IsNot f AndAlso botao(caixa) IsNot Nothing Then
                                             relogio.Stop()
                                             botao(caixa).PerformClick()
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        relogio.Start()
    End Sub

    Public Const NomeIni As String = "Ordenador.ini"
End Module

Friend Module Arquivos
    ''' <summary>Writes a test texture with ImageMagick, from its options.</summary>
    Sub FazerDDS(ByVal arquivo As String, ByVal opcoes As String)
        Dim info As New ProcessStartInfo("convert", opcoes & " """ & Replace(arquivo, "\", "/") & """")
        info.UseShellExecute = False
        Using p As Process = Process.Start(info)
            p.WaitForExit()
        End Using
    End Sub

    Public Const SemAlfa As String = "-size 64x64 gradient:red-blue -define dds:compression=none -define dds:mipmaps=0"
    Public Const AlfaGradual As String = "-seed 1 -size 64x64 plasma: ( -size 64x64 gradient:white-black ) -alpha off -compose copy_opacity -composite -define dds:compression=none -define dds:mipmaps=0"
    Public Const Otimizada As String = "-size 64x64 gradient:red-blue -define dds:compression=dxt1"

    ''' <summary>Runs Debian's 7z in the working folder and returns what it printed.</summary>
    Function SeteZip(ByVal argumentos As String) As String
        Dim info As New ProcessStartInfo("7z", Replace(argumentos, "\", "/"))
        info.UseShellExecute = False
        info.RedirectStandardOutput = True
        Using p As Process = Process.Start(info)
            Dim saida As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return saida
        End Using
    End Function
End Module
