' Builds an e-ticket as an HTML table from the sale data in dsDatos and one customer row read from
' the Clientes table, then mails it to sPara through EnviarMail. The body is built by appending to
' one string in a fixed order: store and company header, document number and date, sale lines,
' total, payments, change, tax breakdown, customer data, card payment data, seller, closing
' message. It also reads shared settings: the company row in
' Parametros.General.Empresa.dttEmpresa, the till's habitual customer code and
' blnCobradoConPasarelaPago. Every failure inside the method is caught and logged, so callers get
' no exception.
Imports System.Drawing.Printing

Namespace Helpers.DAL
Partial Public Class Rutinas

#Region " Rutinas de Impresión "

    ''' <summary>
    ''' Expects row 0 to exist in the tables Cabecera, Tienda, Empresa, General and Vendedor, and in
    ''' PasarelaPago when the card flag is set. Any missing table or row raises an error, which ends
    ''' in the logging Catch and sends no mail.
    ''' </summary>
    Public Shared Sub EnviareTicket(ByVal sPara As String, ByVal dsDatos As DataSet)
        Try

            ' Sum of each line's ImporteVenta. It is shown as the total, and used for the change,
            ' only when the customer sells with tax included and the tariff does not.
            Dim dPrecioTotalDoc As Double
            Dim dImporteTotalImpuestos As Double
            ' Sum of each line's Importe. It is the total printed by default.
            Dim dPrecioTotal As Double
            ' The total that the change is measured against. It starts as dPrecioTotal and is
            ' switched to dPrecioTotalDoc in the customer-tax-included branch.
            Dim dSegunTarifa As Double
            ' Sum of the non-zero payment amounts. It is compared with dSegunTarifa to get the
            ' change.
            Dim dImporteDePago As Double
            Dim dtt As DataTable

            dPrecioTotalDoc = 0
            dImporteTotalImpuestos = 0
            dPrecioTotal = 0
            dSegunTarifa = 0
            dImporteDePago = 0
            Dim strAsunto As String = ""

            Dim intContador As Integer
            Dim strLiteralModelo As String

            'LITERAL CODIGO DE ARTICULO
            If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") Is DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") <> "" Then
                ' The company's own LiteralModelo text is used only when it is neither null nor
                ' empty. Otherwise the translated article-code column caption is used.
                strLiteralModelo = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo")
            Else
                strLiteralModelo = CadenaTraducida("frmArticulos", "Lista_Grid_Col_CodigoArticulo", False)
            End If

            ' Reads the sale's customer by CodigoDeCliente from the Cabecera row. CLng turns the
            ' value into a number before it is joined into the SQL text. Later code reads
            ' dtt.Rows(0) without a check, so an unknown customer code ends in the Catch.
            dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & CLng(dsDatos.Tables("Cabecera").Rows(0).Item("CodigoDeCliente")), False, True)
            Dim strCuerpo As String = ""
            ''cabecera---------------------------------------
            strCuerpo = "<body>"
            ' The table is 275 wide with 18 logical columns. Every row's colspans add up to 18
            ' (5+13, 6+4+8, 5+5+8, 4+3+2+3+6, 9+9, 6+6+6), so a new cell must keep that sum.
            strCuerpo = strCuerpo & "  <table width='275' cellspacing='0' cellpadding='0' border='0'>"
            strCuerpo = strCuerpo & "     <tbody>"
            strCuerpo = strCuerpo & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
            strCuerpo = strCuerpo & "        <tr>"
            strCuerpo = strCuerpo & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 16pt'>"
            strCuerpo = strCuerpo & "              <strong>" & dsDatos.Tables("Tienda").Rows(0).Item("Nombre") & "</strong>"
            strCuerpo = strCuerpo & "           </td>"
            strCuerpo = strCuerpo & "        </tr>"
            strCuerpo = strCuerpo & "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"

            ' Null Nif and CodigoPostal are replaced with empty strings in the caller's dataset
            ' itself. The change stays after this method returns.
            If dsDatos.Tables("Empresa").Rows(0).Item("Nif") Is DBNull.Value Then
                dsDatos.Tables("Empresa").Rows(0).Item("Nif") = ""
            End If
            If dsDatos.Tables("Tienda").Rows(0).Item("CodigoPostal") Is DBNull.Value Then
                dsDatos.Tables("Tienda").Rows(0).Item("CodigoPostal") = ""
            End If

            strCuerpo = strCuerpo & "        <tr>"
            strCuerpo = strCuerpo & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
            strCuerpo = strCuerpo & "              <strong>" & dsDatos.Tables("Empresa").Rows(0).Item("Nombre") & " (" & dsDatos.Tables("Empresa").Rows(0).Item("Nif") & ")</strong>"
            strCuerpo = strCuerpo & "           </td>"
            strCuerpo = strCuerpo & "        </tr>"

            strCuerpo = strCuerpo & "        <tr>"
            strCuerpo = strCuerpo & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
            strCuerpo = strCuerpo & "              <strong>" & dsDatos.Tables("Tienda").Rows(0).Item("Domicilio") & "</strong>"
            strCuerpo = strCuerpo & "           </td>"
            strCuerpo = strCuerpo & "        </tr>"

            strCuerpo = strCuerpo & "        <tr>"
            strCuerpo = strCuerpo & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
            strCuerpo = strCuerpo & "              <strong>" & dsDatos.Tables("Tienda").Rows(0).Item("CodigoPostal") & " " & dsDatos.Tables("Tienda").Rows(0).Item("Poblacion") & "</strong>"
            strCuerpo = strCuerpo & "           </td>"
            strCuerpo = strCuerpo & "        </tr>"

            strCuerpo = strCuerpo & "        <tr>"
            strCuerpo = strCuerpo & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
            strCuerpo = strCuerpo & "              <strong>" & dsDatos.Tables("Tienda").Rows(0).Item("Telefono1") & "</strong>"
            strCuerpo = strCuerpo & "           </td>"
            strCuerpo = strCuerpo & "        </tr>"

            strCuerpo = strCuerpo & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

            strCuerpo = strCuerpo & "        <tr>"
            ' The mail subject is the store name, a space and the document number.
            strAsunto = dsDatos.Tables("Tienda").Rows(0).Item("Nombre") & " " & dsDatos.Tables("Cabecera").Rows(0).Item("NumeroDeDocumento")
            ' Shows the document as T, store number, C, till number, two spaces, then the document
            ' number. For example, store 1, till 2 and document 345 give "T1C2  345".
            strCuerpo = strCuerpo & "           <td colspan='5'><span style='font-size: 10pt;'>T" & dsDatos.Tables("Cabecera").Rows(0).Item("NumeroDeTienda") & "C" & dsDatos.Tables("Cabecera").Rows(0).Item("NumeroDeCaja") & "  " & dsDatos.Tables("Cabecera").Rows(0).Item("NumeroDeDocumento") & "</span></td>"

            Dim strFormadoFecha As String
            ' Uses the company's date pattern when it is not null. A null or empty value falls
            ' back to dd/MM/yyyy, and HH:mm:ss is always appended, so the ticket shows 24-hour
            ' time after the date.
            If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("WFormatoFecha") Is DBNull.Value Then
                strFormadoFecha = ""
            Else
                strFormadoFecha = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("WFormatoFecha")
            End If

            If strFormadoFecha Is Nothing Or strFormadoFecha = "" Then
                strFormadoFecha = "dd/MM/yyyy"
            End If

            strFormadoFecha = strFormadoFecha & " HH:mm:ss"

            Try
                ' If FechaHoraOperacion cannot be converted by CDate or formatted, the Catch
                ' writes the raw value instead, so a bad date never stops the ticket.
                strCuerpo = strCuerpo & "               <td colspan='13' style='TEXT-ALIGN: left;font-size: 10pt'>" & Format(CDate(dsDatos.Tables("General").Rows(0).Item("FechaHoraOperacion")), strFormadoFecha) & "</td>"
            Catch ex As Exception
                strCuerpo = strCuerpo & "               <td colspan='13' style='TEXT-ALIGN: left;font-size: 10pt'>" & dsDatos.Tables("General").Rows(0).Item("FechaHoraOperacion") & "</td>"
            End Try
            strCuerpo = strCuerpo & "        </tr>"
            strCuerpo = strCuerpo & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

            'detalle de produtos-------------------------------------------------------

            For intContador = 0 To dsDatos.Tables("Lineas").Rows.Count - 1
                ' Each sale line is one row. The quantity uses DecimalesCantidad decimals through
                ' the "n" format, so 0 gives "n0" and 2 gives "n2". The description keeps only its
                ' first 16 characters through Mid.
                strCuerpo = strCuerpo & "     <tr>"
                strCuerpo = strCuerpo & "        <td colspan='6' style='font-size: 10pt;'>" & Format(dsDatos.Tables("Lineas").Rows(intContador).Item("CantidadFacturada"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesCantidad")) & "&nbsp;&nbsp;&nbsp; x " & Mid(dsDatos.Tables("Lineas").Rows(intContador).Item("Descripcion"), 1, 16) & " </td>"
                strCuerpo = strCuerpo & "        <td colspan='4' style='font-size: 10pt;'>" & Format(dsDatos.Tables("Lineas").Rows(intContador).Item("PrecioVenta"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesPrecio"))
                ' The discount percentage is added after the price only when it is above zero. A
                ' line at 10 percent shows the price, a space and "10%".
                If dsDatos.Tables("Lineas").Rows(intContador).Item("PorDescuento") > 0 Then
                    strCuerpo = strCuerpo & "&nbsp;" & dsDatos.Tables("Lineas").Rows(intContador).Item("PorDescuento") & "%"
                End If
                strCuerpo = strCuerpo & "</td>"
                ' The line amount uses DecimalesImporte decimals. The same company setting formats
                ' every money figure below.
                strCuerpo = strCuerpo & "        <td colspan='8' style='font-size: 10pt;'>" & Format(dsDatos.Tables("Lineas").Rows(intContador).Item("Importe"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
                strCuerpo = strCuerpo & "     </tr>"
                ' The three running totals are built in the same loop. Their sums match the
                ' printed lines only when each line's values are consistent with each other.
                dPrecioTotalDoc += dsDatos.Tables("Lineas").Rows(intContador).Item("ImporteVenta")
                dImporteTotalImpuestos += dsDatos.Tables("Lineas").Rows(intContador).Item("ImporteImpuestos")
                dPrecioTotal += dsDatos.Tables("Lineas").Rows(intContador).Item("Importe")
            Next intContador

            strCuerpo = strCuerpo & "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"
            strCuerpo = strCuerpo & "        <tr>"
            ' The "tax included" label is printed in every case, whichever of the three branches
            ' below picks the amount.
            strCuerpo = strCuerpo & "           <td colspan='6' style='TEXT-ALIGN: right;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>" & CadenaTraducidaT("Generico", "Total", False) & "</strong></td>"
            strCuerpo = strCuerpo & "           <td colspan='4' style='TEXT-ALIGN: left;VERTICAL-ALIGN: bottom'><span style='font-size: 6pt;'>&nbsp;" & CadenaTraducidaT("Generico", "IvaIncluido", False) & "</span></td>"
            dSegunTarifa = dPrecioTotal

            ' The tariff flag in Cabecera is checked first and prints the Importe sum. Only when
            ' it is false does the customer's VentasConIvaIncluido decide. A null
            ' VentasConIvaIncluido falls to the last branch, which also prints the Importe sum.
            If dsDatos.Tables("Cabecera").Rows(0).Item("TarifaImpuestosIncluidos") Then
                strCuerpo = strCuerpo & "           <td colspan='8' style='TEXT-ALIGN: left;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>" & Format(dPrecioTotal, "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & ObtenerMonedaSegunDivisa("") & "</strong></td>"
            ElseIf dtt.Rows(0).Item("VentasConIvaIncluido") IsNot DBNull.Value AndAlso dtt.Rows(0).Item("VentasConIvaIncluido") Then
                strCuerpo = strCuerpo & "           <td colspan='8' style='TEXT-ALIGN: left;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>" & Format(dPrecioTotalDoc, "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & ObtenerMonedaSegunDivisa("") & "</strong></td>"
                ' Only this branch changes the total used for the change. For example, if the
                ' lines sum to Importe 100 and ImporteVenta 121, the change here is measured
                ' against 121.
                dSegunTarifa = dPrecioTotalDoc
            Else
                strCuerpo = strCuerpo & "           <td colspan='8' style='TEXT-ALIGN: left;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>" & Format(dPrecioTotal, "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & ObtenerMonedaSegunDivisa("") & "</strong></td>"

            End If

            strCuerpo = strCuerpo & "        </tr>"

            ''forma de pago----------------------------------------
            strCuerpo = strCuerpo & "        <tr><td colspan='18' style='HEIGHT: 10px'></td></tr>"

            ' Reset again so the payment sum starts from zero even though it was set at
            ' declaration.
            dImporteDePago = 0

            For intContador = 0 To dsDatos.Tables("ImportesDePago").Rows.Count - 1

                ' Payment rows with a zero amount are neither printed nor added, so unused payment
                ' methods leave no trace on the ticket. Each printed row shows the DocumentoDePago
                ' name and its amount.
                If CDbl(dsDatos.Tables("ImportesDePago").Rows(intContador).Item("ImporteDivisaOrigen")) <> 0 Then
                    strCuerpo = strCuerpo & "     <tr>"
                    strCuerpo = strCuerpo & "        <td colspan='5'></td>"
                    strCuerpo = strCuerpo & "        <td colspan='5'><span style='font-size: 10pt;'>" & dsDatos.Tables("ImportesDePago").Rows(intContador).Item("DocumentoDePago") & "</span></td>"
                    strCuerpo = strCuerpo & "        <td colspan='8' style='TEXT-ALIGN: left;font-size: 10pt'>" & Format(CDbl(dsDatos.Tables("ImportesDePago").Rows(intContador).Item("ImporteDivisaOrigen").ToString), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
                    strCuerpo = strCuerpo & "     </tr>"
                    dImporteDePago = dImporteDePago + CDbl(dsDatos.Tables("ImportesDePago").Rows(intContador).Item("ImporteDivisaOrigen"))
                End If

            Next intContador

            'CAMBIO-------------------------------------------------------
            If Math.Round(CDbl(dImporteDePago - dSegunTarifa), dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) <> 0 Then
                ' The change is the paid amount minus dSegunTarifa, rounded to DecimalesImporte.
                ' The row appears only when the rounded value is not zero. For example, paying 20
                ' for a total of 17.35 prints 2.65. A tiny floating leftover such as 0.0000001
                ' rounds to 0, and underpayment prints a negative value.
                strCuerpo = strCuerpo & "     <tr>"
                strCuerpo = strCuerpo & "        <td colspan='5'></td>"
                strCuerpo = strCuerpo & "        <td colspan='5'><span style='font-size: 10pt;'>" & CadenaTraducidaT("Generico", "Cambio", False) & "</span></td>"
                strCuerpo = strCuerpo & "        <td colspan='8' style='TEXT-ALIGN: left; font-size: 10pt'>" & Format(Math.Round(CDbl(dImporteDePago - dSegunTarifa), dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
                strCuerpo = strCuerpo & "     </tr>"
            End If


            ''bases y impuestos--------------------
            strCuerpo = strCuerpo & "        <tr><td colspan='18' style='font-size: 10pt;HEIGHT: 20px'></td></tr>"
            Dim strPrimerImpuesto As String  'vale para poner la etiqueta IMPUESTOS una vez y no en cada linea de impuestos
            ' Holds the translated Impuestos label for the first printed tax row.
            strPrimerImpuesto = CadenaTraducidaT("Generico", "Impuestos", False)

            For intContador = 0 To dsDatos.Tables("LiquidacionImpuestos").Rows.Count - 1
                ' Tax rows with a zero base are skipped. Each printed row shows the label cell,
                ' the base, the rate followed by %, and the tax amount, plus an empty 6-column
                ' filler.
                If CDbl(dsDatos.Tables("LiquidacionImpuestos").Rows(intContador).Item("ImporteBase")) <> 0 Then
                    strCuerpo = strCuerpo & "     <tr>"
                    strCuerpo = strCuerpo & "        <td colspan='4' style='TEXT-ALIGN: left;font-size: 10pt'>" & strPrimerImpuesto & "</td>"
                    strCuerpo = strCuerpo & "        <td colspan='3' style='TEXT-ALIGN: left;font-size: 10pt'>" & Format(dsDatos.Tables("LiquidacionImpuestos").Rows(intContador).Item("ImporteBase"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
                    strCuerpo = strCuerpo & "        <td colspan='2' style='TEXT-ALIGN: center;font-size: 10pt'>" & dsDatos.Tables("LiquidacionImpuestos").Rows(intContador).Item("Valor") & "%</td>"
                    strCuerpo = strCuerpo & "        <td colspan='3' style='TEXT-ALIGN: left; font-size: 10pt'>" & Format(dsDatos.Tables("LiquidacionImpuestos").Rows(intContador).Item("ImporteImpuestos"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
                    strCuerpo = strCuerpo & "        <td colspan='6'></td>"
                    strCuerpo = strCuerpo & "     </tr>"
                    ' The label is cleared only after a row is actually printed. A leading
                    ' zero-base row therefore does not use it up, and the first visible tax row
                    ' still gets it.
                    strPrimerImpuesto = ""
                End If
            Next intContador

            ''datos del cliente registrado

            strCuerpo = strCuerpo & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

            ''si no es el cliente habitual, mostramos sus datos
            If dtt.Rows(0).Item("CodigoDeCliente") <> Parametros.Caja.Configuracion.intCajaClienteHabitual Then
                ' Customer details are printed only when the sale's customer differs from the
                ' till's habitual customer. The code and name always appear; the other fields get
                ' a row each only when they are not null.
                strCuerpo = strCuerpo & "        <tr>"
                strCuerpo = strCuerpo & "           <td colspan='18'><span style='font-size: 10pt;'>" & dtt.Rows(0).Item("CodigoDeCliente") & " " & dtt.Rows(0).Item("Nombre") & "</span></td>"
                strCuerpo = strCuerpo & "        </tr>"
                If dtt.Rows(0).Item("Razonsocial") IsNot DBNull.Value Then
                    strCuerpo = strCuerpo & "        <tr>"
                    strCuerpo = strCuerpo & "           <td colspan='18'><span style='font-size: 10pt;'>" & dtt.Rows(0).Item("Razonsocial") & "</span></td>"
                    strCuerpo = strCuerpo & "        </tr>"
                End If
                If dtt.Rows(0).Item("CIF") IsNot DBNull.Value Then
                    strCuerpo = strCuerpo & "        <tr>"
                    strCuerpo = strCuerpo & "           <td colspan='18'><span style='font-size: 10pt;'>" & dtt.Rows(0).Item("CIF") & "</span></td>"
                    strCuerpo = strCuerpo & "        </tr>"
                End If
                If dtt.Rows(0).Item("Domicilio") IsNot DBNull.Value Then
                    strCuerpo = strCuerpo & "        <tr>"
                    strCuerpo = strCuerpo & "           <td colspan='18'><span style='font-size: 10pt;'>" & dtt.Rows(0).Item("Domicilio") & "</span></td>"
                    strCuerpo = strCuerpo & "        </tr>"
                End If
                If dtt.Rows(0).Item("CodigoPostal") IsNot DBNull.Value Then
                    ' A null town is replaced with an empty string in the local customer row, so a
                    ' postcode without a town still prints.
                    If dtt.Rows(0).Item("Poblacion") Is DBNull.Value Then dtt.Rows(0).Item("Poblacion") = ""
                    strCuerpo = strCuerpo & "        <tr>"
                    strCuerpo = strCuerpo & "           <td colspan='18'><span style='font-size: 10pt;'>" & dtt.Rows(0).Item("CodigoPostal") & " " & dtt.Rows(0).Item("Poblacion") & "</span></td>"
                    strCuerpo = strCuerpo & "        </tr>"
                End If
                If dtt.Rows(0).Item("Telefono1") IsNot DBNull.Value Then
                    strCuerpo = strCuerpo & "        <tr>"
                    strCuerpo = strCuerpo & "           <td colspan='18'><span style='font-size: 10pt;'>" & dtt.Rows(0).Item("Telefono1") & "</span></td>"
                    strCuerpo = strCuerpo & "        </tr>"
                End If
            End If

            'cobro con tarjeta---------------------------------
            If blnCobradoConPasarelaPago Then
                'mostrar datos del cobro
                strCuerpo = strCuerpo & "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"
                ' The card number and, when present, the expiry date share one row of 9+9 columns.
                ' The expiry is never printed without the card number.
                If dsDatos.Tables("PasarelaPago").Rows(0).Item("Tarjeta") IsNot DBNull.Value Then
                    strCuerpo = strCuerpo & "        <tr>"
                    strCuerpo = strCuerpo & "           <td colspan='9'><span style='font-size: 8pt;'>Tarj.:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("Tarjeta") & "</span></td>"
                    If dsDatos.Tables("PasarelaPago").Rows(0).Item("Caducidad") IsNot DBNull.Value Then
                        strCuerpo = strCuerpo & "        <td colspan='9'><span style='font-size: 8pt;'>  Cad.:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("Caducidad") & "</span></td>"
                    End If
                    strCuerpo = strCuerpo & "        </tr>"

                End If
                ' The authorisation code starts its own row. The merchant number and operation
                ' number are added to that row only when present, and only when an authorisation
                ' code exists.
                If dsDatos.Tables("PasarelaPago").Rows(0).Item("Autorizacion") IsNot DBNull.Value Then
                    strCuerpo = strCuerpo & "        <tr>"
                    strCuerpo = strCuerpo & "           <td colspan='6'><span style='font-size: 8pt;'>Aut.:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("Autorizacion") & "</span></td>"
                    If dsDatos.Tables("PasarelaPago").Rows(0).Item("NComercio") IsNot DBNull.Value Then
                        strCuerpo = strCuerpo & "        <td colspan='6'><span style='font-size: 8pt;'>  N.C:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("NComercio") & "</span></td>"
                    End If
                    If dsDatos.Tables("PasarelaPago").Rows(0).Item("Operacion") IsNot DBNull.Value Then
                        strCuerpo = strCuerpo & "        <td colspan='6'><span style='font-size: 8pt;'>  Op:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("Operacion") & "</span></td>"
                    End If
                    strCuerpo = strCuerpo & "        </tr>"
                End If
                ' The authorisation mode and, when present, the entry mode share a row. The entry
                ' mode depends on the authorisation mode being present.
                If dsDatos.Tables("PasarelaPago").Rows(0).Item("ModoAutorizacion") IsNot DBNull.Value Then
                    strCuerpo = strCuerpo & "        <tr>"
                    strCuerpo = strCuerpo & "           <td colspan='9'><span style='font-size: 8pt;'>Modo Autorización:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("ModoAutorizacion") & "</span></td>"
                    If dsDatos.Tables("PasarelaPago").Rows(0).Item("ModoEntrada") IsNot DBNull.Value Then
                        strCuerpo = strCuerpo & "        <td colspan='9'><span style='font-size: 8pt;'>  Entrada:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("ModoEntrada") & "</span></td>"
                    End If
                    strCuerpo = strCuerpo & "        </tr>"
                End If
                ' The signature block is printed only when a card number exists. It is a dashed
                ' line, the caption, a blank row, a 30px space and a second dashed line.
                If dsDatos.Tables("PasarelaPago").Rows(0).Item("Tarjeta") IsNot DBNull.Value Then
                    strCuerpo = strCuerpo & "        <tr><td colspan='18'><span style='font-size: 8pt;'>------------------------------------------------</span></td></tr>" 'Firma"
                    strCuerpo = strCuerpo & "        <tr><td colspan='18'><span style='font-size: 8pt;'>Firma cliente</span></td></tr>"
                    strCuerpo = strCuerpo & "        <tr><td colspan='18'></td></tr>"

                    ' When PedirFirma is exactly "N", a note saying the operation used a PIN and
                    ' needs no signature is added above the signing space. Any other value, or
                    ' null, adds nothing.
                    If dsDatos.Tables("PasarelaPago").Rows(0).Item("PedirFirma") IsNot DBNull.Value AndAlso dsDatos.Tables("PasarelaPago").Rows(0).Item("PedirFirma") = "N" Then
                        strCuerpo = strCuerpo & "        <tr><td colspan='18'><span style='font-size: 8pt;'>OPERACION CON PIN,FIRMA NO NECESARIA</span></td></tr>"
                    End If


                    strCuerpo = strCuerpo & "        <tr><td colspan='18' style='HEIGHT: 30px'></td></tr>"
                    strCuerpo = strCuerpo & "        <tr><td colspan='18'><span style='font-size: 8pt;'>------------------------------------------------</span></td></tr>" 'Firma"
                    strCuerpo = strCuerpo & "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"
                End If
            End If


            Dim strLeHaAtendido As String
            ' The seller line is the translated "served by" text, a colon and the name from row 0
            ' of Vendedor.
            strLeHaAtendido = CadenaTraducidaT("Generico", "LeHaAtendido", False) & ": " & dsDatos.Tables("Vendedor").Rows(0).Item("Nombre")
            'vendedor-----

            strCuerpo = strCuerpo & "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"
            strCuerpo = strCuerpo & "        <tr >"
            strCuerpo = strCuerpo & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 10pt'>" & strLeHaAtendido & "</span></td>"
            strCuerpo = strCuerpo & "        </tr>"

            ''mensaje final-----------
            strCuerpo = strCuerpo & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
            strCuerpo = strCuerpo & "        <tr>"
            ' The closing thank-you text comes from the translation table like the other fixed
            ' labels, so only the card-payment captions are written literally.
            strCuerpo = strCuerpo & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 10pt'>" & CadenaTraducidaT("Generico", "GraciasPorSuVisita", False) & "</span></td>"
            strCuerpo = strCuerpo & "        </tr>"

            strCuerpo = strCuerpo & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"


            strCuerpo = strCuerpo & "     </tbody>"
            strCuerpo = strCuerpo & "  </table>"
            strCuerpo = strCuerpo & "</body>"


            ' The subject and finished HTML body go to EnviarMail. The two empty strings and True
            ' are passed as they stand.
            EnviarMail(sPara, strAsunto, strCuerpo, "", "", True)


        Catch ex As Exception
            ' Any error from the query, the data access, formatting or sending is logged with the
            ' current time and its message, then swallowed. The caller cannot tell that the mail
            ' was not sent.
            GuardarError(Now.ToString & " -> Error enviar eTicket: " & ex.Message, "")
        End Try
    End Sub

#End Region

End Class
End Namespace
