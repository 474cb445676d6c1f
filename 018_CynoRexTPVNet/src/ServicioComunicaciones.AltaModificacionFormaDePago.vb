' Two private shared routines each build one SQL statement as text from loosely typed column
' values and run it through VGSQL.ExecuteSQL: one writes the FormasDePago table and the other
' writes IvaEmpresa. The bAlta argument picks the statement: a true value inserts a new row, and a
' false value updates the row whose key column (FormaDePago or Tipo) matches the given key. Every
' value is first compared with DBNull.Value. Text values become N'...' literals with single quotes
' doubled, numbers pass through NumeroSQL, flags become 1 or 0, and dates are written day-first
' for CONVERT style 103. Neither routine throws to its caller; a failure only writes a message
' into the ByRef sError, which is left untouched on success, so callers must check it and should
' pass it in empty.
Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Parameters are typed Object so that a caller can pass DBNull.Value for any column. Each
    ''' non-null value is then converted implicitly by Replace, NumeroSQL or IIf, and a value that
    ''' will not convert raises an exception that ends in the Catch below.
    ''' </summary>
    Private Shared Sub AltaModificacionFormaDePago(ByVal bAlta As Object, ByVal FormaDePago As Object, ByVal DocumentoDePago As Object, ByVal NumeroDeFracciones As Object, ByVal DiasPrimerPlazo As Object, ByVal DiasEntrePlazos As Object, ByVal Remesable As Object, ByVal TipoCarteraCobro As Object, ByVal TipoCarteraPago As Object, ByVal TipoDocumento As Object, ByVal TipoDeDocumento As Object, ByVal Por1Plazo As Object, ByVal Dias2Plazo As Object, ByVal Por2Plazo As Object, ByVal Dias3Plazo As Object, ByVal Por3Plazo As Object, ByVal Dias4Plazo As Object, ByVal Por4Plazo As Object, ByVal Dias5Plazo As Object, ByVal Por5Plazo As Object, ByVal EsDeVentas As Object, ByVal EsDeCompras As Object, ByVal EsDeTpv As Object, ByVal EsMoneda As Object, ByVal TEF As Object, ByRef sError As String)
        Try
            Dim sSQL As String
            ' bAlta is an Object, so If converts it to Boolean at run time; a value that cannot
            ' convert throws and is reported through sError.
            If bAlta Then
                sSQL = "INSERT INTO FormasDePago (FormaDePago,DocumentoDePago,NumeroDeFracciones,DiasPrimerPlazo,DiasEntrePlazos,Remesable,TipoCarteraCobro,"
                sSQL = sSQL & "TipoCarteraPago,TipoDocumento,TipoDeDocumento,Por1Plazo,Dias2Plazo,Por2Plazo,Dias3Plazo,Por3Plazo,Dias4Plazo,Por4Plazo,Dias5Plazo,"
                sSQL = sSQL & "Por5Plazo,EsDeVentas,EsDeCompras,EsDeTpv,EsMoneda,TEF)"
                ' Values must be appended in exactly the order of the column list above, one per
                ' column. Every branch ends with a comma except the last one, which closes the
                ' parenthesis, so adding a column means editing the list, the values and that
                ' final branch together.
                sSQL = sSQL & " VALUES("
                If FormaDePago Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    ' Replace doubles each single quote so that the text stays inside one literal:
                    ' a value 30'60 is written N'30''60', which the server stores as 30'60. The N
                    ' prefix makes the literal Unicode.
                    sSQL = sSQL & "N'" & Replace(FormaDePago, "'", "''") & "',"
                End If
                If DocumentoDePago Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(DocumentoDePago, "'", "''") & "',"
                End If
                If NumeroDeFracciones Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(NumeroDeFracciones) & ","
                End If
                If DiasPrimerPlazo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(DiasPrimerPlazo) & ","
                End If
                If DiasEntrePlazos Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(DiasEntrePlazos) & ","
                End If
                ' Flag columns never receive null: DBNull is written as 0, so a missing flag is
                ' stored as false. Otherwise IIf converts the value to Boolean, and True gives 1
                ' while False gives 0.
                If Remesable Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(Remesable, 1, 0) & ","
                End If
                If TipoCarteraCobro Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(TipoCarteraCobro) & ","
                End If
                If TipoCarteraPago Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(TipoCarteraPago) & ","
                End If
                If TipoDocumento Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(TipoDocumento) & ","
                End If
                If TipoDeDocumento Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(TipoDeDocumento, "'", "''") & "',"
                End If
                If Por1Plazo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Por1Plazo) & ","
                End If
                If Dias2Plazo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Dias2Plazo) & ","
                End If
                If Por2Plazo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Por2Plazo) & ","
                End If
                If Dias3Plazo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Dias3Plazo) & ","
                End If
                If Por3Plazo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Por3Plazo) & ","
                End If
                If Dias4Plazo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Dias4Plazo) & ","
                End If
                If Por4Plazo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Por4Plazo) & ","
                End If
                If Dias5Plazo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Dias5Plazo) & ","
                End If
                If Por5Plazo Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(Por5Plazo) & ","
                End If
                If EsDeVentas Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(EsDeVentas, 1, 0) & ","
                End If
                If EsDeCompras Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(EsDeCompras, 1, 0) & ","
                End If
                If EsDeTpv Is DBNull.Value Then
                    sSQL = sSQL & "0,"
                Else
                    sSQL = sSQL & IIf(EsDeTpv, 1, 0) & ","
                End If
                ' Unlike the Es... flags beside it, EsMoneda goes through NumeroSQL and becomes
                ' null when absent, so it is written as a number rather than as a 0/1 flag.
                If EsMoneda Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & NumeroSQL(EsMoneda) & ","
                End If
                ' TEF is the last value, so both of its branches close the VALUES list with a
                ' parenthesis instead of a comma.
                If TEF Is DBNull.Value Then
                    sSQL = sSQL & "0)"
                Else
                    sSQL = sSQL & IIf(TEF, 1, 0) & ")"
                End If
            Else
                ' FormaDePago is the row key and is not part of the SET list. Every other column
                ' is assigned, except TipoDocumento when it is absent, so a DBNull argument
                ' overwrites the stored value with null, or with 0 for flags.
                sSQL = "UPDATE FormasDePago SET "
                If DocumentoDePago Is DBNull.Value Then
                    sSQL = sSQL & "DocumentoDePago=null,"
                Else
                    sSQL = sSQL & "DocumentoDePago=N'" & Replace(DocumentoDePago, "'", "''") & "',"
                End If
                If NumeroDeFracciones Is DBNull.Value Then
                    sSQL = sSQL & "NumeroDeFracciones=null,"
                Else
                    sSQL = sSQL & "NumeroDeFracciones=" & NumeroSQL(NumeroDeFracciones) & ","
                End If
                If DiasPrimerPlazo Is DBNull.Value Then
                    sSQL = sSQL & "DiasPrimerPlazo=null,"
                Else
                    sSQL = sSQL & "DiasPrimerPlazo=" & NumeroSQL(DiasPrimerPlazo) & ","
                End If
                If DiasEntrePlazos Is DBNull.Value Then
                    sSQL = sSQL & "DiasEntrePlazos=null,"
                Else
                    sSQL = sSQL & "DiasEntrePlazos=" & NumeroSQL(DiasEntrePlazos) & ","
                End If
                If Remesable Is DBNull.Value Then
                    sSQL = sSQL & "Remesable=0,"
                Else
                    sSQL = sSQL & "Remesable=" & IIf(Remesable, 1, 0) & ","
                End If
                If TipoCarteraCobro Is DBNull.Value Then
                    sSQL = sSQL & "TipoCarteraCobro=null,"
                Else
                    sSQL = sSQL & "TipoCarteraCobro=" & NumeroSQL(TipoCarteraCobro) & ","
                End If
                If TipoCarteraPago Is DBNull.Value Then
                    sSQL = sSQL & "TipoCarteraPago=null,"
                Else
                    sSQL = sSQL & "TipoCarteraPago=" & NumeroSQL(TipoCarteraPago) & ","
                End If
                ' TipoDocumento is the only column that is simply left out of the SET list when it
                ' is DBNull, so an absent value keeps what the row already holds.
                If TipoDocumento IsNot DBNull.Value Then
                    sSQL = sSQL & "TipoDocumento=" & NumeroSQL(TipoDocumento) & ","
                End If
                If TipoDeDocumento Is DBNull.Value Then
                    sSQL = sSQL & "TipoDeDocumento=null,"
                Else
                    sSQL = sSQL & "TipoDeDocumento=N'" & Replace(TipoDeDocumento, "'", "''") & "',"
                End If
                If Por1Plazo Is DBNull.Value Then
                    sSQL = sSQL & "Por1Plazo=null,"
                Else
                    sSQL = sSQL & "Por1Plazo=" & NumeroSQL(Por1Plazo) & ","
                End If
                If Dias2Plazo Is DBNull.Value Then
                    sSQL = sSQL & "Dias2Plazo=null,"
                Else
                    sSQL = sSQL & "Dias2Plazo=" & NumeroSQL(Dias2Plazo) & ","
                End If
                If Por2Plazo Is DBNull.Value Then
                    sSQL = sSQL & "Por2Plazo=null,"
                Else
                    sSQL = sSQL & "Por2Plazo=" & NumeroSQL(Por2Plazo) & ","
                End If
                If Dias3Plazo Is DBNull.Value Then
                    sSQL = sSQL & "Dias3Plazo=null,"
                Else
                    sSQL = sSQL & "Dias3Plazo=" & NumeroSQL(Dias3Plazo) & ","
                End If
                If Por3Plazo Is DBNull.Value Then
                    sSQL = sSQL & "Por3Plazo=null,"
                Else
                    sSQL = sSQL & "Por3Plazo=" & NumeroSQL(Por3Plazo) & ","
                End If
                If Dias4Plazo Is DBNull.Value Then
                    sSQL = sSQL & "Dias4Plazo=null,"
                Else
                    sSQL = sSQL & "Dias4Plazo=" & NumeroSQL(Dias4Plazo) & ","
                End If
                If Por4Plazo Is DBNull.Value Then
                    sSQL = sSQL & "Por4Plazo=null,"
                Else
                    sSQL = sSQL & "Por4Plazo=" & NumeroSQL(Por4Plazo) & ","
                End If
                If Dias5Plazo Is DBNull.Value Then
                    sSQL = sSQL & "Dias5Plazo=null,"
                Else
                    sSQL = sSQL & "Dias5Plazo=" & NumeroSQL(Dias5Plazo) & ","
                End If
                If Por5Plazo Is DBNull.Value Then
                    sSQL = sSQL & "Por5Plazo=null,"
                Else
                    sSQL = sSQL & "Por5Plazo=" & NumeroSQL(Por5Plazo) & ","
                End If
                If EsDeVentas Is DBNull.Value Then
                    sSQL = sSQL & "EsDeVentas=0,"
                Else
                    sSQL = sSQL & "EsDeVentas=" & IIf(EsDeVentas, 1, 0) & ","
                End If
                If EsDeCompras Is DBNull.Value Then
                    sSQL = sSQL & "EsDeCompras=0,"
                Else
                    sSQL = sSQL & "EsDeCompras=" & IIf(EsDeCompras, 1, 0) & ","
                End If
                If EsDeTpv Is DBNull.Value Then
                    sSQL = sSQL & "EsDeTpv=0,"
                Else
                    sSQL = sSQL & "EsDeTpv=" & IIf(EsDeTpv, 1, 0) & ","
                End If
                If EsMoneda Is DBNull.Value Then
                    sSQL = sSQL & "EsMoneda=null,"
                Else
                    sSQL = sSQL & "EsMoneda=" & NumeroSQL(EsMoneda) & ","
                End If
                ' TEF is the last assignment and has no trailing comma, so the SET list ends here
                ' before the WHERE clause is appended.
                If TEF Is DBNull.Value Then
                    sSQL = sSQL & "TEF=0"
                Else
                    sSQL = sSQL & "TEF=" & IIf(TEF, 1, 0)
                End If
                ' Appending an empty string hands Replace a String even when the key is Nothing.
                ' The key is matched as a plain quoted literal with its quotes doubled.
                sSQL = sSQL & " WHERE FormaDePago='" & Replace(FormaDePago & "", "'", "''") & "'"
            End If
            ' The complete statement is run with a single call, so the INSERT or the UPDATE either
            ' runs as one statement or raises the exception caught below.
            VGSQL.ExecuteSQL(sSQL, False, True)
        Catch ex As Exception
            ' Only the exception message is kept; the SQL text is not included here, unlike the
            ' IvaEmpresa routine.
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the payment-method routine, for IvaEmpresa rows keyed by Tipo. sQuery is
    ''' declared outside the Try so that the error message can include the statement, or as much of
    ''' it as was built before the failure.
    ''' </summary>
    Private Shared Sub AltaModificacionIvaEmpresa(ByVal bAlta As Object, ByVal Tipo As Object, ByVal Valor As Object, ByVal RecargoEquivalencia As Object, ByVal ValorIgic As Object, ByVal RecargoEquivalenciaIgic As Object, ByVal FechaActivacion As Object, ByVal Valor2 As Object, ByVal RecargoEquivalencia2 As Object, ByRef sError As String)
        Dim sQuery As String = ""
        Try
            If bAlta Then
                ' T-SQL accepts INSERT without INTO. The values below follow this column order one
                ' by one, ending with RecargoEquivalencia2, which closes the list.
                sQuery = "INSERT IvaEmpresa (Tipo,Valor,RecargoEquivalencia,ValorIgic,RecargoEquivalenciaIgic,FechaActivacion,Valor2,RecargoEquivalencia2)"
                sQuery = sQuery & " VALUES("
                If Tipo Is DBNull.Value Then
                    sQuery = sQuery & "null,"
                Else
                    ' Tipo is text and gets the same quote doubling and N prefix as the text
                    ' columns of FormasDePago; all the other IvaEmpresa values are numbers or the
                    ' date.
                    sQuery = sQuery & "N'" & Replace(Tipo, "'", "''") & "',"
                End If
                If Valor Is DBNull.Value Then
                    sQuery = sQuery & "null,"
                Else
                    sQuery = sQuery & NumeroSQL(Valor) & ","
                End If
                If RecargoEquivalencia Is DBNull.Value Then
                    sQuery = sQuery & "null,"
                Else
                    sQuery = sQuery & NumeroSQL(RecargoEquivalencia) & ","
                End If
                If ValorIgic Is DBNull.Value Then
                    sQuery = sQuery & "null,"
                Else
                    sQuery = sQuery & NumeroSQL(ValorIgic) & ","
                End If
                If RecargoEquivalenciaIgic Is DBNull.Value Then
                    sQuery = sQuery & "null,"
                Else
                    sQuery = sQuery & NumeroSQL(RecargoEquivalenciaIgic) & ","
                End If
                If FechaActivacion Is DBNull.Value Then
                    sQuery = sQuery & "null,"
                Else
                    ' Replace turns the date value into a string, CDate parses that string back
                    ' into a date, and ToString writes it day first with the invariant culture so
                    ' the slashes and colons stay literal. Style 103 tells CONVERT to read day
                    ' before month, so day 3 of month 11 is written with 03 ahead of 11 and is
                    ' read back the same way.
                    sQuery = sQuery & "CONVERT(Datetime,'" & CDate(Replace(FechaActivacion, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Valor2 Is DBNull.Value Then
                    sQuery = sQuery & "null,"
                Else
                    sQuery = sQuery & NumeroSQL(Valor2) & ","
                End If
                If RecargoEquivalencia2 Is DBNull.Value Then
                    ' RecargoEquivalencia2 is the last value, so both of its branches close the
                    ' VALUES list.
                    sQuery = sQuery & "null)"
                Else
                    sQuery = sQuery & NumeroSQL(RecargoEquivalencia2) & ")"
                End If
            Else
                ' Tipo is the row key and is not assigned. Every other column is written, so
                ' DBNull arguments clear the stored values to null.
                sQuery = "UPDATE IvaEmpresa SET "
                If Valor Is DBNull.Value Then
                    sQuery = sQuery & "Valor=null,"
                Else
                    sQuery = sQuery & "Valor=" & NumeroSQL(Valor) & ","
                End If
                If RecargoEquivalencia Is DBNull.Value Then
                    sQuery = sQuery & "RecargoEquivalencia=null,"
                Else
                    sQuery = sQuery & "RecargoEquivalencia=" & NumeroSQL(RecargoEquivalencia) & ","
                End If
                If ValorIgic Is DBNull.Value Then
                    sQuery = sQuery & "ValorIgic=null,"
                Else
                    sQuery = sQuery & "ValorIgic=" & NumeroSQL(ValorIgic) & ","
                End If
                If RecargoEquivalenciaIgic Is DBNull.Value Then
                    sQuery = sQuery & "RecargoEquivalenciaIgic=null,"
                Else
                    sQuery = sQuery & "RecargoEquivalenciaIgic=" & NumeroSQL(RecargoEquivalenciaIgic) & ","
                End If
                If FechaActivacion Is DBNull.Value Then
                    sQuery = sQuery & "FechaActivacion=null,"
                Else
                    ' Same day-first formatting and CONVERT style 103 as in the insert branch, so
                    ' both paths store the activation date identically.
                    sQuery = sQuery & "FechaActivacion=CONVERT(Datetime,'" & CDate(Replace(FechaActivacion, "'", "''")).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                End If
                If Valor2 Is DBNull.Value Then
                    sQuery = sQuery & "Valor2=null,"
                Else
                    sQuery = sQuery & "Valor2=" & NumeroSQL(Valor2) & ","
                End If
                If RecargoEquivalencia2 Is DBNull.Value Then
                    ' The last assignment carries no comma, so the SET list ends here before
                    ' WHERE.
                    sQuery = sQuery & "RecargoEquivalencia2=null"
                Else
                    sQuery = sQuery & "RecargoEquivalencia2=" & NumeroSQL(RecargoEquivalencia2)
                End If
                ' A Nothing key becomes an empty string through the concatenation before its
                ' quotes are doubled.
                sQuery = sQuery & " WHERE Tipo='" & Replace(Tipo & "", "'", "''") & "'"
            End If
            VGSQL.ExecuteSQL(sQuery, False, True)
        Catch ex As Exception
            ' The statement text is appended after the message, so a failed run shows the exact
            ' SQL that was sent; if building the statement threw instead, it shows the partial
            ' text.
            sError = ex.Message & " sSQL: " & sQuery
        End Try
    End Sub


End Class
