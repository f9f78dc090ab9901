Public Class Archivos
    Public Function HayArchivo(ByVal stArchivo As String) As Boolean
        HayArchivo = HayArchivo_(stArchivo)
    End Function

    Public Function HayCarpeta(ByVal stCarpeta As String) As Boolean
        HayCarpeta = System.IO.Directory.Exists(stCarpeta)
    End Function

    ''' <summary>
    ''' True when the file was there and is gone now.
    ''' </summary>
    Public Function BorrarArchivo(ByVal stArchivo As String) As Boolean
        BorrarArchivo = False
        If HayArchivo(stArchivo) Then
            Kill(stArchivo)
            BorrarArchivo = Not HayArchivo(stArchivo)
        End If
    End Function

    ''' <summary>
    ''' Abre el documento con el programa que el sistema tiene para él. inVentana es la ventana
    ''' dueña (0 ninguna) e inMostrar cómo se muestra: 0 oculto, 1 normal.
    ''' </summary>
    Public Sub AbreDocumento(ByVal stArchivo As String, Optional ByVal inVentana As Integer = 0, Optional ByVal inMostrar As Integer = 1)
        Dim psInicio As New System.Diagnostics.ProcessStartInfo(stArchivo)
        ' Mono can't hand a document to its program itself; on Unix xdg-open does.
        If System.Environment.OSVersion.Platform = System.PlatformID.Unix Then psInicio = New System.Diagnostics.ProcessStartInfo("xdg-open", """" & stArchivo.Replace("\", "/") & """")
        psInicio.UseShellExecute = True
        If inMostrar = 0 Then psInicio.WindowStyle = System.Diagnostics.ProcessWindowStyle.Hidden
        System.Diagnostics.Process.Start(psInicio)
    End Sub
End Class
