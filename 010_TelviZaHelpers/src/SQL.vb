''' <summary>
''' Clase de ayuda para construir sentencias que realizan acceso
''' a bases de datos SQL
''' </summary>
''' <remarks></remarks>
Public Class SQL

    Public Enum Tipo
        Numerico = 0
        Texto = 1
    End Enum

    ''' <summary>
    ''' Duplica los apostrofes utilizados en una cadena para evitar problemas
    ''' en las consultas SQL
    ''' </summary>
    ''' <param name="strValue">Cadena de caracteres que será tratada</param>
    ''' <returns>La cadena de caracteres ya tratada</returns>
    ''' <remarks></remarks>
    Public Shared Function Quote(ByVal strValue As String) As String
        Dim str As String = Replace(strValue, "'", "''")
        Return str
    End Function

    ''' <summary>
    ''' Convierte una cadena de texto con diferentes valores delimitados por
    ''' una coma en una sentencia IN Clause
    ''' </summary>
    ''' <param name="Texto">Cadena que se debe tratar</param>
    ''' <param name="Tipo">Indica el tipo de dato que se debe utilizar: Numerico (Sin comillas) o de Texto (con comillas simples) </param>
    ''' <param name="INClause">Sentencia Donde se guarda el resultado</param>
    ''' <returns>True si la sentencia fué convertida con éxito</returns>
    ''' <remarks></remarks>
    Public Shared Function String2INClause(ByVal Texto As String, ByVal Tipo As Tipo, ByRef INClause As String, Optional ByVal Separador As String = ",") As Boolean
        Dim Elementos() As String = Split(Texto, Separador)
        Dim I As Integer
        Dim Temp As String = ""
        Dim mResult As Boolean = False

        Select Case Tipo
            Case Tipo.Numerico
                For I = LBound(Elementos) To UBound(Elementos)
                    If Trim(Elementos(I)) <> CStr(Val(Elementos(I))) Then Exit Function
                    Temp &= "," & Trim(Elementos(I))
                Next
            Case Tipo.Texto
                For I = LBound(Elementos) To UBound(Elementos)
                    If Trim(Elementos(I)) = "" Then Exit Function
                    Temp &= ",'" & Quote(Trim(Elementos(I))) & "'"
                Next
        End Select

        INClause = Mid(Temp, 2)
        mResult = True
        Return mResult
    End Function

    ''' <summary>
    ''' Devuelve el texto asociado con el Número de error de SQL
    ''' </summary>
    ''' <param name="Number">Código de error de SQL</param>
    ''' <returns>Cadena de Error</returns>
    ''' <remarks></remarks>
    Public Shared Function GetSQLExceptionMessage(ByVal Number As Integer) As String
        Dim mResult As String = ""

        Select Case Number
            Case 547 ' constraint failures
            Case 2627 ' Unique constraint failure
            Case 2601 ' Cannot insert duplicate key
            Case 4060 ' Invalid Database
            Case 18456 ' Login Failed
        End Select
        Return mResult
    End Function

End Class
