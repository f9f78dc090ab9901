' Stand-in for Microsoft.VisualBasic.FileSystem.ChDrive, which Mono's runtime refuses for a path
' with no drive letter. Such a path has no drive to change to, so nothing is done; a path with a
' drive letter goes on to the runtime's own ChDrive.
Public Module Unidades
    Public Sub ChDrive(ByVal Drive As String)
        If Drive Like "[A-Za-z]:*" Then Microsoft.VisualBasic.FileSystem.ChDrive(Drive)
    End Sub
End Module
