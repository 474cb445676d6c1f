''' <summary>
''' Esta clase es util para crear clausulas WHERE para accesos a
''' bases de datos. 
''' </summary>
''' <remarks>Incluye funciones de comparación, concatenación
''' tratamiento de tipos de datos y control de paréntesis anidados.</remarks>
Public Class SQLWhereCondition
    Private mSearchCondition As String = ""

    Private mProvider, mBrackets As Integer

    ''' <summary>
    ''' Constructor de la clase
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        mBrackets = 0
        mProvider = SQLWhereProvider.SQLWhereSQL
    End Sub

    Enum SQLWhereComparision
        SQLWhereIsEqual
        SQLWhereIsDifferent
        SQLWhereIsNotEqual
        SQLWhereGreater
        SQLWhereGreaterOrEqual
        SQLWhereNotGreater
        SQLWhereMinor
        SQLWhereMinorOrEqual
        SQLWhereNotMinor
        SQLWhereIsNull
        SQLWhereIsNotNull
    End Enum

    Enum SQLWhereConcatenation
        SQLWhereAnd
        SQLWhereOr
    End Enum

    Enum SQLWhereDataType
        SQLWhereCharacter
        SQLWhereNumeric
        SQLWhereBoolean
        SQLWhereDate
    End Enum

    Enum SQLWhereBrackets
        SQLWhereOpen
        SQLWhereClose
    End Enum

    Enum SQLWhereProvider
        SQLWhereAccess
        SQLWhereSQL
    End Enum

    ''' <summary>
    ''' Proveedor de Bases de Datos a utilizar. Por omisión utiliza SQL.
    ''' </summary>
    ''' <value>Valores de SQLWhereProvider; SQLWhereSQL, SQLWhereAccess. 
    ''' Por Omisión: SQLWhereSQL</value>
    ''' <returns>Valor SQLWhereProvider</returns>
    ''' <remarks></remarks>
    Public Property Provider() As SQLWhereProvider
        Get
            Return mProvider
        End Get
        Set(ByVal Value As SQLWhereProvider)
            mProvider = Value
        End Set
    End Property

    ''' <summary>
    ''' Condición SQL definida.
    ''' </summary>
    ''' <value></value>
    ''' <returns>Cadena de condición SQL.</returns>
    ''' <remarks>Incluye la cláusula WHERE.</remarks>
    Public ReadOnly Property SearchCondition() As String
        Get
            Dim C As Integer = mBrackets
            Dim mResult As String = " WHERE " & mSearchCondition
            While C > 0
                mResult &= " ) "
                C = C - 1
            End While
            Return mResult
        End Get
    End Property

    ''' <summary>
    ''' Agrega un comparador de expresiones dentro de la clausula WHERE
    ''' </summary>
    ''' <param name="Concatenation">Método de Concatenación. 
    ''' SQLWhereAnd, SQLWhereOr</param>
    ''' <param name="Action">Acción a realizar con los paréntesis.
    ''' SQLWhereOpen, SQLWhereClose</param>
    ''' <remarks></remarks>
    Public Sub AddBrackets(ByVal Concatenation As TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation, ByVal Action As TelviZa.Helpers.SQLWhereCondition.SQLWhereBrackets)
        If Action = SQLWhereBrackets.SQLWhereOpen Then
            If NecesitaConcatenacion() Then
                Select Case Concatenation
                    Case SQLWhereConcatenation.SQLWhereAnd
                        mSearchCondition &= " AND "
                    Case SQLWhereConcatenation.SQLWhereOr
                        mSearchCondition &= " OR "
                End Select
            End If
            mSearchCondition &= " ( "
            mBrackets += 1

        Else
            If mBrackets > 0 Then
                mSearchCondition &= " ) "
                mBrackets -= 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Agrega un comparador de expresiones dentro de la clausula WHERE
    ''' </summary>
    ''' <param name="Concatenation">Método de Concatenación. SQLWhereAnd, SQLWhereOr</param>
    ''' <param name="DataType">Tipo de dato e la expresión contrastante. 
    ''' SQLWhereCharacter, SQLWhereBoolean, SQLWhereNumeric, SQLWhereDate</param>
    ''' <param name="FieldName">Nombre del campo a evaluar o Campo en la Base de Datos</param>
    ''' <param name="Comparision">Método de Comparación 
    ''' SQLWhereIsEqual, SQLWhereIsDifferent</param>
    ''' <param name="Expresion">Contenido del valor a evaluar. Generalmente es un valor variable</param>
    ''' <remarks></remarks>
    Public Sub AddComparision(ByVal Concatenation As SQLWhereConcatenation, ByVal DataType As SQLWhereDataType, ByVal FieldName As String, ByVal Comparision As SQLWhereComparision, Optional ByVal Expresion As Object = "")

        If NecesitaConcatenacion() Then
            Select Case Concatenation
                Case SQLWhereConcatenation.SQLWhereAnd
                    mSearchCondition &= " AND "
                Case SQLWhereConcatenation.SQLWhereOr
                    mSearchCondition &= " OR "
            End Select
        End If

        mSearchCondition &= " ( " & FieldName & " "

        Dim IsNullOrIsNotNull As Boolean = False

        Select Case Comparision
            Case SQLWhereComparision.SQLWhereGreater
                mSearchCondition &= "> "
            Case SQLWhereComparision.SQLWhereGreaterOrEqual
                mSearchCondition &= ">= "
            Case SQLWhereComparision.SQLWhereIsDifferent
                mSearchCondition &= "<> "
            Case SQLWhereComparision.SQLWhereIsEqual
                mSearchCondition &= "= "
            Case SQLWhereComparision.SQLWhereIsNotEqual
                mSearchCondition &= "!= "
            Case SQLWhereComparision.SQLWhereIsNotNull
                mSearchCondition &= "IS NOT NULL"
                IsNullOrIsNotNull = True
            Case SQLWhereComparision.SQLWhereIsNull
                mSearchCondition &= "IS NULL"
                IsNullOrIsNotNull = True
            Case SQLWhereComparision.SQLWhereMinor
                mSearchCondition &= "< "
            Case SQLWhereComparision.SQLWhereMinorOrEqual
                mSearchCondition &= "<= "
            Case SQLWhereComparision.SQLWhereNotGreater
                mSearchCondition &= "!> "
            Case SQLWhereComparision.SQLWhereNotMinor
                mSearchCondition &= "!< "
        End Select

        If Not IsNullOrIsNotNull Then

            Select Case DataType
                Case SQLWhereDataType.SQLWhereBoolean
                    mSearchCondition &= CType(IIf(CType(Expresion, Boolean), "1", "0"), String)
                Case SQLWhereDataType.SQLWhereCharacter
                    mSearchCondition &= "'" & QuoteValue(Expresion) & "'"
                Case SQLWhereDataType.SQLWhereDate
                    If mProvider = SQLWhereProvider.SQLWhereAccess Then
                        mSearchCondition &= "#" & Format(Expresion, "yyyy/MM/dd") & "#"
                    Else
                        mSearchCondition &= "CONVERT(DATETIME,'" & QuoteValue(Format(Expresion, "yyyy-MM-dd HH:mm:ss")) & "',102)"
                    End If
                Case SQLWhereDataType.SQLWhereNumeric
                    mSearchCondition &= NumericValue(Expresion)
            End Select

        End If

        mSearchCondition &= " ) "

    End Sub

    ''' <summary>
    ''' Agrega una sentencia LIKE a la clausula WHERE
    ''' </summary>
    ''' <param name="Concatenation">Método de concatenación 
    ''' SQLWhereAnd, SQLWhereOr</param>
    ''' <param name="NegativeSearch">Indica que la búsqueda debe ser negativa</param>
    ''' <param name="FieldName">Nombre del campo a evaluar o Campo en la Base de Datos</param>
    ''' <param name="Pattern">Patrón de búsqueda. Generalmente es una variable</param>
    ''' <param name="EscapeChar">Caracter de Escape para caracteres especiales</param>
    ''' <remarks></remarks>
    Public Sub AddPattern(ByVal Concatenation As SQLWhereConcatenation, ByVal NegativeSearch As Boolean, ByVal FieldName As String, ByVal Pattern As String, Optional ByVal EscapeChar As String = "")

        If NecesitaConcatenacion() Then
            Select Case Concatenation
                Case SQLWhereConcatenation.SQLWhereAnd
                    mSearchCondition &= " AND "
                Case SQLWhereConcatenation.SQLWhereOr
                    mSearchCondition &= " OR "
            End Select
        End If

        mSearchCondition &= " ( " & FieldName & " "

        If NegativeSearch Then mSearchCondition &= "NOT "
        mSearchCondition &= "LIKE '" & QuoteValue(Pattern) & "' "
        If Len(EscapeChar) > 0 Then mSearchCondition &= "ESCAPE '" & QuoteValue(Left(EscapeChar, 1)) & "'"

        mSearchCondition &= " ) "
    End Sub

    ''' <summary>
    ''' Agrega un rango dentro de la cláusula WHERE
    ''' </summary>
    ''' <param name="Concatenation">Método de concatenación.
    ''' SQLWhereAnd, SQLWhereOr</param>
    ''' <param name="NegativeSearch">Indica que la búsqueda debe ser negativa</param>
    ''' <param name="DataType">Tipo de dato de la expresión contrastante
    ''' SQLWhereCharacter, SQLWhereBoolean, SQLWhereNumeric, SQLWhereDate</param>
    ''' <param name="FieldName">Nombre del campo a evaluar o Campo en la Base de Datos</param>
    ''' <param name="Expresion1">Expresión que representa el valor mínimo del rango. 
    ''' Generalmente es una variable</param>
    ''' <param name="Expresion2">Expresión que representa el valor máximo del rango. 
    ''' Generalmente es una variable</param>
    ''' <remarks></remarks>
    Public Sub AddRange(ByVal Concatenation As TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation, ByVal NegativeSearch As Boolean, ByVal DataType As TelviZa.Helpers.SQLWhereCondition.SQLWhereDataType, ByVal FieldName As String, ByVal Expresion1 As Object, ByVal Expresion2 As Object)
        If NecesitaConcatenacion() Then
            Select Case Concatenation
                Case SQLWhereConcatenation.SQLWhereAnd
                    mSearchCondition &= " AND "
                Case SQLWhereConcatenation.SQLWhereOr
                    mSearchCondition &= " OR "
            End Select
        End If

        mSearchCondition &= " ( " & FieldName & " "
        If NegativeSearch Then mSearchCondition &= "NOT "
        mSearchCondition &= "BETWEEN "

        Select Case DataType
            Case SQLWhereDataType.SQLWhereBoolean
                mSearchCondition &= CType(IIf(CType(Expresion1, Boolean), "1", "0"), String) & " AND " & CType(IIf(CType(Expresion2, Boolean), "1", "0"), String)
            Case SQLWhereDataType.SQLWhereCharacter
                mSearchCondition &= "'" & QuoteValue(Expresion1) & "' AND '" & QuoteValue(Expresion2) & "'"
            Case SQLWhereDataType.SQLWhereDate
                If mProvider = SQLWhereProvider.SQLWhereAccess Then
                    mSearchCondition &= "#" & Format(Expresion1, "yyyy/MM/dd") & "# AND #" & Format(Expresion2, "yyyy/MM/dd") & "#"
                Else
                    mSearchCondition &= "CONVERT(DATETIME,'" & QuoteValue(Format(Expresion1, "yyyy-MM-dd")) & "',102) AND CONVERT(DATETIME,'" & QuoteValue(Format(Expresion2, "yyyy-MM-dd")) & "',102)"
                End If
            Case SQLWhereDataType.SQLWhereNumeric
                mSearchCondition &= NumericValue(Expresion1) & " AND " & NumericValue(Expresion2)
        End Select
        mSearchCondition &= " ) "
    End Sub

    ''' <summary>
    ''' Agrega una lista de valores aceptables para un campo a la cláusula WHERE
    ''' </summary>
    ''' <param name="Concatenation">Método de concatenación.
    ''' SQLWhereAnd, SQLWhereOr</param>
    ''' <param name="NegativeSearch">Indica que la búsqueda debe ser negativa</param>
    ''' <param name="DataType">Tipo de dato de la expresión contrastante
    ''' SQLWhereCharacter, SQLWhereBoolean, SQLWhereNumeric, SQLWhereDate</param>
    ''' <param name="FieldName">Nombre del campo a evaluar o Campo en la Base de Datos</param>
    ''' <param name="ExpresionList">Lista de Expresiones a comparar
    ''' Generalmente es una lista de variables</param>
    ''' <remarks></remarks>
    Public Sub AddValuesList(ByVal Concatenation As TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation, ByVal NegativeSearch As Boolean, ByVal DataType As TelviZa.Helpers.SQLWhereCondition.SQLWhereDataType, ByVal FieldName As String, ByVal ParamArray ExpresionList() As Object)

        If NecesitaConcatenacion() Then
            Select Case Concatenation
                Case SQLWhereConcatenation.SQLWhereAnd
                    mSearchCondition &= " AND "
                Case SQLWhereConcatenation.SQLWhereOr
                    mSearchCondition &= " OR "
            End Select
        End If

        mSearchCondition &= " ( " & FieldName & " "

        If NegativeSearch Then mSearchCondition &= "NOT "
        mSearchCondition &= "IN ("

        Dim o, el As Object
        For Each o In ExpresionList
            If IsArray(o) Then
                For Each el In o
                    AddValue2List(DataType, el)
                Next
            Else
                AddValue2List(DataType, o)
            End If
        Next
        If Microsoft.VisualBasic.Right(mSearchCondition, 2) = ", " Then
            mSearchCondition = Microsoft.VisualBasic.Left(mSearchCondition, Microsoft.VisualBasic.Len(mSearchCondition) - 2)
        End If
        mSearchCondition &= ")"

        mSearchCondition &= " ) "
    End Sub

    Private Sub AddValue2List(ByVal DataType As TelviZa.Helpers.SQLWhereCondition.SQLWhereDataType, ByVal Expresion1 As Object)
        Select Case DataType
            Case SQLWhereDataType.SQLWhereBoolean
                mSearchCondition &= CType(IIf(CType(Expresion1, Boolean), "1", "0"), String)
            Case SQLWhereDataType.SQLWhereCharacter
                mSearchCondition &= "'" & QuoteValue(Expresion1) & "'"
            Case SQLWhereDataType.SQLWhereDate
                If mProvider = SQLWhereProvider.SQLWhereAccess Then
                    mSearchCondition &= "#" & Format(Expresion1, "yyyy/MM/dd") & "#"
                Else
                    mSearchCondition &= "CONVERT(DATETIME,'" & QuoteValue(Format(Expresion1, "yyyy-MM-dd HH:mm:ss")) & "',102)"
                End If
            Case SQLWhereDataType.SQLWhereNumeric
                mSearchCondition &= NumericValue(Expresion1)
        End Select
        mSearchCondition &= ", "
    End Sub


    Private Shared Function QuoteValue(ByVal Value As Object) As String
        Return SQL.Quote(CStr("" & Value))
    End Function

    Private Shared Function NumericValue(ByVal Value As Object) As String
        Return Convert.ToDecimal(Value, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    Private Function NecesitaConcatenacion() As Boolean
        If (Len(mSearchCondition) = 0) Or (Microsoft.VisualBasic.Right(mSearchCondition, 2) = "( ") Then
            NecesitaConcatenacion = False
        Else
            NecesitaConcatenacion = True
        End If
    End Function

End Class
