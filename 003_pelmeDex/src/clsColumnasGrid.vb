''' <summary>
''' Holds public fields only, with no methods or validation, so callers set and read every value
''' directly.
''' </summary>
Class clsColumnasGrid
	Public Columna, TipoControl As Short
	Public Plantilla As String
	Public Longitud As Byte
	Public Formato, FormatoFecha, Mascara, Validador As String
	Public ShiftF1, LlenarCombos As String
	Public TamañoFuenteCheckBox As Single
	Public DespuesDeEditar As String
End Class
