' Works out which promotion applies to an article in the current sale, turns it on in the sale's
' promotion flags, and hands back the promotion type and code. The search goes in a fixed order:
' scaled prices for this client, then for the client's type, then the article's own promotion if
' the shop and tariff allow it. A configured list of gift families can then override the result.
' The file also has the half-up rounding used for amounts, the collection of kitchen lines to
' cancel, and a stock lookup that prefers the web service and falls back to the local database.
Imports TelviZa.Helpers.SQL
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Runtime.InteropServices
Imports System.Printing
Imports DevExpress.XtraEditors

Partial Public Class Venta

    ''' <summary>
    ''' Returns the upper-cased promotion type, or an empty string when the article does not exist.
    ''' It fills sArticuloRegalo only for CR/CRX promotions, and sets sCodigoPromocion from the
    ''' article's own CodigoPromocion. Side effect: it turns on the matching PromocionGlobal* flag,
    ''' and nothing here turns those flags off again.
    ''' </summary>
    Function ObtenerPromocion(ByVal sArticulo As String, Optional ByRef sArticuloRegalo As String = "", Optional ByRef sCodigoPromocion As String = "") As String
        Dim dtrArticulos As DataTable = Nothing, dtrPromociones As DataTable, sTipoPromocion, sSQL, sSQLArt, sSQLTemp As String
        Dim dtrPromocionesXDeClientes As DataTable

        sSQL = ""
        sTipoPromocion = ""
        sCodigoPromocion = ""
        Try
            ' An unknown article returns at once, so no flag is set and sCodigoPromocion stays
            ' empty.
            dtrArticulos = ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", False, True)
            If dtrArticulos Is Nothing OrElse dtrArticulos.Rows.Count = 0 Then
                Return ""
            Else
                ' Dates are read with SQL Server style 103 (day/month/year). A NULL start or end
                ' date leaves that side of the validity window open.
                sSQLTemp = " (FechaInicio <= CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaInicio Is NULL) AND (FechaFin >= CONVERT(Datetime,'" & ObtenerFecha(False) & "',103) Or FechaFin Is NULL) AND "
                sSQLArt = sSQLTemp & " (Activa=1) AND (CodigoDeArticulo='" & Replace(sArticulo, "'", "''") & "'"
                ' A promotion matches the exact article, or any of its family, subfamily,
                ' manufacturer, brand or season. Those broader rows count only when they have no
                ' article code of their own. Empty or NULL classification values add no condition.
                If dtrArticulos.Rows(0)("Familia") IsNot DBNull.Value AndAlso dtrArticulos.Rows(0)("Familia") <> "" Then sSQLArt += " OR (Familia='" & Quote(dtrArticulos.Rows(0)("Familia")) & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))"
                If dtrArticulos.Rows(0)("Subfamilia") IsNot DBNull.Value AndAlso dtrArticulos.Rows(0)("Subfamilia") <> "" Then sSQLArt += " OR (SubFamilia='" & Quote(dtrArticulos.Rows(0)("Subfamilia")) & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))"
                If dtrArticulos.Rows(0)("Fabricante") IsNot DBNull.Value AndAlso dtrArticulos.Rows(0)("Fabricante") <> "" Then sSQLArt += " OR (Fabricante='" & Quote(dtrArticulos.Rows(0)("Fabricante")) & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))"
                If dtrArticulos.Rows(0)("Marca") IsNot DBNull.Value AndAlso dtrArticulos.Rows(0)("Marca") <> "" Then sSQLArt += " OR (Marca='" & Quote(dtrArticulos.Rows(0)("Marca")) & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))"
                If dtrArticulos.Rows(0)("Temporada") IsNot DBNull.Value AndAlso dtrArticulos.Rows(0)("Temporada") <> "" Then sSQLArt += " OR (Temporada='" & Quote(dtrArticulos.Rows(0)("Temporada")) & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))"
                sSQLArt = sSQLArt & ")"
                ' The client queries below reuse the same filter, but with the Activa=1 condition
                ' taken out.
                sSQLTemp = Replace(sSQLArt, "(Activa=1) AND", "")

                ' Miramos si tenemos el artículo como de precios escalados o si su familia o subfamilia lo tienen asignado.
                If Not blnSQLCompac Then
                    ' The two branches differ only in the TOP syntax. Either way, ORDER BY
                    ' TiposDePromocion.Orden picks the lowest-ordered promotion type when several
                    ' rows match.
                    sSQL = "SELECT TOP 1 ClientesPreciosEscalado.* FROM ClientesPreciosEscalado INNER JOIN TiposDePromocion ON "
                Else
                    sSQL = "SELECT TOP (1) ClientesPreciosEscalado.* FROM ClientesPreciosEscalado INNER JOIN TiposDePromocion ON "
                End If
                sSQL &= " ClientesPreciosEscalado.TipoPromocion = TiposDePromocion.TipoPromocion"
                sSQL &= " WHERE CodigoDeCliente=" & Cliente.Rows(0)("CodigoDeCliente") & " AND " & sSQLTemp
                sSQL &= " ORDER BY TiposDePromocion.Orden"
                dtrPromociones = ExecuteSQL2DT(sSQL, False, True)
                ' The client type is checked only when the client itself has no scaled-price
                ' match, so a per-client row always wins.
                If dtrPromociones.Rows.Count = 0 Then
                    ' Miramos si tenemos el tipo de cliente con el artículo y promoción por tipo de cliente
                    If Not blnSQLCompac Then
                        sSQL = "SELECT TOP 1 ClientesPreciosEscalado.* FROM ClientesPreciosEscalado INNER JOIN TiposDePromocion ON "
                    Else
                        sSQL = "SELECT TOP (1) ClientesPreciosEscalado.* FROM ClientesPreciosEscalado INNER JOIN TiposDePromocion ON "
                    End If
                    sSQL &= " ClientesPreciosEscalado.TipoPromocion = TiposDePromocion.TipoPromocion"
                    sSQL &= " WHERE TipoDeCliente='" & Replace(Cliente.Rows(0)("TipoDeCliente").ToString, "'", "''") & "' AND " & sSQLTemp
                    sSQL &= " ORDER BY TiposDePromocion.Orden"
                    dtrPromociones = ExecuteSQL2DT(sSQL, False, True)
                End If

                ' A match from either scaled-price query takes priority. The article's own
                ' promotion below is looked at only when neither query found anything.
                If dtrPromociones.Rows.Count > 0 Then
                    ' ok, tiene artículo promocional escalado
                    sTipoPromocion = dtrPromociones.Rows(0)("TipoPromocion").ToString.ToUpper
                    If sTipoPromocion = "CR" OrElse sTipoPromocion = "CRX" Then sArticuloRegalo = IIf(dtrPromociones.Rows(0)("CodigoDeArticuloRegalo") Is DBNull.Value, "", dtrPromociones.Rows(0)("CodigoDeArticuloRegalo"))
                Else
                    ' Miramos si la promoción de ese artículo es global
                    dtrPromocionesXDeClientes = ExecuteSQL2DT("SELECT * FROM Promociones WHERE CodigoPromocion='" & Replace(dtrArticulos.Rows(0)("CodigoPromocion").ToString, "'", "''") & "'", False, True)
                    ' The article's promotion counts only when every one of these holds: the
                    ' tariff allows promotions, the article is on offer, the promotion exists and
                    ' is active and not finished, and its code is among the shop's Promociones.
                    If TipoDeTarifa.Rows(0)("AplicarPromocion") AndAlso dtrArticulos.Rows(0)("EnOferta") AndAlso Not dtrPromocionesXDeClientes Is Nothing AndAlso (dtrPromocionesXDeClientes.Rows.Count > 0) AndAlso dtrPromocionesXDeClientes.Rows(0)("Activa") AndAlso (Not dtrPromocionesXDeClientes.Rows(0)("Finalizada")) AndAlso Not dttTienda.Rows(0)("Promociones") Is DBNull.Value AndAlso ContieneCodigoPromocion(CStr(dttTienda.Rows(0)("Promociones")), CStr(dtrArticulos.Rows(0)("CodigoPromocion"))) Then
                        ' The type comes from the article row and is not yet upper-cased. So this
                        ' CR/CRX test is case-sensitive, unlike the later Select Case.
                        sTipoPromocion = ExecuteSQLScalar("SELECT TipoPromocion FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", True)
                        ' The gift article is read from PromocionesEscalado rows that match both
                        ' this article and its current promotion code.
                        If sTipoPromocion = "CR" OrElse sTipoPromocion = "CRX" Then
                            sSQL = "SELECT CodigoDeArticuloRegalo FROM PromocionesEscalado INNER JOIN Articulos ON PromocionesEscalado.CodigoDeArticulo=Articulos.CodigoDeArticulo"
                            sSQL &= " AND PromocionesEscalado.CodigoPromocion = Articulos.CodigoPromocion"
                            sSQL &= " AND Articulos.CodigoPromocion='" & Replace(Convert.ToString(ExecuteSQLScalar("SELECT CodigoPromocion FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", True)), "'", "''") & "'"
                            sSQL &= " AND Articulos.CodigoDeArticulo='" & Replace(sArticulo, "'", "''") & "'"
                            dtrPromociones = ExecuteSQL2DT(sSQL, False, True)
                            If Not dtrPromociones Is Nothing AndAlso dtrPromociones.Rows.Count > 0 Then sArticuloRegalo = IIf(dtrPromociones.Rows(0)("CodigoDeArticuloRegalo") Is DBNull.Value, "", dtrPromociones.Rows(0)("CodigoDeArticuloRegalo"))
                        End If
                    End If
                End If

                ' The gift-family setting is a comma-separated list of families, and it overrides
                ' any type found above. The article's family must match an entry exactly. When
                ' families are grouped, every match becomes FRGLOBAL; otherwise the family is
                ' appended, so family Ropa gives FRRopa.
                If Parametros.Especiales.Familias.strPromocionFamiliaRegalo <> "" Then
                    Dim FR As String() = Split(Parametros.Especiales.Familias.strPromocionFamiliaRegalo, ",")
                    For intContador As Integer = 0 To UBound(FR)
                        If FR(intContador).ToString = dtrArticulos.Rows(0)("Familia") Then
                            If Parametros.Especiales.Familias.blnAgruparPromocionFamiliaRegalo Then
                                sTipoPromocion = "FRGLOBAL"
                            Else
                                sTipoPromocion = "FR" & dtrArticulos.Rows(0)("Familia")
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' After an error the message shows the last SQL built. Execution then goes on to the
            ' flag block with whatever type had been resolved by that point.
            MsgBox("Error Obteniendo promocion: " & ex.Message & " -> " & sSQL)
        End Try
        Try
            sTipoPromocion = sTipoPromocion.ToUpper
            Dim FamiliaText As String = ""
            If Not dtrArticulos Is Nothing AndAlso dtrArticulos.Rows.Count > 0 AndAlso dtrArticulos.Rows(0)("Familia") IsNot DBNull.Value Then
                FamiliaText = dtrArticulos.Rows(0)("Familia").ToUpper()
            End If
            ' Each recognised type switches on one sale-level flag. Unrecognised types, and an
            ' empty type, set nothing but are still returned.
            Select Case sTipoPromocion.ToUpper
                Case "APU"
                    PromocionGlobalAPU = True
                Case "AXB"
                    PromocionGlobalAxB = True
                Case "ADB"
                    PromocionGlobalADB = True
                Case "CD"
                    PromocionGlobalCD = True
                Case "CDD"
                    PromocionGlobalCDD = True
                Case "CP"
                    PromocionGlobalCP = True
                Case "CR"
                    PromocionGlobalCR = True
                Case "ID"
                    PromocionGlobalID = True
                Case "IP"
                    PromocionGlobalIP = True
                Case "TD"
                    PromocionGlobalTD = True
                ' The FR case label is built at run time so it matches the upper-cased FR+family
                ' type. In grouped mode it matches FRGLOBAL instead.
                Case "FR" & IIf(Parametros.Especiales.Familias.blnAgruparPromocionFamiliaRegalo, "GLOBAL", FamiliaText)
                    ' PromocionGlobalFRFamilias builds up a comma-separated list of upper-cased
                    ' families with no duplicates. For example, "ROPA" plus an article from
                    ' Calzado gives "ROPA,CALZADO", and a second Calzado article leaves it
                    ' unchanged. In grouped mode the list is just "GLOBAL".
                    If PromocionGlobalFRFamilias <> "" Then
                        Dim FamiliaExiste As Boolean = False
                        If Parametros.Especiales.Familias.blnAgruparPromocionFamiliaRegalo Then
                            FamiliaExiste = True
                        Else
                            Dim Familias As String() = Split(PromocionGlobalFRFamilias, ",")
                            For i As Int32 = 0 To UBound(Familias)
                                If FamiliaText = Familias(i) Then
                                    FamiliaExiste = True
                                    Exit For
                                End If
                            Next
                        End If
                        If Not FamiliaExiste Then PromocionGlobalFRFamilias &= "," & dtrArticulos.Rows(0)("Familia").ToUpper
                    Else
                        PromocionGlobalFRFamilias = IIf(Parametros.Especiales.Familias.blnAgruparPromocionFamiliaRegalo, "GLOBAL", dtrArticulos.Rows(0)("Familia").ToUpper)
                    End If
                    PromocionGlobalFR = True
                Case "CPX"
                    PromocionGlobalCPX = True
                Case "CDX"
                    PromocionGlobalCDX = True
                Case "CRX"
                    PromocionGlobalCRX = True
                Case "RBX"
                    PromocionGlobalRBX = True
                Case "ABPX"
                    PromocionGlobalABPX = True
                Case "RBXN"
                    PromocionGlobalRBXn = True
                Case "CPN"
                    PromocionGlobalCPN = True
                Case "CPNX"
                    PromocionGlobalCPNX = True
            End Select
            ' The promotion code is reported even when no promotion type applied.
            If dtrArticulos Is Nothing = False AndAlso dtrArticulos.Rows.Count > 0 AndAlso dtrArticulos.Rows(0)("CodigoPromocion") IsNot DBNull.Value Then
                sCodigoPromocion = dtrArticulos.Rows(0)("CodigoPromocion").ToUpper
            Else
                sCodigoPromocion = ""
            End If
            Return sTipoPromocion.ToUpper

        Catch ex As Exception
            ' Any failure while setting flags yields an empty type, even though some flags may
            ' already be set.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Amount = tariff price × quantity, rounded to the company's price decimals. For example,
    ''' 1.0625 × 2 = 2.125 gives 2.13 with 2 decimals.
    ''' </summary>
    Function ObtenerImportePVP(ByVal sArticulo As String, ByVal dCantidad As Double) As Double

        Dim dPrecio, dblImportePVP As Double

        dblImportePVP = 0

        ' Tariff argument 0 is passed as is to the shared price routine.
        dPrecio = CynoRex.TPV.Net.Helpers.DAL.Rutinas.PrecioTarifa(sArticulo, 0)

        dblImportePVP = dPrecio * dCantidad
        dblImportePVP = RedondearDecimalesImporte(dblImportePVP)

        Return dblImportePVP

    End Function

    ''' <summary>
    ''' Rounds half away from zero to iDecimales places. It does this by looking only at the first
    ''' digit beyond them, after an initial rounding to 5 decimals.
    ''' </summary>
    Public Shared Function RedondearDecimalesImporte(ByVal dblImporte As Double, Optional ByVal iDecimales As Integer = -1) As Double

        ' -1 means use the company's price decimals.
        If iDecimales = -1 Then iDecimales = Parametros.General.Empresa.intDecimalesPrecio

        ' Arriba para que no ZOQUEE
        dblImporte = Math.Round(dblImporte, 5)

        Dim dblImporteAbsoluto As Double
        Dim bEsNegativo As Boolean
        Dim sDecimales As String
        Dim dblParteEntera As Double

        dblImporteAbsoluto = Math.Abs(dblImporte)

        bEsNegativo = dblImporte < 0

        ' Despite its name, dblParteEntera holds the fractional part of the absolute value.
        dblParteEntera = Math.Round(dblImporteAbsoluto - Int(dblImporteAbsoluto), 5)

        ' Keeps "0", the separator and iDecimales+1 digits, padded with zeros. Example: 2.125 with
        ' 2 decimals gives "0.125". With 1.2349 it gives "0.234", so later digits are dropped
        ' before rounding.
        sDecimales = Mid(dblParteEntera.ToString("0.00000"), 1, InStr(Math.Round(dblImporteAbsoluto - Int(dblImporteAbsoluto), 5).ToString("0.00000"), sSeparadorDecimales) + iDecimales + 1).PadRight(iDecimales + 3, "0")

        ' The digit just past the kept decimals is tested. A 5 is turned into 6 so that
        ' Math.Round, which rounds halves to even by default, rounds up: "0.125" becomes "0.126",
        ' and 2 + 0.126 rounds to 2.13.
        If sDecimales.Length > 1 AndAlso InStr(sDecimales, sSeparadorDecimales) > 0 AndAlso Mid(sDecimales, InStr(sDecimales, sSeparadorDecimales) + 1 + iDecimales) = "5" Then
            sDecimales = Mid(sDecimales, 1, sDecimales.Length - 1) & "6"
            dblImporte = Int(dblImporteAbsoluto) + sDecimales
            dblImporte = Math.Round(dblImporte, iDecimales)
        Else
            ' The string is turned back into a number by implicit conversion and added to the
            ' integer part.
            dblImporte = Math.Round(Int(dblImporteAbsoluto) + sDecimales, iDecimales)
        End If

        ' The sign is restored only at the end, so negatives mirror positives: -2.125 becomes
        ' -2.13.
        If bEsNegativo Then dblImporte = dblImporte * -1

        Return dblImporte

    End Function

    ''' <summary>
    ''' Copies lines already printed in the kitchen into LineasAnulacion. With Contador = -1 it
    ''' copies all of them; otherwise it copies only the first printed line with that counter.
    ''' </summary>
    Public Function AnulacionCocina(Optional ByVal Contador As Integer = -1) As Boolean

        ' Clone copies the columns of Lineas but none of its rows. The table is kept between
        ' calls, and nothing here clears it or skips lines that were already imported.
        If LineasAnulacion Is Nothing Then LineasAnulacion = Lineas.Clone

        For Each Linea As DataRow In Lineas.Rows
            If Contador = -1 Then
                If CBool(Linea("ImpresoCocina")) = True Then
                    LineasAnulacion.ImportRow(Linea)
                End If
            Else
                If CBool(Linea("Contador") = Contador) AndAlso CBool(Linea("ImpresoCocina")) = True Then
                    LineasAnulacion.ImportRow(Linea)
                    Exit For
                End If
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns StockReal for one warehouse when lAlmacen &gt; 0. For 0 or a negative value it
    ''' returns the sum over all warehouses.
    ''' </summary>
    Public Function ObtenerStock(ByVal sArticulo As String, Optional ByVal lAlmacen As Integer = 0) As Double
        Dim sSQL As String, sRetorno As String = ""
        If lAlmacen > 0 Then
            sSQL = "SELECT StockReal FROM Stocks WHERE Almacen={0} AND CodigoDeArticulo='{1}'"
            sSQL = String.Format(sSQL, lAlmacen, Replace(sArticulo, "'", "''"))
        Else
            sSQL = "SELECT SUM(StockReal) FROM Stocks WHERE CodigoDeArticulo='{0}'"
            sSQL = String.Format(sSQL, Replace(sArticulo, "'", "''"))
        End If

        ' The web service is used only when it is enabled globally and the shop has OnlineStocks
        ' set. Otherwise the local database answers.
        If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineStocks") Then
            Try
                sRetorno = WS.ObtenerValor(iOfficeClienteID, sSQL)
                blnDesactivadosWS = False
            Catch ex As Exception
                ' I18N: Sustituimos mensaje por literal de traduccion
                If sRetorno Is Nothing Then
                    ErrorHandler("Error de Credenciales en WS " & ex.Message, SeveridadError.Informacion)
                Else
                    ' The warning appears only on the first failure. blnDesactivadosWS stays True
                    ' until a successful service call resets it. The value is then taken from the
                    ' local database.
                    If Not blnDesactivadosWS Then XtraMessageBox.Show(CadenaTraducida("Generico", "msg_ErrorWS", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    sRetorno = ExecuteSQLScalar(sSQL, True)
                End If
                blnDesactivadosWS = True
            End Try

        Else
            sRetorno = ExecuteSQLScalar(sSQL, True)
        End If
        ' A missing result becomes 0. The string result is converted implicitly to Double on
        ' return.
        If sRetorno Is Nothing Then sRetorno = 0
        Return sRetorno

    End Function

End Class
