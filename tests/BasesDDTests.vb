Imports System.Data.Odbc

''' <summary>
''' xUnit makes a new instance for each test, so the constructor rebuilds the database before every
''' test.
''' </summary>
Public Class BasesDDTests
    Private ReadOnly deBase As New pelmeDex.BasesDD With {.cRuta = "localhost", .cUsuario = "root", .cPassword = "", .cPuerto = 3306, .cMiBase = "pelmedex_pruebas"}
    Private cnn As OdbcConnection

    Public Sub New()
        ' Dropping and recreating pelmedex_pruebas gives each test empty tables, so AUTO_INCREMENT
        ' starts again at 1, as AgregaYActualizaRegistros expects.
        deBase.EjecutarSQL(deBase, "DROP DATABASE IF EXISTS pelmedex_pruebas", False)
        deBase.EjecutarSQL(deBase, "CREATE DATABASE pelmedex_pruebas", False)
        deBase.EjecutarSQL(deBase, "CREATE TABLE articulos (Id integer NOT NULL AUTO_INCREMENT PRIMARY KEY, Nombre varchar(30), Precio integer)")
        deBase.EjecutarSQL(deBase, "CREATE TABLE configuracion (Dato varchar(20) PRIMARY KEY, Contenido varchar(100), Tipo char(1), Comentario varchar(70))")
        ' cnn is opened only after the tables exist and is shared by all calls in the test.
        Assert.True(deBase.AbrirBdD(cnn, deBase))
    End Sub

    <Fact>
    Public Sub ConsultasFuncionesYSentencias()
        ' The database is found under the upper-case name "PELMEDEX_PRUEBAS" and the table under
        ' "Articulos", so neither lookup depends on case.
        Assert.True(deBase.HayBaseDD(cnn, "PELMEDEX_PRUEBAS"))
        Assert.False(deBase.HayBaseDD(cnn, "no_existe"))
        Assert.True(deBase.HayTabla(cnn, "Articulos"))
        Assert.False(deBase.HayTabla(cnn, "otra"))
        ' A failing statement, here on a missing table, comes back as False instead of an
        ' exception.
        Assert.False(deBase.EjecutarSQL(deBase, "INSERT INTO otra VALUES (1)"))
        Assert.True(deBase.EjecutarSQL(deBase, "INSERT INTO articulos (Nombre,Precio) VALUES ('LAPIZ',5),('PLUMA',12)"))

        Dim drDatos As OdbcDataReader = Nothing
        ' The first string is the table plus its WHERE clause and the second is the field list.
        ' Only PLUMA (12) passes Precio>10.
        Assert.True(deBase.AbrirConsulta(drDatos, cnn, "articulos WHERE Precio>10", "Nombre"))
        Assert.Equal("PLUMA", drDatos.Item(0))
        drDatos.Close()
        ' A query with no rows returns False, but the reader it leaves still has to be closed.
        Assert.False(deBase.EjecutarConsulta(drDatos, cnn, "SELECT * FROM articulos WHERE Precio>100"))
        drDatos.Close()
        Dim drRenglon As DataRow = Nothing
        Assert.True(deBase.AbrirDataRow(cnn, drRenglon, "articulos ORDER BY Precio DESC", "Nombre"))
        Assert.Equal("PLUMA", drRenglon(0))

        ' FuncionSQL returns text, so max(Precio) is "12". Sum returns a Double: 5 + 12 = 17.0.
        Assert.Equal("12", deBase.FuncionSQL(cnn, "articulos", "max(Precio)"))
        Assert.Equal(2, deBase.LastRec(cnn, "articulos"))
        Assert.Equal(17.0, deBase.Sum(cnn, "articulos", "Precio"))
    End Sub

    <Fact>
    Public Sub AgregaYActualizaRegistros()
        ' Fields pile up until AgregarRegistro uses them. The value with single quotes is stored
        ' intact, as the CONCAT_WS read-back shows.
        deBase.AgregaCampo("Nombre", "GOMA 'BLANCA'")
        deBase.AgregaCampo("Precio", "3", "")
        deBase.AgregarRegistro(cnn, "articulos")
        Dim lnId As Long = deBase.LastId(cnn, "articulos")
        Assert.Equal(1L, lnId)
        Assert.Equal("GOMA 'BLANCA'|3", deBase.FuncionSQL(cnn, "articulos WHERE Id=1", "CONCAT_WS('|',Nombre,Precio)"))

        deBase.AgregaCampo("Nombre", "REGLA", """")
        ' A third argument of "" leaves the value unquoted, so SQL evaluates Precio+1 and turns 3
        ' into 4.
        deBase.AgregaCampo("Precio", "Precio+1", "")
        deBase.ActualizarRegistro(cnn, "articulos", "Id=1")
        Assert.Equal("REGLA|4", deBase.FuncionSQL(cnn, "articulos WHERE Id=1", "CONCAT_WS('|',Nombre,Precio)"))

        deBase.AgregaCampo("Precio", "20", "")
        ' ActualizarRegistro accepts its condition both with and without the WHERE keyword.
        deBase.ActualizarRegistro(cnn, "articulos", "WHERE Id=1")
        Assert.Equal("20", deBase.FuncionSQL(cnn, "articulos WHERE Id=1", "Precio"))

        deBase.AgregaCampo("Precio", "99", "")
        ' AddNewEdit throws away the pending Precio=99, so SACAPUNTAS is stored with a NULL price,
        ' read back as "".
        deBase.AddNewEdit()
        deBase.AgregaCampo("Nombre", "SACAPUNTAS")
        deBase.AgregarRegistro(cnn, "articulos")
        Assert.Equal("", deBase.FuncionSQL(cnn, "articulos WHERE Nombre='SACAPUNTAS'", "Precio"))
    End Sub

    <Fact>
    Public Sub DatosDeConfiguracionPorTipo()
        ' IniciaDato only creates a setting, so the later "Texto" call leaves HOLA in place.
        ' LeeDato converts by Tipo: N gives 5.0, F a date and L a Boolean. A missing setting gives
        ' False.
        deBase.IniciaDato("Texto", "HOLA", "C", "Un texto", cnn)
        deBase.IniciaDato("Numero", 5, "N", "Un número", cnn)
        deBase.IniciaDato("Fecha", #12/15/2026#, "F", "Una fecha", cnn)
        deBase.IniciaDato("Logico", True, "L", "Un lógico", cnn)
        deBase.IniciaDato("Texto", "OTRO", "C", "No cambia", cnn)
        Assert.Equal("HOLA", deBase.LeeDato("Texto", cnn))
        Assert.Equal(5.0, deBase.LeeDato("Numero", cnn))
        Assert.Equal(#12/15/2026#, deBase.LeeDato("Fecha", cnn))
        Assert.Equal(True, deBase.LeeDato("Logico", cnn))
        Assert.Equal(False, deBase.LeeDato("NoExiste", cnn))

        ' GrabaDato keeps the type that IniciaDato set, so each value reads back converted the
        ' same way.
        deBase.GrabaDato("Texto", "ADIOS", cnn)
        deBase.GrabaDato("Numero", 7.5, cnn)
        deBase.GrabaDato("Fecha", #1/2/2027#, cnn)
        deBase.GrabaDato("Logico", False, cnn)
        Assert.Equal("ADIOS", deBase.LeeDato("Texto", cnn))
        Assert.Equal(7.5, deBase.LeeDato("Numero", cnn))
        Assert.Equal(#1/2/2027#, deBase.LeeDato("Fecha", cnn))
        Assert.Equal(False, deBase.LeeDato("Logico", cnn))
    End Sub
End Class
