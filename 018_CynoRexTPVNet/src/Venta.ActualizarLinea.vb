' Keeps the sale lines held in the Lineas table in step with the catalogue and the current price
' list. One ActualizaLinea overload rewrites a whole line from values it is given. The other sets
' a single column, or turns a typed or scanned code into an article. Both look the row up by
' Contador, reject articles hidden from the till, may fold the line into an existing line for the
' same article, then recompute promotion, amounts and ImportePVP, call AcceptChanges and hand the
' row to GuardaLineaATabla. ActualizarArticulosATarifa re-prices every line through the first
' overload, while EsUnSuplemento and CantidadFormulaMacro are standalone helpers.
Imports System.Data.SqlClient

Partial Public Class Venta

#Region " Variables Publicas "

#End Region

#Region " Eventos "

#End Region

#Region " Ver si un articulo es SUPLEMENTO "
    ''' <summary>
    ''' Counts the rows that list the code as Complementario, in the model table when sizes and
    ''' colours are active and in the plain table otherwise, and answers True when the count is
    ''' above zero. Quotes are stripped rather than doubled, so "AB'C" is searched as "ABC".
    ''' </summary>
    Public Function EsUnSuplemento(ByVal sCodigoArticulo As String) As Boolean
        Dim lCant As Long
        sCodigoArticulo = Replace(sCodigoArticulo, "'", "")
        Dim sSql As String
        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores Then
            sSql = "SELECT count(*) as Total FROM ArticulosModeloComplementarios WHERE Complementario='" & sCodigoArticulo & "'"
        Else
            sSql = "SELECT count(*) as Total FROM ArticulosComplementarios WHERE Complementario='" & sCodigoArticulo & "'"
        End If
        lCant = VGSQL.ExecuteSQLScalar(sSql, True)
        If lCant > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region " Funciones para el calculo de la cantidad en funcion de la fórmula de las macros "

    ''' <summary>
    ''' Reads the first character as the operator and the rest as the operand, applied to
    ''' CantidadPorDefecto. With a default of 2, "*3" gives 6 and "-0.5" gives 1.5. An unknown
    ''' operator returns the default unchanged.
    ''' </summary>
    Public Function CantidadFormulaMacro(ByVal sFormula As String) As Double

        Dim dCant As Double = CantidadPorDefecto
        ' CDbl runs before the operator is checked, so an empty or non-numeric remainder such as
        ' "+" alone throws even when the operator is not recognised.
        Dim dNumero As Double = CDbl(Mid(sFormula, 2))
        Dim sOperando As String = Mid(sFormula, 1, 1)

        If sOperando = "+" Then
            dCant = dCant + dNumero
        ElseIf sOperando = "-" Then
            dCant = dCant - dNumero
        ElseIf sOperando = "*" Then
            dCant = dCant * dNumero
        ElseIf sOperando = "/" Then
            dCant = dCant / dNumero
        End If

        Return dCant

    End Function

#End Region

