Imports AxMSHierarchicalFlexGridLib

''' <summary>
''' A form of the test's own with a grid edited by EdicionGrid and the methods its columns name.
''' </summary>
Public Class FormaDeReja
    Inherits Form
    Public Reja As New AxMSHFlexGrid With {.Width = 600, .Height = 200}
    Public Edicion As New pelmeDex.EdicionGrid
    ''' <summary>
    ''' Suprimidos, Validados and Editados record the calls that EdicionGrid makes to the methods
    ''' named in the column definitions, so the tests can check their arguments.
    ''' </summary>
    Public Suprimidos As New List(Of Integer)
    Public Validados As New List(Of String)
    Public Editados As New List(Of String)

    Public Sub New()
        Controls.Add(Reja)
        ' Five columns: column 0 takes the numbering when Numerar is set, and columns 1 to 4 are
        ' defined below.
        Reja.Cols = 5
        Edicion.frmVentana = Me
        Edicion.FlexGrid = Reja
        ' Column 1 is text. Given the test's results, "!" uppercases typed letters, Valida checks
        ' the value on Enter, Ayuda answers Shift+F1, and Editado is called after a commit.
        Edicion.AgregaColumna(1, 0, "!", 10, "", "", "Valida", "Ayuda", "", 0, "Editado")
        ' Column 2 is a date column: it edits through the mask, Valida receives the text as
        ' dd/MM/yyyy, and the cell shows the last format.
        Edicion.AgregaColumna(2, 1, "", 0, "dd/MM/yyyy", "00/00/0000", "Valida", "", "", 0, "", "dd/MMM/yyyy")
        ' Column 3 is a list whose items Llena loads, and column 4 is the marked column that the
        ' space key toggles.
        Edicion.AgregaColumna(3, 2, "!", 0, "", "", "", "", "Llena")
        Edicion.AgregaColumna(4, 3, "1")
        ' The form must be shown, because Editor() looks only for Visible controls, and children
        ' of a hidden form never report Visible.
        Show()
    End Sub

    Public Function Valida(ByVal stTexto As String, ByVal lnR As Integer, ByVal inC As Integer) As Boolean
        Validados.Add(stTexto & "@" & inC)
        Return stTexto <> "Z"
    End Function

    Public Sub Editado(ByVal lnR As Integer, ByVal inC As Integer)
        Editados.Add(lnR & "," & inC)
    End Sub

    Public Function Ayuda() As String
        Return "AYUDA"
    End Function

    Public Sub Llena(ByVal cmbLista As ComboBox, ByVal lnR As Integer, ByVal inC As Integer)
        cmbLista.Items.Clear()
        cmbLista.Items.AddRange({"ROJO", "VERDE"})
    End Sub

    Public Sub Suprime(ByVal lnR As Integer)
        Suprimidos.Add(lnR)
    End Sub

    ''' <summary>
    ''' The cell editor that EdicionGrid has open.
    ''' </summary>
    Public Function Editor() As Control
        ' Returns Nothing when no editor is open, which the tests use to tell that Escape closed
        ' it.
        Return Controls.Cast(Of Control).FirstOrDefault(Function(c) c IsNot Reja AndAlso c.Visible)
    End Function
End Class

