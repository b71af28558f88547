' Keeps a fixed table of 4096 file rules, each pairing a name pattern with one processing flag,
' and works out which flags apply to a given path. PreserveAdd parses a pattern into one of five
' match modes and fills the first free slot (mode 0). ChkPreserve scans from the start, stops at
' the first free slot and merges the flags of every matching rule. PreserveReset empties all slots
' so a new rule set can be loaded. Comparisons ignore case through Option Compare Text.
Option Compare Text

Module PreserveFile

    '4096 x 64 = 262144 (256K) (aumentar em mais um Mip para Mip Nivel)
    Public Const MAX1 As Double = 262143.75
    ''' <summary>
    ''' Highest slot index, so the table holds MAX2 + 1 = 4096 rules.
    ''' </summary>
    Public Const MAX2 As Integer = 4095

    Public Preserve(MAX2) As PreserveFiles

    ''' <summary>
    ''' Serves both as one rule and as a merged result: arq1 and arq2 hold pattern text, mode the
    ''' match kind with 0 meaning unused, and the other fields the flags, where 0 in icon or maxsize
    ''' means unset.
    ''' </summary>
    Structure PreserveFiles
        Public arq1 As String
        Public arq2 As String
        Public mode As Integer
        Public preserve As Boolean
        Public nomips As Boolean
        Public r8g8b8 As Boolean
        Public r5g6b5 As Boolean
        Public dxt5 As Boolean
        Public dxt1 As Boolean
        Public invisible As Boolean
        Public noresize As Boolean
        Public icon As Integer
        Public maxsize As Integer
    End Structure

