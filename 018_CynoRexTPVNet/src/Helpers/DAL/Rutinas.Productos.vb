' Looks up product stock and tariff prices, and creates a customer record from a card string,
' building SQL text for VGSQL to run. Stock can also be read through the WS web service. Article
' codes and card strings have their single quotes doubled before they go into the SQL.
' ObtenerStock and PrecioTarifa read shared state (dttTienda, Parametros.General.Configuracion,
' Venta.Cliente) through Rows(0), so that state must be loaded before either is called.
' ObtenerStock can set the shared blnDesactivadosWS flag, which turns off the web service path for
' every later call.
Imports Fentato.TPV.Net
Imports System.Data.SqlClient
Imports Fentato.TPV.Net.Helpers
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Parametros

Namespace Helpers.DAL
    Partial Public Class Rutinas

#Region "Funciones"

#Region "Excel"

  
#End Region

#Region "Caja"
        
#End Region


#Region "Clientes"

#Region "Empresa"
   
#End Region
        

#End Region

#Region "Productos"

        ''' <summary>
        ''' Returns the stock of sArticulo as a Double. A positive lAlmacen reads that one
        ''' warehouse; zero or a negative value adds up StockReal over every warehouse that holds
        ''' the article.
        ''' </summary>
        Public Shared Function ObtenerStock(ByVal sArticulo As String, Optional ByVal lAlmacen As Integer = 0) As Double
            Dim sSQL As String
            Dim sCantidad As String = ""

            ' For example, article AB'1 in warehouse 3 gives SELECT StockReal FROM Stocks WHERE
            ' Almacen=3 AND CodigoDeArticulo='AB''1'.
            If lAlmacen > 0 Then
                sSQL = "SELECT StockReal FROM Stocks WHERE Almacen={0} AND CodigoDeArticulo='{1}'"
                sSQL = String.Format(sSQL, lAlmacen, Replace(sArticulo, "'", "''"))
            Else
                sSQL = "SELECT SUM(StockReal) FROM Stocks WHERE CodigoDeArticulo='{0}'"
                sSQL = String.Format(sSQL, Replace(sArticulo, "'", "''"))
            End If


            ' The web service is used only when it is enabled, the store row has OnlineStocks set,
            ' and no earlier call has switched it off.
            If blnUtilizarWS AndAlso dttTienda.Rows(0).Item("OnlineStocks") AndAlso blnDesactivadosWS = False Then
                Try
                    blnDesactivadosWS = False
                    sCantidad = WS.ObtenerValor(iOfficeClienteID, sSQL)
                Catch ex As Exception
                    ' After any failure the shared flag stays True, so all later calls in the
                    ' session go straight to the local database.
                    blnDesactivadosWS = True
                    ' If sCantidad is Nothing at this point, the error is logged as informational
                    ' and the value falls through to 0. Otherwise the same query runs against the
                    ' local database.
                    If sCantidad Is Nothing Then
                        ErrorHandler("Error de Credenciales en WS " & ex.Message, SeveridadError.Informacion)
                    Else
                        sCantidad = VGSQL.ExecuteSQLScalar(sSQL, True)
                    End If
                End Try
            Else
                sCantidad = VGSQL.ExecuteSQLScalar(sSQL, True)
            End If
            ' A Nothing result, such as a warehouse with no Stocks row, is turned into 0 before
            ' the conversion to Double.
            If sCantidad Is Nothing Then sCantidad = 0
            Return CDbl(sCantidad)

        End Function

        ''' <summary>
        ''' Returns the price of an article in the application currency. It is rounded to the
        ''' company's price decimals, or 0 when no usable price row exists. The price source is
        ''' chosen in this order: the store tariffs when blnAplicarTarifaDeTienda is set, then the
        ''' tariff of lCliente when it is positive, then the habitual tariff.
        ''' </summary>
        Public Shared Function PrecioTarifa(ByVal sCodigoDeArticulo As String, _
                                            Optional ByVal lCliente As Long = 0) As Double
            Dim dttCliente As DataTable
            Dim dttTarifa, dttTarifaTopes1, _
                dttTarifaTopes2, dttTarifaTopes3, _
                dttTarifaFija, dttTipoDeTarifa As DataTable
            Dim iTarifa As Integer


            Dim dttTarifaCliente As DataTable
            dttTarifaFija = Nothing
            iTarifa = 0


            ' dttTipoDeTarifa supplies the Divisa used for currency conversion. It comes from the
            ' habitual tariff in store mode, and otherwise from the tariff of the current sale's
            ' customer or, if there is none, the habitual customer.
            If Parametros.General.Configuracion.blnAplicarTarifaDeTienda Then
                dttTipoDeTarifa = CargaTipoDeTarifa(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa"))
            Else
                ' A copy of the table is used, so the sale's customer table itself is not touched
                ' here.
                If Not Venta.Cliente Is Nothing AndAlso Venta.Cliente.Rows.Count > 0 Then
                    dttCliente = Venta.Cliente.Copy()
                Else
                    dttCliente = Parametros.General.Configuracion.dttClienteHabitual.Copy()
                End If
                ' A customer with no tariff falls back to whatever CargaTipoDeTarifa returns for
                ' Nothing.
                If dttCliente.Rows(0).Item("Tarifa") Is System.DBNull.Value Then
                    dttTipoDeTarifa = CargaTipoDeTarifa(Nothing)
                Else
                    dttTipoDeTarifa = CargaTipoDeTarifa(dttCliente.Rows(0).Item("Tarifa"))
                End If
            End If

            ' Second fallback: the later price formulas read dttTipoDeTarifa.Rows(0), so a tariff
            ' type table is needed on every path.
            If dttTipoDeTarifa Is Nothing Then
                dttTipoDeTarifa = CargaTipoDeTarifa(Nothing)
            End If

            ' Store mode ignores lCliente. It loads the store's base tariff and its three markdown
            ' tariffs, and lets ObtenerTarifaVigente pick the one in force as 1 to 4.
            If Parametros.General.Configuracion.blnAplicarTarifaDeTienda Then

                dttTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & dttTienda.Rows(0).Item("TarifaTpvNET") & "'", False, True)

                dttTarifaTopes1 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & dttTienda.Rows(0).Item("TarifaTpvNETRebaja1") & "'", False, True)
                dttTarifaTopes2 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & dttTienda.Rows(0).Item("TarifaTpvNETRebaja2") & "'", False, True)
                dttTarifaTopes3 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & dttTienda.Rows(0).Item("TarifaTpvNETRebaja3") & "'", False, True)

                'Si intTarifa=0 no cambiamos otros valores
                iTarifa = Rutinas.ObtenerTarifaVigente(dttTarifa, dttTarifaTopes1, dttTarifaTopes2, dttTarifaTopes3)

                ' A result of 0 or anything outside 1 to 4 leaves dttTarifaFija as Nothing, so the
                ' code drops to the Tarifa Normal branch.
                Select Case iTarifa
                    Case 1
                        dttTarifaFija = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & dttTienda.Rows(0).Item("TarifaTpvNET") & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                    Case 2
                        dttTarifaFija = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & dttTienda.Rows(0).Item("TarifaTpvNETRebaja1") & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                    Case 3
                        dttTarifaFija = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & dttTienda.Rows(0).Item("TarifaTpvNETRebaja2") & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                    Case 4
                        dttTarifaFija = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & dttTienda.Rows(0).Item("TarifaTpvNETRebaja3") & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                End Select

                ' The price is the stored Precio times the exchange factor, rounded. For example,
                ' Precio 8.5, factor 1.2 and 2 decimals give 10.2.
                If dttTarifaFija IsNot Nothing AndAlso dttTarifaFija.Rows.Count > 0 AndAlso dttTarifaFija.Rows(0).Item("Precio") IsNot System.DBNull.Value Then
                    PrecioTarifa = Math.Round(dttTarifaFija.Rows(0).Item("Precio") * FactorCambioDeDivisa(dttTipoDeTarifa.Rows(0).Item("Divisa"), Aplicacion.strDivisa), Parametros.General.Empresa.intDecimalesPrecio)
                Else 'Tarifa Normal
                    ' Fallback price: the tariff assigned to the customer linked to the store
                    ' (dttTienda CodigoDeCliente). The tariff code is read with a nested scalar
                    ' query.
                    dttTarifaFija = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & VGSQL.ExecuteSQLScalar("SELECT Tarifa FROM Clientes WHERE CodigoDeCliente=" & _
                                                                                                                  dttTienda.Rows(0).Item("CodigoDeCliente"), True) & _
                                                                                                                  "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                    If dttTarifaFija IsNot Nothing AndAlso dttTarifaFija.Rows.Count > 0 AndAlso dttTarifaFija.Rows(0).Item("Precio") IsNot System.DBNull.Value Then
                        PrecioTarifa = Math.Round(dttTarifaFija.Rows(0).Item("Precio") * FactorCambioDeDivisa(dttTipoDeTarifa.Rows(0).Item("Divisa"), Aplicacion.strDivisa), Parametros.General.Empresa.intDecimalesPrecio)
                    Else
                        PrecioTarifa = 0
                    End If
                End If

            ElseIf lCliente > 0 Then

                ' The customer's own tariff row for the article is used. Its tariff type replaces
                ' dttTipoDeTarifa only when that type loads with rows, so the currency matches the
                ' customer's tariff.
                dttTarifaCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & VGSQL.ExecuteSQLScalar("SELECT Tarifa FROM Clientes WHERE CodigoDeCliente=" & lCliente, True) & "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                If dttTarifaCliente IsNot Nothing AndAlso dttTarifaCliente.Rows.Count > 0 AndAlso dttTarifaCliente.Rows(0).Item("Precio") IsNot System.DBNull.Value Then
                    Dim dttTipoDeTarifaCliente As DataTable = CargaTipoDeTarifa(VGSQL.ExecuteSQLScalar("SELECT Tarifa FROM Clientes WHERE CodigoDeCliente=" & lCliente, True))
                    If dttTipoDeTarifaCliente IsNot Nothing AndAlso dttTipoDeTarifaCliente.Rows.Count > 0 Then dttTipoDeTarifa = dttTipoDeTarifaCliente
                    PrecioTarifa = Math.Round(dttTarifaCliente.Rows(0).Item("Precio") * FactorCambioDeDivisa(dttTipoDeTarifa.Rows(0).Item("Divisa"), Aplicacion.strDivisa), Parametros.General.Empresa.intDecimalesPrecio)
                Else
                    PrecioTarifa = 0
                End If
            Else
                ' Neither store mode nor a customer code applies: the price comes from the
                ' habitual tariff.
                dttTarifaFija = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa") & _
                                                          "' AND CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                If dttTarifaFija IsNot Nothing AndAlso dttTarifaFija.Rows.Count > 0 AndAlso dttTarifaFija.Rows(0).Item("Precio") IsNot System.DBNull.Value Then
                    PrecioTarifa = Math.Round(dttTarifaFija.Rows(0).Item("Precio") * FactorCambioDeDivisa(dttTipoDeTarifa.Rows(0).Item("Divisa"), Aplicacion.strDivisa), Parametros.General.Empresa.intDecimalesPrecio)
                Else 'Tarifa Normal
                    PrecioTarifa = 0
                End If
            End If

        End Function
#End Region


#Region "Empleados"
                
#End Region

#End Region

#Region "Subrutinas"

        ''' <summary>
        ''' Inserts a new customer whose name and loyalty card are both sTarjeta, adds its base
        ''' address, and returns the new customer code. The statement is built piece by piece, so
        ''' each appended value must stay in the position of its column in the list below.
        ''' </summary>
        Public Shared Function AltaClienteSinTarjeta(ByVal sTarjeta As String) As Integer
            Dim iCodigoDeCliente As Integer
            Dim strSQLSentence As String

            ' The new code comes from NuevoCodigoDeCliente and is used for the customer row, the
            ' audit entry and the address row.
            iCodigoDeCliente = NuevoCodigoDeCliente(0)

            ' There are 25 columns in all. The VALUES part must supply exactly 25 values in this
            ' same order.
            strSQLSentence = " INSERT INTO Clientes (CodigoDeCliente,Nombre,CIF,Exportacion,"
            strSQLSentence = strSQLSentence & "Tarifa,RecargoEnElIva,ExentoDeIva,VentasConIvaIncluido,Pais,AlbaranValorado,FacturaPorAlbaran,"
            strSQLSentence = strSQLSentence & "FacturacionPorCentros,SuministroTotal,CodigoArticuloSegunCliente,Intracomunitario,Nacional,EsGrupo,FormaDePago,Serie,"
            strSQLSentence = strSQLSentence & "CuentaContable,TarjetaFidelizacion,Tienda,CentroCoste,CuentaContableVentas,GenerarChequeRegalo)"

            ' Values 1 to 4 are the code, sTarjeta as Nombre, a CIF of '.', and Exportacion 0.
            ' Next come the company tariff, the VAT flags (0,0,1) and the company country.
            strSQLSentence = strSQLSentence & " VALUES ( " & iCodigoDeCliente & ",'" & Replace(sTarjeta, "'", "''") & "','.',0,"

            strSQLSentence = strSQLSentence & "'" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Tarifa") & "',0,0,1,'" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Pais") & "',"
            ' This fills AlbaranValorado and FacturaPorAlbaran with 1 each, then
            ' FacturacionPorCentros through EsGrupo with 0,0,0,0,1,0 (Nacional is the 1), then the
            ' habitual payment method.
            strSQLSentence = strSQLSentence & "1,1,0,0,0,0,1,0,'" & FormasDePago.Configuracion.strFormaDePagoHabitual & "',"

            ' Serie comes from the store's invoice series or from the company's habitual series,
            ' depending on the customer-form setting.
            If Clientes.Formulario.blnUtilizarSerieFacturasAltaCliente Then
                strSQLSentence = strSQLSentence & "'" & dttTienda.Rows(0).Item("SerieFacturas") & "',"
            Else
                strSQLSentence = strSQLSentence & "'" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("SerieHabitual") & "',"
            End If

            ' CuentaContable is either generated for the new code or copied from the store's
            ' customer, with NULL turned into an empty string.
            Try
                If CynoRex.TPV.Net.Parametros.Clientes.Formulario.blnCrearCuentaContableAutomatica Then
                    strSQLSentence = strSQLSentence & "'" & ObtenerCuentaContable(iCodigoDeCliente) & "',"
                Else
                    strSQLSentence = strSQLSentence & "'" & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN CuentaContable IS NULL THEN '' ELSE CuentaContable END FROM Clientes WHERE CodigoDeCliente= " & dttTienda.Rows(0).Item("CodigoDeCliente"), True) & "',"
                End If
            Catch ex As Exception
                ' If either query fails, the account of the current sale's customer is used, or an
                ' empty string if it has none.
                If Not Venta.Cliente.Rows(0).Item("CuentaContable") Is System.DBNull.Value Then
                    strSQLSentence = strSQLSentence & "'" & Venta.Cliente.Rows(0).Item("CuentaContable") & "',"
                Else
                    strSQLSentence = strSQLSentence & "'',"
                End If

            End Try

            ' TarjetaFidelizacion holds sTarjeta again, and Tienda is 0.
            strSQLSentence = strSQLSentence & "'" & Replace(sTarjeta, "'", "''") & "',0,"

            Try
                ' CentroCoste and CuentaContableVentas are copied from the store's customer when
                ' blnCrearCuentaContableVentas is set; otherwise both are empty strings.
                If CynoRex.TPV.Net.Parametros.Clientes.Formulario.blnCrearCuentaContableVentas Then
                    strSQLSentence = strSQLSentence & "'" & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN CentroCoste IS NULL THEN '' ELSE CentroCoste END FROM Clientes WHERE CodigoDeCliente=" & dttTienda.Rows(0).Item("CodigoDeCliente"), True) & "',"
                    strSQLSentence = strSQLSentence & "'" & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN CuentaContableVentas IS NULL THEN '' ELSE CuentaContableVentas END FROM Clientes WHERE CodigoDeCliente=" & dttTienda.Rows(0).Item("CodigoDeCliente"), True) & "'"
                Else
                    strSQLSentence = strSQLSentence & "'',''"
                End If
            Catch ex As Exception

            End Try

            ' Closes the list with GenerarChequeRegalo = 1.
            strSQLSentence = strSQLSentence & ",1)"

            ' The customer row is inserted and audited before its base address, which refers to it
            ' through ValorTipo = the new code.
            VGSQL.ExecuteSQL(strSQLSentence, False, True)
            Rutinas.GrabarAuditoria(CadenaTraducidaT("frmSeleccionClientes", "Lista_lblLista", False).ToUpper, "ID", iCodigoDeCliente, "A")
            ' Direcciones Varias 
            strSQLSentence = "INSERT INTO DireccionesVarias (Nombre,Pais,Tipo,ValorTipo,EsBase)"
            ' The address is marked as the customer's base address (EsBase 1), with Tipo
            ' 'Cliente'.
            strSQLSentence = strSQLSentence & " VALUES ('" & Replace(sTarjeta, "'", "''") & "','" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Pais") & "','Cliente'," & iCodigoDeCliente & ",1)"

            VGSQL.ExecuteSQL(strSQLSentence, False, True)
            ' The returned value is the code that was inserted, not a value read back from the
            ' database.
            Return iCodigoDeCliente
        End Function
                
#End Region


    End Class
End Namespace