Public Class EdicionGridTests
    <Fact>
    Public Sub TextoConValidadorEscapeNumeracionYCambioDeColumna()
        Dim frm As New FormaDeReja
        frm.Edicion.Numerar = True
        frm.Reja.Row = 1
        frm.Reja.Col = 1
        Caracter(frm.Reja, "z"c)
        Assert.Equal("Z", frm.Editor.Text)
        ' Moving focus back to the grid and pumping messages must not write the typed "Z" into the
        ' cell.
        frm.Reja.Focus()
        Application.DoEvents()
        Assert.Equal("", frm.Reja.TextMatrix(1, 1))
        Caracter(frm.Editor, ChrW(13))
        Assert.True(frm.Editor.Visible)
        Assert.Equal("", frm.Reja.TextMatrix(1, 1))
        Caracter(frm.Editor, ChrW(27))
        Assert.Null(frm.Editor)

        frm.Reja.TextMatrix(1, 1) = "VIEJO"
        Caracter(frm.Reja, "a"c)
        Caracter(frm.Editor, ChrW(27))
        Assert.Equal("VIEJO", frm.Reja.TextMatrix(1, 1))

        ' A valid Enter commits "A", calls Editado once for row 1 and column 1 (the refused "Z"
        ' never did), writes the row number into column 0, and moves on to column 2.
        Caracter(frm.Reja, "a"c)
        Caracter(frm.Editor, ChrW(13))
        Assert.Equal("A", frm.Reja.TextMatrix(1, 1))
        Assert.Equal({"1,1"}, frm.Editados)
        Assert.Equal("1", frm.Reja.TextMatrix(1, 0))
        Assert.Equal(2, frm.Reja.Col)
        frm.Close()
    End Sub

    <Fact>
    Public Sub FechaListaMarcaYAyuda()
        Dim frm As New FormaDeReja
        frm.Reja.Row = 1
        frm.Reja.Col = 2
        frm.Reja.TextMatrix(1, 2) = "VIEJA"
        Caracter(frm.Reja, "1"c)
        ' Only digits are set, and the mask supplies the separators, so Valida receives
        ' 15/12/2026.
        frm.Editor.Text = "15122026"
        Tecla(frm.Editor, Keys.Escape)
        Assert.Null(frm.Editor)
        Assert.Equal("VIEJA", frm.Reja.TextMatrix(1, 2))

        Caracter(frm.Reja, "1"c)
        frm.Editor.Text = "15122026"
        Tecla(frm.Editor, Keys.Enter)
        Assert.Equal(Format(#12/15/2026#, "dd/MMM/yyyy"), frm.Reja.TextMatrix(1, 2))
        ' After the date is committed, editing moves to the list column, and its ComboBox takes
        ' focus.
        Dim cmbLista As ComboBox = Assert.IsType(Of ComboBox)(frm.Editor)
        Assert.Same(cmbLista, frm.ActiveControl)
        Assert.Equal({"15/12/2026@2"}, frm.Validados)
        Assert.Equal(2, cmbLista.Items.Count)
        Assert.Equal("V"c, Caracter(cmbLista, "v"c).KeyChar)
        frm.Edicion.CambioAutomatico = False
        cmbLista.Text = "VERDE"
        Caracter(cmbLista, ChrW(13))
        Assert.Equal("VERDE", frm.Reja.TextMatrix(1, 3))

        frm.Reja.Col = 4
        ' Each space flips column 4 between two fixed characters: the first press writes one, and
        ' the second writes the other.
        Caracter(frm.Reja, " "c)
        Assert.Equal(ChrW(254).ToString, frm.Reja.TextMatrix(1, 4))
        Caracter(frm.Reja, " "c)
        Assert.Equal(ChrW(168).ToString, frm.Reja.TextMatrix(1, 4))

        frm.Reja.Col = 1
        Tecla(frm.Reja, Keys.F1 Or Keys.Shift)
        Assert.Equal("AYUDA", frm.Reja.TextMatrix(1, 1))
        frm.Close()
    End Sub

    <Fact>
    Public Sub InsertarYSuprimirRenglones()
        Dim frm As New FormaDeReja
        frm.Reja.TextMatrix(1, 1) = "A"
        frm.Reja.Row = 1
        ' From row 1, Insert grows the grid from 2 rows to 3 and opens a TextBox on the new row 2.
        Tecla(frm.Reja, Keys.Insert)
        Assert.Equal(3, frm.Reja.Rows)
        Assert.Equal(2, frm.Reja.Row)
        Assert.IsType(Of TextBox)(frm.Editor)
        Caracter(frm.Editor, ChrW(27))

        Assert.Empty(Responde(Sub() Tecla(frm.Reja, Keys.Delete), AddressOf CierraMensaje))
        Assert.Equal(2, frm.Reja.Rows)
        frm.Reja.Row = 1
        Assert.Equal({"Borrar línea"}, Responde(Sub() Tecla(frm.Reja, Keys.Delete), Contesta(DialogResult.Yes)))
        Assert.Equal(1, frm.Reja.Rows)

        frm.Reja.Rows = 3
        frm.Reja.Row = 2
        ' Once SuprimeLinea names a method, Delete passes it the row and leaves the row count to
        ' that method, which here keeps 3.
        frm.Edicion.SuprimeLinea = "Suprime"
        Tecla(frm.Reja, Keys.Delete)
        Assert.Equal({2}, frm.Suprimidos)
        Assert.Equal(3, frm.Reja.Rows)
        frm.Close()
    End Sub
End Class
