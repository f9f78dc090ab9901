Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic

Public Class DeINIs
    ''' <summary>
    ''' All three arguments are ByRef, so the caller's variables come back trimmed. The section
    ''' loses its brackets, and a file name with no dot gets ".ini", e.g. "Config" becomes
    ''' "Config.ini".
    ''' </summary>
    Private Sub TrataDatos(ByRef stSeccion As String, ByRef stDatoLlave As String, ByRef stArchivo As String)
        ' Procedimiento para remover caracteres extraños que se encuentran en la llaves
        stSeccion = Trim(stSeccion)
        stDatoLlave = Trim(stDatoLlave)
        stArchivo = Trim(stArchivo)
        ' revisamos si lleva el [ ]
        stSeccion = Replace(stSeccion, "[", Space(0))
        stSeccion = Replace(stSeccion, "]", Space(0))
        ' revisamos si tiene extension el achivo
        If InStr(stArchivo, ".") = 0 Then
            stArchivo = stArchivo & ".ini"
        End If

    End Sub

    ''' <summary>
    ''' Procedimiento para escribir llaves en el archivo ikl ini
    ''' </summary>
    ''' <param name="stSeccion">Módulo o zona de impresión</param>
    ''' <param name="stDatoLlave">
    ''' Llave a la cual se va leer o grabar
    ''' </param>
    ''' <param name="stValor"> Valor que tendra la llave</param>
    ''' <param name="stArchivo">Nombre del achivo que tiene la llave con el valor</param>
    ''' <remarks>
    ''' Para los parametros stSeccion y stDatoLlave los puede mandar  así"Gstral" o "[Gstral]".
    ''' </remarks>
    Public Sub EscribeIni(ByRef stSeccion As String, ByRef stDatoLlave As String, ByVal stValor As String, ByRef stArchivo As String)
        ' The parameters are ByRef, so the caller's variables receive the cleaned names.
        TrataDatos(stSeccion, stDatoLlave, stArchivo)
        ' como no acepta el espacio en blanco le agregamos un "''" para que acepte el espacio en blanco
        If stValor = Space(0) Then
            ' An empty value is stored as the two-character marker '' so the key is kept with a
            ' blank value. LeeIni turns the marker back into an empty string.
            stValor = "''"
        End If

        'ojo si el stValor = empty al momento de leer esta variable toma el valor de null
        WritePrivateProfileString(stSeccion, stDatoLlave, stValor, stArchivo)
    End Sub

    ''' <summary>
    ''' Procedimiento para leer llaves en el archivo ikl ini
    ''' </summary>
    ''' <param name="stSeccion">Módulo o zona de impresión</param>
    ''' <param name="stDatoLlave">Llave a la cual se va leer o grabar</param>
    ''' <param name="stArchivo">Nombre del achivo que tiene la llave con el valor</param>
    ''' <returns>El valor que tiene almacenado la llave</returns>
    ''' <remarks>
    ''' Para los parametros stSeccion y stDatoLlave los puede mandar  así"Gstral" o "[Gstral]".
    ''' </remarks>
    Public Function LeeIni(ByRef stSeccion As String, ByRef stDatoLlave As String, ByRef stArchivo As String) As String
        Dim intLongitudHasta As Int32
        Dim stCadena As String

        TrataDatos(stSeccion, stDatoLlave, stArchivo)

        ' The buffer holds 255 characters, so a longer value comes back cut short.
        stCadena = New String(Chr(0), 255)

        ' leemos done esta la llave y su valor 
        intLongitudHasta = GetPrivateProfileString(stSeccion, stDatoLlave, Space(0), stCadena, 255, stArchivo)
        If intLongitudHasta <> 0 Then
            ' The returned count excludes the terminating null, so Left keeps only the value and
            ' drops the padding.
            stCadena = Left$(stCadena, intLongitudHasta)
        Else
            stCadena = Space(0)
        End If
        ' verificamos si lleva un cero al inicio = corresponde a los datos que se graban en el microsiom
        ' aparentemente intl devuelve la cadena con un asterisco al final y con un 0 para indicar 
        ' fin de cadena este codigo es para quitar el chr(0)
        If Left$(stCadena, 1) = Chr(0) Then
            ' A result that starts with Chr(0) is treated as no value.
            stCadena = Space(0)
        End If
        ' traemos las dobles comillas sencillas cuando se presente un espacio
        If stCadena = "''" Then
            ' Because of this marker, a value that really is '' can never be read back.
            stCadena = Space(0)
        End If

        LeeIni = stCadena
    End Function
    ''' <summary>
    ''' Reads a key and, when it is empty or missing, writes the default and reads again. An empty
    ''' default ends the loop with an empty result, and a default that still reads back empty (a
    ''' file that can't be written, blanks, the marker '') is returned as it is. The arguments are
    ''' ByVal here, so the cleanup in LeeIni does not alter the caller's strings.
    ''' </summary>
    Public Function LeerInicialesDelIni(ByVal stSeccion As String, ByVal stDato As String, ByVal stDefault As String, ByVal stArchivoIni As String) As String
        ' lee una llave de los datos del archivo ini
        ' si no lo encuentra la graba con el valor por defecto
        Dim stValor As String
        Dim blEscrito As Boolean = False
        Do
            stValor = LeeIni(stSeccion, stDato, stArchivoIni)
            If stValor <> Space(0) Then Exit Do
            If blEscrito Then Return stDefault
            EscribeIni(stSeccion, stDato, stDefault, stArchivoIni)
            blEscrito = True
            ' un valor por defecto vacio se lee siempre vacio
            If stDefault = Space(0) Then Exit Do
        Loop
        ' retorna el valor de la llave
        LeerInicialesDelIni = stValor
    End Function
End Class
