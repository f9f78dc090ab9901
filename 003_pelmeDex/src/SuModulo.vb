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
    Public Function DEncriptar(ByVal GROSER As String, ByVal ENCP As Boolean) As String
        Dim Posicion As Short
        Dim Veces As Short
        Dim Respuesta As String
        Dim ALetra As String
        Dim CUANTO As Short

        Veces = 1
        ALetra = Space(0)
        GROSER = Trim(GROSER)
        CUANTO = Len(GROSER)
        For Posicion = 1 To CUANTO
            If Veces > 4 Then
                Veces = 1
            End If
            Respuesta = Mid(GROSER, Posicion, 1)
            If ENCP Then
                Select Case Veces
                    Case 1
                        ALetra = ALetra & Chr(Asc(Respuesta) + 27)
                    Case 2
                        ALetra = ALetra & Chr(Asc(Respuesta) + 18)
                    Case 3
                        ALetra = ALetra & Chr(Asc(Respuesta) + 6)
                    Case Else
                        ALetra = ALetra & Chr(Asc(Respuesta) + 12)
                End Select
            Else
                Select Case Veces
                    Case 1
                        ALetra = ALetra & Chr(Asc(Respuesta) - 27)
                    Case 2
                        ALetra = ALetra & Chr(Asc(Respuesta) - 18)
                    Case 3
                        ALetra = ALetra & Chr(Asc(Respuesta) - 6)
                    Case Else
                        ALetra = ALetra & Chr(Asc(Respuesta) - 12)
                End Select
            End If
            Veces = Veces + 1
        Next

        Return ALetra

    End Function

    Public Function jlVal_(ByVal stCantidad As String) As Double
        Dim DON_RATON As String
        DON_RATON = Replace(stCantidad, "$", Space(0))
        DON_RATON = Replace(DON_RATON, ",", Space(0))
        DON_RATON = Replace(DON_RATON, Space(1), Space(0))

        Return Val(DON_RATON)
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
