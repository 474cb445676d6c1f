' Recomputes a sale's lines under the global promotions that are switched on, then decides whether
' a percentage discount on the whole sale ('ID' or 'TD' type) applies. First it keeps a copy of
' Lineas and clears AplicadaAlgunaPromocion. It then runs each enabled promotion type through the
' RecalcularLineasPromociones family of methods in a fixed order. Next it looks up discount tiers
' for the customer code, then the customer type, then the store. Finally it applies or withdraws
' the discount through ActualizarLineasConPromocionNueva, tracking the result in
' PromocionIDActiva. ComprobarFamiliaImporte and ContieneCodigoPromocion are helpers that read
' Lineas and the store's promotion list.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.SqlServerCe
Imports CynoRex.TPV.Net.Impresion
Imports CynoRex.Licencia
Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers.Printer
Imports TPV.TP
Imports Microsoft.PointOfService
Imports CynoRex.TPV.Net.Parametros
Partial Public Class Venta

    Public Sub CalcularPromocionesGlobales()
        Dim dttPromocion As DataTable
        Dim dttPromocionID As DataTable = Nothing
        Dim dttPromocionTD As DataTable = Nothing
        dttPromocion = Nothing
        ' Copy takes both the structure and the rows, so LineasAntesPromociones keeps the lines as
        ' they were before any promotion below changes Lineas.
        LineasAntesPromociones = Lineas.Copy()
        ' Cleared on every pass, so the flag reports only promotions enabled or found during this
        ' call.
        AplicadaAlgunaPromocion = False
        Dim sValor, sSQL As String
        Dim dImporte, dImportePVP As Double
        Dim fila As DataRow
        Dim filas() As DataRow
        Dim i As Integer
        Dim sFamilias() As String
        Try
            ' These blocks run in the order they are written, and that is the order in which the
            ' promotion types reach Lineas. Each enabled type sets AplicadaAlgunaPromocion whether
            ' or not it changes a line.
            If Aplicacion.Venta.PromocionGlobalCP Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromociones("CP")
            End If
            If Aplicacion.Venta.PromocionGlobalCD Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromociones("CD")
            End If
            If Aplicacion.Venta.PromocionGlobalCDD Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromociones("CDD")
            End If
            If Aplicacion.Venta.PromocionGlobalAxB Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromociones("AXB")
            End If
            If Aplicacion.Venta.PromocionGlobalADB Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromociones("ADB")
            End If
            If Aplicacion.Venta.PromocionGlobalCR Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromociones("CR")
            End If
            If Aplicacion.Venta.PromocionGlobalFR Then
                ' Each comma-separated family gets its own call, with the family appended to "FR".
                ' For example, "A,B" leads to calls with "FRA" and then "FRB".
                sFamilias = Split(PromocionGlobalFRFamilias, ",")
                For i = 0 To UBound(sFamilias)
                    AplicadaAlgunaPromocion = True
                    RecalcularLineasPromocionesEspeciales("FR" & sFamilias(i))
                Next
            End If
            If Aplicacion.Venta.PromocionGlobalCDX Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromociones("CDX")
            End If
            If Aplicacion.Venta.PromocionGlobalCPX Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromociones("CPX")
            End If
            If Aplicacion.Venta.PromocionGlobalCRX Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromociones("CRX")
            End If
            If Aplicacion.Venta.PromocionGlobalRBX Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromocionesEspeciales("RBX")
            End If
            If Aplicacion.Venta.PromocionGlobalABPX Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromociones("ABPX")
            End If
            If Aplicacion.Venta.PromocionGlobalRBXn Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromocionesEspeciales("RBXN")
            End If
            ' CPN and CPNX go through the proportional recalculation, unlike the other codes.
            If Aplicacion.Venta.PromocionGlobalCPN Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromocionesProporcionales("CPN")
            End If
            If Aplicacion.Venta.PromocionGlobalCPNX Then
                AplicadaAlgunaPromocion = True
                RecalcularLineasPromocionesProporcionales("CPNX")
            End If
            ' Both discount flags start False. If the tariff or the company parameter below does
            ' not allow the discount, they stay False and the final section does nothing.
            Aplicacion.Venta.PromocionGlobalID = False
            Aplicacion.Venta.PromocionGlobalTD = False
            sSQL = "SELECT Valor FROM EmpresaParametros WHERE Seccion='Ventas' AND Clave='AplicarMejorPrecioPromocionesPreciosEspeciales'"
            ' Only the exact value "S" enables the discount lookups. The tariff's AplicarPromocion
            ' flag must also be true.
            sValor = CStr(VGSQL.ExecuteSQLScalar(sSQL, True))
            If TipoDeTarifa.Rows(0)("AplicarPromocion") AndAlso sValor = "S" Then
                ' The CASE expressions turn NULL thresholds and percentages into 0, so the later
                ' comparisons never meet DBNull. A NULL start or end date leaves that side of the
                ' date window open. This query matches the customer's own code.
                sSQL = "SELECT CASE WHEN DesdeImporteVenta IS NULL THEN 0 ELSE DesdeImporteVenta END as DesdeImporteVenta,CASE WHEN PorDto IS NULL THEN 0 ELSE PorDto END AS PorDto FROM ClientesPreciosEscalado "
                sSQL &= " WHERE (FechaInicio <= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaInicio Is NULL) AND "
                sSQL &= " (FechaFin >= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaFin Is NULL) AND TipoPromocion='ID' AND CodigoDeCliente=" & Cliente.Rows(0)("CodigoDeCliente")
                dttPromocionID = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                If dttPromocionID.Rows.Count > 0 Then
                    AplicadaAlgunaPromocion = True
                    Aplicacion.Venta.PromocionGlobalID = True
                End If
                ' The customer-type rule is tried only when no rule exists for the customer code.
                ' The type is quoted with its single quotes doubled so it stays one SQL string
                ' literal.
                If Not Aplicacion.Venta.PromocionGlobalID Then
                    sSQL = "SELECT CASE WHEN DesdeImporteVenta IS NULL THEN 0 ELSE DesdeImporteVenta END as DesdeImporteVenta,CASE WHEN PorDto IS NULL THEN 0 ELSE PorDto END AS PorDto FROM ClientesPreciosEscalado "
                    sSQL &= " WHERE (FechaInicio <= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaInicio Is NULL) AND "
                    sSQL &= " (FechaFin >= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaFin Is NULL) AND TipoPromocion='ID' AND TipoDeCliente='" & Replace(Cliente.Rows(0)("TipoDeCliente").ToString(), "'", "''") & "'"
                    dttPromocionID = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                    If dttPromocionID.Rows.Count > 0 Then
                        AplicadaAlgunaPromocion = True
                        Aplicacion.Venta.PromocionGlobalID = True
                    End If
                End If
                ' The same two-step lookup (customer code, then customer type) is repeated for the
                ' 'TD' type, independently of the 'ID' result.
                sSQL = "SELECT CASE WHEN DesdeImporteVenta IS NULL THEN 0 ELSE DesdeImporteVenta END as DesdeImporteVenta ,CASE WHEN PorDto IS NULL THEN 0 ELSE PorDto END AS PorDto FROM ClientesPreciosEscalado"
                sSQL &= " WHERE (FechaInicio <= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaInicio Is NULL) AND "
                sSQL &= " (FechaFin >= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaFin Is NULL) AND TipoPromocion='TD' AND CodigoDeCliente=" & Cliente.Rows(0)("CodigoDeCliente")
                dttPromocionTD = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                If dttPromocionTD.Rows.Count > 0 Then
                    AplicadaAlgunaPromocion = True
                    Aplicacion.Venta.PromocionGlobalTD = True
                End If
                If Not Aplicacion.Venta.PromocionGlobalTD Then
                    sSQL = "SELECT CASE WHEN DesdeImporteVenta IS NULL THEN 0 ELSE DesdeImporteVenta END as DesdeImporteVenta ,CASE WHEN PorDto IS NULL THEN 0 ELSE PorDto END AS PorDto FROM ClientesPreciosEscalado"
                    sSQL &= " WHERE (FechaInicio <= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaInicio Is NULL) AND "
                    sSQL &= " (FechaFin >= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaFin Is NULL) AND TipoPromocion='TD' AND TipoDeCliente='" & Replace(Cliente.Rows(0)("TipoDeCliente").ToString(), "'", "''") & "'"
                    dttPromocionTD = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                    If dttPromocionTD.Rows.Count > 0 Then
                        AplicadaAlgunaPromocion = True
                        Aplicacion.Venta.PromocionGlobalTD = True
                    End If
                End If
                ' dttPromocion collects rules of either type. Its first row later receives the
                ' chosen threshold and percentage. It comes from the customer code, or from the
                ' customer type when the code has no rows.
                sSQL = "SELECT CASE WHEN DesdeImporteVenta IS NULL THEN 0 ELSE DesdeImporteVenta END as DesdeImporteVenta ,CASE WHEN PorDto IS NULL THEN 0 ELSE PorDto END AS PorDto FROM ClientesPreciosEscalado"
                sSQL &= " WHERE (FechaInicio <= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaInicio Is NULL) AND "
                sSQL &= " (FechaFin >= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaFin Is NULL) AND (TipoPromocion='TD' Or TipoPromocion='ID') AND CodigoDeCliente=" & Cliente.Rows(0)("CodigoDeCliente")
                dttPromocion = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                If dttPromocion.Rows.Count = 0 Then
                    sSQL = "SELECT CASE WHEN DesdeImporteVenta IS NULL THEN 0 ELSE DesdeImporteVenta END as DesdeImporteVenta ,CASE WHEN PorDto IS NULL THEN 0 ELSE PorDto END AS PorDto FROM ClientesPreciosEscalado"
                    sSQL &= " WHERE (FechaInicio <= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaInicio Is NULL) AND "
                    sSQL &= " (FechaFin >= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaFin Is NULL) AND (TipoPromocion='TD' Or TipoPromocion='ID') AND TipoDeCliente='" & Replace(Cliente.Rows(0)("TipoDeCliente").ToString(), "'", "''") & "'"
                    dttPromocion = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                End If
                ' The store-wide 'ID' promotions are consulted only when no customer rule was
                ' found. They must be active and not finished.
                If Not Aplicacion.Venta.PromocionGlobalID Then
                    sSQL = "SELECT CASE WHEN DesdeImporteVenta IS NULL THEN 0 ELSE DesdeImporteVenta END as DesdeImporteVenta,CASE WHEN PorDto IS NULL THEN 0 ELSE PorDto END AS PorDto,"
                    sSQL &= " Promociones.CodigoPromocion FROM PromocionesEscalado INNER JOIN Promociones ON "
                    sSQL &= " Promociones.CodigoPromocion=PromocionesEscalado.CodigoPromocion "
                    sSQL &= " WHERE (FechaInicio <= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaInicio Is NULL) AND "
                    sSQL &= " (FechaFin >= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaFin Is NULL) AND Promociones.TipoPromocion='ID' AND Promociones.Activa=1 AND Promociones.Finalizada=0"
                    dttPromocionID = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                    ' The store's Promociones field must contain the promotion code. A code counts
                    ' only where it is not part of a longer code in that field. Only the first
                    ' returned row is used.
                    If dttPromocionID.Rows.Count > 0 AndAlso Aplicacion.dttTienda.Rows(0)("Promociones") IsNot DBNull.Value AndAlso ContieneCodigoPromocion(CStr(Aplicacion.dttTienda.Rows(0)("Promociones")), CStr(dttPromocionID.Rows(0)("CodigoPromocion"))) Then
                        AplicadaAlgunaPromocion = True
                        Aplicacion.Venta.PromocionGlobalID = True
                    End If
                End If
                ' The store-wide 'TD' rule follows the same conditions as the store-wide 'ID' rule
                ' above.
                If Not Aplicacion.Venta.PromocionGlobalTD Then
                    sSQL = "SELECT CASE WHEN DesdeImporteVenta IS NULL THEN 0 ELSE DesdeImporteVenta END as DesdeImporteVenta ,CASE WHEN PorDto IS NULL THEN 0 ELSE PorDto END AS PorDto,"
                    sSQL &= " Promociones.CodigoPromocion FROM PromocionesEscalado INNER JOIN Promociones ON "
                    sSQL &= " Promociones.CodigoPromocion=PromocionesEscalado.CodigoPromocion "
                    sSQL &= " WHERE (FechaInicio <= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaInicio Is NULL) AND "
                    sSQL &= " (FechaFin >= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaFin Is NULL) AND Promociones.TipoPromocion='TD' AND Promociones.Activa=1 AND Promociones.Finalizada=0"
                    dttPromocionTD = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                    If dttPromocionTD.Rows.Count > 0 AndAlso Aplicacion.dttTienda.Rows(0)("Promociones") IsNot DBNull.Value AndAlso ContieneCodigoPromocion(CStr(Aplicacion.dttTienda.Rows(0)("Promociones")), CStr(dttPromocionTD.Rows(0)("CodigoPromocion"))) Then
                        AplicadaAlgunaPromocion = True
                        Aplicacion.Venta.PromocionGlobalTD = True
                    End If
                End If
                ' This is the last source for dttPromocion, used when neither customer query
                ' returned a row. Its rows are overwritten by the selection that follows, so only
                ' its first row matters.
                If dttPromocion.Rows.Count = 0 Then
                    sSQL = "SELECT CASE WHEN DesdeImporteVenta IS NULL THEN 0 ELSE DesdeImporteVenta END as DesdeImporteVenta ,CASE WHEN PorDto IS NULL THEN 0 ELSE PorDto END AS PorDto FROM PromocionesEscalado INNER JOIN Promociones ON "
                    sSQL &= " Promociones.CodigoPromocion=PromocionesEscalado.CodigoPromocion "
                    sSQL &= " WHERE (FechaInicio <= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaInicio Is NULL) AND "
                    sSQL &= " (FechaFin >= CONVERT(Datetime, '" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaFin Is NULL) AND (Promociones.TipoPromocion='TD' Or Promociones.TipoPromocion='ID') AND Promociones.Activa=1 AND Promociones.Finalizada=0"
                    dttPromocion = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                End If
            End If
            ' When both types were found and a discount was already active, the previous discount
            ' is undone before the totals are taken. Lines without a promotion are sent back as
            ' 'ID' with a zero percentage. Lines carrying one of the listed codes are sent back
            ' with their own code and a zero percentage.
            If PromocionGlobalID AndAlso PromocionGlobalTD AndAlso PromocionIDActiva Then
                PromocionIDActiva = False
                filas = Lineas.Select("Promocion=''")
                If filas.Length > 0 Then
                    For Each fila In filas
                        ActualizarLineasConPromocionNueva(0, CStr(fila("CodigoDeArticulo")), "ID", 0, "", 0)
                    Next
                End If
                filas = Lineas.Select("Promocion='AP' OR Promocion='AD' OR Promocion='FD' OR Promocion='MAD' OR Promocion='SFD' OR Promocion='TD' OR Promocion='TED' OR Promocion='FAD'")
                If filas.Length > 0 Then
                    For Each fila In filas
                        ActualizarLineasConPromocionNueva(0, CStr(fila("CodigoDeArticulo")), CStr(fila("Promocion")), 0, "", 0)
                    Next
                End If
            End If
            If PromocionGlobalID OrElse PromocionGlobalTD Then
                ' The empty filter sums every line. Importe is the current amount and ImportePVP
                ' is the amount at list price. With no lines, Compute returns DBNull, and CDbl
                ' then throws into the Catch below.
                dImporte = CDbl(Lineas.Compute("Sum(Importe)", ""))
                dImportePVP = CDbl(Lineas.Compute("Sum(ImportePVP)", ""))
            End If
            ' With both types found, the 'ID' tier competes only if the list-price total exceeds
            ' its threshold. The higher percentage wins, and a tie goes to 'TD'. Example: list
            ' total 120, 'ID' from 100 at 10%, 'TD' at 5%: the result is 10%. With a list total of
            ' 80, 'TD' is used.
            If PromocionGlobalID AndAlso PromocionGlobalTD Then
                If dImportePVP > dttPromocionID.Rows(0)("DesdeImporteVenta") Then
                    If dttPromocionID.Rows(0)("PorDto") > dttPromocionTD.Rows(0)("PorDto") Then
                        dttPromocion.Rows(0)("DesdeImporteVenta") = dttPromocionID.Rows(0)("DesdeImporteVenta")
                        dttPromocion.Rows(0)("PorDto") = dttPromocionID.Rows(0)("PorDto")
                    Else
                        dttPromocion.Rows(0)("DesdeImporteVenta") = dttPromocionTD.Rows(0)("DesdeImporteVenta")
                        dttPromocion.Rows(0)("PorDto") = dttPromocionTD.Rows(0)("PorDto")
                    End If
                Else
                    dttPromocion.Rows(0)("DesdeImporteVenta") = dttPromocionTD.Rows(0)("DesdeImporteVenta")
                    dttPromocion.Rows(0)("PorDto") = dttPromocionTD.Rows(0)("PorDto")
                End If
            Else
                ' Only one type was found here, so its first row is copied over the first row of
                ' dttPromocion.
                If PromocionGlobalID Then
                    dttPromocion.Rows(0)("DesdeImporteVenta") = dttPromocionID.Rows(0)("DesdeImporteVenta")
                    dttPromocion.Rows(0)("PorDto") = dttPromocionID.Rows(0)("PorDto")
                End If
                If PromocionGlobalTD Then
                    dttPromocion.Rows(0)("DesdeImporteVenta") = dttPromocionTD.Rows(0)("DesdeImporteVenta")
                    dttPromocion.Rows(0)("PorDto") = dttPromocionTD.Rows(0)("PorDto")
                End If
            End If
            If PromocionGlobalID OrElse PromocionGlobalTD Then
                ' The list-price total must be strictly above the threshold. When it is not, an
                ' active discount is withdrawn in the ElseIf branch further down.
                If dImportePVP > dttPromocion.Rows(0)("DesdeImporteVenta") Then
                    ' The discount applies only while the current total is at least the discounted
                    ' list total. Example: list total 200 at 10% gives 180. A current total of 190
                    ' applies the discount to every line. A current total of 170 does not, and an
                    ' active discount is withdrawn instead. The two sides are rounded to different
                    ' settings (company import decimals and currency decimals).
                    If Math.Round(dImporte, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte")) >= Math.Round(dImportePVP - dImportePVP * dttPromocion.Rows(0)("PorDto") / 100, Aplicacion.intDecimalesDivisa) Then
                        AplicadaAlgunaPromocion = True
                        PromocionIDActiva = True
                        ActualizarLineasConPromocionNueva(CDbl(dttPromocion.Rows(0)("PorDto")), "", "ID", 0, "", 0)
                    ElseIf PromocionIDActiva Then
                        PromocionIDActiva = False
                        filas = Lineas.Select("Promocion=''")
                        If filas.Length > 0 Then
                            For Each fila In filas
                                ActualizarLineasConPromocionNueva(0, CStr(fila("CodigoDeArticulo")), "ID", 0, "", 0)
                            Next
                        End If
                        filas = Lineas.Select("Promocion='AP' OR Promocion='AD' OR Promocion='FD' OR Promocion='MAD' OR Promocion='SFD' OR Promocion='TD' OR Promocion='TED' OR Promocion='FAD'")
                        If filas.Length > 0 Then
                            For Each fila In filas
                                ActualizarLineasConPromocionNueva(0, CStr(fila("CodigoDeArticulo")), CStr(fila("Promocion")), 0, "", 0)
                            Next
                        End If
                    End If
                ElseIf PromocionIDActiva Then
                    filas = Lineas.Select("Promocion=''")
                    If filas.Length > 0 Then
                        For Each fila In filas
                            ActualizarLineasConPromocionNueva(0, CStr(fila("CodigoDeArticulo")), "ID", 0, "", 0)
                        Next
                    End If
                    filas = Lineas.Select("Promocion='AP' OR Promocion='AD' OR Promocion='FD' OR Promocion='MAD' OR Promocion='SFD' OR Promocion='TD' OR Promocion='TED' OR Promocion='FAD'")
                    If filas.Length > 0 Then
                        For Each fila In filas
                            ActualizarLineasConPromocionNueva(0, CStr(fila("CodigoDeArticulo")), CStr(fila("Promocion")), 0, "", 0)
                        Next
                    End If
                    PromocionIDActiva = False
                End If
            End If
        Catch ex As Exception
            ' Any failure is shown to the user and the method ends. Lineas may then hold only part
            ' of the recalculation.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Adds up the Importe of each line whose article belongs to sFamilia, querying Articulos once
    ''' per line. The article code is sent as an N'' literal with its quotes doubled.
    ''' </summary>
    Public Function ComprobarFamiliaImporte(ByVal sFamilia As String) As Double
        Dim dImporte As Double = 0
        Dim dttArticulo As DataTable
        Dim i As Integer
        Try
            For i = 0 To Lineas.Rows.Count - 1
                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CStr(Lineas.Rows(i)("CodigoDeArticulo")), "'", "''") & "'", False, True)
                ' Only the first row returned for the article is read. If the article is missing,
                ' Rows(0) throws, and the sum gathered so far is returned after the message.
                If dttArticulo.Rows(0)("Familia") = sFamilia Then
                    dImporte += CDbl(Lineas.Rows(i)("Importe"))
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return dImporte
    End Function

    ''' <summary>
    ''' True when sCodigo appears in sLista with no letter or digit directly before or after it.
    ''' </summary>
    Private Function ContieneCodigoPromocion(ByVal sLista As String, ByVal sCodigo As String) As Boolean
        ' InStr is 1-based and returns 0 when nothing is found.
        Dim iPos As Integer = InStr(sLista, sCodigo)
        Dim iFin As Integer
        Do While iPos > 0
            iFin = iPos + Len(sCodigo)
            ' Because InStr positions are 1-based and string indexing is 0-based, sLista(iPos - 2)
            ' is the character just before the match and sLista(iFin - 1) the one just after.
            ' Example: in "P1,P12", the code "P1" matches at 1 and is followed by ',', so the
            ' result is True. In "P12", the next character is '2', so that match is rejected.
            If (iPos = 1 OrElse Not Char.IsLetterOrDigit(sLista(iPos - 2))) AndAlso (iFin > Len(sLista) OrElse Not Char.IsLetterOrDigit(sLista(iFin - 1))) Then
                Return True
            End If
            ' The search resumes one position after the previous start, so overlapping occurrences
            ' are also checked.
            iPos = InStr(iPos + 1, sLista, sCodigo)
        Loop
        Return False
    End Function

End Class
