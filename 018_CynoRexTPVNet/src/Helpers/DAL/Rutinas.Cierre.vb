' Builds and stores the cash-withdrawal lines of a till closing. CrearSalidaDeFondos starts from
' the declared amount for each payment method. When the store has alternative accounts for a
' method, it splits that amount among them using the net sales read from DiarioCaja; otherwise it
' proposes the whole amount on a single line. GrabaSalidaDeFondos takes a table with the same
' columns and inserts one DiarioCaja payment row for each non-zero line, all sharing one tape
' position and Z code. It then reads the inserted rows back to print them. Both methods depend on
' shared values such as store, till, vendor and configuration flags.
Imports CynoRex.TPV.Net.Parametros.FuncionesHelper
Namespace Helpers.DAL
    Partial Public Class Rutinas

        ''' <summary>
        ''' Returns one row for each declared payment method that has no alternatives, or one row
        ''' for each alternative concept of that method. The input rows are read by the names
        ''' FormaDePago, DocumentoDePago, Declaracion and SaldoInicial.
        ''' </summary>
        Public Shared Function CrearSalidaDeFondos(ByVal dttGridDeclaracion As DataTable) As DataTable
            Dim datImporteFinal, datImporteDeVentas As Double
            Dim drwGrid As DataRow
            Dim dttSalidaDeFondos As New DataTable
            Dim strSQL, strValorConcepto As String
            Dim dttConceptoCuenta, dttFormaDePago As DataTable

            ' GrabaSalidaDeFondos reads these four columns back by name. AIngresar holds a concept
            ' description, not its id; the id is looked up again when saving.
            dttSalidaDeFondos.Columns.Add("FormaDePago", GetType(String))
            dttSalidaDeFondos.Columns.Add("DocumentoDePago", GetType(String))
            dttSalidaDeFondos.Columns.Add("AIngresar", GetType(String))
            dttSalidaDeFondos.Columns.Add("Importe", GetType(Double))

            strSQL = "SELECT IdConcepto, Descripcion FROM ConceptosCuentas ORDER BY IdConcepto"
            dttFormaDePago = ExecuteSQL2DT(strSQL)
            'Ir forma de pago por forma de pago del datagrid y a partir de ahí buscar las formas de pago alternativas y 
            'a partir de ahi calcular el resto, introduciendo cada forma de pago del datagrid una linea
            For intCont As Integer = 0 To dttGridDeclaracion.Rows.Count - 1
                ' Alternatives are matched by payment method and by store, so the same method can
                ' split differently in each store. Quotes in the method name are doubled before it
                ' is formatted into the SQL.
                strSQL = "SELECT IdConcepto, FormaDePago, Valor FROM ConceptosCuentasAlternativas WHERE FormaDePago='{0}' AND CodigoDeAlmacen={1}"
                strSQL = String.Format(strSQL, Replace(dttGridDeclaracion.Rows(intCont).Item("FormaDePago").ToString(), "'", "''"), intNumeroDeTienda)
                dttFormaDePago = ExecuteSQL2DT(strSQL)

                ' With no alternative rows, the method falls through to the single full-amount row
                ' in the Else branch.
                If dttFormaDePago.Rows.Count > 0 Then
                    'Calcular diario de caja para esta forma de pago
                    'Obtiene lo vendido
                    strSQL = "SELECT "
                    ' Net sales for this method are collections ('C') minus payments ('P').
                    strSQL &= " SUM((CASE CobroOPago WHEN 'C' THEN Importe ELSE 0 END))-"
                    strSQL &= " SUM((CASE CobroOPago WHEN 'P' THEN Importe ELSE 0 END)) as Total"
                    strSQL &= " FROM DiarioCaja INNER JOIN "
                    ' The inner query keeps only tickets that have exactly one TK row. Tickets
                    ' paid with several methods are therefore left out of the sales figure used
                    ' for the split.
                    strSQL &= "   (SELECT ticket FROM DiarioCaja WHERE ConceptoId='TK' AND Situacion='P'" & _
                                            " AND Tienda=" & intNumeroDeTienda

                    ' Filters by vendor when balancing is per vendor and a sale is open. Otherwise
                    ' it filters by till, unless balancing is unified, in which case the whole
                    ' store counts.
                    If Not Aplicacion.Venta Is Nothing AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                        strSQL &= "  AND Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")

                    ElseIf Not ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
                        strSQL &= " AND Caja =" & intNumeroDeCaja
                    End If
                    strSQL &= "     GROUP BY ticket HAVING count(ticket)=1) t1 "
                    strSQL &= " ON DiarioCaja.Ticket=t1.Ticket"
                    strSQL &= " WHERE FormaDePago='" & Replace(dttGridDeclaracion.Rows(intCont).Item("FormaDePago").ToString(), "'", "''") & "'"
                    strSQL &= " AND ConceptoId='TK' AND Situacion='P'" & _
                                    " AND Tienda=" & intNumeroDeTienda

                    ' The outer WHERE repeats the same scope as the inner query, so both levels
                    ' select the same rows.
                    If Not Aplicacion.Venta Is Nothing AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                        strSQL &= "  AND Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")

                    ElseIf Not ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
                        strSQL &= " AND Caja =" & intNumeroDeCaja
                    End If
                    strSQL &= " GROUP BY FormaDePago"

                    ' The web service is used only when it is enabled, balancing is per vendor and
                    ' the store keeps its cash journal online; otherwise the local database
                    ' answers.
                    If (blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor) AndAlso _
                        dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                        datImporteDeVentas = WS.ObtenerValor(iOfficeClienteID, strSQL)
                    Else
                        datImporteDeVentas = ExecuteSQLScalar(strSQL)
                    End If

                    'Calcula el importe EsperadoEnCaja 
                    If ArqueoDeCaja.Configuracion.blnSalidaDeFondosTotal Then
                        ' The surplus is what was counted beyond sales. Here that is the declared
                        ' amount minus sales; the other mode first subtracts the opening float.
                        ' Example: Declaracion 500, SaldoInicial 100 and sales 200 give a surplus
                        ' of 200 in that mode.
                        datImporteFinal = dttGridDeclaracion.Rows(intCont).Item("Declaracion") - datImporteDeVentas
                    Else
                        datImporteFinal = (dttGridDeclaracion.Rows(intCont).Item("Declaracion") - dttGridDeclaracion.Rows(intCont).Item("SaldoInicial")) - datImporteDeVentas
                    End If

                    ' Each alternative concept of the method yields one output row.
                    For intCont1 As Integer = 0 To dttFormaDePago.Rows.Count - 1
                        strSQL = "SELECT IdConcepto, Valor FROM ConceptosCuentasAlternativas WHERE IdConcepto='{0}' AND CodigoDeAlmacen={1}"
                        strValorConcepto = dttFormaDePago.Rows(intCont1).Item("IdConcepto")
                        strSQL = String.Format(strSQL, Replace(strValorConcepto, "'", "''"), intNumeroDeTienda)
                        ' The concept is re-read by its id to get its percentage in Valor; only
                        ' the first returned row is used.
                        dttConceptoCuenta = ExecuteSQL2DT(strSQL)
                        If dttConceptoCuenta.Rows.Count > 0 Then
                            'Si hay cuentas alternativas con esta forma de pago realizo la operación de salida de fondos 
                            'con la forma de pago del datagrid y la de la alternativa.
                            drwGrid = dttSalidaDeFondos.NewRow
                            drwGrid("FormaDePago") = dttGridDeclaracion.Rows(intCont).Item("FormaDePago")
                            drwGrid("DocumentoDePago") = dttGridDeclaracion.Rows(intCont).Item("DocumentoDePago")
                            drwGrid("AIngresar") = DescripcionConceptoCuenta(strValorConcepto)

                            Try
                                ' Val accepts non-numeric text, but the next line multiplies the
                                ' raw item, so a bad value raises an error and lands in the Catch.
                                If Val(dttConceptoCuenta.Rows(0).Item("Valor")) > 0 Then

                                    ' A positive Valor takes that percentage of sales plus the
                                    ' whole surplus, and the surplus is then zeroed so only the
                                    ' first positive row receives it. Continuing the example,
                                    ' Valor 30 gives 60+200=260 and a following Valor 70 gives
                                    ' 140. Together these add up to the 400 taken since the
                                    ' opening float.
                                    drwGrid("Importe") = Math.Round(((((dttConceptoCuenta.Rows(0).Item("Valor") * datImporteDeVentas)) / 100) + datImporteFinal), General.Empresa.intDecimalesImporte)
                                    datImporteFinal = 0
                                Else
                                    ' A zero or negative Valor applies the percentage to the
                                    ' declared amount instead of to sales, and adds no surplus.
                                    If ArqueoDeCaja.Configuracion.blnSalidaDeFondosTotal Then
                                        drwGrid("Importe") = Math.Round(((dttConceptoCuenta.Rows(0).Item("Valor") * dttGridDeclaracion.Rows(intCont).Item("Declaracion") / 100)), General.Empresa.intDecimalesImporte)
                                    Else
                                        drwGrid("Importe") = Math.Round(((dttConceptoCuenta.Rows(0).Item("Valor") * (dttGridDeclaracion.Rows(intCont).Item("Declaracion") - dttGridDeclaracion.Rows(intCont).Item("SaldoInicial")) / 100)), General.Empresa.intDecimalesImporte)
                                        ' In this mode a negative amount for the usual payment
                                        ' method is raised to zero; other methods keep negative
                                        ' amounts.
                                        If drwGrid.Item("Importe") < 0 AndAlso _
                                            (dttGridDeclaracion.Rows(intCont).Item("FormaDePago") = FormasDePago.Configuracion.strFormaDePagoHabitual) Then

                                            drwGrid.Item("Importe") = 0
                                        End If
                                    End If
                                End If
                            Catch ex As Exception
                                ' Any error during the calculation, such as a null Valor, leaves a
                                ' zero-amount row, which GrabaSalidaDeFondos does not store.
                                drwGrid("Importe") = 0
                            End Try
                            dttSalidaDeFondos.Rows.Add(drwGrid)
                        Else
                            ' When the concept has no row for this store on re-read, the whole
                            ' declared amount (or the takings since the float) goes to it.
                            drwGrid = dttSalidaDeFondos.NewRow
                            drwGrid("FormaDePago") = dttGridDeclaracion.Rows(intCont).Item("FormaDePago")
                            drwGrid("DocumentoDePago") = dttGridDeclaracion.Rows(intCont).Item("DocumentoDePago")
                            drwGrid("AIngresar") = DescripcionConceptoCuenta(strValorConcepto)
                            If ArqueoDeCaja.Configuracion.blnSalidaDeFondosTotal Then
                                drwGrid("Importe") = Math.Round(dttGridDeclaracion.Rows(intCont).Item("Declaracion"), General.Empresa.intDecimalesImporte)
                            Else
                                drwGrid("Importe") = Math.Round(dttGridDeclaracion.Rows(intCont).Item("Declaracion") - dttGridDeclaracion.Rows(intCont).Item("SaldoInicial"), General.Empresa.intDecimalesImporte)
                                If drwGrid.Item("Importe") < 0 AndAlso _
                                    (dttGridDeclaracion.Rows(intCont).Item("FormaDePago") = FormasDePago.Configuracion.strFormaDePagoHabitual) Then

                                    drwGrid.Item("Importe") = 0
                                End If
                            End If
                            dttSalidaDeFondos.Rows.Add(drwGrid)
                        End If
                    Next
                Else
                    ' With no alternatives, AIngresar is left empty, and GrabaSalidaDeFondos
                    ' stores the line under the generic SF concept.
                    drwGrid = dttSalidaDeFondos.NewRow
                    drwGrid("FormaDePago") = dttGridDeclaracion.Rows(intCont).Item("FormaDePago")
                    drwGrid("DocumentoDePago") = dttGridDeclaracion.Rows(intCont).Item("DocumentoDePago")
                    drwGrid("AIngresar") = ""
                    If ArqueoDeCaja.Configuracion.blnSalidaDeFondosTotal Then
                        drwGrid("Importe") = Math.Round(dttGridDeclaracion.Rows(intCont).Item("Declaracion"), General.Empresa.intDecimalesImporte)
                    Else
                        drwGrid("Importe") = Math.Round(dttGridDeclaracion.Rows(intCont).Item("Declaracion") - dttGridDeclaracion.Rows(intCont).Item("SaldoInicial"), General.Empresa.intDecimalesImporte)
                        If drwGrid.Item("Importe") < 0 AndAlso _
                            (dttGridDeclaracion.Rows(intCont).Item("FormaDePago") = FormasDePago.Configuracion.strFormaDePagoHabitual) Then

                            drwGrid.Item("Importe") = 0
                        End If
                    End If
                    dttSalidaDeFondos.Rows.Add(drwGrid)
                End If
            Next
            Return dttSalidaDeFondos
        End Function

        ''' <summary>
        ''' Writes the withdrawal lines into DiarioCaja under Z code intZ and prints them unless
        ''' blnAutomatica is set; blnZDesasistida is only passed on to the printing routine.
        ''' </summary>
        Public Shared Sub GrabaSalidaDeFondos(ByVal dttGridSalida As DataTable, _
                                              ByVal intZ As Integer, Optional ByVal blnAutomatica As Boolean = False, Optional ByVal blnZDesasistida As Boolean = False)
            Dim dttSalidaDeFondos As DataTable = Nothing
            Dim strSQL, strPosiciones, strDescripcion As String
            Dim intPosicionCintaSalidaFondos, intPosicion As Long
            Dim intCont As Integer
            Dim datTotal, datImporteArq As Double
            Dim datFechaSalidaFondos As DateTime
            ' Default concept description, used for lines with an empty AIngresar.
            strDescripcion = DescripcionConceptoCuenta("SF")

            strPosiciones = ""
            ' One tape position is taken for the whole withdrawal, and every inserted row carries
            ' it.
            intPosicionCintaSalidaFondos = NuevaPosicionCinta()

            datTotal = 0
            datImporteArq = 0

            'Si el cierre es automático le quitamos un dia a la fecha
            If blnAutomatica Then
                ' An automatic closing is dated at 23:59:00 of the previous day rather than the
                ' current time.
                datFechaSalidaFondos = CDate(DateAdd(DateInterval.Day, -1, Now.Date()) & " 23:59:00")
            Else
                datFechaSalidaFondos = Now
            End If

            With dttGridSalida
                For intCont = 0 To dttGridSalida.Rows.Count - 1
                    ' Zero-amount lines are skipped, including those that CrearSalidaDeFondos set
                    ' to zero.
                    If .Rows(intCont).Item("Importe") <> 0 Then
                        strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, "
                        strSQL &= " FormaDePago, CobroOPago, Importe, Situacion, Vendedor,Concepto,ConceptoId,  Divisa,"
                        strSQL &= " Serie,PosicionCinta, FormatoDocumento, EnviadoACentral,CodigoZ)"
                        ' CONVERT style 103 reads the date text as day/month/year.
                        strSQL &= " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & _
                                    ",CONVERT(Datetime,'" & datFechaSalidaFondos & "',103),0," 'fecha completa para que se pueda reimprimir
                        strSQL &= "N'" & Replace(.Rows(intCont).Item("FormaDePago").ToString(), "'", "''") & "',"
                        strSQL &= "'P',"
                        ' The amount is written with a dot as decimal separator, as SQL numeric
                        ' literals need, whatever the local separator. 'P' is stored in CobroOPago
                        ' and 'C' in Situacion.
                        strSQL &= Replace(.Rows(intCont).Item("Importe"), sSeparadorDecimales, ".") & ",'C',"
                        strSQL &= Venta.Vendedor.Rows(0).Item("Vendedor") & ","
                        ' A line with a concept stores its description and the id looked up from
                        ' that description; any other line uses the SF concept.
                        If TelviZa.Helpers.String.TrimmedLen(.Rows(intCont).Item("AIngresar")) > 0 Then
                            strSQL &= "N'" & Replace(.Rows(intCont).Item("AIngresar").ToString(), "'", "''") & "','" & Replace(ObtenerIdConceptoCuenta(.Rows(intCont).Item("AIngresar")), "'", "''") & "',"
                        Else
                            strSQL &= "N'" & Replace(strDescripcion, "'", "''") & "','" & "SF" & "',"
                        End If
                        strSQL &= "N'" & strDivisa & "',"
                        strSQL &= "N'" & Replace(General.Configuracion.dttTienda.Rows(0).Item("Serie").ToString(), "'", "''") & "',"
                        strSQL &= intPosicionCintaSalidaFondos & ",N'" & Parametros.Impresion.ArqueoDeCaja.strFormatoDocumentoSalida & "',0,"
                        strSQL &= intZ & ")"

                        ' scope_identity runs in the same batch as the insert. SQL Server Compact
                        ' does not accept batches, so there the insert and SELECT @@IDENTITY run
                        ' as two separate commands.
                        If Not blnSQLCompac Then
                            strSQL &= " ;SELECT scope_identity();"
                            intPosicion = ExecuteSQLScalar(strSQL)
                        Else
                            ExecuteSQL(strSQL)
                            strSQL = "SELECT @@IDENTITY"
                            intPosicion = ExecuteSQLScalar(strSQL)
                        End If

                        ' Collects the new Posicion values as a comma-separated list for the IN
                        ' clause below.
                        If strPosiciones.Length > 0 Then
                            strPosiciones &= "," & intPosicion
                        Else
                            strPosiciones = intPosicion
                        End If

                        datTotal += .Rows(intCont).Item("Importe")
                    End If
                Next
            End With

            ' If every line was zero, nothing is read back and nothing is printed.
            If strPosiciones.Length > 0 Then
                dttSalidaDeFondos = ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion IN (" & strPosiciones & ")")
            End If

            If dttSalidaDeFondos IsNot Nothing AndAlso dttSalidaDeFondos.Rows.Count > 0 Then
                ' Only the first inserted row is passed to printing.
                If Not blnAutomatica Then GenerarImpresionSalidaFondos(dttSalidaDeFondos.Rows(0), blnZDesasistida)
            End If
        End Sub
    End Class
End Namespace
