''' <summary>
''' The same dialog for INI section "Conexión a la nube", as frmInicial.ConectaAlaNube reads it.
''' </summary>
Public Class frmConexionNube
    Inherits frmDatosDeConexion

    Public Sub New()
        MyBase.New()
        stSeccion = "Conexión a la nube"
        stBaseDeDatos = "expedientespzp"
        Me.Text = "Conexión a la nube"
    End Sub
End Class
