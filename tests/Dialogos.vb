<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Answers the modal dialogs that the program's code shows, from a WinForms timer, while that
''' code runs. Each visible modal form goes to responder, which answers it and returns True, or
''' leaves it and returns False. The titles of the answered forms are returned. The responder runs
''' after the tick, since Mono's timer doesn't tick again while a dialog opened in its tick is up.
''' </summary>
Friend Module Dialogos
    Friend Function Responde(ByVal accion As Action, ByVal responder As Func(Of Form, Boolean)) As List(Of String)
        Dim stTitulos As New List(Of String)
        Dim tmrRespuesta As New Timer With {.Interval = 300}
        AddHandler tmrRespuesta.Tick, Sub()
                                          For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
                                              If frm.Modal AndAlso frm.Visible Then frm.BeginInvoke(New MethodInvoker(Sub() If frm.Visible AndAlso responder(frm) Then stTitulos.Add(frm.Text)))
                                          Next
                                      End Sub
        tmrRespuesta.Start()
        Try
            accion()
        Finally
            tmrRespuesta.Dispose()
        End Try
        Return stTitulos
    End Function

    ''' <summary>
    ''' Closes a message box, as its only button does.
    ''' </summary>
    Friend Function CierraMensaje(ByVal frm As Form) As Boolean
        If frm.GetType.Name <> "MessageBoxForm" Then Return False
        frm.Close()
        Return True
    End Function

    Friend Function IniDePrueba() As String
        Return IO.Path.Combine(IO.Path.GetTempPath(), "prueba" & Guid.NewGuid.ToString("N") & ".ini")
    End Function
End Module
