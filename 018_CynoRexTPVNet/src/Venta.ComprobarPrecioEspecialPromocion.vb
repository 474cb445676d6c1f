' Works out the price for one article in the current sale, and also sets the PorDescuento field
' that goes with it. It first gets a tariff price, from the store's tariffs, an hourly tariff, or
' the header tariff. It then uses that price to work out a customer special price from
' ClientesPreciosEscalado and, where allowed, a promotion price from PromocionesEscalado. The
' EmpresaParametros key AplicarMejorPrecioPromocionesPreciosEspeciales decides how these are
' combined, and the customer's Descuento1 gets a last comparison. -1 means "no candidate found"
' throughout, so the order of these steps matters.
Option Strict Off
Option Explicit On

Imports ICSharpCode.SharpZipLib.Zip.Compression
Imports ICSharpCode.SharpZipLib.Core
Imports ICSharpCode.SharpZipLib.Checksums
Imports ICSharpCode.SharpZipLib.SharpZipBaseException
Imports DevExpress.XtraPrinting
Imports System.IO.Ports

Imports System.ServiceProcess
Imports CynoRex.Win.Helpers

Imports CynoRex.TPV.Net.Helpers

Partial Public Class Venta

    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a quoted SQL literal, for example
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function TextoLiteralSQL(ByVal valor As Object) As String
        Return Replace("" & valor, "'", "''")
    End Function

    ''' <summary>
    ''' Returns the price to show for the article. When a percentage discount wins, the return is
    ''' the undiscounted tariff price and the percentage goes into PorDescuento. When a net price
    ''' wins, the return is that net price. If anything throws, a message box is shown and the
    ''' function returns 0, because the result is never assigned on that path.
    ''' </summary>
    Private Function ComprobarPrecioEspecialPromocion(ByVal sCodigoDeArticulo As String) As Double

        Dim dttArticulos As DataTable = Nothing
        Dim dttPromocionesPeriodoEscalado As DataTable
        Dim dttTiposDeTarifa As DataTable = Nothing
        Dim dttTiposDeTarifaTienda As DataTable = Nothing
        Dim dttTiposDeTarifaTienda2 As DataTable = Nothing
        Dim dttTiposDeTarifaTienda3 As DataTable = Nothing
        Dim dttTiposDeTarifaTienda4 As DataTable = Nothing
        Dim dttTarifaCliente As DataTable = Nothing
        Dim dttTarifaTienda As DataTable = Nothing
        Dim dttTarifasArticulosHora As DataTable = Nothing
        Dim dttPromocionesEscalado As DataTable = Nothing
        Dim dttPromociones As DataTable
        ' PrecioPromocion and PrecioEspecial start at -1, meaning not found, so a real price of 0
        ' can be told apart from a missing one. Their percentages start at 0.
        Dim PrecioPromocion As Double = -1
        Dim PorDtoPromocion As Double = 0
        Dim PrecioEspecial As Double = -1
        Dim PorDtoPrecioEspecial As Double = 0
        Dim PrecioDeTarifa As Double
        Dim PrecioAnterior As Double
        Dim dblPrecio As Double
        Dim intTarifaSeleccionada As Integer = 0

        Dim strAplicarMejorPrecioPromocionesPreciosEspeciales As String
        Dim strSQL As String
        Dim strSQL2 As String
        Dim strPermanente As String
        Dim strTarifaHora As String

        Try
            'Cargamos el PorDto del Cliente todo sucio
            If Cliente.Rows(0).Item("Descuento1") IsNot DBNull.Value Then
                ' PorDescuento is not declared here, so it is state the caller reads afterwards.
                ' It starts as the customer's Descuento1 and is overwritten only when a percentage
                ' special price or promotion is chosen.
                PorDescuento = Cliente.Rows(0).Item("Descuento1")
            Else
                PorDescuento = 0
            End If

            ' Either the store's tariffs are used, or the sale header's tariff (possibly swapped
            ' for an hourly one). Whichever branch runs also fills dttTiposDeTarifa, which is
            ' later needed to check AplicarPromocion.
            If Parametros.General.Configuracion.blnAplicarTarifaDeTienda Then

                'TARIFA DE LA TIENDA
                dttTiposDeTarifaTienda = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & TextoLiteralSQL(Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNET")) & "'", False, True)
                ' Loads the tariff-type rows for the store's normal tariff and its three sale
                ' tariffs, so the routine below can choose the one currently in force.
                dttTiposDeTarifaTienda2 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & TextoLiteralSQL(Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja1")) & "'", False, True)
                dttTiposDeTarifaTienda3 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & TextoLiteralSQL(Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja2")) & "'", False, True)
                dttTiposDeTarifaTienda4 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & TextoLiteralSQL(Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja3")) & "'", False, True)

                'AUTOMÁTICO (0), REBAJADA 1, REBAJADA 2 O REBAJADA 3 SEGÚN COMPROBACIONES
                intTarifaSeleccionada = Helpers.DAL.Rutinas.ObtenerTarifaVigente(dttTiposDeTarifaTienda, dttTiposDeTarifaTienda2, dttTiposDeTarifaTienda3, dttTiposDeTarifaTienda4)

                ' Results 1 to 4 select the store's normal tariff and its three sale tariffs, in
                ' that order. Any other result leaves dttTarifaTienda as Nothing, so the code
                ' falls through to the tariff of the customer linked to the store.
                Select Case intTarifaSeleccionada
                    Case 1
                        dttTarifaTienda = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & TextoLiteralSQL(Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNET")) & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                    Case 2
                        dttTarifaTienda = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & TextoLiteralSQL(Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja1")) & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                    Case 3
                        dttTarifaTienda = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & TextoLiteralSQL(Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja2")) & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                    Case 4
                        dttTarifaTienda = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & TextoLiteralSQL(Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNETRebaja3")) & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                End Select

                If Not dttTarifaTienda Is Nothing AndAlso dttTarifaTienda.Rows.Count > 0 Then

                    ' The tariff price is multiplied by the currency factor from TipoDeTarifa's
                    ' currency to the application currency, then rounded to the company's price
                    ' decimals. For example, 10 × 1.1 with 2 decimals gives 11.00.
                    PrecioDeTarifa = CType(Math.Round((dttTarifaTienda.Rows(0).Item("Precio") * Aplicacion.FactorCambioDeDivisa(TipoDeTarifa.Rows(0).Item("Divisa"), Aplicacion.strDivisa)), Parametros.General.Empresa.intDecimalesPrecio), Double)

                    ' Keeps the tariff-type row of the tariff that actually supplied the price.
                    ' The promotion check below reads its AplicarPromocion flag.
                    dttTiposDeTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & TextoLiteralSQL(dttTarifaTienda.Rows(0).Item("Tarifa")) & "'", False, True)

                Else

                    ' Fallback: reads the Tarifa of the customer whose code is on the store row,
                    ' then looks the article up in that tariff.
                    dttTarifaTienda = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & TextoLiteralSQL(VGSQL.ExecuteSQLScalar("SELECT Tarifa FROM Clientes WHERE CodigoDeCliente=" & Aplicacion.dttTienda.Rows(0).Item("CodigoDeCliente"), True)) & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)

                    If Not dttTarifaTienda Is Nothing AndAlso dttTarifaTienda.Rows.Count > 0 Then

                        PrecioDeTarifa = CType(Math.Round((dttTarifaTienda.Rows(0).Item("Precio") * Aplicacion.FactorCambioDeDivisa(TipoDeTarifa.Rows(0).Item("Divisa"), Aplicacion.strDivisa)), Parametros.General.Empresa.intDecimalesPrecio), Double)

                        dttTiposDeTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & TextoLiteralSQL(dttTarifaTienda.Rows(0).Item("Tarifa")) & "'", False, True)

                    Else
                        ' With no tariff row, the price is 0 and dttTiposDeTarifa stays Nothing,
                        ' so no promotion can apply later.
                        PrecioDeTarifa = 0
                    End If

                End If

            Else

                ' The hourly tariff switch is used only when it is configured and has rows.
                ' Otherwise the sale header's own tariff is used.
                If Parametros.Especiales.Configuracion.strCambioAutomaticoTarifa <> "" AndAlso Parametros.Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows.Count > 0 Then

                    strTarifaHora = Helpers.DAL.Rutinas.ObtenerTarifaHora(Cabecera.Rows(0).Item("Tarifa"))
                    dttTarifasArticulosHora = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & TextoLiteralSQL(strTarifaHora) & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                    If Not dttTarifasArticulosHora Is Nothing AndAlso dttTarifasArticulosHora.Rows.Count > 0 Then

                        Try
                            ' Any failure while converting or rounding gives a tariff price of 0
                            ' instead of stopping the whole calculation.
                            PrecioDeTarifa = RedondearDecimalesImporte(dttTarifasArticulosHora.Rows(0).Item("Precio") * Aplicacion.FactorCambioDeDivisa(TipoDeTarifa.Rows(0).Item("Divisa"), Aplicacion.strDivisa), Parametros.General.Empresa.intDecimalesPrecio)
                        Catch ex As Exception
                            PrecioDeTarifa = 0
                        End Try

                        dttTiposDeTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & TextoLiteralSQL(dttTarifasArticulosHora.Rows(0).Item("Tarifa")) & "'", False, True)

                    Else
                        PrecioDeTarifa = 0
                    End If

                Else

                    dttTarifaCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & TextoLiteralSQL(Cabecera.Rows(0).Item("Tarifa")) & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)

                    If Not dttTarifaCliente Is Nothing AndAlso dttTarifaCliente.Rows.Count > 0 Then

                        Try
                            PrecioDeTarifa = RedondearDecimalesImporte(dttTarifaCliente.Rows(0).Item("Precio") * Aplicacion.FactorCambioDeDivisa(TipoDeTarifa.Rows(0).Item("Divisa"), Aplicacion.strDivisa), Parametros.General.Empresa.intDecimalesPrecio)
                        Catch ex As Exception
                            PrecioDeTarifa = 0
                        End Try

                        dttTiposDeTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & TextoLiteralSQL(dttTarifaCliente.Rows(0).Item("Tarifa")) & "'", False, True)

                    Else
                        PrecioDeTarifa = 0
                    End If

                End If

            End If

            ' The article row supplies the groupings for the special-price filter and the
            ' promotion fields checked later. If it is missing, only the article-code condition is
            ' used.
            dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)

            ' Builds a shared WHERE fragment. The current date must fall within FechaInicio and
            ' FechaFin, and a null date leaves that end open. The date is converted with style
            ' 103. The row must also match the article code, or one of the article's groupings.
            ' The bracket opened before CodigoDeArticulo is closed after all the OR terms.
            strSQL2 = " (FechaInicio <= CONVERT(Datetime,'" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaInicio Is NULL) AND (FechaFin >= CONVERT(Datetime,'" & Aplicacion.ObtenerFecha(False) & "',103) Or FechaFin Is NULL) AND "
            strSQL2 = strSQL2 & "(Activa=1) AND (CodigoDeArticulo='" & Replace(sCodigoDeArticulo, "'", "''") & "'"
            If Not dttArticulos Is Nothing AndAlso dttArticulos.Rows.Count > 0 Then
                If dttArticulos.Rows(0).Item("Familia") IsNot DBNull.Value Then
                    If dttArticulos.Rows(0).Item("Familia") <> "" Then
                        ' A grouping row counts only when it has no article code, so
                        ' article-specific rows are never picked up through their family. For
                        ' example, Familia F1 adds: OR (Familia='F1' AND (CodigoDeArticulo is NULL
                        ' OR CodigoDeArticulo='')).
                        strSQL2 = strSQL2 & " OR (Familia='" & TelviZa.Helpers.SQL.Quote(dttArticulos.Rows(0).Item("Familia")) & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))"
                    End If
                End If
                If dttArticulos.Rows(0).Item("Subfamilia") IsNot DBNull.Value Then
                    If dttArticulos.Rows(0).Item("Subfamilia") <> "" Then
                        strSQL2 = strSQL2 & " OR (SubFamilia='" & TelviZa.Helpers.SQL.Quote(dttArticulos.Rows(0).Item("Subfamilia")) & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))"
                    End If
                End If
                If dttArticulos.Rows(0).Item("Fabricante") IsNot DBNull.Value Then
                    If dttArticulos.Rows(0).Item("Fabricante") <> "" Then
                        strSQL2 = strSQL2 & " OR (Fabricante='" & TelviZa.Helpers.SQL.Quote(dttArticulos.Rows(0).Item("Fabricante")) & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))"
                    End If
                End If
                If dttArticulos.Rows(0).Item("Marca") IsNot DBNull.Value Then
                    If dttArticulos.Rows(0).Item("Marca") <> "" Then
                        strSQL2 = strSQL2 & " OR (Marca='" & TelviZa.Helpers.SQL.Quote(dttArticulos.Rows(0).Item("Marca")) & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))"
                    End If
                End If
                If dttArticulos.Rows(0).Item("Temporada") IsNot DBNull.Value Then
                    ' Like the other groupings, Temporada is added only when it is not null and
                    ' not empty.
                    If dttArticulos.Rows(0).Item("Temporada") <> "" Then
                        strSQL2 = strSQL2 & " OR (Temporada='" & TelviZa.Helpers.SQL.Quote(dttArticulos.Rows(0).Item("Temporada")) & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))"
                    End If
                End If
            End If
            ' Closes the bracket opened with CodigoDeArticulo, so the OR terms stay grouped apart
            ' from the date and Activa conditions.
            strSQL2 = strSQL2 & ")"
            ' The special-price queries use the fragment without the Activa=1 condition. Only the
            ' date range and the article or grouping match filter those rows.
            strPermanente = Replace(strSQL2, "(Activa=1) AND", "")

            ' The TOP syntax depends on blnSQLCompac; both forms return a single row.
            If Not Aplicacion.blnSQLCompac Then
                strSQL = "SELECT TOP 1 ClientesPreciosEscalado.* FROM ClientesPreciosEscalado INNER JOIN TiposDePromocion ON "
            Else
                strSQL = "SELECT TOP (1) ClientesPreciosEscalado.* FROM ClientesPreciosEscalado INNER JOIN TiposDePromocion ON "
            End If
            strSQL = strSQL & " ClientesPreciosEscalado.TipoPromocion = TiposDePromocion.TipoPromocion"

            ' Customer-specific special prices are tried first. Ordering by TiposDePromocion.Orden
            ' means the type with the lowest Orden wins.
            strSQL = strSQL & " WHERE CodigoDeCliente=" & Cliente.Rows(0).Item("CodigoDeCliente") & " AND " & strPermanente
            strSQL = strSQL & " ORDER BY TiposDePromocion.Orden"
            dttPromocionesPeriodoEscalado = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            ' Special prices for the customer type are looked up only when the customer has none
            ' of their own.
            If dttPromocionesPeriodoEscalado.Rows.Count = 0 Then
                If Not Aplicacion.blnSQLCompac Then
                    strSQL = "SELECT TOP 1 ClientesPreciosEscalado.* FROM ClientesPreciosEscalado INNER JOIN TiposDePromocion ON "
                Else
                    strSQL = "SELECT TOP (1) ClientesPreciosEscalado.* FROM ClientesPreciosEscalado INNER JOIN TiposDePromocion ON "
                End If
                strSQL = strSQL & " ClientesPreciosEscalado.TipoPromocion = TiposDePromocion.TipoPromocion"
                strSQL = strSQL & " WHERE TipoDeCliente='" & TextoLiteralSQL(Cliente.Rows(0).Item("TipoDeCliente")) & "' AND " & strPermanente
                strSQL = strSQL & " ORDER BY TiposDePromocion.Orden"
                dttPromocionesPeriodoEscalado = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            End If

            If dttPromocionesPeriodoEscalado.Rows.Count > 0 Then

                With dttPromocionesPeriodoEscalado

                    ' AP takes the stored net price. The discount types apply PorDto to the tariff
                    ' price, for example tariff 20 with 15% gives 20 − 3 = 17. Any other type
                    ' leaves PrecioEspecial at -1.
                    Select Case .Rows(0).Item("TipoPromocion").ToString
                        Case "AP"
                            PrecioEspecial = .Rows(0).Item("PrecioNeto")
                        Case "AD", "FD", "MAD", "SFD", "TD", "TED", "FAD"
                            If .Rows(0).Item("PorDto") Is DBNull.Value Then
                                ' A null PorDto is written back into the row as 0, so the
                                ' arithmetic below does not meet DBNull.
                                .Rows(0).Item("PorDto") = 0
                            End If
                            ' The percentage is rounded with the currency decimals, but the price
                            ' uses the company's DecimalesPrecio column.
                            PorDtoPrecioEspecial = RedondearDecimalesImporte(.Rows(0).Item("PorDto"), Aplicacion.intDecimalesDivisa)
                            PrecioEspecial = RedondearDecimalesImporte(PrecioDeTarifa - (PrecioDeTarifa * .Rows(0).Item("PorDto") / 100), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesPrecio"))
                    End Select

                End With

            End If

            'Buscamos la clave de si interesa aplicar el mejor precio de las promos o precios especiales
            strSQL = "SELECT Valor FROM EmpresaParametros WHERE Seccion='Ventas' AND Clave='AplicarMejorPrecioPromocionesPreciosEspeciales'"
            ' The returned value is compared as text: "N" and "S" are the two values tested below.
            strAplicarMejorPrecioPromocionesPreciosEspeciales = VGSQL.ExecuteSQLScalar(strSQL, True)

            ' The promotion is looked up when no special price was found. If one was found, it is
            ' looked up only when the key is "S", so both prices can be compared.
            If PrecioEspecial = -1 OrElse (PrecioEspecial <> -1 AndAlso strAplicarMejorPrecioPromocionesPreciosEspeciales = "S") Then

                ' The article must be flagged EnOferta and carry both promotion fields. The
                ' store's Promociones text must contain the code, not as part of a longer code.
                If (Not dttArticulos Is Nothing AndAlso dttArticulos.Rows.Count > 0) _
                    AndAlso dttArticulos.Rows(0).Item("EnOferta") _
                    AndAlso Not dttArticulos.Rows(0).Item("TipoPromocion") Is DBNull.Value _
                    AndAlso Not dttArticulos.Rows(0).Item("CodigoPromocion") Is DBNull.Value _
                    AndAlso Not Aplicacion.dttTienda.Rows(0).Item("Promociones") Is DBNull.Value _
                    AndAlso ContieneCodigoPromocion(CStr(Aplicacion.dttTienda.Rows(0).Item("Promociones")), CStr(dttArticulos.Rows(0).Item("CodigoPromocion"))) Then

                    ' The promotion applies only if the tariff type that supplied the price has
                    ' AplicarPromocion set. Without a tariff row, this test fails.
                    If (Not dttTiposDeTarifa Is Nothing AndAlso dttTiposDeTarifa.Rows.Count > 0) _
                        AndAlso VGSQL.ExecuteSQLScalar("SELECT AplicarPromocion FROM TiposDeTarifa WHERE Tarifa='" & TextoLiteralSQL(dttTiposDeTarifa.Rows(0).Item("Tarifa")) & "'", True) Then

                        ' Picks the PromocionesEscalado filter that matches the promotion type.
                        ' AP, AD, TD and any unlisted type match on the article code. The others
                        ' match on the article's own grouping value.
                        Select Case dttArticulos.Rows(0).Item("TipoPromocion")

                            Case "AP", "AD"
                                strSQL = "CodigoDeArticulo=N'" & Replace(dttArticulos.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "' AND CodigoPromocion='" & TextoLiteralSQL(dttArticulos.Rows(0).Item("CodigoPromocion")) & "'"
                            Case "FAD"
                                strSQL = "Fabricante='" & TextoLiteralSQL(dttArticulos.Rows(0).Item("Fabricante")) & "' AND CodigoPromocion='" & TextoLiteralSQL(dttArticulos.Rows(0).Item("CodigoPromocion")) & "'"
                            Case "FD"
                                strSQL = "Familia='" & TextoLiteralSQL(dttArticulos.Rows(0).Item("Familia")) & "' AND CodigoPromocion='" & TextoLiteralSQL(dttArticulos.Rows(0).Item("CodigoPromocion")) & "'"
                            Case "MAD"
                                strSQL = "Marca='" & TextoLiteralSQL(dttArticulos.Rows(0).Item("Marca")) & "' AND CodigoPromocion='" & TextoLiteralSQL(dttArticulos.Rows(0).Item("CodigoPromocion")) & "'"
                            Case "SFD"
                                strSQL = "SubFamilia='" & TextoLiteralSQL(dttArticulos.Rows(0).Item("Subfamilia")) & "' AND CodigoPromocion='" & TextoLiteralSQL(dttArticulos.Rows(0).Item("CodigoPromocion")) & "'"
                            Case "TED"
                                strSQL = "Temporada='" & TextoLiteralSQL(dttArticulos.Rows(0).Item("Temporada")) & "' AND CodigoPromocion='" & TextoLiteralSQL(dttArticulos.Rows(0).Item("CodigoPromocion")) & "'"
                            Case Else
                                strSQL = "CodigoDeArticulo=N'" & Replace(dttArticulos.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "' AND CodigoPromocion='" & TextoLiteralSQL(dttArticulos.Rows(0).Item("CodigoPromocion")) & "'"
                        End Select
                        ' The promotion header must exist, be Activa and not Finalizada, and the
                        ' current date must fall inside its optional date range. Otherwise
                        ' dttPromocionesEscalado stays Nothing.
                        dttPromociones = VGSQL.ExecuteSQL2DT("SELECT * FROM Promociones WHERE CodigoPromocion='" & TextoLiteralSQL(dttArticulos.Rows(0).Item("CodigoPromocion")) & "'", False, True)
                        If Not dttPromociones Is Nothing AndAlso dttPromociones.Rows.Count > 0 AndAlso dttPromociones.Rows(0).Item("Activa") AndAlso Not dttPromociones.Rows(0).Item("Finalizada") Then
                            If (dttPromociones.Rows(0).Item("FechaInicio") Is DBNull.Value OrElse dttPromociones.Rows(0).Item("FechaInicio") <= Aplicacion.ObtenerFecha(False)) AndAlso (dttPromociones.Rows(0).Item("FechaFin") Is DBNull.Value OrElse dttPromociones.Rows(0).Item("FechaFin") >= Aplicacion.ObtenerFecha(False)) Then
                                dttPromocionesEscalado = VGSQL.ExecuteSQL2DT("SELECT * FROM PromocionesEscalado WHERE " & strSQL, False, True)
                            End If
                        End If
                        ' The first row returned is used, with no ordering applied.
                        If Not dttPromocionesEscalado Is Nothing AndAlso dttPromocionesEscalado.Rows.Count > 0 Then
                            Select Case dttArticulos.Rows(0).Item("TipoPromocion")
                                Case "AP"
                                    PrecioPromocion = dttPromocionesEscalado.Rows(0).Item("PrecioNeto")
                                Case "AD", "FD", "MAD", "SFD", "TD", "TED", "FAD"
                                    If dttPromocionesEscalado.Rows(0).Item("PorDto") Is DBNull.Value Then
                                        dttPromocionesEscalado.Rows(0).Item("PorDto") = 0
                                    End If
                                    PorDtoPromocion = RedondearDecimalesImporte(dttPromocionesEscalado.Rows(0).Item("PorDto"), Aplicacion.intDecimalesDivisa)
                                    ' This works like the special price. For example, tariff 20
                                    ' with PorDto 10 gives a promotion price of 18.
                                    PrecioPromocion = RedondearDecimalesImporte(PrecioDeTarifa - (PrecioDeTarifa * dttPromocionesEscalado.Rows(0).Item("PorDto") / 100), Parametros.General.Empresa.intDecimalesPrecio)
                            End Select
                        End If
                    End If
                End If
            End If

            ' With "N", the priority is fixed: special price, then promotion, then tariff. A value
            ' of 0 counts as absent in this branch. Any value other than "N" takes the best-price
            ' comparison below.
            If strAplicarMejorPrecioPromocionesPreciosEspeciales = "N" Then

                If (PrecioEspecial <> 0 AndAlso PrecioEspecial <> -1) Then

                    ' For a percentage, the return is the tariff price and PorDescuento carries
                    ' the percentage. dblPrecio holds the net price. For example, tariff 20 with
                    ' 15% returns 20, PorDescuento 15 and dblPrecio 17.
                    If PorDtoPrecioEspecial > 0 Then

                        PrecioAnterior = PrecioDeTarifa
                        PorDescuento = PorDtoPrecioEspecial
                        dblPrecio = PrecioAnterior - (PrecioAnterior / 100 * PorDtoPrecioEspecial)

                    Else

                        ' For a net price, that price is returned and PorDescuento keeps the
                        ' customer's Descuento1.
                        PrecioAnterior = PrecioEspecial
                        dblPrecio = PrecioAnterior

                    End If

                Else

                    If (PrecioPromocion <> 0 AndAlso PrecioPromocion <> -1) Then

                        If PorDtoPromocion > 0 Then

                            PrecioAnterior = PrecioDeTarifa
                            PorDescuento = PorDtoPromocion
                            dblPrecio = PrecioAnterior - (PrecioAnterior / 100 * PorDtoPromocion)

                        Else

                            PrecioAnterior = PrecioPromocion
                            dblPrecio = PrecioAnterior

                        End If

                    Else

                        ' With no special price or promotion, the tariff price is returned.
                        PrecioAnterior = PrecioDeTarifa
                        dblPrecio = PrecioAnterior

                    End If

                End If

            Else

                ' -1 marks that no candidate has been chosen yet. Unlike the "N" branch, a special
                ' price of 0 counts as a candidate here.
                PrecioAnterior = -1

                If PrecioEspecial <> -1 Then

                    If PorDtoPrecioEspecial > 0 Then

                        PrecioAnterior = PrecioDeTarifa
                        PorDescuento = PorDtoPrecioEspecial
                        dblPrecio = PrecioAnterior - (PrecioAnterior / 100 * PorDtoPrecioEspecial)

                    Else

                        PrecioAnterior = PrecioEspecial
                        dblPrecio = PrecioAnterior

                    End If

                End If

                If (PrecioPromocion <> -1) Then

                    If PrecioAnterior = -1 Then

                        If PorDtoPromocion > 0 Then

                            PrecioAnterior = PrecioDeTarifa
                            PorDescuento = PorDtoPromocion
                            dblPrecio = PrecioAnterior - (PrecioAnterior / 100 * PorDtoPromocion)

                        Else

                            PrecioAnterior = PrecioPromocion
                            dblPrecio = PrecioAnterior

                        End If

                    Else

                        ' Compares net prices. For example, a special price of 17 (15% off 20)
                        ' against an AP promotion of 16 chooses the promotion.
                        If PrecioPromocion < dblPrecio Then

                            If PorDtoPromocion > 0 Then

                                PrecioAnterior = PrecioDeTarifa
                                PorDescuento = PorDtoPromocion
                                dblPrecio = PrecioAnterior - (PrecioAnterior / 100 * PorDtoPromocion)

                            Else

                                PrecioAnterior = PrecioPromocion
                                dblPrecio = PrecioAnterior
                                ' Only this path clears PorDescuento. The other net-price paths
                                ' leave the customer's Descuento1 in place.
                                PorDescuento = 0

                            End If

                        End If

                    End If

                End If

                ' If the tariff is cheaper than the chosen net price, the tariff price is returned
                ' instead, for example AP 25 against tariff 20 gives 20. PorDescuento is left as
                ' it was.
                If PrecioAnterior <> -1 Then

                    If PrecioDeTarifa < dblPrecio Then

                        PrecioAnterior = PrecioDeTarifa

                    End If

                Else

                    ' With no candidate at all, the tariff price is returned.
                    PrecioAnterior = PrecioDeTarifa

                End If

            End If


            ' Last step: the customer's Descuento1 applied to the tariff price is compared with
            ' the chosen price less PorDescuento. The customer discount wins only if it is
            ' strictly cheaper.
            If (Not Cliente.Rows(0).Item("Descuento1") Is DBNull.Value) _
                AndAlso Cliente.Rows(0).Item("Descuento1") > 0 Then

                ' For example, tariff 20 with Descuento1 10 gives 18. The chosen AP 19 with
                ' PorDescuento cleared to 0 gives 19, so the tariff and the 10% discount win.
                If PrecioDeTarifa - (PrecioDeTarifa / 100 * Cliente.Rows(0).Item("Descuento1")) < (PrecioAnterior - (PrecioAnterior / 100 * PorDescuento)) Then
                    PorDescuento = Cliente.Rows(0).Item("Descuento1")
                    PrecioAnterior = PrecioDeTarifa
                End If

            End If

            ComprobarPrecioEspecialPromocion = PrecioAnterior

        Catch ex As Exception
            ' The message carries the prefix ComprobarPrecioTarifa, and the caller receives 0.
            MsgBox("ComprobarPrecioTarifa-> " & ex.Message)
        End Try

    End Function

End Class
