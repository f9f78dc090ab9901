''' <summary>
''' Exposes two entry points over DEncriptar: each returns its result for the given string, with
''' True passed by Encripta and False by Desencripta.
''' </summary>
Public Class Criptografia
    Public Function Desencripta(ByVal stCadena As String) As String
        Desencripta = DEncriptar(stCadena, False)
    End Function
    Public Function Encripta(ByVal stCadena As String) As String
        Encripta = DEncriptar(stCadena, True)
    End Function
End Class
