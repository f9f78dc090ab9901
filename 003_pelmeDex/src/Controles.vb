Imports Microsoft.VisualBasic

Public Class Controles
    Private Sub PonerMascara(ByVal mkeFecha As System.Windows.Forms.MaskedTextBox, ByVal stMascara As String)
        ' The text is put back through the new mask, as .NET does itself; Mono drops it.
        Dim stTexto As String = mkeFecha.Text
        mkeFecha.Mask = stMascara
        mkeFecha.Text = stTexto
    End Sub
    ''' <summary>
    ''' Meant for a KeyPress handler. Enter becomes a Tab to the next control. An optional template
    ''' filters the key: "!" makes it upper case, "¡" lower case, "9" allows numbers and "T" allows
    ''' numbers with ':'.
    ''' </summary>
    Public Sub jlEnter(ByRef Tecla As System.Windows.Forms.KeyPressEventArgs, Optional ByVal Plantilla As String = "")
        ' Procedimiento que realiza el evento keypress que transforma el enter en tab
        ' permite plantillas para formatear los text
        Dim intNumero As Short

        ' The code is taken before any translation, so the "9" and "T" checks test the key as it
        ' was typed.
        intNumero = Asc(Tecla.KeyChar)
        Select Case intNumero
            ' si es enter
            Case 13
                ' Marking Enter as handled keeps it out of the control before the Tab is sent.
                Tecla.Handled = True
                SendKeys.Send("{TAB}")
            Case Else
                ' si tiene una plantilla y se presiona una tecla que no es enter
                If Plantilla <> Space(0) Then
                    ' Aqui se manejo que siempre que aparece un apostrofo se convierte en espacio
                    If Tecla.KeyChar = "'" Then
                        Tecla.KeyChar = Space(0)
                    End If
                    ' traducimos el caracter que se digita en el momento
                    Select Case Plantilla
                        Case "!"
                            Tecla.KeyChar = UCase(Tecla.KeyChar)
                            ' prohibido la tecla "\""
                            If Tecla.KeyChar = "\" Then
                                Tecla.Handled = True
                            End If
                        Case "¡"
                            Tecla.KeyChar = LCase(Tecla.KeyChar)
                            ' prohibido la tecla "\""
                            If Tecla.KeyChar = "\" Then
                                Tecla.Handled = True
                            End If
                        Case "9" ' solo valores numericos
                            ' Allowed keys are backspace (8), '.' (46), '-' (45) and the digits 48
                            ' to 57. Any other key is replaced with Chr(27) and a beep.
                            If Not (intNumero = 8 Or intNumero = 46 _
                                    Or intNumero = 45 Or (intNumero >= 48 And intNumero <= 57)) Then
                                Tecla.KeyChar = Chr(27)
                                Beep()
                            End If
                        Case "T"
                            ' Same as "9", but it accepts ':' (58) instead of '-'.
                            If Not (intNumero = 8 Or intNumero = 46 _
                                    Or (intNumero >= 48 And intNumero <= 58)) Then
                                Tecla.KeyChar = Chr(27)
                                Beep()
                            End If
                    End Select
                End If
        End Select
    End Sub
    Public Sub ResaltaMaskEdit(ByVal mkeFecha As System.Windows.Forms.MaskedTextBox, Optional ByVal stMascara As String = "00/00/0000", Optional ByVal stFormato As String = "dd/MM/yyyy")
        ' rutina para editar la mascara y formater el texto cambiando el formato del texto de la mascara
        If IsDate(mkeFecha.Text) Then
            ' A valid date is rewritten as digits first so it fits the numeric mask. The month
            ' name that ValidaMaskEdit leaves would not fit.
            mkeFecha.Text = Format(DateValue(mkeFecha.Text), stFormato)
        End If

        PonerMascara(mkeFecha, stMascara)
        mkeFecha.SelectAll()
    End Sub
    ''' <summary>
    ''' Up moves to the previous control with Shift+Tab and Down to the next. Other codes are
    ''' ignored.
    ''' </summary>
    Public Sub Teclas(ByVal KeyCode As Integer)
        'Procesar teclas arriba y abajo mandandolas como tabs
        If KeyCode = Keys.Up Then
            SendKeys.Send("+{TAB}")
        ElseIf KeyCode = Keys.Down Then
            SendKeys.Send("{TAB}")
        End If
    End Sub
    Public Sub ValidaMaskEdit(ByVal mkeFecha As System.Windows.Forms.MaskedTextBox, Optional ByVal stMascara As String = "00/00/0000", Optional ByVal stFormato As String = "dd/MMM/yyyy")
        ' rutina para validar la mascara y formater el texto cambiando el formato del texto de la mascara

        Dim dtFecha As Date

        ' IsDate and DateValue read the text with the current culture's date order.
        If IsDate(mkeFecha.Text) Then
            dtFecha = DateValue(mkeFecha.Text)
            'Se mostrará la fecha sacada del mkeControl sin mascara
            mkeFecha.Mask = Space(0)
            mkeFecha.Text = Format(dtFecha, stFormato)
        Else
            ' Text that is not a date is wiped and the empty mask is put back, so no partial entry
            ' stays.
            mkeFecha.Text = Space(0)
            PonerMascara(mkeFecha, stMascara)
        End If
    End Sub
End Class
