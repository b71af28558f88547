' Stands in for Visual Basic's ChDrive, which Mono's run-time refuses for every drive on a host with
' one root and no drive letters. That one drive is always the current one, so this does what Windows
' does when the drive asked for is already current: nothing. The build compiles it in only off Windows.
Module Unidade
    Sub ChDrive(ByVal Drive As String)
    End Sub
End Module
