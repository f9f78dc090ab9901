' Turns a hierarchical FlexGrid into an editable sheet: for each configured column it lays a text
' box, masked box or combo box over the current cell, or toggles a check glyph, and writes the
' edited text back into the grid. The host form hands over itself and the grid, then registers
' columns with AgregaColumna. EditaCelda, reached from grid keystrokes or a double click, looks up
' the column's settings into the shared xCol field, records the cell in lnRen and byCol, and opens
' the editor. The editors' key and validation handlers end in PasarTextoAlaReja, which stores the
' value and may move on to the next column or row. Validation, combo filling, Shift+F1 lookups,
' row deletion and after-edit hooks are delegated by name to public methods of the form through
' CallByName.
Option Strict Off
Option Explicit On
Imports AxMSHierarchicalFlexGridLib
Public Class EdicionGrid
	
	''' <summary>
	''' Row and column of the cell being edited, recorded by EditaCelda; PasarTextoAlaReja writes to
	''' this cell, not to the grid's current Row and Col. Borrarlo and RenglonVacio also use them as
	''' loop counters, so they are only reliable between EditaCelda and the store.
	''' </summary>
	Private lnRen As Integer
	Private byCol As Byte
	''' <summary>
	''' The cell's text when editing began; it seeds the editor and is put back on Escape.
	''' </summary>
	Private stContenidoAnterior As String
	
	''' <summary>
	''' Set after Enter or Escape has already decided the edit, so the editor's Validating event
	''' doesn't run the form's validator a second time when focus leaves the box.
	''' </summary>
	Private blYaValidado As Boolean
	''' <summary>
	''' Each editor control is created once, on first use, and then reused and repositioned.
	''' </summary>
	Private blCargadoTexBx As Boolean
	Private blCargadoCmbBx As Boolean
	Private blCargadoMskEd As Boolean
	''' <summary>
	''' True while the edited value still has to be written; PasarTextoAlaReja clears it after
	''' storing, and Escape clears it so that nothing is stored.
	''' </summary>
	Private blPasarAlaReja As Boolean
	
	''' <summary>
	''' Settings of the column being edited. Each For Each over clnColumnas assigns this field, so
	''' after a search it holds the matched column for every handler below.
	''' </summary>
	Private xCol As clsColumnasGrid
	''' <summary>
	''' First column ever registered (-1 until AgregaColumna runs); it is used as the landing column
	''' for new rows and as the start of the empty-row check.
	''' </summary>
	Private inColInicial As Short
	
	'Objetos que se mandan llamar dentro de la forma
	Private clnColumnas As Collection
	Private WithEvents mfgGrid As AxMSHFlexGrid
	Private WithEvents txtCelda As System.Windows.Forms.TextBox 
	Private WithEvents mkeCelda As System.Windows.Forms.MaskedTextBox
	Private WithEvents cmbCelda As System.Windows.Forms.ComboBox
	
	''' <summary>
	''' Host form; every callback name held in the column settings or in mvarSuprimeLinea is a
	''' public method of this form, invoked through CallByName.
	''' </summary>
	Private mvarFrm As System.Windows.Forms.Form
	
	''' <summary>
	''' Name of a form method that takes over row deletion; while unset, Delete uses the built-in
	''' confirmation.
	''' </summary>
	Private mvarSuprimeLinea As String
	Private mvarUltimaColumna As Byte
	Private mvarCambioAutomatico As Boolean
	''' <summary>
	''' Column that must hold text before other columns of the same row can be edited; -1 means no
	''' such column.
	''' </summary>
	Private mvarColumnaPrincipal As Short
	Private mvarAgregarRen As Boolean
	''' <summary>
	''' Offsets added to the editor's position; PreparaTextBox adds them in pixels, PreparaComboBox
	''' in twips before converting, and PreparaMaskEdBox doesn't use them.
	''' </summary>
	Private mvarFactorV As Short
	Private mvarFactorH As Short
	Private mvarNumerar As Boolean
	Private mvarBorrarRenglones As Boolean
	
	''' <summary>
	''' Sets the defaults: automatic column change, row adding and row deletion on, numbering off,
	''' and no principal or starting column.
	''' </summary>
	Public Sub New() 
		MyBase.New()
		xCol = New clsColumnasGrid
		
		blCargadoTexBx = False
		blCargadoCmbBx = False
		blCargadoMskEd = False
		
		mvarUltimaColumna = 0
		mvarCambioAutomatico = True
		mvarColumnaPrincipal = -1
		mvarAgregarRen = True
		inColInicial = -1
		mvarFactorV = 0
		mvarFactorH = 0
		mvarNumerar = False
		mvarBorrarRenglones = True
		
		clnColumnas = New Collection
	End Sub
	
	''' <summary>
	''' Twips per screen pixel, used to convert the grid's twip cell geometry to pixels: at 96 DPI
	''' this is 15, so a 1500-twip cell is 100 pixels wide.
	''' </summary>
	Private Function TwipsPPX() As Integer
		TwipsPPX = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsPerPixelX())
	End Function
	
	Private Function TwipsPPY() As Integer
		TwipsPPY = CInt(Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsPerPixelY())
	End Function
	
	''' <summary>
	''' Setting the key code to 0 discards the keystroke; callers then stop processing it.
	''' </summary>
	Private Sub EliminaDiagonalInvertida(ByRef inTecla As Short)
		If Chr(inTecla) = "\" Then
			inTecla = 0
		End If
	End Sub
	
	Private Sub SuenaY0(ByRef inTecla As Short)
		inTecla = 0
		Beep()
	End Sub
	
	''' <summary>
	''' Filters a typed key by the column's template before an editor opens. A single quote always
	''' becomes a double quote. "!" and "¡" force upper or lower case and drop backslashes; "9"
	''' accepts Enter (13), Backspace (8), period (46), minus (45) and digits 48-57; "T" accepts
	''' Enter, Backspace, period, digits and the colon (58). A rejected key beeps and comes back as
	''' 0, which makes EditaCelda abandon the edit.
	''' </summary>
	Private Sub AplicarPlantilla(ByVal stPlantilla As String, ByRef inTecla As Short)
		If Chr(inTecla) = "'" Then
			inTecla = Asc("""")
		End If
		
		Select Case stPlantilla
			Case "!"
				inTecla = Asc(UCase(Chr(inTecla)))
				EliminaDiagonalInvertida(inTecla)
			Case "¡"
				inTecla = Asc(LCase(Chr(inTecla)))
				EliminaDiagonalInvertida(inTecla)
			Case "9"
				If Not (inTecla = 13 Or inTecla = 8 Or inTecla = 46 Or inTecla = 45 Or (inTecla >= 48 And inTecla <= 57)) Then
					SuenaY0(inTecla)
				End If
			Case "T"
				If Not (inTecla = 13 Or inTecla = 8 Or inTecla = 46 Or (inTecla >= 48 And inTecla <= 58)) Then
					SuenaY0(inTecla)
				End If
		End Select
	End Sub
	
	Private Sub txtCelda_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtCelda.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		' KeyData carries the modifier flags above the low 16 bits, so dividing by &H10000 gives 1
		' for Shift, 2 for Control and 4 for Alt, added together when several are held.
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		LasDeKeyDown(KeyCode, Shift, txtCelda.Text, False, txtCelda)
	End Sub
	
	''' <summary>
	''' Enter validates and stores through SiPasaTexto; Escape restores the old text and hides the
	''' box without storing; any other key goes through the column's template. A key left at 0 is
	''' marked handled so the box doesn't receive it.
	''' </summary>
	Private Sub txtCelda_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtCelda.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim ctls As Controles
		ctls = New Controles
		If KeyAscii = 13 Then 
			KeyAscii = 0
			SiPasaTexto(txtCelda.Text, False, txtCelda)
			
		ElseIf KeyAscii = 27 Then 
			KeyAscii = 0
			' mfgGrid.Text addresses the grid's current cell, which is still the one being edited.
			mfgGrid.Text = stContenidoAnterior
			
			blYaValidado = True
			blPasarAlaReja = False
			PasarTextoAlaReja(False, txtCelda, txtCelda.Text)
			
		Else
			ctls.jlEnter(eventArgs, xCol.Plantilla)
		End If
		ctls = Nothing
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	''' <summary>
	''' Runs after focus leaves the box; with blPasarAlaReja already cleared by Enter or Escape it
	''' only hides the box and refocuses the grid.
	''' </summary>
	Private Sub txtCelda_Validated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCelda.Validated
		PasarTextoAlaReja(False, txtCelda, txtCelda.Text)
	End Sub
	
	''' <summary>
	''' Setting Cancel keeps focus in the box, so a value the form's validator rejects can't be left
	''' by tabbing or clicking away.
	''' </summary>
	Private Sub txtCelda_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles txtCelda.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		If Not blYaValidado Then
			Cancel = Not Validado(txtCelda.Text, False)
		End If
		eventArgs.Cancel = Cancel
	End Sub
	
	Private Sub cmbCelda_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cmbCelda.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		' Only Shift+F1 is handled here; the combo's own arrow keys keep their normal meaning
		' instead of moving rows.
		If Shift = 1 And KeyCode = System.Windows.Forms.Keys.F1 Then
			EjecutaShiftF1(cmbCelda, False)
		End If
	End Sub
	
	Private Sub cmbCelda_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmbCelda.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim ctls As Controles
		ctls = New Controles
		
		If KeyAscii = 13 Then 
			KeyAscii = 0
			SiPasaTexto(cmbCelda.Text, False, cmbCelda)
			
		ElseIf KeyAscii = 27 Then 
			KeyAscii = 0
			mfgGrid.Text = stContenidoAnterior
			
			blYaValidado = True
			blPasarAlaReja = False
			PasarTextoAlaReja(False, cmbCelda, cmbCelda.Text)
			
		Else
			ctls.jlEnter(eventArgs, xCol.Plantilla)
			KeyAscii = Asc(eventArgs.KeyChar)
			If KeyAscii = 27 Then KeyAscii = 0
		End If
		ctls = Nothing
		' KeyChar gets the key as jlEnter left it; a key that the template rejects (27) is
		' swallowed.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	Private Sub cmbCelda_Validated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbCelda.Validated
		PasarTextoAlaReja(False, cmbCelda, cmbCelda.Text)
	End Sub
	
	Private Sub cmbCelda_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles cmbCelda.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		If Not blYaValidado Then
			Cancel = Not Validado(cmbCelda.Text, False)
		End If
		eventArgs.Cancel = Cancel
	End Sub
	
	Private Sub mkeCelda_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles mkeCelda.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		LasDeKeyDown(KeyCode, Shift, mkeCelda.Text, True, mkeCelda)
		' Mono's masked box raises no KeyPress, so Enter and Escape go to it from here, and the
		' KeyPress that Windows raises as well is suppressed.
		If KeyCode = System.Windows.Forms.Keys.Enter Or KeyCode = System.Windows.Forms.Keys.Escape Then
			eventArgs.SuppressKeyPress = True
			mkeCelda_KeyPress(eventSender, New System.Windows.Forms.KeyPressEventArgs(Chr(KeyCode)))
		End If
	End Sub
	
	''' <summary>
	''' Unlike the text box, Enter runs the validation with the date check and stores directly, and
	''' the text is not routed through SiPasaTexto.
	''' </summary>
	Private Sub mkeCelda_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles mkeCelda.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim ctls As Controles
		ctls = New Controles
		If KeyAscii = 13 Then 
			KeyAscii = 0
			If Validado(mkeCelda.Text, True) Then
				blYaValidado = True
				blPasarAlaReja = True
				PasarTextoAlaReja(mvarCambioAutomatico, mkeCelda, mkeCelda.Text)
			End If
		ElseIf KeyAscii = 27 Then 
			KeyAscii = 0
			mfgGrid.Text = stContenidoAnterior
			
			blYaValidado = True
			blPasarAlaReja = False
			PasarTextoAlaReja(False, mkeCelda, mkeCelda.Text)
		Else
			ctls.jlEnter(eventArgs, xCol.Plantilla)
			KeyAscii = Asc(eventArgs.KeyChar)
			If KeyAscii = 27 Then KeyAscii = 0
		End If
		ctls = Nothing
		' As in the combo, KeyChar gets the key as jlEnter left it.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	Private Sub mkeCelda_Validated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mkeCelda.Validated
		PasarTextoAlaReja(False, mkeCelda, mkeCelda.Text)
	End Sub
	
	''' <summary>
	''' Validation runs first, and ValidaMaskEdit then gets the box, the column's mask and date
	''' format whether or not the text was accepted.
	''' </summary>
	Private Sub mkeCelda_Validating(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles mkeCelda.Validating
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim ctrls As New Controles
		If Not blYaValidado Then
			Cancel = Not Validado(mkeCelda.Text, True)
		End If
		ctrls.ValidaMaskEdit(mkeCelda, xCol.Mascara, xCol.FormatoFecha)
		eventArgs.Cancel = Cancel
		ctrls = Nothing
	End Sub
	
	Private Sub mfgGrid_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mfgGrid.DblClick
		' A double click behaves like pressing Enter on the cell: it opens the editor with the
		' cell's current text selected.
		Call mfgGrid_KeyPressEvent(mfgGrid, New DMSHFlexGridEvents_KeyPressEvent(System.Windows.Forms.Keys.Enter))
	End Sub
	
	''' <summary>
	''' Deletes the grid's current row. With exactly one data row below the header the row count is
	''' cut to 1, because the FlexGrid won't remove its only non-fixed row. When numbering is on,
	''' column 0 is rewritten as 1, 2, 3… so the numbers stay consecutive.
	''' </summary>
	Private Sub Borrarlo()
		If mfgGrid.Rows = 2 Then
			mfgGrid.Rows = 1
		Else
			mfgGrid.RemoveItem(mfgGrid.Row)
		End If
		If mvarNumerar Then
			For lnRen = 1 To mfgGrid.Rows - 1
				System.Windows.Forms.Application.DoEvents()
				mfgGrid.set_TextMatrix(lnRen, 0, lnRen)
			Next 
		End If
	End Sub
	
	Private Sub mfgGrid_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As DMSHFlexGridEvents_KeyDownEvent) Handles mfgGrid.KeyDownEvent
		Dim sAgrega As Boolean
		If eventArgs.keyCode = System.Windows.Forms.Keys.Insert Then 
			' A row is added when the cursor is on the header row or when the last row already has
			' content; if the last row is empty, Insert just moves to it, so at most one blank row
			' is kept at the bottom.
			sAgrega = mfgGrid.Row = 0 OrElse Not RenglonVacio(mfgGrid.Rows - 1)
			If sAgrega Then
				If mvarAgregarRen Then
					AgregaRenglon()
					' Opens the editor on the new row at once, as if Enter had been pressed.
					Call mfgGrid_KeyPressEvent(mfgGrid, New DMSHFlexGridEvents_KeyPressEvent(System.Windows.Forms.Keys.Enter))
				End If
			Else
				IrAlUltimo()
			End If
		ElseIf eventArgs.keyCode = System.Windows.Forms.Keys.Delete Then 
			If mvarBorrarRenglones = True Then
				If mfgGrid.Row = 0 Then
					Beep()
				Else
					' An unset name (Nothing) compares equal to the empty string here, so the
					' built-in deletion is the default. Empty rows go without asking; others need
					' a Yes, and the default button is No.
					If mvarSuprimeLinea = Space(0) Then
						If RenglonVacio(mfgGrid.Row) Then
							Borrarlo()
						Else
							If MsgBox("¿Desea eliminar el renglón " & mfgGrid.Row & "?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Borrar línea") = MsgBoxResult.Yes Then
								Borrarlo()
							End If
							mfgGrid.Focus()
						End If
					Else
						' The form method receives the row number and is then fully responsible
						' for the deletion.
						CallByName(mvarFrm, mvarSuprimeLinea, VbMethod, mfgGrid.Row)
					End If
				End If
			Else
				Beep()
			End If
		ElseIf eventArgs.keyCode = System.Windows.Forms.Keys.F1 And eventArgs.shift = 1 Then 
			' Shift+F1 on the grid obeys the same rule as editing: outside the principal column it
			' beeps while that column is empty in this row.
			If Not mvarColumnaPrincipal = -1 And Not mvarColumnaPrincipal = mfgGrid.Col Then
				If Trim(mfgGrid.get_TextMatrix(mfgGrid.Row, mvarColumnaPrincipal)) = Space(0) Then
					Beep()
					Exit Sub
				End If
			End If
			sAgrega = False
			' This search leaves xCol on the matched column, which EjecutaShiftF1 reads for the
			' callback name.
			For	Each xCol In clnColumnas
				If xCol.Columna = mfgGrid.Col Then
					sAgrega = True
					Exit For
				End If
			Next xCol
			If sAgrega Then EjecutaShiftF1(mfgGrid, True)
		End If
	End Sub
	
	Private Sub mfgGrid_KeyPressEvent(ByVal eventSender As System.Object, ByVal eventArgs As DMSHFlexGridEvents_KeyPressEvent) Handles mfgGrid.KeyPressEvent
		' Escape on the grid itself is ignored; every other key, including Enter, opens the
		' column's editor.
		If eventArgs.keyAscii = 27 Then Exit Sub
		EditaCelda(eventArgs.keyAscii)
	End Sub
	
	''' <summary>
	''' Puts the value returned by the form's Shift+F1 method into the control; on the grid that
	''' overwrites the current cell's text. Without a method name nothing happens.
	''' </summary>
	Private Sub EjecutaShiftF1(ByRef objControl As System.Windows.Forms.Control, Optional ByRef blEnLaReja As Boolean = False)
		If xCol.ShiftF1 <> Space(0) Then
			objControl.Text = CallByName(mvarFrm, xCol.ShiftF1, VbMethod)
		End If
	End Sub
	
	''' <summary>
	''' Moves up or down from inside an editor. Automatic column change is switched off while the
	''' text is stored, so a valid entry moves by inPaDonde rows (-1 for Up, 1 for Down) instead of
	''' to the next column; an invalid one leaves the editor open.
	''' </summary>
	Private Sub CambiarDeRenglon(ByRef stContenido As String, ByRef blEsFecha As Boolean, ByRef cntObj As System.Windows.Forms.Control, ByVal inPaDonde As Short)
		Dim blCambiarColumna As Boolean
		
		blCambiarColumna = mvarCambioAutomatico
		mvarCambioAutomatico = False
		If SiPasaTexto(stContenido, blEsFecha, cntObj) Then mfgGrid.Row = mfgGrid.Row + inPaDonde
		mvarCambioAutomatico = blCambiarColumna
	End Sub
	
	Private Sub LasDeKeyDown(ByRef KeyCode As Short, ByRef Shift As Short, ByRef stContenido As String, ByRef blEsFecha As Boolean, ByRef cntObj As System.Windows.Forms.Control)
		If Shift = 0 Then
			If KeyCode = System.Windows.Forms.Keys.Up Then
				' Row 0 is the fixed header, so Up stops at row 1 and Down stops at the last row,
				' each with a beep.
				If mfgGrid.Row = 1 Then
					Beep()
				Else
					CambiarDeRenglon(stContenido, blEsFecha, cntObj, -1)
				End If
			ElseIf KeyCode = System.Windows.Forms.Keys.Down Then 
				If mfgGrid.Row = mfgGrid.Rows - 1 Then
					Beep()
				Else
					CambiarDeRenglon(stContenido, blEsFecha, cntObj, 1)
				End If
			End If
		ElseIf Shift = 1 Then 
			'Se permite usar la F1: Ayuda.
			If KeyCode = System.Windows.Forms.Keys.F1 Then
				EjecutaShiftF1(cntObj)
			End If
		End If
	End Sub
	
	''' <summary>
	''' Writes the row number into column 0 of the current row only if that cell is blank, so
	''' existing numbers are kept.
	''' </summary>
	Private Sub SiNumera()
		If mvarNumerar Then
			If Trim(mfgGrid.get_TextMatrix(mfgGrid.Row, 0)) = Space(0) Then
				mfgGrid.set_TextMatrix(mfgGrid.Row, 0, mfgGrid.Row)
			End If
		End If
	End Sub
	
	''' <summary>
	''' Returns False and leaves the editor open when validation fails. It and PasarTextoAlaReja
	''' take the text ByVal: ByRef wrote the old text back into the box after the next column's
	''' editor, maybe that same box, had opened.
	''' </summary>
	Private Function SiPasaTexto(ByVal stContenido As String, ByRef blEsFecha As Boolean, ByRef cntObj As System.Windows.Forms.Control) As Boolean
		SiPasaTexto = False
		If Validado(stContenido, blEsFecha) Then
			SiPasaTexto = True
			blYaValidado = True
			blPasarAlaReja = True
			PasarTextoAlaReja(mvarCambioAutomatico, cntObj, stContenido)
		End If
	End Function
	
	''' <summary>
	''' Writes the edited text into the cell recorded by EditaCelda. A column's date display format
	''' wins over its general format; with neither, the text is stored unchanged. The form's
	''' after-edit method then gets the grid's current row and column.
	''' </summary>
	Private Sub PasarTextoAlaReja(ByRef blCambiarColumna As Boolean, ByRef cntControl As System.Windows.Forms.Control, ByVal stContenido As String)
		If blPasarAlaReja Then
			If xCol.FormatoFecha <> Space(0) Then
				mfgGrid.set_TextMatrix(lnRen, byCol, Microsoft.VisualBasic.Compatibility.VB6.Support.Format(stContenido, xCol.FormatoFecha))
			ElseIf xCol.Formato <> Space(0) Then 
				mfgGrid.set_TextMatrix(lnRen, byCol, Microsoft.VisualBasic.Compatibility.VB6.Support.Format(stContenido, xCol.Formato))
			Else
				mfgGrid.set_TextMatrix(lnRen, byCol, stContenido)
			End If
			If xCol.DespuesDeEditar <> Space(0) Then
				CallByName(mvarFrm, xCol.DespuesDeEditar, VbMethod, mfgGrid.Row, mfgGrid.Col)
			End If
			' Stored once: the box's Validated, when the grid takes the focus below, only hides it.
			blPasarAlaReja = False
		End If
		' The column change happens only after the text is stored and the box hidden. The grid takes
		' the focus first, since Mono leaves it on a hidden box: the box's Validating and Validated then
		' run for its own cell, before the next editor opens.
		cntControl.Visible = False
		mfgGrid.Focus()
		If blCambiarColumna Then CambiarDeColumna()
	End Sub
	
	''' <summary>
	''' Moves to the next configured column after a stored edit. Below the last column, the first
	''' registered column with a higher number is selected and its editor opened, unless that cell
	''' already has text. From the last column it wraps to the first registered column of the next
	''' row, adding a row at the bottom when allowed. With columns 1, 3 and 5 registered, leaving 3
	''' goes to 5, and leaving 5 goes to column 1 of the next row.
	''' </summary>
	Private Sub CambiarDeColumna()
		Dim xSigCol As clsColumnasGrid
		
		xSigCol = New clsColumnasGrid
		If xCol.Columna < mvarUltimaColumna Then
			' The loop variable is the local xSigCol, so xCol still describes the column just left
			' until the opened editor searches again.
			For	Each xSigCol In clnColumnas
				If xSigCol.Columna > xCol.Columna Then
					If xSigCol.TipoControl = 3 Then System.Windows.Forms.Application.DoEvents()
					mfgGrid.Col = xSigCol.Columna
					If Trim(mfgGrid.get_TextMatrix(mfgGrid.Row, mfgGrid.Col)) <> Space(0) Then Exit For
					mfgGrid_KeyPressEvent(mfgGrid, New DMSHFlexGridEvents_KeyPressEvent(System.Windows.Forms.Keys.Enter))
					Exit For
				End If
			Next xSigCol
		Else
			' Collection is 1-based, so item 1 is the first column that was registered.
			mfgGrid.Col = clnColumnas(1).Columna
			If mfgGrid.Row = mfgGrid.Rows - 1 Then
				If mvarAgregarRen Then AgregaRenglon()
			Else
				mfgGrid.Row = mfgGrid.Row + 1
			End If
			'La razón por la que agrego esto es porque NO corre el "DoEvents" cuando se
			'Inserta una nueva fila y hay que salirse de la columna actual por debajo de
			'mfgGrid.FixedRows, no sé si en versiones posteriores a VB5 esto ya fue
			'corregido, pero si no se pone, cuando hay varias columnas donde aplique, no corre
			System.Windows.Forms.Application.DoEvents()
			If mfgGrid.Row = mfgGrid.Rows - 1 Then
				' Only on the last row, typically the one just added, is the editor opened right
				' away.
				If mvarAgregarRen Then mfgGrid_KeyPressEvent(mfgGrid, New DMSHFlexGridEvents_KeyPressEvent(System.Windows.Forms.Keys.Enter))
			End If
		End If
		
		xSigCol = Nothing
	End Sub
	
	''' <summary>
	''' Asks the form's validator method, by name, with the text and the grid's current row and
	''' column. When it accepts and the editor holds dates, the text must also parse as a date. With
	''' no validator name, every text passes and the date check is skipped. A refusal beeps.
	''' </summary>
	Private Function Validado(ByRef stTextoAvalidar As String, ByRef blEsFecha As Boolean) As Boolean
		Validado = True
		If xCol.Validador <> Space(0) Then
			Validado = CallByName(mvarFrm, xCol.Validador, VbMethod, stTextoAvalidar, mfgGrid.Row, mfgGrid.Col)
			If Validado Then
				If blEsFecha Then
					Validado = IsDate(stTextoAvalidar)
				End If
			End If
			If Not Validado Then Beep()
		End If
	End Function
	
	''' <summary>
	''' True when every column from the first registered one to the grid's last column is blank
	''' after trimming in row lnR. The loop counter is the byCol field, which EditaCelda sets again
	''' before any edit.
	''' </summary>
	Private Function RenglonVacio(ByRef lnR As Integer) As Boolean
		Dim stContenido As String
		RenglonVacio = True
		For byCol = inColInicial To mfgGrid.Cols - 1
			stContenido = Trim(mfgGrid.get_TextMatrix(lnR, byCol))
			If stContenido <> Space(0) Then
				RenglonVacio = False
				Exit For
			End If
		Next 
	End Function
	
	''' <summary>
	''' Puts the caret after the text and queues a Right-arrow keystroke, so typing continues at the
	''' end instead of replacing the text.
	''' </summary>
	Private Sub EditandoCombo()
		cmbCelda.SelectionStart = Len(cmbCelda.Text)
		cmbCelda.SelectionLength = 0
		System.Windows.Forms.SendKeys.Send("{right}")
	End Sub
	
	''' <summary>
	''' Lays the combo over the current cell with the cell's font and colours. The form's fill
	''' method runs before the text is set, so it can load the list for this row and column. Enter
	''' shows the old text selected, Backspace shows it minus its last character, any other key
	''' starts new text; Backspace on an empty cell only beeps, and no editor opens.
	''' </summary>
	Private Sub PreparaComboBox(ByRef inTecla As Short)
		With mfgGrid
			If Not blCargadoCmbBx Then
				cmbCelda = New System.Windows.Forms.ComboBox
				mvarFrm.Controls.Add(cmbCelda)
				blCargadoCmbBx = True
			End If
			
			cmbCelda.Left = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(.CellLeft + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(mfgGrid.Left) + mvarFactorH)
			cmbCelda.Top = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(.CellTop + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(mfgGrid.Top) + mvarFactorV)
			
			cmbCelda.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeSize(cmbCelda.Font, .CellFontSize)
			cmbCelda.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeName(cmbCelda.Font, .CellFontName)
			cmbCelda.ForeColor = .CellForeColor
			cmbCelda.BackColor = .CellBackColor
			
			cmbCelda.Width = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(.CellWidth)
			If xCol.LlenarCombos <> Space(0) Then CallByName(mvarFrm, xCol.LlenarCombos, VbMethod, cmbCelda, mfgGrid.Row, mfgGrid.Col)
			cmbCelda.Height = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(.CellHeight)
			cmbCelda.BringToFront()
			
			If inTecla = 13 Then
				cmbCelda.Text = stContenidoAnterior
				cmbCelda.SelectAll()
			ElseIf inTecla = 8 Then 
				If Len(stContenidoAnterior) >= 1 Then
					cmbCelda.Text = Left(stContenidoAnterior, Len(stContenidoAnterior) - 1)
					EditandoCombo()
				Else
					Beep()
					Exit Sub
				End If
			Else
				cmbCelda.Text = Chr(inTecla)
				EditandoCombo()
			End If
			cmbCelda.Visible = True
			cmbCelda.Focus()
		End With
	End Sub
	
	Private Sub EditandoText()
		txtCelda.SelectionStart = Len(txtCelda.Text)
		txtCelda.SelectionLength = 0
	End Sub
	
	''' <summary>
	''' Lays the text box over the cell, copies the column alignment (grid codes 3-5 centre, 6-8
	''' right, the rest left) and limits the length to the column's Longitud; the key handling is
	''' the same as in PreparaComboBox.
	''' </summary>
	Private Sub PreparaTextBox(ByRef inTecla As Short)
		With mfgGrid
			If Not blCargadoTexBx Then
				txtCelda = New System.Windows.Forms.TextBox
				mvarFrm.Controls.Add(txtCelda)
				blCargadoTexBx = True
			End If
			
			txtCelda.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
			Select Case .get_ColAlignment(byCol)
				Case 3, 4, 5 'Centra
					txtCelda.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
				Case 6, 7, 8 'Derecha
					txtCelda.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
			End Select
			
			txtCelda.MaxLength = xCol.Longitud
			txtCelda.Top = mfgGrid.Top + CDbl(.CellTop) / CDbl(TwipsPPY()) + mvarFactorV
			txtCelda.Left = mfgGrid.Left + CDbl(.CellLeft) / CDbl(TwipsPPX()) + mvarFactorH
			txtCelda.Width = CDbl(.CellWidth) / CDbl(TwipsPPX())
			txtCelda.Height = CDbl(.CellHeight) / CDbl(TwipsPPX())
			txtCelda.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeSize(txtCelda.Font, .CellFontSize)
			txtCelda.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeName(txtCelda.Font, .CellFontName)
			txtCelda.ForeColor = .CellForeColor
			txtCelda.BackColor = .CellBackColor
			txtCelda.BringToFront()
			
			If inTecla = 13 Then
				txtCelda.Text = stContenidoAnterior
				txtCelda.SelectAll()
			ElseIf inTecla = 8 Then 
				If Len(stContenidoAnterior) >= 1 Then
					txtCelda.Text = Left(stContenidoAnterior, Len(stContenidoAnterior) - 1)
					EditandoText()
				Else
					Beep()
					Exit Sub
				End If
			Else
				txtCelda.Text = Chr(inTecla)
				EditandoText()
			End If
			txtCelda.Visible = True
			txtCelda.Focus()
		End With
	End Sub
	
	''' <summary>
	''' A date-like old value is shown through the column's format, or as a plain date; DateValue
	''' keeps only the date part.
	''' </summary>
	Private Sub PasarContenido()
		If IsDate(stContenidoAnterior) Then
			If xCol.Formato <> Space(0) Then
				mkeCelda.Text = Microsoft.VisualBasic.Compatibility.VB6.Support.Format(DateValue(stContenidoAnterior), xCol.Formato)
			Else
				mkeCelda.Text = DateValue(stContenidoAnterior)
			End If
		Else
			mkeCelda.Text = stContenidoAnterior
		End If
	End Sub
	
	''' <summary>
	''' Prepares the masked box, placed exactly over the cell and right-aligned, with blank prompt
	''' characters. Only a digit can start new content; any other key beeps without opening it.
	''' Backspace loads the old content and removes its last character.
	''' </summary>
	Private Sub PreparaMaskEdBox(ByRef inTecla As Short)
        With mfgGrid
            Dim ctl As New Controles
            If Not blCargadoMskEd Then
                mkeCelda = New System.Windows.Forms.MaskedTextBox
                mvarFrm.Controls.Add(mkeCelda)
                blCargadoMskEd = True
            End If

            mkeCelda.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            mkeCelda.PromptChar = Space(1)

            mkeCelda.Left = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(.CellLeft + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsX(mfgGrid.Left))
            mkeCelda.Top = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(.CellTop + Microsoft.VisualBasic.Compatibility.VB6.Support.PixelsToTwipsY(mfgGrid.Top))
            mkeCelda.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeSize(mkeCelda.Font, .CellFontSize)
            mkeCelda.Font = Microsoft.VisualBasic.Compatibility.VB6.Support.FontChangeName(mkeCelda.Font, .CellFontName)
            mkeCelda.ForeColor = .CellForeColor
            mkeCelda.BackColor = .CellBackColor

            mkeCelda.Width = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsX(.CellWidth)
            mkeCelda.Height = Microsoft.VisualBasic.Compatibility.VB6.Support.TwipsToPixelsY(.CellHeight)
            mkeCelda.BringToFront()

            ctl.ResaltaMaskEdit(mkeCelda, xCol.Mascara, xCol.Formato)
            If inTecla = 13 Then
                PasarContenido()
                mkeCelda.SelectAll()
            ElseIf inTecla = 8 Then
                If Len(stContenidoAnterior) >= 1 Then
                    PasarContenido()
                    mkeCelda.Text = Left(mkeCelda.Text, Len(mkeCelda.Text) - 1)
                    mkeCelda.SelectionStart = Len(mkeCelda.Text)
                Else
                    Beep()
                    Exit Sub
                End If
            ElseIf IsNumeric(Chr(inTecla)) Then
                mkeCelda.Text = Chr(inTecla)
                mkeCelda.SelectionStart = 1
                mkeCelda.SelectionLength = 0
            Else
                Beep()
                Exit Sub
            End If

            mkeCelda.Visible = True
            mkeCelda.Focus()
            ctl = Nothing
        End With
	End Sub
	
	''' <summary>
	''' Adds one row at the bottom, keeps row 0 as the only fixed row, and moves to the first
	''' registered column of the new last row.
	''' </summary>
	Private Sub AgregaRenglon()
		mfgGrid.Rows = mfgGrid.Rows + 1
		mfgGrid.FixedRows = 1
		SiNumera()
		IrAlUltimo()
	End Sub
	
	Private Sub IrAlUltimo()
		mfgGrid.Row = mfgGrid.Rows - 1
		mfgGrid.Col = inColInicial
	End Sub
	
	''' <summary>
	''' Registers one editable column, taking its settings and callback names. TipoControl selects
	''' the editor: 0 text box, 1 masked box, 2 combo, 3 check cell. The first column added becomes
	''' the starting column and the highest number becomes UltimaColumna, so the grid must already
	''' be assigned through FlexGrid before a type-3 column is added, since it reads the grid's font
	''' size.
	''' </summary>
	Public Sub AgregaColumna(ByRef Columna As Byte, ByRef TipoControl As Short, Optional ByRef Plantilla As String = "", Optional ByRef Longitud As Byte = 0, Optional ByRef Formato As String = "", Optional ByRef Mascara As String = "", Optional ByRef Validador As String = "", Optional ByRef ShiftF1 As String = "", Optional ByRef LlenarCombos As String = "", Optional ByRef TamañoFuenteCheckBox As Single = 0, Optional ByRef DespuesDeEditar As String = "", Optional ByRef FormatoVerFecha As String = "")
		Dim xCol As clsColumnasGrid
		
		xCol = New clsColumnasGrid
		If inColInicial = -1 Then inColInicial = Columna
		If Columna > mvarUltimaColumna Then mvarUltimaColumna = Columna
		
		xCol.Columna = Columna
		xCol.TipoControl = TipoControl
		xCol.Plantilla = Plantilla
		xCol.Longitud = Longitud
		xCol.Formato = Formato
		xCol.Mascara = Mascara
		xCol.Validador = Validador
		xCol.ShiftF1 = ShiftF1
		xCol.LlenarCombos = LlenarCombos
		If TipoControl = 3 Then
			' A check column without an explicit glyph size uses the grid's own font size.
			If TamañoFuenteCheckBox = 0 Then TamañoFuenteCheckBox = mfgGrid.Font.SizeInPoints
		End If
		xCol.TamañoFuenteCheckBox = TamañoFuenteCheckBox
		xCol.DespuesDeEditar = DespuesDeEditar
		xCol.FormatoFecha = FormatoVerFecha
		
		' Columns are kept in the order they were added; CambiarDeColumna relies on that order to
		' find the next one.
		clnColumnas.Add(xCol)
		xCol = Nothing
	End Sub
	
	Public WriteOnly Property AgregarRenglones() As Boolean
		Set(ByVal Value As Boolean)
			mvarAgregarRen = Value
		End Set
	End Property
	
	Public WriteOnly Property BorrarRenglones() As Boolean
		Set(ByVal Value As Boolean)
			mvarBorrarRenglones = Value
		End Set
	End Property
	
	Public WriteOnly Property SuprimeLinea() As String
		Set(ByVal Value As String)
			mvarSuprimeLinea = Value
		End Set
	End Property
	
	Public WriteOnly Property frmVentana() As Object
		Set(ByVal Value As Object)
			' The form and the grid must both be assigned before columns are added or any cell is
			' edited.
			mvarFrm = CType(Value, System.Windows.Forms.Form)
		End Set
	End Property
	
	Public WriteOnly Property FlexGrid() As Object
		Set(ByVal Value As Object)
			mfgGrid = CType(Value, AxMSHFlexGrid)
		End Set
	End Property
	
	Public ReadOnly Property UltimaColumna() As Byte
		Get
			UltimaColumna = mvarUltimaColumna
		End Get
	End Property
	
	Public WriteOnly Property CambioAutomatico() As Boolean
		Set(ByVal Value As Boolean)
			mvarCambioAutomatico = Value
		End Set
	End Property
	
	Public Property CeldaMarcada() As Boolean
		Get
			' Se agregó por otro error con las X, ésta función tiene el inconveniente de que
			' si el FlexGrid está cargado con otro otro tipo de Fuente, no funciona. 17-09-06
			CeldaMarcada = (Trim(mfgGrid.Text) = Chr(254))
		End Get
		Set(ByVal Value As Boolean)
			' The check glyphs only show under Wingdings, so the cell font is switched first; True
			' writes code 254 and False writes code 168.
			If mfgGrid.CellFontName <> "Wingdings" Then mfgGrid.CellFontName = "Wingdings"
			mfgGrid.Text = Chr(IIf(Value, 254, 168))
		End Set
	End Property
	
	Public Property ColumnaPrincipal() As Short
		Get
			ColumnaPrincipal = mvarColumnaPrincipal
		End Get
		Set(ByVal Value As Short)
			' The absolute value is stored, so setting -1 stores 1 instead of turning the rule
			' off.
			mvarColumnaPrincipal = System.Math.Abs(Value)
		End Set
	End Property
	
	Public WriteOnly Property FactorVertical() As Short
		Set(ByVal Value As Short)
			mvarFactorV = Value
		End Set
	End Property
	
	Public WriteOnly Property FactorHorizontal() As Short
		Set(ByVal Value As Short)
			mvarFactorH = Value
		End Set
	End Property
	
	Public WriteOnly Property Numerar() As Boolean
		Set(ByVal Value As Boolean)
			mvarNumerar = Value
		End Set
	End Property
	
	''' <summary>
	''' Starts editing the grid's current cell for the given key. It records the cell and clears the
	''' edit flags, finds the column's settings and stops quietly if the column isn't registered.
	''' The principal-column rule is enforced with a beep, the key is filtered by the template, and
	''' the editor for the column type is opened. Other controls can call it to begin an edit by
	''' code.
	''' </summary>
	Public Sub EditaCelda(ByRef inTecla As Short)
		With mfgGrid
			' Each new edit starts unvalidated and with a pending store; the Enter and Escape
			' paths change these flags later.
			blYaValidado = False
			blPasarAlaReja = True
			
			byCol = .Col
			lnRen = .Row
			SiNumera()
			
			Dim blHayColumna As Boolean
			blHayColumna = False
			
			For	Each xCol In clnColumnas
				If xCol.Columna = byCol Then
					blHayColumna = True
					Exit For
				End If
			Next xCol
			If Not blHayColumna Then Exit Sub
			
			If Not mvarColumnaPrincipal = -1 And Not mvarColumnaPrincipal = byCol Then
				If Trim(mfgGrid.get_TextMatrix(lnRen, mvarColumnaPrincipal)) = Space(0) Then
					Beep()
					Exit Sub
				End If
			End If
			
			stContenidoAnterior = .get_TextMatrix(lnRen, byCol)
			
			AplicarPlantilla(xCol.Plantilla, inTecla)
			If inTecla = 0 Then Exit Sub
			
			If xCol.TipoControl = 0 Then
				PreparaTextBox(inTecla)
			ElseIf xCol.TipoControl = 1 Then 
				PreparaMaskEdBox(inTecla)
			ElseIf xCol.TipoControl = 2 Then 
				PreparaComboBox(inTecla)
			ElseIf xCol.TipoControl = 3 Then 
				.CellFontName = "Wingdings"
				.CellFontSize = xCol.TamañoFuenteCheckBox
				' Check cells have no editor: Enter or Space toggles the glyph, and a blank cell
				' takes its first mark from the template ("1" marks, anything else unmarks).
				If inTecla = 13 Or inTecla = 32 Then
					If Trim(.Text) = Space(0) Then
						CeldaMarcada = (xCol.Plantilla = "1")
					Else
						CeldaMarcada = Not CeldaMarcada
					End If
					If mvarCambioAutomatico Then CambiarDeColumna()
				End If
			End If
		End With
	End Sub
End Class
