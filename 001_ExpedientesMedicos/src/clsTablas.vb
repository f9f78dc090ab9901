' Creates the medical-records tables in the cloud database and fills in their starting data.
' CrearTablas copies the structure of clientes and textosclientes from the pzp database and builds
' the other tables from fixed SQL. It then sets the table version, fills modulos and adds a first
' user when those tables are empty, and finally calls ActualizaTablas to raise the stored version.
' AgregaModulo writes one modulos row per call and takes its key from the shared inModulo field,
' which CrearTablas must reset before the first call. The table statements use IF NOT EXISTS and
' the seed steps check row counts first, so running it again leaves existing tables in place.
Imports pelmeDex.jlValida

Public Class clsTablas
    ''' <summary>
    ''' Key for the next modulos row. AgregaModulo uses it and then adds 10, so it must be set
    ''' before the first AgregaModulo call.
    ''' </summary>
    Dim inModulo As Short

    ''' <summary>
    ''' Raises the VersionTablas entry in configuracion to cApp.VersionTablas when the stored value
    ''' is lower. CrearTablas calls this last, after IniciaDato has given the entry its starting
    ''' value of 1.
    ''' </summary>
    Private Sub ActualizaTablas()
        Dim byVersion As Byte

        If AbrirBDnube(True) Then
            byVersion = deNube.LeeDato("VersionTablas",cApp.cnnNube,"configuracion")
            ' The stored version is only ever raised to cApp.VersionTablas, never lowered.
            If byVersion < cApp.VersionTablas Then
                ' The connection is opened again before writing. If that open fails, the write is
                ' skipped and the old version stays.
                If AbrirBDnube(True) Then
                    deNube.GrabaDato("VersionTablas",cApp.VersionTablas,cApp.cnnNube,"configuracion")
                End If
            End If
            ' Closes the cloud connection whether or not a write happened.
            CierraConexion(cApp.cnnNube)
        End If
    End Sub 'ActualizaTablas

    'Agrega modulos a la tabla 'modulos'
    Private Sub AgregaModulo(byVal byNivel As Byte, byVal stNombre As String, byVal inAcceso As Short)
        Dim stAcceso As String

        ' Access codes are stored as three digits to fit the char(3) Acceso column, e.g. 7 becomes
        ' "007".
        stAcceso = inAcceso.ToString.PadLeft(3, "0"c)
        If AbrirBDnube(True) Then 'Agrega un modulo en modulos
            ' The key is the current inModulo value. With CrearTablas starting it at 10, its seven
            ' calls produce keys 10, 20, and so on up to 70.
            deNube.AgregaCampo("Modulo",inModulo,"'")
            deNube.AgregaCampo("Nivel",byNivel,"'")
            deNube.AgregaCampo("Nombre",stNombre.Trim,"'")
            deNube.AgregaCampo("Acceso",stAcceso,"'")
            deNube.AgregarRegistro(cApp.cnnNube,"modulos")
            CierraConexion(cApp.cnnNube)
        End If
        ' Advanced even when the connection fails to open, so later modules keep their place in
        ' the 10-step numbering.
        inModulo += 10
    End Sub    'AgregaModulo

    ''' <summary>
    ''' Creates the application's tables and seeds configuracion, modulos and usuarios. The seed
    ''' steps come after the CREATE statements because they write into those tables.
    ''' </summary>
    Public Sub CrearTablas()
        'Este código crea las tablas de la base de datos y sus valores iniciales
        Dim stComando As String
        Dim rdTabla As Odbc.OdbcDataReader

        With deNube
            'Crea las tablas cuya estructura debe ser la misma que la base de datos que se enlazará con pzp2
            '(la misma que contendrá los datos de la empresa en el layout anterior)
            If AbrirBDpzp(True) Then
                'Crea la tabla antes 'clientes', en expedientes medicos será 'pacientes' (a definir)
                If deBdD.EjecutarConsulta(rdTabla,cApp.cnnBdD,"SHOW CREATE TABLE clientes") Then
                    ' Column 1 of a SHOW CREATE TABLE result holds the full CREATE TABLE statement
                    ' of the source table, which is reused so both databases share one structure.
                    stComando = rdTabla.Item(1).ToString
                    'Elimina 'AUTO_INCREMENT=...'
                    Dim inPos As Short = InStr(stComando," ENGINE=")
                    ' InStr returns 0 when " ENGINE=" is absent, and then the statement is used
                    ' whole. Otherwise everything from the engine clause on is cut off, including
                    ' the AUTO_INCREMENT counter and charset, so the cloud table starts its own
                    ' numbering.
                    If inPos Then
                        stComando = Left(stComando,inPos-1)
                    End If
                    ' A repeated run then skips a table that already exists, e.g. "CREATE TABLE
                    ' `clientes` (...)" becomes "CREATE TABLE IF NOT EXISTS `clientes` (...)".
                    stComando = Replace(stComando, "CREATE TABLE ","CREATE TABLE IF NOT EXISTS ")
                    deNube.EjecutarSQL(deNube,stComando,True)
                End If

                'Crea la tabla antes 'textosclientes', en expedientes médicos será 'textospacientes' (antecentes médicos)
                If deBdD.EjecutarConsulta(rdTabla,cApp.cnnBdD,"SHOW CREATE TABLE textosclientes") Then
                    ' Same copy steps as for clientes, applied to textosclientes.
                    stComando = rdTabla.Item(1).ToString
                    'Elimina 'AUTO_INCREMENT=...'
                    Dim inPos As Short = InStr(stComando," ENGINE=")
                    If inPos Then
                        stComando = Left(stComando,inPos-1)
                    End If
                    stComando = Replace(stComando, "CREATE TABLE ","CREATE TABLE IF NOT EXISTS ")
                    deNube.EjecutarSQL(deNube,stComando,True)
                End If
            End If
            
            'Crea la tabla 'archivos'
            stComando = "CREATE TABLE IF NOT EXISTS `archivos` " _
                & "(`Archivo` varchar(30) NOT NULL DEFAULT ''," _
                & "`Contenido` mediumblob," _
                & "PRIMARY KEY (`Archivo`))"
            deNube.EjecutarSQL(deNube,stComando,True)

            'Crea la tabla 'configuracion'
            stComando = "CREATE TABLE IF NOT EXISTS `configuracion` " _
                & "(`Dato` varchar(20) NOT NULL DEFAULT ''," _
                & "`Contenido` varchar(100) DEFAULT ''," _
                & "`Tipo` char(1) DEFAULT 'C'," _
                & "`Comentario` varchar(70) DEFAULT ''," _
                & "PRIMARY KEY (`Dato`))"
            deNube.EjecutarSQL(deNube,stComando,True)

            'Crea la tabla 'consultas' en este doc
            stComando = "CREATE TABLE IF NOT EXISTS `consultas` " _
                        & "(`Id` integer unsigned NOT NULL AUTO_INCREMENT," _
                        & "IdCliente integer unsigned DEFAULT 0," _
                        & "Sintomas text," _
                        & "Indicaciones text," _
                        & "Fecha date DEFAULT '0000-00-00'," _
                        & "Hora char(8) DEFAULT '00:00:00'," _
                        & "ClaveFarmacia char(2) DEFAULT ''," _
                        & "Usuario varchar(20) DEFAULT ''," _
                        & "Nombre varchar(100) DEFAULT ''," _
                        & "Cedula varchar(10) DEFAULT ''," _
                        & "PRIMARY KEY (`Id`)," _
                        & "KEY (IdCliente, Fecha)," _
                        & "KEY (Fecha))"
            ' The (IdCliente, Fecha) key covers looking up one patient's consultations by date,
            ' and the Fecha key covers looking up by date alone.
            deNube.EjecutarSQL(deNube,stComando,True)

            'Crea la tabla 'consultasdetalle' en este doc
            stComando = "CREATE TABLE IF NOT EXISTS `consultasdetalle` " _
                        & "(`Id` integer unsigned NOT NULL AUTO_INCREMENT," _
                        & "IdReceta integer unsigned DEFAULT 0," _
                        & "NoMedicamento tinyint unsigned DEFAULT 0," _
                        & "Clave varchar(15) DEFAULT ''," _
                        & "Descripcion varchar(60) DEFAULT ''," _
                        & "Cantidad float DEFAULT 0," _
                        & "Indicaciones text," _
                        & "PRIMARY KEY (`Id`)," _
                        & "UNIQUE KEY (IdReceta, NoMedicamento))"
            ' The unique key allows each NoMedicamento only once per IdReceta, so a second line
            ' with the same pair fails to insert.
            deNube.EjecutarSQL(deNube,stComando,True)

            'Crea la tabla 'modulos'
            stComando = "CREATE TABLE IF NOT EXISTS `modulos` " _
                & "(`Modulo` smallint unsigned NOT NULL DEFAULT '0'," _
                & "`Nivel` tinyint unsigned DEFAULT '0'," _
                & "`Nombre` varchar(50) DEFAULT ''," _
                & "`Acceso` char(3) DEFAULT ''," _
                & "`DatoConfig` varchar(20) DEFAULT ''," _
                & "PRIMARY KEY (`Modulo`))"
            deNube.EjecutarSQL(deNube,stComando,True)

            'Crea la tabla 'usuarios'
            stComando = "CREATE TABLE IF NOT EXISTS `usuarios` " _
                & "(`Id` integer unsigned NOT NULL AUTO_INCREMENT," _
                & "`Usuario` tinyblob," _
                & "`Nombre` tinyblob," _
                & "`Codigo` tinyblob," _
                & "`Modulos` blob," _
                & "`Cedula` tinyblob," _
                & "PRIMARY KEY (`Id`)," _
                & "KEY `Usuario` (`Usuario`(20)))"
            ' The text columns are blobs because they receive the binary output of ENCODE, as
            ' inserted below. The Usuario key indexes only the first 20 bytes.
            deNube.EjecutarSQL(deNube,stComando,True)

            If AbrirBDnube(True) Then
                ' Gives the VersionTablas entry the value 1 with type "N". ActualizaTablas may
                ' raise it afterwards.
                .IniciaDato("VersionTablas",1,"N","Versión de las bases de datos",cApp.cnnNube,"configuracion")
                
                Dim inRegs As Short = 7
                ' When LastRec reports fewer than seven rows, modulos is emptied and all seven
                ' modules are written again rather than only the missing ones.
                If deBdD.LastRec(cApp.cnnNube,"modulos")<inRegs Then
                    deNube.EjecutarSQL(deNube,"TRUNCATE TABLE modulos", True)
                    ' Damos los valores iniciales de modulos
                    inModulo = 10
                    AgregaModulo(1,"Consultas",1)
                    AgregaModulo(1,"Catálogo de usuarios",2)
                    AgregaModulo(2,"         Registrar usuario",3)
                    AgregaModulo(2,"         Modificar usuario",4)
                    AgregaModulo(2,"         Eliminar usuario",5)
                    AgregaModulo(2,"         Definir accesos",6)
                    AgregaModulo(2,"         Listar usuarios",7)
                End If
                If AbrirBDnube(True) Then
                    ' The default user is added only when usuarios has no rows, so later runs
                    ' never add it again.
                    If deBdD.LastRec(cApp.cnnNube,"usuarios")=0 Then    'No hay ningun usuario
                        ' Each value is the text of a MySQL ENCODE call with its own key string.
                        ' The third argument is empty here, rather than the "'" used in
                        ' AgregaModulo.
                        .AgregaCampo("Usuario","Encode('SUPERVISOR','963')",Space(0))
                        .AgregaCampo("Nombre","Encode('ADMINISTRADOR DEL SISTEMA','369')",Space(0))
                        .AgregaCampo("Codigo","Encode('SUPERVISOR','693')",Space(0))
                        .AgregaCampo("Cedula","Encode('CEDULA','396')",Space(0))
                        ' Builds the Modulos value as 500 "S" characters, which is then encoded
                        ' like the other fields.
                        Dim stTodosLosAccesos As String = StrDup(500,"S")
                        .AgregaCampo("Modulos","Encode('" & stTodosLosAccesos & "','936')",Space(0))	'Todos los accesos
                        .AgregarRegistro(cApp.cnnNube,"usuarios")
                    End If
                End If
                
            End If

            ' Runs last so the version check sees the entry that IniciaDato has just set.
            ActualizaTablas
        End With
    End Sub    'CrearTablas
    
End Class    'clsTablas