#Region " Actualizar linea "

    ''' <summary>
    ''' Precondition: a row with this Contador must exist in Lineas; otherwise drLinea stays Nothing
    ''' and the first assignment below throws. Returns False when validation or the stock check
    ''' rejects the article.
    ''' </summary>
    Public Function ActualizaLinea(ByVal Contador As Integer, ByVal CodigoDeArticulo As String, ByVal Descripcion As String, ByVal PrecioVenta As Double, ByVal PorDescuento As Double, ByVal CantidadFacturada As Double, ByVal Observaciones As String, Optional ByVal MostrarEnVisor As Boolean = True) As Boolean
        Dim dImportePVP As Double
        Dim drLinea As DataRow = Nothing
        Dim dttArticulo As DataTable
        Dim i As Integer
        Dim sCodigoPromocion As String

        For i = 0 To Lineas.Rows.Count - 1
            If Lineas.Rows(i)("Contador") = Contador Then
                drLinea = Lineas.Rows(i)
                Exit For
            End If
        Next

        ' These columns are written before any validation, so a later Return False leaves them
        ' changed on the row without AcceptChanges.
        drLinea("NumeroDeTienda") = Cabecera.Rows(0)("NumeroDeTienda")
        drLinea("Mesa") = Cabecera.Rows(0)("Mesa")
        drLinea("NumeroDeCaja") = Cabecera.Rows(0)("NumeroDeCaja")
        drLinea("Fecha") = Aplicacion.ObtenerFecha(True)
        drLinea("CodigoDeVendedor") = Vendedor.Rows(0)("Vendedor")
        drLinea("CodigoDeArticulo") = CodigoDeArticulo
        drLinea("SeccionId") = CynoRex.TPV.Net.Helpers.DAL.Rutinas.SeccionActual()

        ' An empty code skips every lookup and check, and the row is only recomputed with the
        ' values it already holds.
        If CodigoDeArticulo.Length > 0 Then
            ' An unknown code raises VentaError with an empty message key, unlike the other
            ' rejections, which pass "msg_ArticuloNoTPV".
            dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", False, True)
            If dttArticulo Is Nothing OrElse dttArticulo.Rows.Count = 0 Then
                RaiseEvent VentaError(New System.EventArgs(), "")
                Return False
            End If

            If dttArticulo.Rows(0)("OcultarEnTPV") OrElse dttArticulo.Rows(0)("Obsoleto") Then
                RaiseEvent VentaError(New System.EventArgs(), "msg_ArticuloNoTPV")
                Return False
            End If

            ' The article's TipoTienda is searched for the store's type, and a null or empty value
            ' on either side allows the article. Example: TipoTienda "AB" with store type "B"
            ' gives InStr 2 and passes; store type "C" gives 0 and is rejected.
            If Aplicacion.dttTienda.Rows(0)("TipoDeTienda") IsNot Nothing AndAlso Aplicacion.dttTienda.Rows(0)("TipoDeTienda") IsNot System.DBNull.Value AndAlso dttArticulo.Rows(0)("TipoTienda") IsNot Nothing AndAlso dttArticulo.Rows(0)("TipoTienda") IsNot System.DBNull.Value AndAlso dttArticulo.Rows(0)("TipoTienda").Length > 0 AndAlso InStr(dttArticulo.Rows(0)("TipoTienda"), Aplicacion.dttTienda.Rows(0)("TipoDeTienda")) < 1 Then
                RaiseEvent VentaError(New System.EventArgs(), "msg_ArticuloNoTPV")
                Return False
            End If

            ' The hidden-family list holds quoted codes and is wrapped in commas before searching.
            ' Example: "'01','07'" becomes ",'01','07',", which contains ",'07',", so family 07 is
            ' rejected.
            If CynoRex.TPV.Net.Parametros.PantallaPrincipal.Familias.strFamiliasOcultar.Length > 0 And InStr("," & CynoRex.TPV.Net.Parametros.PantallaPrincipal.Familias.strFamiliasOcultar & ",", ",'" & dttArticulo.Rows(0)("Familia") & "',") > 0 Then
                RaiseEvent VentaError(New System.EventArgs(), "msg_ArticuloNoTPV")
                Return False
            End If

            ' The code is copied from the catalogue row, so the line holds the stored form of the
            ' code, not the one passed in.
            drLinea("CodigoDeArticulo") = dttArticulo.Rows(0)("CodigoDeArticulo")
            drLinea("Descripcion") = Descripcion
            drLinea("Observaciones") = IIf(Observaciones.Length = 0, "", Observaciones)
            drLinea("PrecioVenta") = PrecioVenta
            drLinea("CantidadFacturada") = CantidadFacturada

            ' Lines priced at zero never merge. On a match with another line, that line's quantity
            ' grows through the single-column overload, which also runs its stock check, and this
            ' line is removed. Only the first match is used, and this line's own stock check is
            ' never reached.
            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnSumarArticulosIguales AndAlso drLinea("PrecioVenta") <> 0 Then
                For i = 0 To Lineas.Rows.Count - 1
                    If Lineas.Rows(i)("CodigoDeArticulo") = dttArticulo.Rows(0)("CodigoDeArticulo") AndAlso Lineas.Rows(i)("Contador") <> drLinea("Contador") Then
                        ActualizaLinea(Lineas.Rows(i)("Contador"), "CantidadFacturada", Lineas.Rows(i)("CantidadFacturada") + drLinea("CantidadFacturada"), True)
                        SuprimeLinea(drLinea("Contador"))
                        Return True
                    End If
                Next
            End If

            ' The stock warning uses the quantity passed in. A refusal returns False with the
            ' fields above already written but not accepted.
            If dttArticulo.Rows(0)("TratarStock") Then
                If Not CynoRex.TPV.Net.Helpers.DAL.Rutinas.AvisarRupturaStockMinimos(CodigoDeArticulo, CantidadFacturada, MostrarMsgRuptura, "") Then
                    Return False
                End If
            End If

            drLinea("PorDescuento") = PorDescuento
            drLinea("CodigoDeVendedor") = Vendedor.Rows(0)("Vendedor")
            drLinea("ArticulosTipoImpuesto") = ComprobarIvaAlternativo(dttArticulo, dttArticulo.Rows(0)("TipoIva"))
            ' Reset to empty so a code left from a previous call is never stored on this line.
            sCodigoPromocion = ""
            drLinea("Promocion") = ObtenerPromocion(CodigoDeArticulo, "", sCodigoPromocion)
            drLinea("CodigoPromocion") = sCodigoPromocion
        End If

        ' ImportePVP falls back to the freshly computed ImporteVenta when ObtenerImportePVP
        ' returns zero.
        CalculaImporteLinea(drLinea)
        dImportePVP = ObtenerImportePVP(CodigoDeArticulo, drLinea("CantidadFacturada"))
        If dImportePVP <> 0 Then
            drLinea("ImportePVP") = dImportePVP
        Else
            drLinea("ImportePVP") = drLinea("ImporteVenta")
        End If
        ' AcceptChanges runs before GuardaLineaATabla, which receives the row with no pending
        ' changes.
        drLinea.AcceptChanges()
        GuardaLineaATabla(drLinea, False, Contador, MostrarEnVisor, -1)
        Return True
    End Function

    ''' <summary>
    ''' Campo names the column to set. Any column other than CodigoDeArticulo is written directly
    ''' and the line recomputed. CodigoDeArticulo instead resolves Valor as a barcode, article code
    ''' or special barcode and reprices the line from the header's tariff.
    ''' </summary>
    Public Function ActualizaLinea(ByVal Contador As Integer, ByVal Campo As String, ByVal Valor As Object, Optional ByVal MostrarEnVisor As Boolean = True) As Boolean
        Dim bEncontrado As Boolean = False
        Dim bEsCodigoDeArticulo As Boolean
        Dim bEsCantidad As Boolean = False
        Dim bEsImporte As Boolean = False
        Dim dValor As Double = 0
        Dim drLinea As DataRow
        Dim i As Integer
        Dim sTraza As String = ""
        Dim dttArticulo As DataTable
        Dim dImportePVP As Double
        Dim sCodigoPromocion As String
        Dim sCodigo As String
        Dim dttArticulos As DataTable
        Dim dttCodigosBarras As DataTable
        Dim dttTarifa As DataTable
        Dim sWhere As String
        Dim dImportePVPArticulo As Double
        Dim sCodigoPromocionArticulo As String

        Try
            If Campo = "CodigoDeArticulo" Then
                bEsCodigoDeArticulo = True
            Else
                bEsCodigoDeArticulo = False
            End If

            ' When the row is found, the loop exits early, leaving i on it; i is used as the row
            ' index below.
            For i = 0 To Lineas.Rows.Count - 1
                If Lineas.Rows(i)("Contador") = Contador Then
                    bEncontrado = True
                    Exit For
                End If
            Next

            If Not bEncontrado Then
                Aplicacion.GuardarError("Error ActualizaLinea, linea " & Contador & " no encontrada en un total de  " & Lineas.Rows.Count, "")
                Return False
            End If

            ' sTraza records the last step reached and is appended to the logged error in the
            ' Catch block.
            sTraza = "1 i: " & i

            If Not bEsCodigoDeArticulo Then
                sTraza = "1_1"
                If Campo = "CantidadFacturada" Then
                    ' For a quantity change, the new Valor is what the stock check tests. If the
                    ' article no longer exists, Rows(0) throws and the Catch block handles it.
                    dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Lineas.Rows(i)("CodigoDeArticulo"), "'", "''") & "'", False, True)
                    If dttArticulo.Rows(0)("TratarStock") Then
                        If Not CynoRex.TPV.Net.Helpers.DAL.Rutinas.AvisarRupturaStockMinimos(dttArticulo.Rows(0)("CodigoDeArticulo"), Valor, True, "") Then
                            Return False
                        End If
                    End If
                End If

                sTraza = "2"
                ' Valor goes into whatever column Campo names, with conversion left to the
                ' DataRow.
                Lineas.Rows(i)(Campo) = Valor
                drLinea = Lineas.Rows(i)
                If drLinea IsNot Nothing Then
                    sCodigoPromocion = ""
                    drLinea("Promocion") = ObtenerPromocion(Lineas.Rows(i)("CodigoDeArticulo"), "", sCodigoPromocion)
                    drLinea("CodigoPromocion") = sCodigoPromocion
                    CalculaImporteLinea(drLinea)
                    dImportePVP = ObtenerImportePVP(Lineas.Rows(i)("CodigoDeArticulo"), Lineas.Rows(i)("CantidadFacturada"))
                    If dImportePVP <> 0 Then
                        drLinea("ImportePVP") = dImportePVP
                    Else
                        ' Here the fallback is quantity × PrecioVenta, e.g. 3 × 2.50 = 7.50,
                        ' whatever the line's discount.
                        drLinea("ImportePVP") = drLinea("CantidadFacturada") * drLinea("PrecioVenta")
                    End If
                    drLinea.AcceptChanges()
                    GuardaLineaATabla(drLinea, False, 0, MostrarEnVisor, -1)
                    Return True
                End If
                Return False
            Else
                sTraza = "1_2"
                sCodigo = Replace(Valor, "'", "")
                drLinea = Lineas.Rows(i)
                ' An empty code reaches the end of the method without a Return and yields False.
                If sCodigo.Length > 0 Then
                    ' Lookup order: the CodigosDeBarras table first, then the article's EAN13
                    ' column, matched against the code cut to intLongitudMaxCodigoBarras
                    ' characters (a limit of 13 turns a 15-character scan into its first 13). If
                    ' neither matches, the text is tried as an article code.
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnAccesoPorCodigoDeBarras Then
                        sTraza = "4"
                        dttCodigosBarras = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & sCodigo & "'", False, True)
                        If dttCodigosBarras Is Nothing OrElse dttCodigosBarras.Rows.Count = 0 Then
                            sWhere = "CodigoBarras_ean13='" & IIf(CynoRex.TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, sCodigo.Substring(0, IIf(CynoRex.TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > sCodigo.Length, sCodigo.Length, CynoRex.TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), sCodigo) & "'"
                            dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sWhere, False, True)
                            If dttArticulos IsNot Nothing AndAlso dttArticulos.Rows.Count > 0 Then
                                sCodigo = dttArticulos.Rows(0)("CodigoDeArticulo")
                            End If
                        Else
                            sCodigo = dttCodigosBarras.Rows(0)("CodigoDeArticulo")
                        End If
                    End If

                    dttArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sCodigo, "'", "''") & "'", False, True)
                    If dttArticulos Is Nothing OrElse dttArticulos.Rows.Count = 0 Then
                        ' The last resort is EsCodigoDeBarrasEspecial, which may fill the article
                        ' table, a value, and whether that value is a quantity or an amount; if it
                        ' declines, the method returns False.
                        If Not CynoRex.TPV.Net.Helpers.DAL.Rutinas.EsCodigoDeBarrasEspecial(sCodigo, dValor, dttArticulos, bEsImporte, bEsCantidad) Then
                            Return False
                        End If
                    End If

                    sTraza = "5"
                    If dttArticulos.Rows(0)("OcultarEnTPV") OrElse dttArticulos.Rows(0)("Obsoleto") Then
                        RaiseEvent VentaError(New System.EventArgs(), "msg_ArticuloNoTPV")
                        Return False
                    End If

                    If Aplicacion.dttTienda.Rows(0)("TipoDeTienda") IsNot Nothing AndAlso Aplicacion.dttTienda.Rows(0)("TipoDeTienda") IsNot System.DBNull.Value AndAlso dttArticulos.Rows(0)("TipoTienda") IsNot Nothing AndAlso dttArticulos.Rows(0)("TipoTienda") IsNot System.DBNull.Value AndAlso dttArticulos.Rows(0)("TipoTienda").Length > 0 AndAlso InStr(dttArticulos.Rows(0)("TipoTienda"), Aplicacion.dttTienda.Rows(0)("TipoDeTienda")) < 1 Then
                        RaiseEvent VentaError(New System.EventArgs(), "msg_ArticuloNoTPV")
                        Return False
                    End If

                    If CynoRex.TPV.Net.Parametros.PantallaPrincipal.Familias.strFamiliasOcultar.Length > 0 And InStr("," & CynoRex.TPV.Net.Parametros.PantallaPrincipal.Familias.strFamiliasOcultar & ",", ",'" & dttArticulos.Rows(0)("Familia") & "',") > 0 Then
                        RaiseEvent VentaError(New System.EventArgs(), "msg_ArticuloNoTPV")
                        Return False
                    End If

                    ' A quantity carried in the barcode replaces the line's quantity before
                    ' pricing.
                    If bEsCantidad Then
                        drLinea("CantidadFacturada") = dValor
                    End If

                    sTraza = "6"
                    drLinea("CodigoDeArticulo") = dttArticulos.Rows(0)("CodigoDeArticulo")
                    If dttArticulos.Rows(0)("Descripcion") Is System.DBNull.Value Then
                        drLinea("Descripcion") = ""
                    Else
                        drLinea("Descripcion") = dttArticulos.Rows(0)("Descripcion")
                    End If

                    ' The price comes from the header's tariff, converted from the tariff type's
                    ' currency and rounded to DecimalesPrecio. Example: 10 × 1.1 at two decimals
                    ' gives 11.00. With no tariff row the price is 0, which also blocks merging.
                    dttTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & Replace(Convert.ToString(Cabecera.Rows(0)("Tarifa")), "'", "''") & "' AND CodigoDeArticulo=N'" & Replace(drLinea("CodigoDeArticulo"), "'", "''") & "'", False, True)
                    If dttTarifa IsNot Nothing AndAlso dttTarifa.Rows.Count > 0 Then
                        drLinea("PrecioVenta") = Math.Round(dttTarifa.Rows(0)("Precio") * Aplicacion.FactorCambioDeDivisa(TipoDeTarifa.Rows(0)("Divisa"), Aplicacion.strDivisa), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                    Else
                        drLinea("PrecioVenta") = 0
                    End If

                    If CynoRex.TPV.Net.Parametros.General.Configuracion.blnSumarArticulosIguales AndAlso drLinea("PrecioVenta") <> 0 Then
                        ' i is reused here; the row being edited is already held in drLinea.
                        For i = 0 To Lineas.Rows.Count - 1
                            If Lineas.Rows(i)("CodigoDeArticulo") = dttArticulos.Rows(0)("CodigoDeArticulo") AndAlso Lineas.Rows(i)("Contador") <> drLinea("Contador") Then
                                ActualizaLinea(Lineas.Rows(i)("Contador"), "CantidadFacturada", Lineas.Rows(i)("CantidadFacturada") + drLinea("CantidadFacturada"), True)
                                SuprimeLinea(drLinea("Contador"))
                                Return True
                            End If
                        Next
                    End If

                    drLinea("ArticulosTipoImpuesto") = ComprobarIvaAlternativo(dttArticulos, dttArticulos.Rows(0)("TipoIva"))

                    sTraza = "7"
                    ' For an amount barcode on an unpriced line, price = amount / quantity, e.g.
                    ' 6.00 / 2 = 3.00. Otherwise quantity = amount × 100 / (price × (100 −
                    ' PorDescuento)), e.g. 9 × 100 / (10 × 90) = 1. PorDescuento here is a member
                    ' of Venta, not the line's column.
                    If bEsImporte Then
                        If drLinea("PrecioVenta") = 0 Then
                            drLinea("PrecioVenta") = Math.Round(dValor / drLinea("CantidadFacturada"), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio"))
                        Else
                            drLinea("CantidadFacturada") = (dValor * 100) / (100 * drLinea("PrecioVenta") - drLinea("PrecioVenta") * PorDescuento)
                        End If
                    End If

                    sTraza = "8"
                    sCodigoPromocionArticulo = ""
                    drLinea("Promocion") = ObtenerPromocion(dttArticulos.Rows(0)("CodigoDeArticulo"), "", sCodigoPromocionArticulo)
                    drLinea("CodigoPromocion") = sCodigoPromocionArticulo
                    CalculaImporteLinea(drLinea)
                    dImportePVPArticulo = ObtenerImportePVP(sCodigo, drLinea("CantidadFacturada"))
                    If dImportePVPArticulo <> 0 Then
                        drLinea("ImportePVP") = dImportePVPArticulo
                    Else
                        drLinea("ImportePVP") = drLinea("ImporteVenta")
                    End If
                    drLinea.AcceptChanges()
                    GuardaLineaATabla(drLinea, False, 0, MostrarEnVisor, -1)
                    Return True
                End If
            End If

        Catch ex As Exception
            ' After logging and showing the message, the method ends without a Return and yields
            ' False.
            Aplicacion.GuardarError("Error ActualizaLinea " & ex.Message & " sTraza: " & sTraza, ex.StackTrace.ToString())
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), System.Windows.Forms.MessageBoxButtons.OK)
        End Try
    End Function

