Imports TelviZa.Win.Controls

Partial Public Class Venta

#Region " Variables y Propiedades "

#End Region

#Region " Funciones de apoyo al objeto "


    ''' <summary>
    ''' Prefixing with "" turns Nothing or DBNull into text. Each single quote is doubled so the
    ''' value stays inside one quoted literal, for example d'agua becomes d''agua.
    ''' </summary>
    Private Shared Function EscaparTextoSQL(ByVal Valor As Object) As String
        Return Replace(CStr("" & Valor), "'", "''")
    End Function

    ''' <summary>
    ''' The macro flags are checked in order 1 to 4, and the first one set wins. With none set, the
    ''' special price or promotion lookup decides.
    ''' </summary>
    Public Function PrecioVenta(ByVal CodigoDeArticulo As String) As Double

        'Permite la posibilidad de varios precios de venta.
        '----------------------------------------------------------------
        If PrecioVentaMacro1 = True Then

            Return ObtenerPrecioCalculadoMacro(CodigoDeArticulo, 1)

        ElseIf PrecioVentaMacro2 = True Then

            Return ObtenerPrecioCalculadoMacro(CodigoDeArticulo, 2)

        ElseIf PrecioVentaMacro3 = True Then

            Return ObtenerPrecioCalculadoMacro(CodigoDeArticulo, 3)

        ElseIf PrecioVentaMacro4 = True Then

            Return ObtenerPrecioCalculadoMacro(CodigoDeArticulo, 4)

        Else

            'Si hay un PrecioEspecial para ese cliente, la tarifa
            '--------------------------------------------------------------
            Return ComprobarPrecioEspecialPromocion(CodigoDeArticulo)

        End If

    End Function

    'Esta función se llama cuando cambiamos el porcentaje de descuento de la venta
    '----------------------------------------------------------------------------
    Public Function CambioPorDescuento(ByVal PorcentajeDeDescuento As Double) As Boolean

        Dim i As Integer
        Dim strSQL As String
        Dim blnIgualDescuento As Boolean

        ' No path sets this to False.
        CambioPorDescuento = True

        ' Descuento1 acts as a floor. With Descuento1 10, a requested 5 becomes 10 and a requested
        ' 15 stays 15. A null Descuento1 leaves the requested value unchanged.
        If Cliente.Rows(0).Item("Descuento1") Is System.DBNull.Value Then
            PorDescuento = PorcentajeDeDescuento
        ElseIf PorcentajeDeDescuento < Cliente.Rows(0).Item("Descuento1") Then
            PorDescuento = Cliente.Rows(0).Item("Descuento1")
        Else
            PorDescuento = PorcentajeDeDescuento
        End If

        Cabecera.Rows(0).Item("PorDescuentoUltimo") = PorDescuento

        Dim sSQL As String
        ' The locale decimal separator is swapped for a dot so SQL Server can parse the number.
        ' For example, 12,5 becomes 12.5.
        sSQL = "UPDATE TPVVentasEnReposo SET PorDescuentoUltimo=" & Replace(PorDescuento, Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & " WHERE NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & Cabecera.Rows(0).Item("Mesa") & " AND SeccionId='" & EscaparTextoSQL(Cabecera.Rows(0).Item("SeccionId")) & "'"
        VGSQL.ExecuteSQL(sSQL, False, True)

        'blnIgualDescuento=True si todas las lineas estan con el mismo descuento.
        '----------------------------------------------------------------

        blnIgualDescuento = True

        ' Only adjacent pairs are compared, and the loop stops at the first difference. With zero
        ' or one line, blnIgualDescuento stays True.
        For i = 0 To Lineas.Rows.Count - 1
            If (i + 1 < Lineas.Rows.Count AndAlso Lineas.Rows(i).Item("PorDescuento") <> Lineas.Rows(i + 1).Item("PorDescuento")) Then
                blnIgualDescuento = False
                Exit For
            End If
        Next

        'Si el descuento de la línea es diferente al del cliente, cambiar el descuento de la línea
        '-------------------------------------------------------------------------
        For i = 0 To Lineas.Rows.Count - 1

            ' When all lines share one discount, all of them take the new one. Otherwise only
            ' lines with a null or 0 discount take it, so the other discounts are kept.
            If blnIgualDescuento Then
                Lineas.Rows(i).Item("PorDescuento") = PorDescuento
            Else
                'MODIFICACIÓN PARA QUE ASIGNE EL RITMO DE DESCUENTO DE LA CABECERA AL CONCEPTO POR QUE ESTE ES 0
                If Lineas.Rows(i).Item("PorDescuento") Is System.DBNull.Value OrElse Lineas.Rows(i).Item("PorDescuento") = 0 Then
                    Lineas.Rows(i).Item("PorDescuento") = PorDescuento
                End If
            End If
        Next

        'Recalcular Las lineas
        '-----------------------
        RecalculaLineas(False, False)

        For i = 0 To Lineas.Rows.Count - 1

            'Update (Nombre y codigo del vendedor del que ha vendido la línea)
            '-------------------------------------------------------------------

            strSQL = "UPDATE TPVVentasEnReposoLin SET"

            ' Style 103 reads the date as dd/mm/yyyy, so Fecha must hold text in that form.
            strSQL &= " Fecha=CONVERT(Datetime,'" & EscaparTextoSQL(Lineas.Rows(i).Item("Fecha")) & "',103),CodigoDeVendedor=" & Lineas.Rows(i).Item("CodigoDeVendedor") & ","

            'Actualizar PrecioVenta,PorDescuento,CantidadFacturada,Importe
            '------------------------------------------------------------------

            strSQL &= " PrecioVenta=" & Replace(Lineas.Rows(i).Item("PrecioVenta"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","

            strSQL &= " PorDescuento=" & Replace(Lineas.Rows(i).Item("PorDescuento"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","

            strSQL &= " CantidadFacturada=" & Replace(Lineas.Rows(i).Item("CantidadFacturada"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","

            strSQL &= " Importe=" & Replace(Lineas.Rows(i).Item("Importe"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","

            'Actualizacion de los impuestos
            '-------------------------------
            strSQL &= " ArticulosTipoImpuesto='" & EscaparTextoSQL(Lineas.Rows(i).Item("ArticulosTipoImpuesto")) & "',"
            strSQL &= " PorImpuestos=" & Replace(Lineas.Rows(i).Item("PorImpuestos"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","
            strSQL &= " PorRecargoImpuestos=" & Replace(Lineas.Rows(i).Item("PorRecargoImpuestos"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary)

            ' Each line is identified by Contador within its shop, table and section.
            strSQL &= " WHERE NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & Cabecera.Rows(0).Item("Mesa") & " AND Contador=" & Lineas.Rows(i).Item("Contador") & " AND SeccionId='" & EscaparTextoSQL(Cabecera.Rows(0).Item("SeccionId")) & "'"

            VGSQL.ExecuteSQL(strSQL, False, True)

        Next

    End Function

    'Esta función se llama cuando se esta cambiando de cliente
    '------------------------------------------------------------
    Public Function CambioDeCliente(ByVal CodigoDeCliente As Integer, Optional ByVal dttCambioTar As DataTable = Nothing) As Boolean

        'Function que intenta cambiar los datos de cliente.
        '---------------------------------------------------------
        '   Si no consigue encontrar los datos, devuelve el valor FALSE
        '   Si todo es corecto Devuelve el Valor True

        'Para saber si el proveedor ha cambiado el Tipo de Impuesto, recargo de impuestos o tipo de venta
        '---------------------------------------------------------
        Dim blnRecalcularLineas As Boolean = False
        Dim blnRecalcularLineas2 As Boolean = False

        Dim dttClienteNuevo As Data.DataTable
        Dim dttTarifaNuevo As Data.DataTable
        Dim SQL As String
        Dim i As Integer

        SQL = "SELECT * FROM Clientes WHERE CodigoDeCliente=" & CodigoDeCliente

        'MODIFICACIÓN PARA NO COGER EN VENTA CLIENTES OBSOLETOS
        SQL += " AND ClienteObsoleto=0"

        ' The parenthesis opened here closes below. Every OR must stay inside it, or it would
        ' bypass the shop filter and the ClienteObsoleto filter.
        If Parametros.Clientes.Formulario.blnFiltrarTipoTienda Then
            SQL &= " AND ( CodigoDeCliente like '" & EscaparTextoSQL(Aplicacion.dttTienda.Rows(0).Item("PrefijoClientes")) & "%'"
            SQL &= " OR Tienda=" & Aplicacion.intNumeroDeTienda
            'PARA ACEPTAR QUE TRAIGA LOS DE DETERMINADOS GRUPOS

            Dim dttTiendasGrupo As DataTable = VGSQL.ExecuteSQL2DT("SELECT Tienda FROM TiendasGrupo WHERE TiendaMaster=" & Aplicacion.intNumeroDeTienda & " AND Pertenece=1", False, True)
            ' Shops in a group where this shop is master and Pertenece=1 also supply customers.
            If Not dttTiendasGrupo Is Nothing AndAlso dttTiendasGrupo.Rows.Count > 0 Then
                For zz As Integer = 0 To dttTiendasGrupo.Rows.Count - 1
                    SQL += " OR Tienda = " & dttTiendasGrupo.Rows(zz).Item("Tienda")
                Next
            End If
            'FIN DE SELECCIÓN DE CLIENTES POR GRUPO
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente") AndAlso Parametros.Clientes.Formulario.blnMostrarClientesFidelizacionWS Then
                SQL &= " OR (NOT TarjetaFidelizacion IS NULL AND TarjetaFidelizacion<>'')"
            End If
            SQL &= " )"

        End If

        ' The web service is tried first. An empty result or an exception falls back to the local
        ' query and sets blnDesactivadosWS. The SQL filters above apply only to that fallback.
        If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente") Then

            Try
                Aplicacion.blnDesactivadosWS = False
                dttClienteNuevo = Aplicacion.WS.CargarCliente(CodigoDeCliente, Aplicacion.iOfficeClienteID).Tables(0).Copy
                'Si no se ha cargado, carga los datos del mismo
                '-----------------------------------------
                If dttClienteNuevo Is Nothing OrElse dttClienteNuevo.Rows.Count = 0 Then
                    dttClienteNuevo = VGSQL.ExecuteSQL2DT(SQL, False, True)
                    Aplicacion.blnDesactivadosWS = True
                End If

            Catch ex As Exception

                dttClienteNuevo = VGSQL.ExecuteSQL2DT(SQL, False, True)
                Aplicacion.blnDesactivadosWS = True

            End Try

        Else

            dttClienteNuevo = VGSQL.ExecuteSQL2DT(SQL, False, True)

        End If

        ' Returning here leaves the header, customer and lines unchanged.
        If dttClienteNuevo Is Nothing OrElse dttClienteNuevo.Rows.Count = 0 Then
            Return False
        End If

        'Cargar los datos de la Tarifa para ver si ha cambiado
        '--------------------------------------------------------

        If dttCambioTar Is Nothing OrElse dttCambioTar.Rows.Count = 0 Then

            ' A tariff passed in dttCambioTar takes precedence. Next comes the shop tariff when
            ' configured, then the customer's tariff. A null or empty customer tariff loads with
            ' Nothing.
            If Parametros.General.Configuracion.blnAplicarTarifaDeTienda Then
                dttTarifaNuevo = Helpers.DAL.Rutinas.CargaTipoDeTarifa(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0).Item("Tarifa"))
            Else
                If dttClienteNuevo.Rows(0).Item("Tarifa") Is System.DBNull.Value Then
                    dttTarifaNuevo = Helpers.DAL.Rutinas.CargaTipoDeTarifa(Nothing)
                ElseIf dttClienteNuevo.Rows(0).Item("Tarifa") <> "" Then
                    dttTarifaNuevo = Helpers.DAL.Rutinas.CargaTipoDeTarifa(dttClienteNuevo.Rows(0).Item("Tarifa"))
                Else
                    dttTarifaNuevo = Helpers.DAL.Rutinas.CargaTipoDeTarifa(Nothing)
                End If
            End If
        Else
            dttTarifaNuevo = dttCambioTar.Copy
        End If

        ' Returning here also happens before anything is changed.
        If dttTarifaNuevo Is Nothing OrElse dttTarifaNuevo.Rows.Count = 0 Then
            Return False
        End If

        If dttTarifaNuevo.Rows(0).Item("Tarifa") <> Cabecera.Rows(0).Item("Tarifa") Then
            blnRecalcularLineas = True
        End If

        If dttClienteNuevo.Rows(0).Item("VentasConIvaIncluido") <> Cliente.Rows(0).Item("VentasConIvaIncluido") Then
            blnRecalcularLineas = True
        End If

        ' A change in alternative VAT only sets the second RecalculaLineas argument. It has no
        ' effect unless blnRecalcularLineas is also True.
        If ClienteConIvaAlternativo(dttClienteNuevo) <> ClienteConIvaAlternativo(Cliente) Then
            blnRecalcularLineas2 = True
        End If

        ' Recargo only matters when either customer sells with VAT included. The check is skipped
        ' when a recalculation is already pending.
        If (dttClienteNuevo.Rows(0).Item("VentasConIvaIncluido") OrElse Cliente.Rows(0).Item("VentasConIvaIncluido")) AndAlso Not blnRecalcularLineas Then

            If dttClienteNuevo.Rows(0).Item("RecargoEnElIva") <> Cliente.Rows(0).Item("RecargoEnElIva") Then
                blnRecalcularLineas = True
            End If
        End If

        ' Null discounts are set to 0 on both customers before the comparison below, so null and 0
        ' count as equal. This also changes the current Cliente row.
        If Cliente.Rows(0).Item("Descuento1") Is System.DBNull.Value Then
            Cliente.Rows(0).Item("Descuento1") = 0
        End If

        If dttClienteNuevo.Rows(0).Item("Descuento1") Is System.DBNull.Value Then
            dttClienteNuevo.Rows(0).Item("Descuento1") = 0
        End If

        'Si el descuento de la línea es diferente al del cliente, cambiar el descuento de la línea
        '-------------------------------------------------------------------------
        Dim blnRecalcuarArticuloConDto As Boolean = False

        If dttClienteNuevo.Rows(0).Item("Descuento1") <> Cliente.Rows(0).Item("Descuento1") Then

            'En caso de que se apliquen los precios especiales, solo se actualiza el portentaje de descuento de la cabecera
            'Para que no cambie el importe del articulo
            '------------------------------------------------------------------------------------------------------------
            If Parametros.General.Configuracion.blnMantenerPreciosCambioCliente AndAlso Not blnRecalcularLineas Then
                blnRecalcuarArticuloConDto = True
            End If

            blnRecalcularLineas = True
        End If

        'Asignar los Datos del nuevo cliente a la Cabecera de la Venta
        '-----------------------------------------------------
        Cabecera.Rows(0).Item("CodigoDeCliente") = dttClienteNuevo.Rows(0).Item("CodigoDeCliente")
        Cabecera.Rows(0).Item("Tarifa") = dttTarifaNuevo.Rows(0).Item("Tarifa")
        Cabecera.Rows(0).Item("TarifaImpuestosIncluidos") = dttTarifaNuevo.Rows(0).Item("IvaIncluido")
        Cabecera.Rows(0).Item("ClienteVentasConImpuestosIncluido") = dttClienteNuevo.Rows(0).Item("VentasConIvaIncluido")
        Cabecera.Rows(0).Item("ClienteRegargoEnImpuestos") = dttClienteNuevo.Rows(0).Item("RecargoEnElIva")
        Cabecera.Rows(0).Item("ClienteExentoDeImpuestos") = dttClienteNuevo.Rows(0).Item("ExentoDeIva")

        If dttClienteNuevo.Rows(0).Item("Descuento1") Is System.DBNull.Value Then
            Cabecera.Rows(0).Item("PorDescuentoUltimo") = 0
        Else
            Cabecera.Rows(0).Item("PorDescuentoUltimo") = dttClienteNuevo.Rows(0).Item("Descuento1")
        End If
        ' The loyalty discount replaces the customer's Descuento1 only when both parameters are
        ' above 0 and the accumulated points reach the threshold. For example, with a threshold of
        ' 500 and 520 points, the header gets dblDtoAplicarPuntosSuperados.
        If Parametros.Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados > 0 Then
            If Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso > 0 AndAlso Parametros.Especiales.Fidelizacion.intTotalPuntosParaAviso <= Helpers.DAL.Rutinas.PuntosAcumuladosCliente(dttClienteNuevo.Rows(0).Item("CodigoDeCliente"), True) Then
                Cabecera.Rows(0).Item("PorDescuentoUltimo") = Parametros.Especiales.Fidelizacion.dblDtoAplicarPuntosSuperados
                ' This compares against PorDescuento before it is reassigned below, so it detects
                ' whether the loyalty discount differs from the discount in force.
                If PorDescuento <> Cabecera.Rows(0).Item("PorDescuentoUltimo") Then
                    blnRecalcularLineas = True
                End If
            End If
        End If

        ' This must follow the loyalty override, because every line takes this value when
        ' recalculated.
        PorDescuento = Cabecera.Rows(0).Item("PorDescuentoUltimo")
        '''' PERMITIR QUE EN LAS VENTAS ELEGIR ENTRE D.NIF FC o SI No DNI FS
        If Cabecera.Rows(0).Item("TipoDeDocumento") = "FC" Then
            Cabecera.Rows(0).Item("SerieDocumento") = Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")
        End If

        'Si ya existe el registro de la venta en la tabla TPVVentasEnReposo
        '------------------------------------------------------------

        SQL = "SELECT CASE WHEN COUNT(*) IS NULL THEN 0 ELSE COUNT(*) END FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND Mesa={1} AND NumeroDeCaja={2} AND SeccionId='{3}'"
        SQL = String.Format(SQL, Aplicacion.intNumeroDeTienda, Cabecera.Rows(0).Item("Mesa"), Cabecera.Rows(0).Item("NumeroDeCaja"), EscaparTextoSQL(Cabecera.Rows(0).Item("SeccionId")))

        ' The parked header is only updated when its row already exists. Otherwise only the
        ' in-memory header changes.
        If VGSQL.ExecuteSQLScalar(SQL, True) > 0 Then

            SQL = "UPDATE TPVVentasEnReposo SET CodigoDeCliente=" & Cabecera.Rows(0).Item("CodigoDeCliente") & ","

            'Actualización de la tarifa
            '--------------------------------------
            SQL &= "Tarifa='" & EscaparTextoSQL(Cabecera.Rows(0).Item("Tarifa")) & "'," & "TarifaImpuestosIncluidos=" & IIf(Cabecera.Rows(0).Item("TarifaImpuestosIncluidos"), 1, 0) & ","

            'Actualizacion de Clientes Venta
            '------------------------------------------------------------------------
            SQL &= "ClienteVentasConImpuestosIncluido=" & IIf(Cabecera.Rows(0).Item("ClienteVentasConImpuestosIncluido"), 1, 0) & ","
            SQL &= "ClienteRegargoEnImpuestos=" & IIf(Cabecera.Rows(0).Item("ClienteRegargoEnImpuestos"), 1, 0) & ","
            SQL &= "ClienteExentoDeImpuestos=" & IIf(Cabecera.Rows(0).Item("ClienteExentoDeImpuestos"), 1, 0) & ","
            SQL &= "PorDescuentoUltimo=" & Replace(Cabecera.Rows(0).Item("PorDescuentoUltimo"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","

            SQL &= "SerieDocumento='" & EscaparTextoSQL(Cabecera.Rows(0).Item("SerieDocumento")) & "'"

            SQL &= " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & Cabecera.Rows(0).Item("Mesa") & " AND SeccionID='" & EscaparTextoSQL(Cabecera.Rows(0).Item("SeccionId")) & "'"
            VGSQL.ExecuteSQL(SQL, False, True)

        End If


        '''''''
        'Pasar los datos del cliente a la variable global Cliente
        '''''''''
        Cliente = dttClienteNuevo.Copy

        If Cliente.Rows(0).Item("Descuento1") Is System.DBNull.Value Then
            Cliente.Rows(0).Item("Descuento1") = 0
        End If

        'Pasar los datos de la tarifa de venta a la variable global TipoDeTarifa 
        '''''''
        TipoDeTarifa = dttTarifaNuevo.Copy

        'Recalcular las lineas de la venta
        '--------------------------------------------------------
        If blnRecalcularLineas = True Then

            ' After a customer change, every line takes the header discount, including lines whose
            ' discount was set individually.
            For i = 0 To Lineas.Rows.Count - 1
                Lineas.Rows(i).Item("PorDescuento") = PorDescuento
            Next
            If blnRecalcuarArticuloConDto Then
                RecalculaLineas(False, blnRecalcularLineas2)
            Else
                RecalculaLineas(True, blnRecalcularLineas2)
            End If


            'Update (Nombre y codigo del vendedor del que ha vendido la línea)
            '-------------------------------------------------------------------
            Dim strSQL As String

            For i = 0 To Lineas.Rows.Count - 1

                strSQL = "UPDATE TPVVentasEnReposoLin SET Fecha=CONVERT(Datetime,'" & EscaparTextoSQL(Lineas.Rows(i).Item("Fecha")) & "',103), CodigoDeVendedor=" & Lineas.Rows(i).Item("CodigoDeVendedor") & ","

                ' PorDescuento is written from the shared value. It equals each row's value after
                ' the loop above.
                strSQL = strSQL & "PrecioVenta=" & Replace(Lineas.Rows(i).Item("PrecioVenta"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ",PorDescuento=" & Replace(PorDescuento, Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","

                'Actualizar CantidadFacturada
                '--------------------------------
                strSQL = strSQL & "CantidadFacturada=" & Replace(Lineas.Rows(i).Item("CantidadFacturada"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","

                'Actualizar Importe
                '------------------------
                strSQL = strSQL & "Importe=" & Replace(Lineas.Rows(i).Item("Importe"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","
                'Actualizacion de los impuestos
                '-------------------------------
                strSQL = strSQL & "ArticulosTipoImpuesto='" & EscaparTextoSQL(Lineas.Rows(i).Item("ArticulosTipoImpuesto")) & "',"
                strSQL = strSQL & "PorImpuestos=" & Replace(Lineas.Rows(i).Item("PorImpuestos"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","
                strSQL = strSQL & "PorRecargoImpuestos=" & Replace(Lineas.Rows(i).Item("PorRecargoImpuestos"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary)

                ' Lines are matched on the section from SeccionActual, not the header's SeccionId.
                strSQL = strSQL & " WHERE NumeroDeTienda=" & Cabecera.Rows(0).Item("NumeroDeTienda") & " AND Mesa=" & Cabecera.Rows(0).Item("Mesa") & " AND Contador=" & Lineas.Rows(i).Item("Contador") & " AND SeccionId='" & EscaparTextoSQL(Helpers.DAL.Rutinas.SeccionActual()) & "'"

                VGSQL.ExecuteSQL(strSQL, False, True)

            Next
        End If

        ' Promotions are reloaded and totals are signalled even when no line was recalculated.
        CargarPromocionesEnLineas()

        RaiseEvent CambioEnTotales()
        ' Returns True once the customer change has been applied, whether or not lines were
        ' recalculated. False is returned only when the customer or tariff could not be loaded.
        Return True

    End Function

#End Region

#Region " Eventos "

#End Region


End Class
