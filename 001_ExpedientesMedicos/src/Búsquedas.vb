' Wraps ODBC lookups and the search dialog into functions that return a status code or one field.
' AbrirDataRow and AbrirDataSet choose the cloud or local connection by flag, open it, fetch, and
' close it whatever the outcome. BuscarPaciente and BuscarProducto show frmBusqueda modally, read
' the chosen key, and fetch one column through AbrirDataRow.
Option Strict On
Option Explicit On
Imports System.Data.Odbc
Imports pelmeDex.BasesDD
Module Búsquedas
    'Regresa dependiendo la búsqueda requerida
    Public Function AbrirDataRow(ByRef dtRow As DataRow, _
                                 ByVal stBusqueda As String, _
                                 Optional ByVal stCampos As String = "*", _
                                 Optional ByVal blEnLaNube As Boolean = True) As Byte
        ' Status starts at 2 (database did not open), becomes 1 if it opened but the fetch failed,
        ' and 0 on success.
        Dim byRegresa As Byte = 2
        Dim cnn As New OdbcConnection
        Dim dtBase As New pelmeDex.BasesDD
        ' The flag picks the cloud pair (cnnNube, deNube) or the local pair (cnnBdD, deBdD),
        ' replacing the objects just created.
        If blEnLaNube Then
            cnn = cApp.cnnNube
            dtBase = deNube
        Else
            cnn = cApp.cnnBdD
            dtBase = deBdD
        End If
        If dtBase.AbrirBdD(cnn, dtBase, "", True) Then
            If dtBase.AbrirDataRow(cnn, dtRow, stBusqueda, stCampos) Then
                byRegresa = 0
            Else
                byRegresa = 1
            End If
        End If
        ' Reached on every path, so the connection is closed even after a failed open or fetch.
        CierraConexion(cnn)
        dtBase = Nothing
        Return byRegresa
    End Function
    'Regresa dependiendo la búsqueda requerida
    Public Function AbrirDataSet(ByRef dtSet As DataSet, ByVal stBusqueda As String, Optional ByVal stListaCampos As String = "*", Optional ByVal blEnLaNube As Boolean = True) As Byte
        ' Same 2/1/0 status as AbrirDataRow, but dtSet is filled with the query result instead of
        ' one row.
        Dim byRegresa As Byte = 2
        Dim cnn As New OdbcConnection
        Dim dtBase As New pelmeDex.BasesDD
        Dim dsAdapter As New OdbcDataAdapter
        If blEnLaNube Then
            cnn = cApp.cnnNube
            dtBase = deNube
        Else
            cnn = cApp.cnnBdD
            dtBase = deBdD
        End If
        'Las diferencias están entre esta línea
        If dtBase.AbrirBdD(cnn, dtBase, "", True) Then
            If deNube.AbrirTabla(dsAdapter, dtSet, cnn, stBusqueda, stListaCampos) Then
                byRegresa = 0
            Else
                byRegresa = 1
            End If
        End If
        'Y esta línea
        CierraConexion(cnn)
        dtBase = Nothing
        Return byRegresa
    End Function
    Public Function BuscarPaciente(ByVal stTexto As String) As String
        Dim stRegresa As String = Space(0), intPaciente As Integer = 0
        frmBusqueda.byTabla = 0
        frmBusqueda.txtBuscar.Text = stTexto
        frmBusqueda.ShowDialog()
        ' Val reads the leading number of the trimmed key, so " 15 " gives 15, while an empty or
        ' non-numeric key gives 0, which skips the lookup and returns the empty string.
        intPaciente = CInt(Val(frmBusqueda.varLlave.Trim))
        frmBusqueda.Dispose()
        Dim dtrClientes As DataRow = Nothing
        If intPaciente <> 0 Then
            ' Only Nombre is requested from the cloud database, so column 0 holds the name.
            If AbrirDataRow(dtrClientes, "clientes WHERE Id=" & intPaciente.ToString, "Nombre", True) = 0 Then
                stRegresa = dtrClientes(0).ToString
            End If
        End If
        Return stRegresa
    End Function
    Public Function BuscarProducto(ByVal stTexto As String) As String
        Dim stRegresa As String = Space(0), intProducto As Integer = 0
        frmBusqueda.byTabla = 1
        frmBusqueda.txtBuscar.Text = stTexto
        frmBusqueda.ShowDialog()
        intProducto = CInt(Val(frmBusqueda.varLlave.Trim))
        frmBusqueda.Dispose()
        Dim dtrProductos As DataRow = Nothing
        If intProducto <> 0 Then
            ' Products are read from the local database, and only Clave is returned.
            If AbrirDataRow(dtrProductos, "productos WHERE Id=" & intProducto.ToString, "Clave", False) = 0 Then
                stRegresa = dtrProductos(0).ToString
            End If
        End If
        Return stRegresa
    End Function
End Module