#End Region

#Region " Actualizar articulos a una tarifa "
    ''' <summary>
    ''' Re-prices every line that has a row in the given tariff, keeping its description, quantity
    ''' and notes. Runs from the last row down, so a line removed during a call leaves the indexes
    ''' of rows still to visit unchanged.
    ''' </summary>
    Public Function ActualizarArticulosATarifa(ByVal sTarifa As String) As Boolean
        Try
            Dim i As Integer = 0
            For i = Lineas.Rows.Count - 1 To 0 Step -1
                Dim sCodigoDeArticulo As String = Lineas.Rows(i)("CodigoDeArticulo")
                Dim dttPrecio As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & Replace(sTarifa, "'", "''") & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                If Not dttPrecio Is Nothing AndAlso dttPrecio.Rows.Count > 0 Then
                    Dim dPorDescuento As Double
                    ' A null tariff discount keeps the line's current discount.
                    If dttPrecio.Rows(0)("PorDescuento") Is System.DBNull.Value Then
                        dPorDescuento = Lineas.Rows(i)("PorDescuento")
                    Else
                        dPorDescuento = dttPrecio.Rows(0)("PorDescuento")
                    End If
                    ' The result of ActualizaLinea is ignored, so a line rejected here keeps its
                    ' old values and the loop continues.
                    ActualizaLinea(Lineas.Rows(i)("Contador"), sCodigoDeArticulo, Lineas.Rows(i)("Descripcion"), dttPrecio.Rows(0)("Precio"), dPorDescuento, Lineas.Rows(i)("CantidadFacturada"), Lineas.Rows(i)("Observaciones"), True)
                End If
            Next
            Return True

        Catch ex As Exception
            ' Any exception stops the loop without logging, and lines already re-priced stay
            ' changed.
            Return False
        End Try
    End Function
#End Region
End Class
