' Every call works on the whole INI file, and only the path is kept between calls. Each getter
' reloads the lines. Each writer reloads them, edits the list in memory and writes every line
' back, so edits made to the file outside this class are seen on the next call. Buscar is the
' single parser that all public methods share, and the integer methods only convert around the
' string ones. A missing file reads as empty, so getters return their default and the first write
' creates the file.
Imports System.IO
Imports System.Text

''' <summary>
''' Lectura y escritura de ficheros INI ([Seccion] Clave=Valor)
''' </summary>
''' <remarks></remarks>
Public Class IniFileIO

    Private ReadOnly strFichero As String
    ' Una sola codificación sea cual sea el idioma de la máquina, como las funciones INI de Windows:
    ' UTF-8 (sin BOM), la de los INI que se instalan junto a los programas.
    Private Shared ReadOnly oCodificacion As Encoding = New UTF8Encoding(False)

    Public Sub New(ByVal Fichero As String)
        strFichero = Fichero
    End Sub

    ''' <summary>
    ''' A missing file gives an empty list, so Buscar finds nothing and a writer builds the file
    ''' from scratch.
    ''' </summary>
    Private Function LeerLineas() As List(Of String)
        If Not File.Exists(strFichero) Then Return New List(Of String)
        Return New List(Of String)(File.ReadAllLines(strFichero, oCodificacion))
    End Function

    ' Devuelve la posición de la línea de la clave (o -1) y la de la cabecera de la sección (o -1)
    Private Shared Function Buscar(ByVal Lineas As List(Of String), ByVal Seccion As String, ByVal Clave As String, ByRef PosSeccion As Integer, ByRef FinSeccion As Integer) As Integer
        ' FinSeccion starts at the line count, so a section that runs to the end of the file takes
        ' its new keys at the very end.
        PosSeccion = -1 : FinSeccion = Lineas.Count
        Dim blnDentro As Boolean = False
        For i As Integer = 0 To Lineas.Count - 1
            Dim strLinea As String = Lineas(i).Trim()
            If strLinea.StartsWith("[") AndAlso strLinea.EndsWith("]") Then
                ' The first header after the wanted section ends it and stops the scan, so only
                ' the first section with that name is searched.
                If blnDentro Then FinSeccion = i : Exit For
                ' The name between the brackets is trimmed and compared ignoring case, so "[
                ' Tienda ]" matches "tienda".
                blnDentro = String.Equals(strLinea.Substring(1, strLinea.Length - 2).Trim(), Seccion, StringComparison.OrdinalIgnoreCase)
                If blnDentro Then PosSeccion = i
            ElseIf blnDentro AndAlso Clave IsNot Nothing Then
                Dim n As Integer = strLinea.IndexOf("="c)
                ' n > 0 excludes lines that have no "=" or that start with it. For "  Caja = 4 ",
                ' the key is "Caja".
                If n > 0 AndAlso String.Equals(strLinea.Substring(0, n).Trim(), Clave, StringComparison.OrdinalIgnoreCase) Then Return i
            End If
        Next
        Return -1
    End Function

    Public Function GetString(ByVal Seccion As String, ByVal Clave As String, ByVal Defecto As String) As String
        Dim lineas As List(Of String) = LeerLineas()
        Dim iSec, iFin As Integer
        Dim i As Integer = Buscar(lineas, Seccion, Clave, iSec, iFin)
        If i < 0 Then Return Defecto
        ' The value is everything after the first "=", trimmed, so "Clave=a=b" gives "a=b". A
        ' present but empty value gives "", not Defecto.
        Return lineas(i).Substring(lineas(i).IndexOf("="c) + 1).Trim()
    End Function

    Public Function GetInteger(ByVal Seccion As String, ByVal Clave As String, ByVal Defecto As Integer) As Integer
        ' Nothing as the default separates a missing key from an empty value. Both a missing key
        ' and a value such as "4x" end in Defecto.
        Dim strValor As String = GetString(Seccion, Clave, Nothing)
        Dim intValor As Integer
        If strValor Is Nothing OrElse Not Integer.TryParse(strValor, intValor) Then Return Defecto
        Return intValor
    End Function

    Public Sub WriteString(ByVal Seccion As String, ByVal Clave As String, ByVal Valor As String)
        Dim lineas As List(Of String) = LeerLineas()
        Dim iSec, iFin As Integer
        Dim i As Integer = Buscar(lineas, Seccion, Clave, iSec, iFin)
        ' An existing key line is rewritten as "Clave=Valor" with the key as passed. A new key in
        ' an existing section goes just before the next header. An unknown section is appended at
        ' the end.
        If i >= 0 Then
            lineas(i) = Clave & "=" & Valor
        ElseIf iSec >= 0 Then
            lineas.Insert(iFin, Clave & "=" & Valor)
        Else
            lineas.Add("[" & Seccion & "]")
            lineas.Add(Clave & "=" & Valor)
        End If
        File.WriteAllLines(strFichero, lineas.ToArray(), oCodificacion)
    End Sub

    Public Sub WriteInteger(ByVal Seccion As String, ByVal Clave As String, ByVal Valor As Integer)
        WriteString(Seccion, Clave, Valor.ToString())
    End Sub

    Public Sub DeleteKey(ByVal Seccion As String, ByVal Clave As String)
        Dim lineas As List(Of String) = LeerLineas()
        Dim iSec, iFin As Integer
        Dim i As Integer = Buscar(lineas, Seccion, Clave, iSec, iFin)
        ' A missing key leaves the file untouched instead of rewriting it.
        If i < 0 Then Return
        lineas.RemoveAt(i)
        File.WriteAllLines(strFichero, lineas.ToArray(), oCodificacion)
    End Sub

End Class
