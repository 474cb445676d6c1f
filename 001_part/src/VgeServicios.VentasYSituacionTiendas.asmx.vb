' Web methods that read sales and cash-journal figures from the database of one client, whose
' connection string comes from Aplicacion.CadenaDeConexion(IdClienteSydeRel). Each method first
' checks the session with SesionActiva and returns Nothing when it is not active. It then builds
' SQL text by concatenation, adding the user's filter from ObtenerFiltroUsuarioSydeRel and the
' store list from AlmacenesPermitidos when the user is restricted. It rounds amounts to the
' company's DecimalesImporte (2 when NULL). Exceptions inside the Try blocks become Nothing plus
' the exception message in sMsg, so callers check the result and sMsg rather than catching errors.
Imports System
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports CynoRex
Imports CynoRex.Helpers
Imports CynoRex.BaseDeDatos
Imports System.Linq
Imports Newtonsoft
Imports Newtonsoft.Json

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService


    ''' <summary>
    ''' Returns up to 20 of the most recent invoices, one row per invoice date, number and store,
    ''' with an amount that includes IVA and recargo de equivalencia.
    ''' </summary>
    <WebMethod()>
    Public Function UltimasVentas(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As DataSet

        ' The session check comes before any database access.
        If SesionActiva(strUsuario, strSessionID, sMsg) = False Then Return Nothing

        Dim strConn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim sInstruccionSQL As String
        Dim dsDatos As DataSet
        Dim iDecimales As Integer
        Dim iCont As Integer
        Dim strAux As String = ""
        Dim sAdd As String = ""
        ' Starting with 1=1 lets every later condition be appended as " AND ..." whichever of them
        ' apply.
        Dim sFiltro As String = " WHERE 1=1 "


        ' This flag is read before the Try, so an exception from this query is not turned into
        ' sMsg.
        Dim bWIncluirVentaAlMayor As Boolean = Aplicacion.ExecuteScalar(strConn, "SELECT WIncluirVentaAlMayor FROM Empresa")

        Try


            ' The values left in strAux and sAdd after this call choose the extra filter below.
            ' Both must be non-empty for any filter to apply.
            ObtenerFiltroUsuarioSydeRel(strUsuario, strSessionID, strAux, sAdd)

            sMsg = ""

            If strAux <> "" AndAlso sAdd <> "" Then

                ' A and F compare text, using N'' literals with quotes doubled. C and T compare
                ' numbers, with sAdd inserted as it is. Any other letter adds nothing.
                Select Case strAux
                    Case "A" 'de Articulo
                        sFiltro &= " AND Estadisticas.CodigoDeArticulo=N'" & Replace(sAdd, "'", "''") & "'"
                    Case "F" 'de familia
                        sFiltro &= " AND Estadisticas.Familia=N'" & Replace(sAdd, "'", "''") & "'"
                    Case "C" 'de cliente 
                        sFiltro &= " AND Estadisticas.CodigoDeCliente=" & sAdd
                    Case "T"
                        sFiltro &= " AND Estadisticas.NumeroDeTienda=" & sAdd

                End Select

            End If

            ' Restricted users only see stores in the list that AlmacenesPermitidos returns, which
            ' is placed inside IN (...).
            If PermisoAlmacenesRestringidos(strUsuario) Then
                sFiltro &= " AND Estadisticas.NumeroDeTienda IN (" & AlmacenesPermitidos(strUsuario) & ")"
            End If

            ' When the Empresa flag is off, rows whose store number is 0 or NULL are dropped.
            If Not bWIncluirVentaAlMayor Then sFiltro &= " AND (Estadisticas.NumeroDeTienda <> 0 AND NOT Estadisticas.NumeroDeTienda IS NULL)"

            sInstruccionSQL = "SELECT TOP 20 FechaFactura, NumeroDeFactura,Estadisticas.NumeroDeTienda as NumeroDeTienda, "
            ' Builds a label such as "3-Centro". With no matching Tiendas row, Nombre is NULL, the
            ' concatenation is NULL, and ISNULL falls back to the store number.
            sInstruccionSQL &= " ISNULL((CAST(Estadisticas.NumeroDeTienda as nvarchar(12)) + '-' + Nombre),Estadisticas.NumeroDeTienda) AS Tienda, "
            sInstruccionSQL &= " ISNULL(SUM(ImporteFactura+ImporteIva+ImporteRecargoEquivalencia),0) AS Importe"

            sInstruccionSQL &= " FROM Estadisticas LEFT OUTER JOIN Tiendas ON Estadisticas.NumeroDeTienda=Tiendas.NumeroDeTienda" & sFiltro
            ' Grouping adds up all lines of the same invoice. Ordering by date descending with TOP
            ' 20 keeps the latest 20, and invoices on the same date have no set order among them.
            sInstruccionSQL &= " GROUP BY FechaFactura,NumeroDeFactura,Estadisticas.NumeroDeTienda,Nombre ORDER BY FechaFactura DESC"

            dsDatos = Aplicacion.ExecuteSQL2DS(strConn, sInstruccionSQL)

            ' DecimalesImporte is read per call and defaults to 2 when NULL.
            iDecimales = Aplicacion.ExecuteScalar(strConn, "SELECT ISNULL(DecimalesImporte,2) FROM Empresa")

            ' Each Importe is rounded in place, for example 12.3456 with 2 decimals becomes 12.35.
            For iCont = 0 To dsDatos.Tables(0).Rows.Count - 1
                dsDatos.Tables(0).Rows(iCont).Item("Importe") = Math.Round(dsDatos.Tables(0).Rows(iCont).Item("Importe"), iDecimales)
            Next
            Return dsDatos
        Catch ex As Exception
            sMsg = ex.Message
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Returns sales per article family for the period chosen by iPeriodo, largest first. When
    ''' there are more than six families, the sixth row becomes "OTROS" and holds the rest. sFechas
    ''' is passed to ObtenerPeriodo together with the period bounds.
    ''' </summary>
    <WebMethod()>
    Public Function VentasPorFamilias(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByVal iPeriodo As Integer, ByRef sFechas As String, ByRef sMsg As String) As DataSet

        If SesionActiva(strUsuario, strSessionID, sMsg) = False Then Return Nothing

        Dim strConn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim sInstruccionSQL As String
        Dim dsDatos As DataSet
        Dim iDecimales As Integer
        Dim iCont As Integer
        Dim strAux As String = ""
        Dim sAdd As String = ""
        Dim sWhere As String
        ' WIncluirVentaConImpuestos picks gross or net amounts below. WIncluirVentaAlMayor decides
        ' whether store 0 and NULL rows count.
        Dim bWIncluirVentaConImpuestos As Boolean = Aplicacion.ExecuteScalar(strConn, "SELECT WIncluirVentaConImpuestos FROM Empresa")
        Dim bWIncluirVentaAlMayor As Boolean = Aplicacion.ExecuteScalar(strConn, "SELECT WIncluirVentaAlMayor FROM Empresa")
        ' Both bounds default to today in dd/MM/yyyy and are handed to ObtenerPeriodo, which may
        ' change them.
        Dim sFPI As String = Format(Now.Date, "dd/MM/yyyy")
        Dim sFPF As String = Format(Now.Date, "dd/MM/yyyy")

        Try

            Call ObtenerFiltroUsuarioSydeRel(strUsuario, strSessionID, strAux, sAdd)
            Call ObtenerPeriodo(IdClienteSydeRel, iPeriodo, sFPI, sFPF, sFechas)
            sMsg = ""

            ' Both bounds are inclusive, and the bound strings are parsed with style 103, which
            ' reads dd/mm/yyyy. sWhere has no leading WHERE because it is appended after the
            ' family conditions in the query.
            sWhere = " CONVERT(nvarchar(10),FechaFactura,103) >= CONVERT(datetime,'" & sFPI & "',103) AND " & " CONVERT(nvarchar(10),FechaFactura,103) <=CONVERT(datetime,'" & sFPF & "' ,103)"

            If strAux <> "" AndAlso sAdd <> "" Then

                Select Case strAux
                    Case "A" 'de Articulo
                        sWhere &= " AND Estadisticas.CodigoDeArticulo=N'" & Replace(sAdd, "'", "''") & "'"
                    Case "F" 'de familia
                        sWhere &= " AND Estadisticas.Familia=N'" & Replace(sAdd, "'", "''") & "'"
                    Case "C" 'de cliente 
                        sWhere &= " AND Estadisticas.CodigoDeCliente=" & sAdd
                    Case "T"
                        sWhere &= " AND Estadisticas.NumeroDeTienda=" & sAdd
                End Select
            End If

            If PermisoAlmacenesRestringidos(strUsuario) Then
                sWhere &= " AND Estadisticas.NumeroDeTienda IN (" & AlmacenesPermitidos(strUsuario) & ")"
            End If

            If Not bWIncluirVentaAlMayor Then sWhere &= " AND (Estadisticas.NumeroDeTienda <> 0 AND NOT Estadisticas.NumeroDeTienda IS NULL)"

            ' With the flag on, Importe and the ordering add ImporteIva and
            ' ImporteRecargoEquivalencia. Otherwise both use ImporteFactura alone.
            If bWIncluirVentaConImpuestos Then


                sInstruccionSQL = "SELECT Familia, ISNULL(Descripcion,Familia) as Descripcion,ISNULL(SUM(ImporteFactura+ImporteIva+ImporteRecargoEquivalencia),0) AS Importe"
                ' The LEFT JOIN keeps families missing from FamiliasDeArticulos, and their
                ' Descripcion falls back to the family code.
                sInstruccionSQL &= " FROM Estadisticas LEFT JOIN FamiliasDeArticulos ON Estadisticas.Familia=FamiliasDeArticulos.CodigoDeFamilia"
                ' Rows with a NULL or empty Familia are left out before grouping.
                sInstruccionSQL &= "  WHERE NOT Estadisticas.Familia IS NULL AND Estadisticas.Familia<>'' AND " & sWhere
                sInstruccionSQL &= " GROUP BY Familia,Descripcion ORDER BY SUM(ImporteFactura+ImporteIva+ImporteRecargoEquivalencia) DESC"

            Else

                sInstruccionSQL = "SELECT Familia, ISNULL(Descripcion,Familia) as Descripcion,ISNULL(SUM(ImporteFactura),0) AS Importe"
                sInstruccionSQL &= " FROM Estadisticas LEFT JOIN FamiliasDeArticulos ON Estadisticas.Familia=FamiliasDeArticulos.CodigoDeFamilia"
                sInstruccionSQL &= "  WHERE NOT Estadisticas.Familia IS NULL AND Estadisticas.Familia<>'' AND " & sWhere
                sInstruccionSQL &= " GROUP BY Familia,Descripcion ORDER BY SUM(ImporteFactura) DESC"

            End If

            ' Rows arrive ordered by amount descending, which the OTROS folding below relies on.
            dsDatos = Aplicacion.ExecuteSQL2DS(strConn, sInstruccionSQL)

            iDecimales = Aplicacion.ExecuteScalar(strConn, "SELECT ISNULL(DecimalesImporte,2) FROM Empresa")

            For iCont = 0 To dsDatos.Tables(0).Rows.Count - 1
                dsDatos.Tables(0).Rows(iCont).Item("Importe") = Math.Round(dsDatos.Tables(0).Rows(iCont).Item("Importe"), iDecimales)
            Next

            ' With exactly six rows nothing changes. For example, amounts 50, 40, 30, 20, 10, 5,
            ' 3, 2 give a sixth row "OTROS" of 5+3+2=10 and six rows in all. OTROS adds up values
            ' already rounded, and it may end up larger than the rows above it.
            If dsDatos.Tables(0).Rows.Count > 6 Then
                dsDatos.Tables(0).Rows(5).Item("Familia") = "OTROS"
                dsDatos.Tables(0).Rows(5).Item("Descripcion") = "OTROS"
                For iCont = 6 To dsDatos.Tables(0).Rows.Count - 1
                    dsDatos.Tables(0).Rows(5).Item("Importe") += dsDatos.Tables(0).Rows(iCont).Item("Importe")
                Next
                ' Removing index 6 repeatedly shifts later rows down until only indexes 0 to 5
                ' remain.
                Do While dsDatos.Tables(0).Rows.Count > 6
                    iCont = 6
                    dsDatos.Tables(0).Rows.RemoveAt(iCont)
                Loop
            End If
            Return dsDatos
        Catch ex As Exception
            sMsg = ex.Message
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' For each store, works out operations, cash receipts, payments and balance since the latest
    ''' day with a 'TK' entry in DiarioCaja. A second one-row table holds the totals. The DataSet
    ''' returned contains the tables SituacionActual and SituacionActualTot.
    ''' </summary>
    <WebMethod()>
    Public Function SituacionActualTiendas(ByVal IdClienteSydeRel As Long, ByVal strUsuario As String, ByVal strSessionID As String, ByRef sMsg As String) As DataSet

        If SesionActiva(strUsuario, strSessionID, sMsg) = False Then Return Nothing

        Dim strConn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim cobros As Double
        Dim sInstruccionSQL As String
        Dim pagos, saldoCaja, saldoCajaTot As Double
        Dim cobrosTot As Double
        Dim pagosTot As Double
        Dim nOperacionesTot As Double
        Dim dtSitActualTiendas As DataTable
        Dim dtSitActualTiendasTot As New DataTable
        Dim row As DataRow
        Dim i As Integer
        Dim j As Integer
        Dim dt3 As DataTable
        Dim dsDatos As New DataSet()
        Dim iDecimales As Integer

        Dim arrayOfStrings As String()
        Dim dt2 As DataTable
        Dim h As Integer
        Dim s As String


        Dim lPosicion As Long

        Try
            sMsg = ""
            ' Stores are limited with the same AlmacenesPermitidos list as the sales methods.
            sInstruccionSQL = "SELECT NumeroDeTienda,Nombre FROM Tiendas"
            If PermisoAlmacenesRestringidos(strUsuario) Then
                sInstruccionSQL &= " WHERE NumeroDeTienda IN (" & AlmacenesPermitidos(strUsuario) & ")"
            End If
            dtSitActualTiendas = Aplicacion.ExecuteSQL2DT(strConn, sInstruccionSQL)
            ' These added columns start empty and are filled per store in the loop below.
            With dtSitActualTiendas
                .Columns.Add("Cobros", GetType(Double))
                .Columns.Add("Pagos", GetType(Double))
                .Columns.Add("SaldoCaja", GetType(Double))
                .Columns.Add("NOperaciones", GetType(Integer))
                .Columns.Add("Fecha", GetType(String))

            End With
            dtSitActualTiendas.TableName = "SituacionActual"
            With dtSitActualTiendasTot
                .Columns.Add("CobrosTot", GetType(Double))
                .Columns.Add("PagosTot", GetType(Double))
                .Columns.Add("SaldoCajaTot", GetType(Double))
                .Columns.Add("NOperacionesTot", GetType(Integer))
                .Columns.Add("Fecha", GetType(String))
            End With
            dtSitActualTiendasTot.TableName = "SituacionActualTot"

            iDecimales = Aplicacion.ExecuteScalar(strConn, "SELECT ISNULL(DecimalesImporte,2) FROM Empresa")

            ' Each store runs several queries, and later ones filter on the Fecha text stored by
            ' the first.
            For i = 0 To dtSitActualTiendas.Rows.Count - 1

                ' Finds the latest day with a 'TK' entry, as dd/mm/yyyy text. Ordering by year,
                ' month and day keeps the order by date, which sorting the day-first text alone
                ' would not.
                sInstruccionSQL = " SELECT  TOP 1 CONVERT(nvarchar(10),Fecha,103) as Fecha FROM DiarioCaja "
                sInstruccionSQL &= " WHERE ConceptoId='TK' AND Tienda=" & dtSitActualTiendas.Rows(i)("NumeroDeTienda")
                sInstruccionSQL &= " GROUP BY CONVERT(nvarchar(10),Fecha,103),year(Fecha), month(Fecha),day(Fecha)"
                sInstruccionSQL &= " ORDER BY year(Fecha) DESC , month(Fecha) DESC ,day(Fecha) DESC ,CONVERT(nvarchar(10),Fecha,103) DESC"

                dtSitActualTiendas.Rows(i)("Fecha") = Aplicacion.ExecuteScalar(strConn, sInstruccionSQL)

                sInstruccionSQL = " SELECT  Count(*) FROM Estadisticas "
                ' Grouping by store, register, invoice and document type gives one row per
                ' document, so the number of rows returned, not the Count(*) values, is the
                ' operation count.
                sInstruccionSQL &= " WHERE NumeroDeTienda=" & dtSitActualTiendas.Rows(i)("NumeroDeTienda") & " AND FechaFactura>='" & dtSitActualTiendas.Rows(i)("Fecha") & "'"
                sInstruccionSQL &= " GROUP BY NumeroDeTienda,NumeroDeCaja,NumeroDeFactura,TipoDocumento"

                dt3 = Aplicacion.ExecuteSQL2DT(strConn, sInstruccionSQL)
                If dt3 IsNot Nothing AndAlso dt3.Rows.Count > 0 Then
                    dtSitActualTiendas.Rows(i)("NOperaciones") = dt3.Rows.Count
                Else
                    dtSitActualTiendas.Rows(i)("NOperaciones") = 0
                End If

                nOperacionesTot += dtSitActualTiendas.Rows(i)("NOperaciones")


                ' Receipts ('C') since the start day, summed per store.
                sInstruccionSQL = "SELECT  ISNULL(SUM(Importe), 0) AS Cobros FROM DiarioCaja WHERE CobroOPago = 'C'"
                sInstruccionSQL &= " AND Tienda=" & dtSitActualTiendas.Rows(i)("NumeroDeTienda") & " AND Fecha >='" & dtSitActualTiendas.Rows(i)("Fecha") & "' GROUP BY Tienda"

                cobros = Aplicacion.ExecuteScalar(strConn, sInstruccionSQL)
                dtSitActualTiendas.Rows(i)("Cobros") = Math.Round(cobros, iDecimales)
                ' Totals add the rounded per-store values, so they match the figures shown per
                ' store.
                cobrosTot += Math.Round(cobros, iDecimales)

                sInstruccionSQL = "SELECT  ISNULL(SUM(Importe), 0) AS Pagos FROM DiarioCaja WHERE CobroOPago = 'P'"
                sInstruccionSQL &= " AND Tienda=" & dtSitActualTiendas.Rows(i)("NumeroDeTienda") & " AND Fecha >='" & dtSitActualTiendas.Rows(i)("Fecha") & "' GROUP BY Tienda"

                pagos = Aplicacion.ExecuteScalar(strConn, sInstruccionSQL)
                dtSitActualTiendas.Rows(i)("Pagos") = Math.Round(pagos, iDecimales)
                pagosTot += Math.Round(pagos, iDecimales)

                'ExpertisBD, inserta un cobro negativo para las Notas de Credito
                'En Diario de caja y tambien en el Diario de ventas,
                'podemos controlar suponemos q los cobros de ventas son positivos
                'y los de notas de credito negativos.
                'tenemos que restar los negativos por devoluciones... si los hubiera.


                Try

                    Dim dt As DataTable
                    ' Negative receipts with Situacion 'P' and ConceptoID 'CO' since the start
                    ' day.
                    sInstruccionSQL = "SELECT * FROM DiarioCaja " & _
                                      " WHERE CobroOPago = 'C' AND Situacion='P' AND Importe<0 AND ConceptoID='CO' " & _
                                      " AND Tienda=" & dtSitActualTiendas.Rows(i)("NumeroDeTienda") & " AND Fecha >='" & dtSitActualTiendas.Rows(i)("Fecha") & "'"
                    dt = Aplicacion.ExecuteSQL2DT(strConn, sInstruccionSQL)
                    If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                        'Por cada nota de credito que se pague en efectivo... obtenemos su posicion.
                        'Si está pagada se resta
                        For j = 0 To dt.Rows.Count - 1
                            ' Concepto holds a comma-separated ticket list after "Ticket: ". For
                            ' example "Ticket: 12, 15" splits into "12" and " 15", and Val turns
                            ' them into 12 and 15, or 0 for text that does not start with a
                            ' number.
                            If InStr(dt.Rows(j)("Concepto"), "Ticket: ") > 0 Then
                                arrayOfStrings = Split(Trim(Mid(dt.Rows(j)("Concepto"), InStr(dt.Rows(j)("Concepto"), "Ticket: ") + "Ticket: ".Length)), ",")
                                For h = 0 To arrayOfStrings.Length - 1
                                    s = Val(arrayOfStrings(h))

                                    ' Looks for the entry of that ticket in the same store with
                                    ' the same FormaDePago and Situacion 'C'. The payment form has
                                    ' its quotes doubled.
                                    sInstruccionSQL = "SELECT Posicion FROM DiarioCaja WHERE Tienda= {0} AND Ticket={1} AND FormaDePago='{2}' AND Situacion='C'"
                                    sInstruccionSQL = String.Format(sInstruccionSQL, dt.Rows(j)("Tienda"), s, Replace(dt.Rows(j)("FormaDePago").ToString(), "'", "''"))
                                    lPosicion = Aplicacion.ExecuteScalar(strConn, sInstruccionSQL)
                                    ' The credit note amount is applied once, for the first listed
                                    ' ticket that has a matching entry with Situacion 'C'.
                                    If lPosicion > 0 Then
                                        ' cobrosTot was added before this step, so it is adjusted
                                        ' here as well, alongside SaldoCaja and saldoCajaTot.
                                        dtSitActualTiendas.Rows(i)("Cobros") -= dt.Rows(j)("Importe")
                                        ' Importe is negative here, so subtracting it raises the
                                        ' figure. For example, Cobros 100 with Importe -20 gives
                                        ' 120. This adjusted value is not rounded again.
                                        cobrosTot -= dt.Rows(j)("Importe")
                                        Exit For
                                    End If
                                Next
                            End If
                        Next

                    End If
                Catch ex As Exception
                    ' Rethrowing passes the error to the outer Catch, which puts its message in
                    ' sMsg and returns Nothing.
                    Throw
                End Try

                ' Balance is receipts minus payments after the credit-note adjustment. For
                ' example, 120 - 30 = 90.
                dtSitActualTiendas.Rows(i)("SaldoCaja") = Math.Round(dtSitActualTiendas.Rows(i)("Cobros") - dtSitActualTiendas.Rows(i)("Pagos"), iDecimales)

                ' Replaces the day text with the full Fecha of the last 'TK' entry by Posicion.
                ' This must come after every query above that compares against the day text.
                sInstruccionSQL = " SELECT  TOP 1 Fecha FROM DiarioCaja "
                sInstruccionSQL &= " WHERE ConceptoId='TK' AND Tienda=" & dtSitActualTiendas.Rows(i)("NumeroDeTienda")
                sInstruccionSQL &= " AND Fecha >='" & dtSitActualTiendas.Rows(i)("Fecha") & "' ORDER BY Posicion DESC"

                dtSitActualTiendas.Rows(i)("Fecha") = Aplicacion.ExecuteScalar(strConn, sInstruccionSQL)


                ' The total balance adds the per-store balances after they have been rounded.
                saldoCajaTot += dtSitActualTiendas.Rows(i)("SaldoCaja")

            Next
            ' The totals table always gets exactly one row, even when no store was returned.
            row = dtSitActualTiendasTot.NewRow

            row("CobrosTot") = Math.Round(cobrosTot, iDecimales)
            row("PagosTot") = Math.Round(pagosTot, iDecimales)
            row("SaldoCajaTot") = Math.Round(saldoCajaTot, iDecimales)
            row("NOperacionesTot") = nOperacionesTot
            ' This date uses the server's short date format, not the dd/MM/yyyy used in the
            ' queries.
            row("Fecha") = Now.Date.ToShortDateString

            dtSitActualTiendasTot.Rows.Add(row)


            ' Callers find the results under the table names set above.
            dsDatos.Tables.Add(dtSitActualTiendas)
            dsDatos.Tables.Add(dtSitActualTiendasTot)


            Return dsDatos
        Catch ex As Exception
            sMsg = ex.Message
            Return Nothing
        End Try



    End Function


End Class
