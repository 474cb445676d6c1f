' Builds WHERE clauses with SQLWhereCondition and checks the text that SearchCondition produces.
' The tests cover a quoted string, a bracketed group, 24-hour dates, and numbers under the Spanish
' culture. Each test collapses whitespace runs before comparing, so only the tokens and their
' order matter. The last test checks the String helper's tokenizers.
Imports TelviZa.Helpers
Imports Xunit

Public Class SQLWhereConditionTests

    <Fact>
    Public Sub CondicionConParentesisYFechaEnFormato24Horas()
        Dim w As New SQLWhereCondition()
        ' The single quote in O'Brien is expected doubled, the way SQL string literals escape it.
        w.AddComparision(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, SQLWhereCondition.SQLWhereDataType.SQLWhereCharacter, "Nombre", SQLWhereCondition.SQLWhereComparision.SQLWhereIsEqual, "O'Brien")
        ' The Or given to the open bracket joins the whole group to the condition before it. The
        ' two conditions inside are joined by their own And. The expected text shows the group
        ' closed, though no closing call is made.
        w.AddBrackets(SQLWhereCondition.SQLWhereConcatenation.SQLWhereOr, SQLWhereCondition.SQLWhereBrackets.SQLWhereOpen)
        ' The time 3:30 pm is expected as 15:30:00 inside CONVERT(DATETIME, ..., 102), not as
        ' 03:30:00.
        w.AddComparision(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, SQLWhereCondition.SQLWhereDataType.SQLWhereDate, "Fecha", SQLWhereCondition.SQLWhereComparision.SQLWhereGreaterOrEqual, New Date(2024, 3, 5, 15, 30, 0))
        w.AddComparision(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, SQLWhereCondition.SQLWhereDataType.SQLWhereNumeric, "Caja", SQLWhereCondition.SQLWhereComparision.SQLWhereIsNotNull)

        Dim s As String = System.Text.RegularExpressions.Regex.Replace(w.SearchCondition, "\s+", " ").Trim()
        Assert.Equal("WHERE ( Nombre = 'O''Brien' ) OR ( ( Fecha >= CONVERT(DATETIME,'2024-03-05 15:30:00',102) ) AND ( Caja IS NOT NULL ) )", s)
    End Sub

    <Fact>
    Public Sub ListaDeFechasEnFormato24Horas()
        Dim w As New SQLWhereCondition()
        w.AddValuesList(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, False, SQLWhereCondition.SQLWhereDataType.SQLWhereDate, "Fecha", New Date(2024, 3, 5, 9, 0, 0), New Date(2024, 3, 5, 15, 30, 0))

        Dim s As String = System.Text.RegularExpressions.Regex.Replace(w.SearchCondition, "\s+", " ").Trim()
        Assert.Equal("WHERE ( Fecha IN (CONVERT(DATETIME,'2024-03-05 09:00:00',102), CONVERT(DATETIME,'2024-03-05 15:30:00',102)) )", s)
    End Sub

    ''' <summary>
    ''' Numbers keep the point SQL reads on a Spanish machine, in a comparison, a range and a list.
    ''' </summary>
    <Fact>
    Public Sub NumerosConDecimalesEnEspanol()
        Dim cultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The es-ES culture writes 2.5 as 2,5, which SQL would misread; the expected text keeps
        ' the point in every number.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Try
            Dim w As New SQLWhereCondition()
            w.AddComparision(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, SQLWhereCondition.SQLWhereDataType.SQLWhereNumeric, "Precio", SQLWhereCondition.SQLWhereComparision.SQLWhereGreater, 2.5)
            ' The decimal 1.25 and the integer 10 both appear in the BETWEEN without added zeros.
            w.AddRange(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, False, SQLWhereCondition.SQLWhereDataType.SQLWhereNumeric, "Coste", 1.25D, 10)
            w.AddValuesList(SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, False, SQLWhereCondition.SQLWhereDataType.SQLWhereNumeric, "Iva", 4, 10.5)

            Dim s As String = System.Text.RegularExpressions.Regex.Replace(w.SearchCondition, "\s+", " ").Trim()
            Assert.Equal("WHERE ( Precio > 2.5 ) AND ( Coste BETWEEN 1.25 AND 10 ) AND ( Iva IN (4, 10.5) )", s)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

    <Fact>
    Public Sub TokensDeUnaListaSeparadaPorPuntoYComa()
        Dim lista As String = "rojo;verde;azul"
        Assert.Equal(3, [String].NumToken(lista & ";", ";"))
        ' Token counts from 1, so position 2 is the second item.
        Assert.Equal("verde", [String].Token(lista, 2, ";"))
        ' A position past the last item gives an empty string rather than an error.
        Assert.Equal("", [String].Token(lista, 4, ";"))
    End Sub

End Class
