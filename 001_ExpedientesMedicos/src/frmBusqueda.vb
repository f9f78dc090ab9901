' Modal search dialog that finds a patient or a medicine from words typed by the user and returns
' the chosen row's Id. The caller sets byTabla before showing it. Load sets the label and clears
' varLlave, Buscar builds a LIKE query and fills DataGridView1, and Aceptar copies the hidden Id
' column into varLlave and closes with OK. Column widths are kept in the INI file in one section
' per table: Buscar reads them and ColumnWidthChanged writes them whenever a width changes.
Imports pelmeDex.jlValida

Public Class frmBusqueda
    ''' <summary>
    ''' INI section for column widths. Buscar sets it and ColumnWidthChanged uses it to store
    ''' widths.
    ''' </summary>
    Dim stSeccion As String
    ''' <summary>
    ''' Id of the row chosen in Aceptar, read by the caller after ShowDialog returns OK.
    ''' </summary>
    Public varLlave As String
    ''' <summary>
    ''' 0 searches clientes and 1 searches productos. The caller sets it before the form loads.
    ''' </summary>
    Public byTabla As Byte

    Private Sub frmBusqueda_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        txtBuscar.Focus()
    End Sub    'frmBusqueda_Activated

    Private Sub frmBusqueda_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        GrabaCoordenadas(Me)
    End Sub    ' frmBusqueda_FormClosed

    Private Sub frmBusqueda_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If byTabla=0 Then
            lblTexto.Text = "Paciente a buscar:"
        ElseIf byTabla=1 Then
            lblTexto.Text = "Medicamento a buscar:"
        End If
        LeerCoordenadas(Me)
        ' Cleared on each load so a key from an earlier search doesn't carry over to a cancelled
        ' one.
        varLlave = Space(0)
    End Sub    'frmBusqueda_load

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Aceptar()
    End Sub

    Private Sub txtBuscar_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBuscar.GotFocus
        txtBuscar.SelectAll()
    End Sub

    Private Sub txtBuscar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBuscar.KeyDown
        If e.KeyCode = Keys.Escape then
            ' The dialog result ends ShowDialog and keeps the instance alive for the caller; Mono
            ' leaves the other forms disabled when a modal form is only hidden.
            DialogResult = DialogResult.Cancel
        Else
            Teclas(e.KeyCode)
        End If
    End Sub    'txtBuscar_KeyDown

    Private Sub txtBuscar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBuscar.KeyPress
        ' Character 13 is Enter. It runs the search and is marked handled so it isn't passed on as
        ' typed text.
        If Asc(e.KeyChar)=13 Then
            e.Handled=True
            Buscar
        Else
            jlEnter(e,"!")
        End If
    End Sub    'txtBuscar_KeyPress

    Private Sub btnBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuscar.Click
        Buscar
        ' The Aceptar button only appears after a search through this button. Enter in the text
        ' box searches without showing it.
        btnAceptar.Visible = True
    End Sub    'btnBuscar_Click()

    Private Sub Buscar()
        Dim i As Short
        Dim astrPalabras() As String
        Dim dataLista As Data.DataSet
        Dim fSQL As String, fSQLListo As String, stCampos As String
        Dim stTabla As String
        Dim stCampoOrden As String
        Dim blEnLaNube As Boolean

        Dim deIni As New pelmeDex.DeINIs

        ' Patients come from the cloud database. The medicines branch sets this to False before it
        ' is passed to AbrirDataSet.
        blEnLaNube = True
        'Prepara la nueva búsqueda
        Dim stCaptado As String = txtBuscar.Text.Trim
        If byTabla=0 Then 'Clientes
            stSeccion = "Búsqueda pacientes"
            fSQL = "Nombre"
            stCampos = "Id,Clave,Nombre,FechaRegistro"
            stTabla = "clientes"
            stCampoOrden = "Nombre"
        ElseIf byTabla=1 Then 'Medicamentos
            stSeccion = "Búsqueda medicamentos"
            blEnLaNube = False
            fSQL = "Descrip"
            stCampos = "Id,Descrip,Existencia,Precio1"
            stTabla = "productos"
            stCampoOrden = "Descrip"
        End If
        If stCaptado<>Space(0) Then 'Hay criterio de búsqueda
            'Quita espacios de mas:
            For i = 1 To 3
                stCaptado = Replace(stCaptado,Space(2),Space(1))
            Next
            'Divide la línea captada en palabras:
            astrPalabras = Split(stCaptado,Space(1))
            fSQLListo = " WHERE "
            For i = 1 To astrPalabras.Count
                ' Each word becomes its own LIKE condition and the conditions are joined by AND,
                ' with backslashes and quotes doubled. For example, "juan perez" gives " WHERE
                ' Nombre LIKE '%juan%' AND Nombre LIKE '%perez%'".
                fSQLListo &= fSQL & " LIKE '%" & Replace(Replace(astrPalabras(i-1), "\", "\\"), "'", "''") & "%'"
                If i<astrPalabras.Count Then
                    fSQLListo &= " AND "
                End If
            Next
        End If
        ' With no search words fSQLListo is Nothing, which & treats as empty, so the text becomes
        ' "clientes ORDER BY Nombre" and lists every row.
        fSQLListo = stTabla & fSQLListo & " ORDER BY " & stCampoOrden

        dataLista = New Data.DataSet
        ' A return of 0 is taken as success below. Any other value clears the grid.
        Dim inRegresa As Short = AbrirDataSet(dataLista,fSQLListo,stCampos,blEnLaNube)

        If inRegresa = 0 Then
            Application.DoEvents()
            With DataGridView1
                ' DataMember names the DataSet table to show, here the same name as stTabla.
                .DataSource = dataLista
                .DataMember = stTabla
                .AllowUserToAddRows = False
                ' Column 0 is the Id. It is hidden but still read by Aceptar as the returned key.
                .Columns.Item(0).Visible = False
                If byTabla=0 Then
                    .Columns.Item(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns.Item(3).DefaultCellStyle.Format = "dd/MMM/yy"
                    .Columns.Item(3).HeaderText = "F. de registro"
                ElseIf byTabla = 1 Then
                    'Descrip,Existencia,Precio1
                    .Columns.Item(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                    .Columns.Item(1).HeaderText = "Medicamento"
                    .Columns.Item(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns.Item(2).DefaultCellStyle.Format = "N2"
                    .Columns.Item(2).HeaderText = "Existencia"
                    .Columns.Item(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                    .Columns.Item(3).DefaultCellStyle.Format = "C2"
                    .Columns.Item(3).HeaderText = "Precio"
                End If
                ' Setting each width fires ColumnWidthChanged, which writes the same value back to
                ' the INI under stSeccion.
                For i = 1 To .Columns.Count - 1 
                    'Tomamos las coordenadas de todas las columnas del grid
                    'menos la primera, que es la del id
                    .Columns.Item(i).Width = deIni.LeerInicialesDelIni(stSeccion, "Columna " & i, .Columns.Item(i).Width,
                        cApp.cElINI)
                Next
                .RowsDefaultCellStyle.BackColor = Color.Beige
                .AlternatingRowsDefaultCellStyle.BackColor = Color.Bisque
            End With
        Else
            DataGridView1.DataSource = Nothing
        End If
        DataGridView1.Focus()

        ' The cloud connection is closed after every search, including medicine searches.
        CierraConexion(cApp.cnnNube)
        deIni = Nothing
    End Sub    'Buscar

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Aceptar
    End Sub    'DataGridView1_CellDoubleClick

    Private Sub DataGridView1_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
        Dim deIni As New pelmeDex.DeINIs
        
        ' Saves under "Columna n" with the column index, the same key Buscar reads, so a resized
        ' width is restored on the next search.
        deIni.EscribeIni(stSeccion,"Columna " & e.Column.Index.ToString, e.Column.Width,cApp.cElINI)
        deIni = Nothing
    End Sub    'DataGridView1_ColumnWidthChanged

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.Enter then 
            Aceptar
        End If
    End Sub    ' DataGridView1_KeyDown

    Private Sub Aceptar()
        ' Guards against an empty result, where there is no current row to read.
        If DataGridView1.Rows.Count > 0 Then
            varLlave = DataGridView1.Item(0,DataGridView1.CurrentRow.Index).Value
            ' Setting DialogResult ends ShowDialog, and the caller then reads varLlave.
            DialogResult = DialogResult.OK
        End If
    End Sub    'Aceptar
    
End Class
