' Builds an HTML invoice receipt from a DataSet of named tables and emails it to one recipient.
' The single shared method reads row 0 of tables such as Tienda, Empresa, Cabecera, General,
' Factura, Cliente, Vendedor and, when needed, PasarelaPago. It loops over the line, payment and
' tax tables and appends table rows to one growing string, in the same top-to-bottom order as the
' printed receipt. Some null fields are replaced with empty strings directly in the DataSet it is
' given, so the caller sees those edits afterwards. Whether card-gateway details are printed
' depends on blnCobradoConPasarelaPago, which must be set before the call.
Imports System.xml
Imports DevExpress.XtraEditors
Imports CynoRex.Helpers.Inicio
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Controles
Imports CynoRex.TPV.Net.AccesoDatos

Imports System.Data.SqlClient

Namespace Helpers.DAL
Partial Public Class Rutinas

#Region "FireBird"

    ''' <summary>
    ''' Builds the subject in sTitulo and the HTML body in sMensaje, then hands both to EnviarMail
    ''' with sPara as the recipient. Every table it reads must exist in dsDatos and hold at least
    ''' one row. A missing table makes Tables(name) return Nothing, and an empty one makes Rows(0)
    ''' throw, so the method fails before sending.
    ''' </summary>
    Public Shared Sub EnviareFactura(ByVal sPara As String, ByVal dsDatos As DataSet)

        ' Running sum of the printed payment amounts, later compared with the invoice total to
        ' decide whether a change row is shown.
        Dim dImporteTotalPagos As Double = 0

        Dim i As Integer
        Dim sDiv1 As String
        Dim sDiv2 As String

        Dim sFormatoFecha As String

        Dim sLiteralModelo As String

        Dim sMensaje As String = ""
        Dim sTitulo As String = ""

        If CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") IsNot DBNull.Value AndAlso CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") <> "" Then
            sLiteralModelo = CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo")
        Else
            sLiteralModelo = CadenaTraducidaT("frmArticulos", "Lista_Grid_Col_CodigoArticulo", False)
        End If

        ' The body is a single table 275 pixels wide laid out on an 18-column grid. Each full
        ' row's colspans add up to 18: 5+13 for the header, 6+4+8 for the lines, 5+5+8 for the
        ' payments, and 4+3+2+3+6 for the taxes. Any new column must keep that sum.
        sMensaje = "<body>"
        sMensaje = sMensaje & "  <table width='275' cellspacing='0' cellpadding='0' border='0'>"
        sMensaje = sMensaje & "     <tbody>"
        sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        sMensaje = sMensaje & "        <tr>"
        sMensaje = sMensaje & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 16pt'>"
        sMensaje = sMensaje & "              <strong>" & dsDatos.Tables("Tienda").Rows(0).Item("Nombre") & "</strong>"
        sMensaje = sMensaje & "           </td>"
        sMensaje = sMensaje & "        </tr>"
        sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"
        ' A null NIF or store postal code is set to an empty string before it is concatenated. The
        ' change is written into the caller's DataSet, not into a copy.
        If dsDatos.Tables("Empresa").Rows(0).Item("Nif") Is DBNull.Value Then
            dsDatos.Tables("Empresa").Rows(0).Item("Nif") = ""
        End If
        If dsDatos.Tables("Tienda").Rows(0).Item("CodigoPostal") Is DBNull.Value Then
            dsDatos.Tables("Tienda").Rows(0).Item("CodigoPostal") = ""
        End If
        sMensaje = sMensaje & "        <tr>"
        sMensaje = sMensaje & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
        sMensaje = sMensaje & "              <strong>" & dsDatos.Tables("Empresa").Rows(0).Item("Nombre") & " (" & dsDatos.Tables("Empresa").Rows(0).Item("Nif") & ")</strong>"
        sMensaje = sMensaje & "           </td>"
        sMensaje = sMensaje & "        </tr>"
        sMensaje = sMensaje & "        <tr>"
        sMensaje = sMensaje & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
        sMensaje = sMensaje & "              <strong>" & dsDatos.Tables("Tienda").Rows(0).Item("Domicilio") & "</strong>"
        sMensaje = sMensaje & "           </td>"
        sMensaje = sMensaje & "        </tr>"
        sMensaje = sMensaje & "        <tr>"
        sMensaje = sMensaje & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
        sMensaje = sMensaje & "              <strong>" & dsDatos.Tables("Tienda").Rows(0).Item("CodigoPostal") & " " & dsDatos.Tables("Tienda").Rows(0).Item("Poblacion") & "</strong>"
        sMensaje = sMensaje & "           </td>"
        sMensaje = sMensaje & "        </tr>"
        sMensaje = sMensaje & "        <tr>"
        sMensaje = sMensaje & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 9pt'>"
        sMensaje = sMensaje & "              <strong>" & dsDatos.Tables("Tienda").Rows(0).Item("Telefono1") & "</strong>"
        sMensaje = sMensaje & "           </td>"
        sMensaje = sMensaje & "        </tr>"
        sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        sMensaje = sMensaje & "        <tr>"
        ' The subject combines the store name, the translated word for invoice and the document
        ' number, so each receipt mail can be told apart in the inbox.
        sTitulo = dsDatos.Tables("Tienda").Rows(0).Item("Nombre") & " " & CadenaTraducidaT("Generico", "Factura", False) & ": " & dsDatos.Tables("Cabecera").Rows(0).Item("NumeroDeDocumento")
        ' The header prefixes the store and till numbers with T and C. For example, store 2, till
        ' 1 and document 150 give "T2C1  " followed by the translated invoice label and "150".
        sMensaje = sMensaje & "           <td colspan='5'><span style='font-size: 10pt;'>T" & dsDatos.Tables("Cabecera").Rows(0).Item("NumeroDeTienda") & "C" & dsDatos.Tables("Cabecera").Rows(0).Item("NumeroDeCaja") & "  " & CadenaTraducidaT("Generico", "Factura", False) & ": " & dsDatos.Tables("Cabecera").Rows(0).Item("NumeroDeDocumento") & "</span></td>"
        ' The date pattern is read from the Empresa table in the database, not from dsDatos. When
        ' it comes back as Nothing or empty, dd/MM/yyyy is used. The time part HH:mm:ss is always
        ' appended, giving dd/MM/yyyy HH:mm:ss in the default case.
        sFormatoFecha = VGSQL.ExecuteSQLScalar("SELECT WFormatoFecha FROM Empresa", True)
        If sFormatoFecha Is Nothing OrElse sFormatoFecha = "" Then
            sFormatoFecha = "dd/MM/yyyy"
        End If

        sFormatoFecha = sFormatoFecha & " HH:mm:ss"

        ' FechaHoraOperacion is converted with CDate before formatting, so a value that cannot be
        ' read as a date throws here.
        sMensaje = sMensaje & "               <td colspan='13' style='TEXT-ALIGN: left;font-size: 10pt'>" & Format(CDate(dsDatos.Tables("General").Rows(0).Item("FechaHoraOperacion")), sFormatoFecha) & "</td>"
        sMensaje = sMensaje & "        </tr>"
        sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

        ' One row is added per invoice line. The quantity uses "n" plus DecimalesCantidad, so 2
        ' decimals gives "n2" and 1.5 shows as 1.50, with culture-dependent separators. Mid keeps
        ' only the first 16 characters of the description to fit the narrow column.
        For i = 0 To dsDatos.Tables("DetalleFacturasCliente").Rows.Count - 1
            sMensaje = sMensaje & "     <tr>"
            sMensaje = sMensaje & "        <td colspan='6' style='font-size: 10pt;'>" & Format(dsDatos.Tables("DetalleFacturasCliente").Rows(i).Item("Cantidad"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesCantidad")) & "&nbsp;&nbsp;&nbsp; x " & Mid(dsDatos.Tables("DetalleFacturasCliente").Rows(i).Item("Descripcion"), 1, 16) & " </td>"
            sMensaje = sMensaje & "        <td colspan='4' style='font-size: 10pt;'>" & Format(dsDatos.Tables("DetalleFacturasCliente").Rows(i).Item("PrecioVenta"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesPrecio"))
            ' The discount percentage is appended after the price only when PorDescuento is above
            ' zero. For example, 3.20 with 10 shows "3.20 10%", and a zero discount shows the
            ' price alone.
            If dsDatos.Tables("DetalleFacturasCliente").Rows(i).Item("PorDescuento") > 0 Then
                sMensaje = sMensaje & "&nbsp;" & dsDatos.Tables("DetalleFacturasCliente").Rows(i).Item("PorDescuento") & "%"
            End If
            sMensaje = sMensaje & "        </td>"
            sMensaje = sMensaje & "        <td colspan='8' style='font-size: 10pt;'>" & Format(dsDatos.Tables("DetalleFacturasCliente").Rows(i).Item("Importe"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
            sMensaje = sMensaje & "     </tr>"
        Next

        'El total de factura...
        sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"
        sMensaje = sMensaje & "        <tr>"
        sMensaje = sMensaje & "           <td colspan='6' style='TEXT-ALIGN: right;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>" & CadenaTraducidaT("Generico", "Total", False) & "</strong></td>"
        sMensaje = sMensaje & "           <td colspan='4' style='TEXT-ALIGN: left;VERTICAL-ALIGN: bottom'><span style='font-size: 6pt;'>&nbsp;" & CadenaTraducidaT("Generico", "IvaIncluido", False) & "</span></td>"
        ' The total comes from the Factura table rather than from the sum of the lines, and uses
        ' DecimalesImporte. It is followed by the text returned by ObtenerMonedaSegunDivisa.
        sMensaje = sMensaje & "           <td colspan='8' style='TEXT-ALIGN: left;VERTICAL-ALIGN: bottom;font-size: 10pt'><strong>" & Format(dsDatos.Tables("Factura").Rows(0).Item("Total"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & ObtenerMonedaSegunDivisa("") & "</strong></td>"
        sMensaje = sMensaje & "        </tr>"
        sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 10px'></td></tr>"

        'Forma de pago
        dImporteTotalPagos = 0
        ' Payments whose ImporteDivisaOrigen is zero are skipped both in the output and in
        ' dImporteTotalPagos. Only printed payments count toward the change calculation.
        For i = 0 To dsDatos.Tables("ImportesDePago").Rows.Count - 1
            If CDbl(dsDatos.Tables("ImportesDePago").Rows(i).Item("ImporteDivisaOrigen")) <> 0 Then
                sMensaje = sMensaje & "     <tr>"
                sMensaje = sMensaje & "        <td colspan='5'></td>"
                sMensaje = sMensaje & "        <td colspan='5'><span style='font-size: 10pt;'>" & dsDatos.Tables("ImportesDePago").Rows(i).Item("DocumentoDePago") & "</span></td>"
                ' The amount goes through ToString and CDbl before Format, so the numeric pattern
                ' is applied to a Double whatever type the column holds.
                sMensaje = sMensaje & "        <td colspan='8' style='TEXT-ALIGN: left;font-size: 10pt'>" & Format(CDbl(dsDatos.Tables("ImportesDePago").Rows(i).Item("ImporteDivisaOrigen").ToString), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
                sMensaje = sMensaje & "     </tr>"
                dImporteTotalPagos = dImporteTotalPagos + CDbl(dsDatos.Tables("ImportesDePago").Rows(i).Item("ImporteDivisaOrigen"))
            End If
        Next
        ' Change is the payments minus the total, rounded to DecimalesImporte before the test.
        ' This keeps tiny floating-point leftovers of Double addition from producing a spurious
        ' row. For example, a total of 18.75 paid with 20.00 at 2 decimals shows 1.25.
        ' Underpayment shows a negative figure, and an exact payment shows no row at all.
        If Math.Round(dImporteTotalPagos - dsDatos.Tables("Factura").Rows(0).Item("Total"), dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) <> 0 Then
            sMensaje = sMensaje & "     <tr>"
            sMensaje = sMensaje & "        <td colspan='5'></td>"
            sMensaje = sMensaje & "        <td colspan='5'><span style='font-size: 10pt;'>" & CadenaTraducidaT("Generico", "Cambio", False) & "</span></td>"
            sMensaje = sMensaje & "        <td colspan='8' style='TEXT-ALIGN: left; font-size: 10pt'>" & Format(Math.Round(dImporteTotalPagos - dsDatos.Tables("Factura").Rows(0).Item("Total"), dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
            sMensaje = sMensaje & "     </tr>"
        End If

        'Impuestos...
        sMensaje = sMensaje & "        <tr><td colspan='18' style='font-size: 10pt;HEIGHT: 20px'></td></tr>"
        ' The translated taxes label sits in sDiv1 and is cleared after the first printed row.
        ' Only the first tax line carries the label, and later lines leave that cell blank. Rows
        ' with a zero base are skipped and do not consume the label.
        sDiv1 = CadenaTraducidaT("Generico", "Impuestos", False)
        For i = 0 To dsDatos.Tables("LiquidacionImpuestos").Rows.Count - 1
            If CDbl(dsDatos.Tables("LiquidacionImpuestos").Rows(i).Item("ImporteBase")) <> 0 Then
                sMensaje = sMensaje & "     <tr>"
                sMensaje = sMensaje & "        <td colspan='4' style='TEXT-ALIGN: left;font-size: 10pt'>" & sDiv1 & "</td>"
                sMensaje = sMensaje & "        <td colspan='3' style='TEXT-ALIGN: left;font-size: 10pt'>" & Format(dsDatos.Tables("LiquidacionImpuestos").Rows(i).Item("ImporteBase"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
                ' The rate in Valor is printed as stored, with a percent sign and no number
                ' formatting, unlike the base and tax amounts beside it.
                sMensaje = sMensaje & "        <td colspan='2' style='TEXT-ALIGN: center;font-size: 10pt'>" & dsDatos.Tables("LiquidacionImpuestos").Rows(i).Item("Valor") & "%</td>"
                sMensaje = sMensaje & "        <td colspan='3' style='TEXT-ALIGN: left; font-size: 10pt'>" & Format(dsDatos.Tables("LiquidacionImpuestos").Rows(i).Item("ImporteImpuestos"), "n" & dsDatos.Tables("Empresa").Rows(0).Item("DecimalesImporte")) & "</td>"
                sMensaje = sMensaje & "        <td colspan='6'></td>"
                sMensaje = sMensaje & "     </tr>"
                sDiv1 = ""
            End If
        Next

        'Observaciones
        sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        sMensaje = sMensaje & "        <tr>"
        ' The observations are inserted as raw text inside the HTML, so any markup they contain is
        ' rendered by the mail client.
        sMensaje = sMensaje & "           <td colspan='18'><span style='font-size: 10pt;'>" & dsDatos.Tables("Factura").Rows(0).Item("Observaciones") & "</span></td>"
        sMensaje = sMensaje & "        </tr>"

        'Datos Cliente...
        sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"
        sMensaje = sMensaje & "        <tr>"
        ' Client code and name are always printed. Each of the following client rows appears only
        ' when its field is not DBNull, so absent data leaves no empty line.
        sMensaje = sMensaje & "           <td colspan='18'><span style='font-size: 10pt;'>" & dsDatos.Tables("Cliente").Rows(0).Item("CodigoDeCliente") & " " & dsDatos.Tables("Cliente").Rows(0).Item("Nombre") & "</span></td>"
        sMensaje = sMensaje & "        </tr>"
        If dsDatos.Tables("Cliente").Rows(0).Item("Razonsocial") IsNot DBNull.Value Then
            sMensaje = sMensaje & "        <tr>"
            sMensaje = sMensaje & "           <td colspan='18'><span style='font-size: 10pt;'>" & dsDatos.Tables("Cliente").Rows(0).Item("Razonsocial") & "</span></td>"
            sMensaje = sMensaje & "        </tr>"
        End If
        If dsDatos.Tables("Cliente").Rows(0).Item("CIF") IsNot System.DBNull.Value Then
            sMensaje = sMensaje & "        <tr>"
            sMensaje = sMensaje & "           <td colspan='18'><span style='font-size: 10pt;'>" & dsDatos.Tables("Cliente").Rows(0).Item("CIF") & "</span></td>"
            sMensaje = sMensaje & "        </tr>"
        End If
        If dsDatos.Tables("Cliente").Rows(0).Item("Domicilio") IsNot DBNull.Value Then
            sMensaje = sMensaje & "        <tr>"
            sMensaje = sMensaje & "           <td colspan='18'><span style='font-size: 10pt;'>" & dsDatos.Tables("Cliente").Rows(0).Item("Domicilio") & "</span></td>"
            sMensaje = sMensaje & "        </tr>"
        End If
        ' The postal-code row depends only on CodigoPostal. A null Poblacion is set to an empty
        ' string in the caller's DataSet so the row still shows just the code.
        If dsDatos.Tables("Cliente").Rows(0).Item("CodigoPostal") IsNot DBNull.Value Then
            If dsDatos.Tables("Cliente").Rows(0).Item("Poblacion") Is DBNull.Value Then
                dsDatos.Tables("Cliente").Rows(0).Item("Poblacion") = ""
            End If
            sMensaje = sMensaje & "        <tr>"
            sMensaje = sMensaje & "           <td colspan='18'><span style='font-size: 10pt;'>" & dsDatos.Tables("Cliente").Rows(0).Item("CodigoPostal") & " " & dsDatos.Tables("Cliente").Rows(0).Item("Poblacion") & "</span></td>"
            sMensaje = sMensaje & "        </tr>"
        End If
        If dsDatos.Tables("Cliente").Rows(0).Item("Telefono1") IsNot DBNull.Value Then
            sMensaje = sMensaje & "        <tr>"
            sMensaje = sMensaje & "           <td colspan='18'><span style='font-size: 10pt;'>" & dsDatos.Tables("Cliente").Rows(0).Item("Telefono1") & "</span></td>"
            sMensaje = sMensaje & "        </tr>"
        End If

        'Vemos si hay pago con pasarela
        If blnCobradoConPasarelaPago = True Then
            ' This whole block runs only when the gateway flag is True. In that case the
            ' PasarelaPago table must have at least one row, or Rows(0) throws.
            sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"
            ' TARJETA
            If dsDatos.Tables("PasarelaPago").Rows(0).Item("Tarjeta") IsNot DBNull.Value Then
                sMensaje = sMensaje & "        <tr>"
                ' Card number and expiry share one row of 9+9 columns. Expiry is nested inside the
                ' card check, so it is never printed when Tarjeta is null, even if Caducidad has a
                ' value.
                sMensaje = sMensaje & "           <td colspan='9'><span style='font-size: 8pt;'>Tarj.:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("Tarjeta") & "</span></td>"

                ' DATOS DE LA PASARELA DE PAGO

                If dsDatos.Tables("PasarelaPago").Rows(0).Item("Caducidad") IsNot DBNull.Value Then
                    sMensaje = sMensaje & "        <td colspan='9'><span style='font-size: 8pt;'>  Cad.:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("Caducidad") & "</span></td>"
                End If
                sMensaje = sMensaje & "        </tr>"
            End If

            If dsDatos.Tables("PasarelaPago").Rows(0).Item("Autorizacion") IsNot DBNull.Value Then
                sMensaje = sMensaje & "        <tr>"
                ' Authorization, merchant number and operation share one 6+6+6 row. The last two
                ' cells are added only when their fields are present, and only when an
                ' authorization exists.
                sMensaje = sMensaje & "           <td colspan='6'><span style='font-size: 8pt;'>Aut.:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("Autorizacion") & "</span></td>"

                ' DATOS DE LA PASARELA DE PAGO

                If dsDatos.Tables("PasarelaPago").Rows(0).Item("NComercio") IsNot DBNull.Value Then
                    sMensaje = sMensaje & "        <td colspan='6'><span style='font-size: 8pt;'>  N.C:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("NComercio") & "</span></td>"
                End If

                If dsDatos.Tables("PasarelaPago").Rows(0).Item("Operacion") IsNot DBNull.Value Then
                    sMensaje = sMensaje & "        <td colspan='6'><span style='font-size: 8pt;'>  Op:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("Operacion") & "</span></td>"
                End If
                sMensaje = sMensaje & "        </tr>"

            End If
            ' MODO AUTORIZACIÓN
            If dsDatos.Tables("PasarelaPago").Rows(0).Item("ModoAutorizacion") IsNot DBNull.Value Then
                sMensaje = sMensaje & "        <tr>"
                ' Authorization mode and entry mode follow the same pattern. Entry mode is shown
                ' only together with a non-null authorization mode.
                sMensaje = sMensaje & "           <td colspan='9'><span style='font-size: 8pt;'>Modo Autorización:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("ModoAutorizacion") & "</span></td>"

                ' MODO ENTRADA

                If dsDatos.Tables("PasarelaPago").Rows(0).Item("ModoEntrada") IsNot DBNull.Value Then
                    sMensaje = sMensaje & "        <td colspan='9'><span style='font-size: 8pt;'>  Entrada:" & dsDatos.Tables("PasarelaPago").Rows(0).Item("ModoEntrada") & "</span></td>"
                End If
                sMensaje = sMensaje & "        </tr>"
            End If

            'FIRMA
            If dsDatos.Tables("PasarelaPago").Rows(0).Item("Tarjeta") IsNot DBNull.Value Then
                ' The signature block depends on the card number, not on the authorization. It
                ' appears whenever Tarjeta is present. The extra PIN notice is added only when
                ' PedirFirma is exactly "N". A null value or any other value leaves only the blank
                ' signature space.
                sMensaje = sMensaje & "        <tr><td colspan='18'><span style='font-size: 8pt;'>------------------------------------------------</span></td></tr>"
                sMensaje = sMensaje & "        <tr><td colspan='18'><span style='font-size: 8pt;'>Firma cliente</span></td></tr>"
                sMensaje = sMensaje & "        <tr><td colspan='18'></td></tr>"

                ' PEDIR FIRMA
                If dsDatos.Tables("PasarelaPago").Rows(0).Item("PedirFirma") IsNot DBNull.Value Then
                    If dsDatos.Tables("PasarelaPago").Rows(0).Item("PedirFirma") = "N" Then
                        sMensaje = sMensaje & "        <tr><td colspan='18'><span style='font-size: 8pt;'>OPERACION CON PIN,FIRMA NO NECESARIA</span></td></tr>"
                    End If
                End If
                sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 30px'></td></tr>"
                sMensaje = sMensaje & "        <tr><td colspan='18'><span style='font-size: 8pt;'>------------------------------------------------</span></td></tr>"
                sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"
            End If

        End If

        ' The "served by" line takes the seller name from row 0 of the Vendedor table, so that
        ' table must also be present even when no other seller data is used.
        sDiv2 = CadenaTraducidaT("Generico", "LeHaAtendido", False) & ": " & dsDatos.Tables("Vendedor").Rows(0).Item("Nombre")
        sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 15px'></td></tr>"
        sMensaje = sMensaje & "        <tr>"
        sMensaje = sMensaje & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 10pt'>" & sDiv2 & "</span></td>"
        sMensaje = sMensaje & "        </tr>"

        sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"
        sMensaje = sMensaje & "        <tr>"

        sMensaje = sMensaje & "           <td colspan='18' style='TEXT-ALIGN: center;font-size: 10pt'>" & CadenaTraducidaT("Generico", "GraciasPorSuVisita", False) & "</span></td>"
        sMensaje = sMensaje & "        </tr>"
        sMensaje = sMensaje & "        <tr><td colspan='18' style='HEIGHT: 20px'></td></tr>"

        sMensaje = sMensaje & "     </tbody>"
        sMensaje = sMensaje & "  </table>"
        sMensaje = sMensaje & "</body>"

        ' The finished subject and body go to EnviarMail together with two empty strings and True,
        ' passed as they are. Nothing after the call checks its outcome.
        Call EnviarMail(sPara, sTitulo, sMensaje, "", "", True)



    End Sub

#End Region

End Class
End Namespace
