Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Public Class DelRegistro
    ''' <summary>
    ''' Clase para trabajar en el registro de microsoft.
    ''' hace uso de las librerias del framework.sys32
    ''' </summary>
    Public Enum Direcs As Byte
        CLASSES_ROOT
        CURRENT_USER
        LOCAL_MACHINE
        USERS
        CURRENT_CONFIG
    End Enum
    ''' <summary>
    ''' Base key under LOCAL_MACHINE whose subkeys BuscarRegistroP0W searches.
    ''' </summary>
    Dim stLlaveBase As String = "SOFTWARE\Dicom"
    Dim p0wSubllave As String
    ''' <summary>
    ''' Sub llave p0w del registro
    ''' </summary>
    Public Property SubLlaveP0W() As String
        Get
            SubLlaveP0W = p0wSubllave
        End Get
        Set(ByVal value As String)
            p0wSubllave = value
        End Set
    End Property
#Region " Escritura y Lectura del registro "
#Region "Escritura no recomendada"
    ''' <summary>
    ''' Funcion que me retorna la sub llave p0w para de ay leer o escribir datos
    ''' </summary>
    ''' <param name="stRutaPrograma">Ruta del programa que determina la llave p0w</param>
    ''' <returns>Llave p00...p0w del registro (sub llave)</returns>
    ''' <remarks>
    ''' Esta funcion es para recuperar las llaves de los sistemas antiguos pero se debe eliminar
    ''' ya que no tiene sentido porque se sabe el registro y las llaves solo para buscar si esta
    ''' el programa o no,
    ''' por eso se devuelve a los sistemas pz32 (fox).
    ''' </remarks>
    Public Function BuscarRegistroP0W(ByVal stRutaPrograma As String) As String
        Dim rgrKeys As Microsoft.Win32.RegistryKey
        Dim stLlavDatosP0w As String
        Dim stSubLlaves() As String

        Dim rgrSubKey As Microsoft.Win32.RegistryKey
        Dim i As Int16
        Dim stRutaValor As String

        BuscarRegistroP0W = Space(0)
        rgrKeys = Nothing
        ' Clearing this first means a failed search leaves DatosP0W and GuardaDatosP0W with
        ' nothing to act on, rather than an earlier match.
        p0wSubllave = Space(0)

        ' OpenSubKey returns Nothing when the key is missing. GetSubKeyNames then throws, and the
        ' outer Catch ends the search with an empty result.
        rgrKeys = Registry.LocalMachine.OpenSubKey(stLlaveBase)

        Try
            stSubLlaves = rgrKeys.GetSubKeyNames()
            rgrKeys.Close()
            ' Subkeys are checked in the order returned. The first one whose "Ruta" matches
            ' stRutaPrograma, ignoring case, wins, and its full path under LOCAL_MACHINE is
            ' returned.
            For i = 0 To UBound(stSubLlaves)
                stLlavDatosP0w = stLlaveBase & "\" & stSubLlaves(i)
                rgrSubKey = Registry.LocalMachine.OpenSubKey(stLlavDatosP0w)
                Try
                    ' A subkey without "Ruta" yields Nothing, so ToString throws and the inner
                    ' Catch moves on to the next subkey.
                    stRutaValor = rgrSubKey.GetValue("Ruta").ToString
                    If stRutaValor.ToLower = stRutaPrograma.ToLower Then
                        p0wSubllave = stLlavDatosP0w
                        Return p0wSubllave
                    End If
                Catch ex As Exception
                Finally
                    If rgrSubKey IsNot Nothing Then rgrSubKey.Close()
                End Try
            Next
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Funcion para leer cadenas del registro p00...
    ''' </summary>
    ''' <param name="stDato">Dato a leer(so)</param>
    ''' <returns>El valor del dato (si)</returns>
    Public Function DatosP0W(ByVal stDato As String) As String
        Dim rgrKeys As Microsoft.Win32.RegistryKey

        ' Empty is returned when no subkey is set, the key cannot be opened, or the value is
        ' missing.
        DatosP0W = Space(0)
        If p0wSubllave <> Space(0) Then
            rgrKeys = Registry.LocalMachine.OpenSubKey(p0wSubllave)
            Try
                DatosP0W = rgrKeys.GetValue(stDato).ToString
            Catch ex As Exception
            Finally
                If rgrKeys IsNot Nothing Then rgrKeys.Close()
            End Try
        End If
    End Function
#End Region
#Region "Escritura recomendable"
    ''' <summary>
    ''' Para actualizar el registro añade el valor en la ruta rgrKey especificada
    ''' </summary>
    ''' <param name="stRuta">Cadena con la clave y subclave</param>
    ''' <param name="stValorRegistro">El nombre del valor en el registro, o dato</param>
    ''' <param name="stDato">Valor del registro o dato</param>
    ''' <param name="byDireccion">La clave, por defecto CURRENT_USER</param>
    Sub GrabarCadena(ByVal stRuta As String, ByVal stValorRegistro As String, ByVal stDato As String, Optional ByVal byDireccion As Direcs = Direcs.CURRENT_USER)
        Dim rgrKeys As Microsoft.Win32.RegistryKey = Nothing

        ' CreateSubKey opens the key for writing or creates it, and SetValue stores the text as a
        ' string value. There is no Try, so a denied write, as under LOCAL_MACHINE or CLASSES_ROOT
        ' without admin rights, raises to the caller.
        If byDireccion = Direcs.CLASSES_ROOT Then
            rgrKeys = Registry.ClassesRoot.CreateSubKey(stRuta)
        ElseIf byDireccion = Direcs.CURRENT_USER Then
            rgrKeys = Registry.CurrentUser.CreateSubKey(stRuta)
        ElseIf byDireccion = Direcs.LOCAL_MACHINE Then
            rgrKeys = Registry.LocalMachine.CreateSubKey(stRuta)
        ElseIf byDireccion = Direcs.USERS Then
            rgrKeys = Registry.Users.CreateSubKey(stRuta)
        Else 'CURRENT_CONFIG
            rgrKeys = Registry.CurrentConfig.CreateSubKey(stRuta)
        End If

        rgrKeys.SetValue(stValorRegistro, stDato)
        rgrKeys.Close()
    End Sub
    ''' <summary>
    ''' Funcion para grabar cadenas en el registro p00...
    ''' </summary>
    ''' <param name="stDato">Dato a almacenar(a)</param>
    ''' <param name="stValor">Valor del dato a grabar(b)</param>
    Public Sub GuardaDatosP0W(ByVal stDato As String, ByVal stValor As String)
        ' Does nothing unless a subkey was found or set. Otherwise it writes under LOCAL_MACHINE
        ' through GrabarCadena.
        If p0wSubllave <> Space(0) Then
            Call GrabarCadena(p0wSubllave, stDato, stValor, Direcs.LOCAL_MACHINE)
        End If
    End Sub
#End Region
#End Region
End Class
