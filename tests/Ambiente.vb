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

    ReadOnly Property NomeIni As String
        Get
            Return Ordenador.My.MyProject.Application.Info.AssemblyName & ".ini"
        End Get
    End Property
End Module
