Public Class clsDeModulos
    ''' <summary>
    ''' Rows at byNivel become children of NodoPadre. A deeper row is passed to a recursive call on
    ''' the last child added, so every deeper row must come right after its parent. The loop stops
    ''' on a row above this level and returns True with that row still current, or False when the
    ''' rows end.
    ''' </summary>
    Private Function AgregaHijos(ByVal NodoPadre As TreeNode, ByVal byNivel As Byte, ByRef rst As System.Data.Odbc.OdbcDataReader, ByVal stModulos As String) As Boolean
        Dim inAcceso As Short
        While rst.Item("Nivel") >= byNivel
            If rst.Item("Nivel") = byNivel Then
                inAcceso = Val(rst.Item("Acceso"))
                NodoPadre.Nodes.Add(rst.Item("Nombre"))
                NodoPadre.Nodes(NodoPadre.GetNodeCount(False) - 1).Tag = inAcceso
                ' The Tag keeps Acceso, the row's position in the permission string. Acceso must
                ' be 1 or more.
                NodoPadre.Nodes(NodoPadre.GetNodeCount(False) - 1).Checked = (Mid$(stModulos, inAcceso, 1) = "S")
            ElseIf rst.Item("Nivel") > byNivel Then
                If Not AgregaHijos(NodoPadre.Nodes(NodoPadre.GetNodeCount(False) - 1), byNivel + 1, rst, stModulos) Then Return False
                Continue While
            End If
            If Not rst.Read Then Return False
        End While
        Return True
    End Function

    Private Sub MarcaDesmarcaHijos(ByVal NodoPadre As TreeNode, ByVal blValor As Boolean)
        Dim inMaxHijo As Short
        inMaxHijo = NodoPadre.GetNodeCount(False) - 1
        For inHijo As Short = 0 To inMaxHijo
            ' Setting Checked from code raises AfterCheck again, so NodoCheck also runs for each
            ' descendant.
            NodoPadre.Nodes(inHijo).Checked = blValor
            If NodoPadre.Nodes(inHijo).GetNodeCount(False) > 0 Then
                MarcaDesmarcaHijos(NodoPadre.Nodes(inHijo), blValor)
            End If
        Next
    End Sub
    Private Sub MarcarDesmarcar(ByVal Nodo As TreeNode, ByVal blValor As Boolean)
        If Nodo.GetNodeCount(False) > 0 Then
            MarcaDesmarcaHijos(Nodo, blValor)
        End If
    End Sub
    Private Sub NodosHijos(ByVal NodoPadre As TreeNode, ByVal blPadreChecado As Boolean, ByRef stModulos As String)
        Dim inMaxHijo As Short
        Dim inAcceso As Short

        inMaxHijo = NodoPadre.GetNodeCount(False) - 1
        For inHijo As Short = 0 To inMaxHijo
            inAcceso = Val(NodoPadre.Nodes(inHijo).Tag)
            ' A child is "S" only when it and every ancestor are checked. An unchecked parent
            ' forces "N" on its whole subtree, whatever the child boxes show.
            MidStmtStr(stModulos, inAcceso, 1, IIf(blPadreChecado, IIf(NodoPadre.Nodes(inHijo).Checked, "S", "N"), "N"))
            If NodoPadre.Nodes(inHijo).GetNodeCount(False) > 0 Then
                NodosHijos(NodoPadre.Nodes(inHijo), IIf(blPadreChecado, NodoPadre.Nodes(inHijo).Checked, False), stModulos)
            End If
        Next
    End Sub
    ''' <summary>
    ''' MidStmtStr replaces single characters in place, so the string keeps its length. Positions
    ''' that no node tags keep their old flag. For example, "SSNS" with the node tagged 3 checked
    ''' gives "SSSS".
    ''' </summary>
    Public Overloads Function CadenaModulos(ByVal trvModulos As TreeView, ByVal stModulos As String) As String
        Dim inAcceso As Short
        For inHijo As Short = 0 To trvModulos.Nodes.Count - 1
            inAcceso = Val(trvModulos.Nodes(inHijo).Tag)
            MidStmtStr(stModulos, inAcceso, 1, IIf(trvModulos.Nodes(inHijo).Checked, "S", "N"))
            If trvModulos.Nodes(inHijo).GetNodeCount(False) > 0 Then
                NodosHijos(trvModulos.Nodes(inHijo), trvModulos.Nodes(inHijo).Checked, stModulos)
            End If
        Next
        Return stModulos
    End Function


    Public Overloads Sub CargarModulos(ByVal trvAccesos As TreeView, ByVal stListaModulos As String)
        Dim inContador As Short = -1
        Dim rstDatos As System.Data.Odbc.OdbcDataReader

        Dim inAcceso As Short

        With trvAccesos
            If AbrirBDnube Then
                rstDatos = Nothing
                ' Ordering by Modulo puts every child row after its parent. The first row must be
                ' at level 1, or inContador is still -1.
                If deBdD.AbrirConsulta(rstDatos, cApp.cnnNube, "modulos ORDER BY Modulo", "*") Then
                    .Nodes.Clear()
                    'CONFIGURACION GENERAL DE LOS MODULOS:
                    'Cargando la estructura de Módulos:

                    Dim blHayRenglon As Boolean = rstDatos.Read
                    While blHayRenglon
                        If rstDatos.Item("Nivel") = 1 Then
                            'Se trata del Nivel 1: Sección, que debe mostrar las subsecciones.
                            'Entonces revisamos cuál es el acceso del sistema para el módulo
                            inAcceso = Val(rstDatos.Item("Acceso"))   'Para que lo vaya leyendo en cada registro
                            'Agregando las "SECCIONES":
                            inContador += 1
                            .Nodes.Add(rstDatos.Item("Nombre"))
                            ' inContador tracks the last root added, which later deeper rows
                            ' attach under.
                            .Nodes(inContador).Tag = inAcceso
                            .Nodes(inContador).Checked = (Mid$(stListaModulos, inAcceso, 1) = "S")
                            blHayRenglon = rstDatos.Read
                        Else
                            'Si es un hijo o un nieto, no aumenta el indice
                            blHayRenglon = AgregaHijos(.Nodes(inContador), rstDatos.Item("Nivel"), rstDatos, stListaModulos)
                        End If
                    End While
                    .ExpandAll()
                End If 'Abrió rstDatos
            End If 'Abrió la base en la nube
        End With
        ' Closed even when opening or the query failed.
        CierraConexion(cApp.cnnNube)
    End Sub
    Public Overloads Sub NodoCheck(ByVal e As System.Windows.Forms.TreeViewEventArgs, ByVal trvAccesos As TreeView, ByRef stListaModulos As String)
        ' A child can only be checked under a checked parent. Otherwise the change is reverted
        ' with a beep, and that revert re-enters here through the unchecked branch.
        If e.Node.Checked Then
            If e.Node.Parent Is Nothing Then
                MarcarDesmarcar(e.Node, True)
            ElseIf e.Node.Parent.Checked Then
                MarcarDesmarcar(e.Node, True)
            Else
                Beep()
                e.Node.Checked = False
            End If
        Else
            ' Unchecking cascades to all descendants. Checking cascades only when it is allowed
            ' above.
            MarcarDesmarcar(e.Node, False)
        End If
    End Sub
End Class
