Imports Microsoft.VisualBasic.ControlChars
Module SuModulo

    Public Function AsciiZ(ByRef texto As String) As String
        Dim El0 As Short
        ''EL CARACTER CHR(0) NO SABEMOS PORQUE PERO DETIENE LAS FUNCIONES
        ''TRIM,RTRIM Y LTRIM.  Y NO QUITA LOS ESPACIOS EN BLANCO DEL TEXTO

        El0 = InStr(texto, vbNullChar) 'Y SI LA POSICION DEL 0 INVESTIGADO ES 0
        'no hay caracter 0, se regresa el TEXTO ido
        If El0 = 0 Then
            AsciiZ = texto
        Else
            'DEBES REGRESAR EL TEXTO DESDE EL PRIMER CARACTER
            'HASTA EL CARACTER ANTERIOR AL 0
            AsciiZ = Left(texto, El0 - 1)
        End If
    End Function


    'ENCRIPTA O DESENCRIPTA EL DATO CON EL PASSWORD
    Public Function DEncriptar(ByVal stTexto As String, ByVal blEncriptar As Boolean) As String
        Dim Posicion As Short
        Dim Veces As Short
        Dim stLetra As String
        Dim stResultado As String
        Dim inLongitud As Short

        Veces = 1
        stResultado = Space(0)
        stTexto = Trim(stTexto)
        inLongitud = Len(stTexto)
        For Posicion = 1 To inLongitud
            If Veces > 4 Then
                Veces = 1
            End If
            stLetra = Mid(stTexto, Posicion, 1)
            If blEncriptar Then
                Select Case Veces
                    Case 1
                        stResultado = stResultado & Chr(Asc(stLetra) + 27)
                    Case 2
                        stResultado = stResultado & Chr(Asc(stLetra) + 18)
                    Case 3
                        stResultado = stResultado & Chr(Asc(stLetra) + 6)
                    Case Else
                        stResultado = stResultado & Chr(Asc(stLetra) + 12)
                End Select
            Else
                Select Case Veces
                    Case 1
                        stResultado = stResultado & Chr(Asc(stLetra) - 27)
                    Case 2
                        stResultado = stResultado & Chr(Asc(stLetra) - 18)
                    Case 3
                        stResultado = stResultado & Chr(Asc(stLetra) - 6)
                    Case Else
                        stResultado = stResultado & Chr(Asc(stLetra) - 12)
                End Select
            End If
            Veces = Veces + 1
        Next

        Return stResultado

    End Function

    Public Function jlVal_(ByVal stCantidad As String) As Double
        Dim stNumero As String
        stNumero = Replace(stCantidad, "$", Space(0))
        stNumero = Replace(stNumero, ",", Space(0))
        stNumero = Replace(stNumero, Space(1), Space(0))

        Return Val(stNumero)
    End Function

    Public Function HayArchivo_(ByVal Archivo As String) As Boolean
        Dim jlE As Exception
        HayArchivo_ = False
        Try
            If Archivo <> Space(0) Then
                HayArchivo_ = CBool(Dir(Archivo) <> Space(0))
            End If
        Catch jlE
            'Entonces tubo un error porque no existia la frase, por eso, no hay Archivo_ = false
        Finally

        End Try
    End Function


End Module
