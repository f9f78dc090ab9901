' Stand-in for the Windows profile API of kernel32 (GetPrivateProfileString and
' WritePrivateProfileString), which Mono doesn't have: the same names and parameters, with
' Windows' INI rules. Sections and keys are found without regard to case, a missing key gives the
' default, the file is created on the first write and backslashes in its path are taken as the
' folder separator.
Public Module Kernel32

    Private Function Ruta(ByVal lpFileName As String) As String
        Return lpFileName.Replace("\"c, IO.Path.DirectorySeparatorChar)
    End Function

    Private Function Lineas(ByVal lpFileName As String) As List(Of String)
        If IO.File.Exists(Ruta(lpFileName)) Then Return New List(Of String)(IO.File.ReadAllLines(Ruta(lpFileName)))
        Return New List(Of String)
    End Function

    ''' <summary>
    ''' The line of the key in the section, or -1. inFin gets the line after the section's last
    ''' entry, or -1 when there is no such section.
    ''' </summary>
    Private Function BuscaLlave(ByVal stLineas As List(Of String), ByVal lpApplicationName As String, ByVal lpKeyName As String, ByRef inFin As Integer) As Integer
        Dim blEnSeccion As Boolean = False
        inFin = -1
        For i As Integer = 0 To stLineas.Count - 1
            Dim stLinea As String = stLineas(i).Trim
            Dim inIgual As Integer = stLinea.IndexOf("="c)
            If stLinea.StartsWith("[") Then
                If blEnSeccion Then Return -1
                blEnSeccion = String.Equals(stLinea.Substring(1).Split("]"c)(0).Trim, lpApplicationName, StringComparison.OrdinalIgnoreCase)
                If blEnSeccion Then inFin = i + 1
            ElseIf blEnSeccion And stLinea <> "" Then
                If inIgual > 0 AndAlso String.Equals(stLinea.Substring(0, inIgual).Trim, lpKeyName, StringComparison.OrdinalIgnoreCase) Then Return i
                inFin = i + 1
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Copies the value, or the default, into lpReturnedString, cut to nSize - 1 characters and
    ''' ended by Chr(0), and returns the number of characters copied.
    ''' </summary>
    Public Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByRef lpReturnedString As String, ByVal nSize As Int32, ByVal lpFileName As String) As Int32
        Dim stLineas As List(Of String) = Lineas(lpFileName)
        Dim inFin As Integer
        Dim inLinea As Integer = BuscaLlave(stLineas, lpApplicationName, lpKeyName, inFin)
        Dim stValor As String = If(lpDefault, "")
        If inLinea >= 0 Then stValor = stLineas(inLinea).Substring(stLineas(inLinea).IndexOf("="c) + 1)
        stValor = stValor.Trim
        If stValor.Length > nSize - 1 Then stValor = stValor.Substring(0, nSize - 1)
        lpReturnedString = stValor & ControlChars.NullChar
        Return stValor.Length
    End Function

    Public Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Int32
        Dim stLineas As List(Of String) = Lineas(lpFileName)
        Dim inFin As Integer
        Dim inLinea As Integer = BuscaLlave(stLineas, lpApplicationName, lpKeyName, inFin)
        Dim stLinea As String = lpKeyName & "=" & lpString
        If inLinea >= 0 Then
            stLineas(inLinea) = stLinea
        ElseIf inFin >= 0 Then
            stLineas.Insert(inFin, stLinea)
        Else
            stLineas.Add("[" & lpApplicationName & "]")
            stLineas.Add(stLinea)
        End If
        IO.File.WriteAllText(Ruta(lpFileName), String.Join(vbCrLf, stLineas) & vbCrLf)
        Return 1
    End Function
End Module