#Region "确定文件是否应保留"

    Function ChkPreserve(ByVal Arquivo As String) As PreserveFiles
        Dim resultado As PreserveFiles
        Dim nome As String
        Dim pos As Integer
        Dim cont As Integer

        ' Starting from a cleared value means a path that matches no rule gets every flag off and
        ' icon and maxsize 0.
        resultado = PreserveClean()
        pos = InStrRev(Arquivo, "\", , CompareMethod.Text)
        nome = Right(Arquivo, Len(Arquivo) - pos)

        ' Rules are stored without gaps, so the first slot with mode 0 ends the scan. Booleans
        ' from all matching rules are ORed, while for icon and maxsize a later match overrides an
        ' earlier one.
        For cont = 0 To MAX2
            Select Case Preserve(cont).mode
                Case 1
                    'Busca pelo caminho completo
                    If (Arquivo <> Preserve(cont).arq1) Then Continue For
                Case 2
                    'Busca apenas pelo nome do arquivo
                    If (nome <> Preserve(cont).arq1) Then Continue For
                Case 3
                    'Busca por parte do caminho completo
                    pos = Len(Preserve(cont).arq1)
                    If (Left(Arquivo, pos) <> Preserve(cont).arq1) Then Continue For
                    pos = Len(Preserve(cont).arq2)
                    If (Right(Arquivo, pos) <> Preserve(cont).arq2) Then Continue For
                    ' This length check keeps prefix and suffix from overlapping: rule a\b*b.dds
                    ' would otherwise match a\b.dds, whose 7 characters are fewer than the 8 of
                    ' arq1 and arq2 together.
                    If Len(Arquivo) < Len(Preserve(cont).arq1 & Preserve(cont).arq2) Then Continue For
                Case 4
                    'Busca por parte do nome do arquivo
                    pos = Len(Preserve(cont).arq1)
                    If (Left(nome, pos) <> Preserve(cont).arq1) Then Continue For
                    pos = Len(Preserve(cont).arq2)
                    If (Right(nome, pos) <> Preserve(cont).arq2) Then Continue For
                    If Len(nome) < Len(Preserve(cont).arq1 & Preserve(cont).arq2) Then Continue For
                Case 5

                    ' Mode 5 comes from a pattern with '*' at both ends and matches when arq1
                    ' occurs anywhere in the full path.
                    If InStr(Arquivo, Preserve(cont).arq1, CompareMethod.Text) = 0 Then Continue For

                Case Else
                    Exit For
            End Select

            If Preserve(cont).preserve Then resultado.preserve = True
            If Preserve(cont).nomips Then resultado.nomips = True
            If Preserve(cont).noresize Then resultado.noresize = True
            If Preserve(cont).r5g6b5 Then resultado.r5g6b5 = True
            If Preserve(cont).r8g8b8 Then resultado.r8g8b8 = True
            If Preserve(cont).icon > 0 Then resultado.icon = Preserve(cont).icon
            If Preserve(cont).maxsize > 0 Then resultado.maxsize = Preserve(cont).maxsize
            If Preserve(cont).invisible Then resultado.invisible = True

        Next

        ' Colour formats are narrowed to one, with precedence dxt1 over dxt5 over r5g6b5 over
        ' r8g8b8, so a path hit by both an r8g8b8 rule and an r5g6b5 rule keeps only r5g6b5.
        If resultado.r5g6b5 Then resultado.r8g8b8 = False
        If resultado.dxt5 Then
            resultado.r8g8b8 = False
            resultado.r5g6b5 = False
        End If
        If resultado.dxt1 Then
            resultado.r8g8b8 = False
            resultado.r5g6b5 = False
            resultado.dxt5 = False
        End If

        ChkPreserve = resultado
    End Function

#End Region

#Region "Adiciona um arquivo preservado"

    Sub PreserveAdd(ByRef Arquivo As String, ByRef SetFile As String)
        Dim pos As Integer
        Dim cont As Integer
        Dim arq1 As String
        Dim arq2 As String
        Dim modo As Integer

        ' Arquivo is ByRef and changes for the caller too: a leading backslash is dropped and a
        ' trailing one becomes '\*', so a folder rule covers everything beneath it.
        If Left(Arquivo, 1) = "\" Then Arquivo = Right(Arquivo, Len(Arquivo) - 1)
        If Right(Arquivo, 1) = "\" Then Arquivo = Arquivo & "*"

        ' Without '*' the rule is an exact match, on the full path when it has a backslash (mode
        ' 1) or on the bare name otherwise (mode 2).
        pos = InStr(Arquivo, "*", CompareMethod.Text)
        If pos = 0 Then
            arq1 = Arquivo
            arq2 = ""
            pos = InStr(Arquivo, "\", CompareMethod.Text)
            If pos = 0 Then
                modo = 2
            Else
                modo = 1
            End If
        Else
            ' With '*' at both ends both stars are stripped, so *cache* gives arq1 cache in mode
            ' 5. Otherwise the first '*' splits the pattern: ui\*.dds gives mode 3 with ui\ and
            ' .dds, and icon*.dds gives mode 4.
            If Left(Arquivo, 1) = "*" And Right(Arquivo, 1) = "*" Then
                arq1 = Left(Arquivo, Arquivo.Length - 1)
                arq1 = Right(arq1, arq1.Length - 1)
                arq2 = ""
                modo = 5
            Else
                arq1 = Left(Arquivo, pos - 1)
                arq2 = Right(Arquivo, Len(Arquivo) - pos)
                pos = InStr(Arquivo, "\", CompareMethod.Text)
                If pos = 0 Then
                    modo = 4
                Else
                    modo = 3
                End If
            End If
        End If

        ' The rule goes into the first slot with mode 0 and is dropped silently when all 4096 are
        ' taken. An unknown SetFile still stores the pattern but sets no flag.
        For cont = 0 To MAX2
            If Preserve(cont).mode = 0 Then
                Preserve(cont).arq1 = arq1
                Preserve(cont).arq2 = arq2
                Preserve(cont).mode = modo
                Select Case SetFile
                    Case "preserve"
                        Preserve(cont).preserve = True
                    Case "nomips"
                        Preserve(cont).nomips = True
                    Case "noresize"
                        Preserve(cont).noresize = True
                    Case "r5g6b5"
                        Preserve(cont).r5g6b5 = True
                    Case "r8g8b8"
                        Preserve(cont).r8g8b8 = True
                    Case "invisible"
                        Preserve(cont).invisible = True
                    Case "icon16"
                        Preserve(cont).icon = 16
                    Case "icon32"
                        Preserve(cont).icon = 32
                    Case "icon64"
                        Preserve(cont).icon = 64
                    Case "maxsize256"
                        Preserve(cont).maxsize = 256
                    Case "maxsize512"
                        Preserve(cont).maxsize = 512
                    Case "maxsize1024"
                        Preserve(cont).maxsize = 1024
                    Case "maxsize2048"
                        Preserve(cont).maxsize = 2048
                End Select
                Exit For
            End If
        Next
    End Sub

#End Region

#Region "Resetar arquivos preservados"

    ''' <summary>
    ''' Clears every slot so PreserveAdd starts filling from index 0 and ChkPreserve sees an empty
    ''' table.
    ''' </summary>
    Sub PreserveReset()
        Dim cont As Integer

        For cont = 0 To MAX2
            Preserve(cont) = PreserveClean()
        Next
    End Sub

    ''' <summary>
    ''' Returns a rule with empty strings, mode 0 and every flag off. It both frees table slots and
    ''' seeds the merged result in ChkPreserve.
    ''' </summary>
    Function PreserveClean() As PreserveFiles

        PreserveClean.arq1 = ""
        PreserveClean.arq2 = ""
        PreserveClean.mode = 0
        PreserveClean.preserve = False
        PreserveClean.nomips = False
        PreserveClean.noresize = False
        PreserveClean.dxt1 = False
        PreserveClean.dxt5 = False
        PreserveClean.r5g6b5 = False
        PreserveClean.r8g8b8 = False
        PreserveClean.icon = 0
        PreserveClean.maxsize = 0
        PreserveClean.invisible = False

    End Function

#End Region

End Module
