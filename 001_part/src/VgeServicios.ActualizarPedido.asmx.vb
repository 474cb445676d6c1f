' Applies invoiced or served lines back onto an existing customer order, and recomputes the order
' header, all inside one SQL transaction. After the SOAP credentials are checked, the order header
' and its client are loaded. Incoming lines that point at an original order line update that
' line's served, pending and reserved quantities and amounts. Lines with no origin are inserted as
' new order lines. The total, three tax bases and the Situacion code are then recalculated from
' the stored lines and written back to PedidosClientes. The header row in dttPedido and the
' currency factor are shared by every step. Any exception rolls everything back and returns False.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data
Imports System.Data.SqlClient
Imports Resguardo
Imports System.Web.Script.Services


Partial Class VgeServicios
    Inherits System.Web.Services.WebService


    ''' <summary>
    ''' The oCredenciales header travels both ways and is checked before anything else. The result
    ''' is True only after the transaction commits. It is False when the credential check fails or
    ''' any step throws; in the second case sMensajeError gets the exception text appended.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ActualizarPedido(IdClienteSydeRel As Integer, Numero As Long, Serie As String, Año As Integer, dttLineas As DataTable, _
                                     dttIVAEmpresa As DataTable, Impuestos As DataTable, DecimalesImporte As Integer,
                                     blnCobrarEncargoTotal As Boolean, CodigoDeAlmacen As Integer, EntradaACuenta As Double,
                                     ByRef sMensajeError As String) As Boolean
        'almacena los datos devueltos en la tabla pedidosclientes y delallepedidosclientes

        Dim sCadenaDeConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' The connection and transaction are declared outside the Try so that the Catch block can
        ' still roll back and close them.
        Dim Cnn As SqlClient.SqlConnection
        Dim Tran As SqlClient.SqlTransaction
        Dim sSQL As String = ""
        ' FilaIVA keeps its value after the inner search loop exits, and the insert code later
        ' reads the matched IVA row through it.
        Dim Fila As Integer, FilaIVA As Integer
        Dim Situacion As String
        ' BaseImponible1, 2 and 3 pair with rows 0, 1 and 2 of the Impuestos table. Total sums
        ' Importe over every stored line of the order.
        Dim Total As Double, BaseImponible1 As Double, BaseImponible2 As Double, BaseImponible3 As Double
        Dim dttPedido As DataTable, dttFamilia As DataTable, dttPedidoLinea As DataTable
        Dim Pendiente As Double
        Dim Servida As Double
        Dim CantidadServida As Double
        Dim Importe As Double
        Dim Reservada As Double
        ' Every amount written to a "1" or "a" column is the base amount multiplied by this
        ' factor. It is 1 when the order has no second currency.
        Dim FactorConversionDivisa As Double
        Dim Modelo As String
        Dim NumLinea As Integer
        Dim dttTiendas As DataTable

        ' On failure no connection is opened and sMensajeError is left untouched, so the caller
        ' only receives False.
        If oCredenciales.ComprobarCredenciales(sCadenaDeConexion) = False Then
            ActualizarPedido = False
            Exit Function
        End If

        ' The three incoming tables are adjusted before any of their values are read.
        Call AdjustDSTimeZone(dttLineas)
        Call AdjustDSTimeZone(dttIVAEmpresa)
        Call AdjustDSTimeZone(Impuestos)

        ' Serie has its single quotes doubled once here, and every later SQL string concatenates
        ' this escaped value. Escaping it again would double the quotes a second time.
        Serie = Replace(Serie, "'", "''")

        ' Every query below passes Tran, so later reads see the uncommitted writes of earlier
        ' steps, such as new line numbers and recalculated sums.
        Cnn = Aplicacion.AbrirConexion(sCadenaDeConexion)
        Tran = Cnn.BeginTransaction

        Try
            ' The order is found by Año, Serie and Numero, and only Rows(0) is used. If no header
            ' exists, Rows(0) throws, and the Catch block rolls back and returns False.
            sSQL = "SELECT * FROM PedidosClientes WHERE Año=" & Año & " AND Serie='" & Serie & "' AND Numero=" & Numero
            dttPedido = Aplicacion.ExecuteSQL2DT(Cnn, sSQL, Tran)
            ' A blank Divisa1 means a single currency, so the factor is 1. Otherwise the rate goes
            ' from Divisa to Divisa1.
            If dttPedido.Rows(0)("Divisa1").ToString <> "" Then
                FactorConversionDivisa = FactorCambioDeDivisa(IdClienteSydeRel, dttPedido.Rows(0)("Divisa"), dttPedido.Rows(0)("Divisa1"))
            Else
                FactorConversionDivisa = 1
            End If

            ' The client row is read only for RecargoEnElIva, which decides the equivalence
            ' surcharge on inserted lines.
            dttFamilia = Aplicacion.ExecuteSQL2DT(Cnn, "SELECT * FROM Clientes WHERE CodigoDeCliente=" & dttPedido.Rows(0)("CodigoDeCliente"), Tran)
            'Recorremos todas los registros devueltos en el datatable de las lineas, si en el campo reservado hay un valor, sigifica que
            'la linea del pedido original, que en la actualidad tiene cantidad disponible para servir
            For Fila = 0 To dttLineas.Rows.Count - 1
                ' The first pass handles only lines that reference an original order line. Lines
                ' with origin 0 are left for the insert pass below.
                If dttLineas.Rows(Fila)("LineaDeDocumentoOrigen") <> 0 Then
                    ' Contador is the key of the original line. If it matches nothing, this
                    ' incoming line is neither updated nor inserted.
                    sSQL = "SELECT * FROM DetallePedidosCliente WHERE Contador=" & dttLineas.Rows(Fila)("LineaDeDocumentoOrigen")
                    dttPedidoLinea = Aplicacion.ExecuteSQL2DT(Cnn, sSQL, Tran)
                    If Not (dttPedidoLinea Is Nothing) Then
                        If dttPedidoLinea.Rows.Count > 0 Then
                            'Cantidad a servir de esa linea de pedido original sera la cantidad servida mas la cantidad
                            'servida en la linea de pedido nueva
                            'Al actualizar el pedido original, la cantidad servida puede ser mas elevada que la cantidad
                            'a servir del pedido original por devolucion de material en reparaciones ( chungo)
                            'Si la cantidad prepedido es mayor que la cantidad pedida, almacenaremos la cantidad previa
                            If dttLineas.Rows(Fila)("CantidadFacturada") > dttPedidoLinea.Rows(0)("Cantidad") Then
                                ' Served quantity is capped at the ordered quantity. For example,
                                ' Cantidad 5 with CantidadFacturada 7 gives Servida 5.
                                Servida = dttPedidoLinea.Rows(0)("Cantidad")
                            Else
                                Servida = dttLineas.Rows(Fila)("CantidadFacturada")
                            End If
                            ' The amount served now is added to what was already served. For
                            ' example, 2 already served plus Servida 3 gives 5.
                            If dttPedidoLinea.Rows(0)("CantidadServida") Is System.DBNull.Value Then
                                CantidadServida = Servida
                            Else
                                CantidadServida = dttPedidoLinea.Rows(0)("CantidadServida") + Servida
                            End If
                            'La cantidad reservada sera la cantidad a servir que nos queda menos la cantidad servida en el nuevo pedido
                            Pendiente = dttPedidoLinea.Rows(0)("Cantidad") - CantidadServida
                            ' Pending quantity never goes below zero. For example, Cantidad 5 with
                            ' CantidadServida 6 gives -1, which becomes 0.
                            If Pendiente < 0 Then
                                Pendiente = 0
                            End If

                            'Lo mismo con el importe a cobrar de la linea original
                            Importe = dttPedidoLinea.Rows(0)("Cantidad")
                            ' Importe is always based on the full ordered quantity, the stored
                            ' line's discount and the incoming price. For example, 4 units, 10%
                            ' discount and a price of 25 give 4 × 0.9 × 25 = 90.
                            Importe = Importe * ((100 - dttPedidoLinea.Rows(0)("PorDescuento")) / 100)
                            Importe = Importe * dttLineas.Rows(Fila)("PrecioVenta")
                            Importe = Math.Round(Importe, DecimalesImporte)

                            ' Reservada uses the same formula on the pending quantity. For
                            ' example, 1 pending unit, 10% discount and a price of 25 give 22.5,
                            ' rounded to DecimalesImporte.
                            Reservada = Pendiente
                            Reservada = Reservada * ((100 - dttPedidoLinea.Rows(0)("PorDescuento")) / 100)
                            Reservada = Reservada * dttLineas.Rows(Fila)("PrecioVenta")
                            Reservada = Math.Round(Reservada, DecimalesImporte)

                            ' For a VAT-exempt customer, VAT is stripped from both amounts using
                            ' the stored line's rate. For example, 90 at PorIva 21 becomes 9000 /
                            ' 121 = 74.38 with 2 decimals.
                            If dttPedido.Rows(0)("ClienteExentoDeIva") Then
                                Importe = Math.Round((Importe * 100) / (100 + dttPedidoLinea.Rows(0)("PorIva")), DecimalesImporte)
                                Reservada = Math.Round((Reservada * 100) / (100 + dttPedidoLinea.Rows(0)("PorIva")), DecimalesImporte)
                            Else
                                Importe = Math.Round(Importe, DecimalesImporte)
                                Reservada = Math.Round(Reservada, DecimalesImporte)
                            End If

                            ' These blanks are set only in memory. They let Replace and the "RE"
                            ' comparison below work on strings, and the header's Situacion stays
                            ' "" for the later steps too.
                            If dttLineas.Rows(Fila)("Observaciones") Is System.DBNull.Value Then dttLineas.Rows(Fila)("Observaciones") = ""
                            If dttLineas.Rows(Fila)("Descripcion") Is System.DBNull.Value Then dttLineas.Rows(Fila)("Descripcion") = ""
                            If dttPedido.Rows(0)("Situacion") Is System.DBNull.Value Then dttPedido.Rows(0)("Situacion") = ""

                            ' Placeholders 0 to 13 must line up with the String.Format arguments
                            ' below. Numbers pass through Replace(",", ".") so that a
                            ' comma-decimal culture still yields SQL literals, for example 22,5
                            ' becomes 22.5.
                            sSQL = "UPDATE DetallePedidosCliente SET Descripcion=N'{0}',CantidadPteServir={1},CantidadServida={2},CantidadReservada={3},"
                            sSQL = sSQL & " PorDescuento={4},PrecioVenta={5},Comentario=N'{6}',Importe={7},Precio1={8},Importe1={9},ImportePte={10}, ImportePte1={11},"
                            sSQL = sSQL & " EstadoLin='{12}' WHERE Contador={13}"
                            ' CantidadReservada gets Pendiente only when the order Situacion is
                            ' "RE", and 0 otherwise. EstadoLin is "" when quantity is still
                            ' pending and blnCobrarEncargoTotal is False, and "F" in every other
                            ' case. For example, Pendiente 1 with the flag False gives "";
                            ' Pendiente 0 or the flag True gives "F".
                            sSQL = String.Format(sSQL,
                                                 Replace(dttLineas.Rows(Fila)("Descripcion"), "'", "''"),
                                                 Replace(Pendiente, ",", "."),
                                                 Replace(CantidadServida, ",", "."),
                                                 ValorNumericoSQL(IIf(dttPedido.Rows(0)("Situacion") = "RE", Pendiente, 0)),
                                                 Replace(CDbl(dttLineas.Rows(Fila)("PorDescuento")), ",", "."),
                                                 Replace(CDbl(dttLineas.Rows(Fila)("PrecioVenta")), ",", "."),
                                                 IIf(dttLineas.Rows(Fila)("Observaciones") Is System.DBNull.Value, "null", Replace(dttLineas.Rows(Fila)("Observaciones"), "'", "''")),
                                                 Replace(Importe, ",", "."),
                                                 Replace((dttLineas.Rows(Fila)("PrecioVenta") * FactorConversionDivisa), ",", "."),
                                                 Replace((Importe * FactorConversionDivisa), ",", "."),
                                                 Replace(Reservada, ",", "."),
                                                 Replace((Reservada * FactorConversionDivisa), ",", "."),
                                                 IIf(Pendiente <> 0 And Not blnCobrarEncargoTotal, "", "F"),
                                                 dttLineas.Rows(Fila)("LineaDeDocumentoOrigen"))
                            ' The update runs within Tran and stays invisible outside it until the
                            ' commit.
                            Call Aplicacion.ExecuteSQL(Cnn, sSQL, Tran)
                        End If
                    End If
                End If
            Next

            ' The second pass covers lines with no origin, which are added to the order as new
            ' lines after all the original lines have been updated.
            For Fila = 0 To dttLineas.Rows.Count - 1
                If dttLineas.Rows(Fila)("LineaDeDocumentoOrigen") = 0 Then
                    'Si es una linea nueva metida en el sistema de punto de venta
                    Importe = dttLineas.Rows(Fila)("CantidadFacturada")
                    ' A new line's amount uses its own quantity, discount and price. For example,
                    ' 2 units, 0% discount and a price of 10 give 20.
                    Importe = Importe * ((100 - dttLineas.Rows(Fila)("PorDescuento")) / 100)
                    Importe = Importe * dttLineas.Rows(Fila)("PrecioVenta")

                    Importe = Math.Round(Importe, DecimalesImporte)
                    ' This is a linear search for the company IVA row whose Tipo equals the
                    ' article's tax type. Every tax type must be present: with no match, FilaIVA
                    ' ends at Rows.Count, the indexing below throws, and the whole update rolls
                    ' back.
                    For FilaIVA = 0 To dttIVAEmpresa.Rows.Count - 1
                        If dttIVAEmpresa.Rows(FilaIVA)("Tipo") = dttLineas.Rows(Fila)("ArticulosTipoImpuesto") Then
                            Exit For
                        End If
                    Next
                    If dttPedido.Rows(0)("ClienteExentoDeIva") Then
                        ' VAT-exempt customers again have VAT removed, this time with the company
                        ' rate for the matched type.
                        Importe = Math.Round((Importe * 100) / (100 + dttIVAEmpresa.Rows(FilaIVA)("Valor")), DecimalesImporte)
                    Else
                        Importe = Math.Round(Importe, DecimalesImporte)
                    End If
                    ' ISNULL turns a missing Modelo into "", and the insert below stores that as
                    ' SQL null.
                    Modelo = Aplicacion.ExecuteScalar(Cnn, "SELECT ISNULL(Modelo,'') FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttLineas.Rows(Fila)("CodigoDeArticulo"), "'", "''") & "'", Tran)
                    sSQL = "SELECT ISNULL(Max(NumLinea),0) AS Linea FROM DetallePedidosCliente WHERE Numero=" & Numero & " AND Serie='" & Serie & "' AND Año=" & Año
                    ' The next line number is the current maximum plus one, read inside the
                    ' transaction, so consecutive inserts see each other. For example, a maximum
                    ' of 3 gives 4 and then 5.
                    NumLinea = Aplicacion.ExecuteScalar(Cnn, sSQL, Tran) + 1

                    ' The 25 listed columns must match, in order, the 25 values appended below.
                    sSQL = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo," _
                        & " Modelo,Comentario,Descripcion,Cantidad,CantidadServida," _
                        & " CantidadPteServir,CantidadReservada, PorDescuento," _
                        & " PrecioVenta,TipoDeIva,PorIva," _
                        & " PorRecargoDeEquivalencia, Precio1,"
                    ' The column list ends with ComentarioImpreso and EstadoLin, the last two
                    ' values closed by the ")" appended further down.
                    sSQL = sSQL & " Importe,Importe1,ImportePte,ImportePte1,ComentarioImpreso,EstadoLin)"

                    ' Almacen comes from the CodigoDeAlmacen parameter, not from the incoming
                    ' line.
                    sSQL = sSQL & " VALUES( " & Año & ",'" & Serie & "'," & Numero & "," _
                        & CodigoDeAlmacen & "," & NumLinea & ",N'" _
                        & Replace(dttLineas.Rows(Fila)("CodigoDeArticulo"), "'", "''") & "',"

                    If Modelo = "" Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(Modelo, "'", "''") & "',"
                    End If
                    ' The line's Observaciones goes into the Comentario column, and a DBNull value
                    ' is stored as null.
                    If dttLineas.Rows(Fila)("Observaciones") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttLineas.Rows(Fila)("Observaciones"), "'", "''") & "',"
                    End If
                    If dttLineas.Rows(Fila)("Descripcion") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttLineas.Rows(Fila)("Descripcion"), "'", "''") & "',"
                    End If

                    ' Cantidad and CantidadServida both get CantidadFacturada. CantidadPteServir
                    ' and CantidadReservada are 0, so a new line counts as fully served.
                    sSQL = sSQL & Replace(CDbl(dttLineas.Rows(Fila)("CantidadFacturada")), ",", ".") & ","
                    sSQL = sSQL & Replace(CDbl(dttLineas.Rows(Fila)("CantidadFacturada")), ",", ".") & ",0,0,"
                    If dttLineas.Rows(Fila)("PorDescuento") Is System.DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        ' The discount is stored as given. The same column already fed the Importe
                        ' calculation above.
                        sSQL = sSQL & Replace(CDbl(dttLineas.Rows(Fila)("PorDescuento")), ",", ".") & ","
                    End If
                    sSQL = sSQL & Replace(CDbl(dttLineas.Rows(Fila)("PrecioVenta")), ",", ".") & ","

                    ' TipoDeIva is written as quoted text, and PorIva comes from the IVA row
                    ' matched above.
                    sSQL = sSQL & "'" & Replace(dttLineas.Rows(Fila)("ArticulosTipoImpuesto").ToString(), "'", "''") & "',"
                    sSQL = sSQL & Replace(CDbl(dttIVAEmpresa.Rows(FilaIVA)("Valor")), ",", ".") & ","

                    ' The equivalence surcharge is stored only when the client's RecargoEnElIva is
                    ' non-blank. Otherwise 0 is written.
                    If dttFamilia.Rows(0)("RecargoEnElIva") Is Nothing OrElse dttFamilia.Rows(0)("RecargoEnElIva") Is System.DBNull.Value OrElse dttFamilia.Rows(0)("RecargoEnElIva") = "" Then
                        'No existe recargo en el iva
                        sSQL = sSQL & "0,"
                    Else
                        sSQL = sSQL & Replace(CDbl(dttIVAEmpresa.Rows(FilaIVA)("RecargoEquivalencia")), ",", ".") & ","
                    End If
                    ' Precio1 is the incoming price converted with the order's currency factor.
                    sSQL = sSQL & Replace((dttLineas.Rows(Fila)("PrecioVenta") * FactorConversionDivisa), ",", ".") & ","
                    ' Importe and ImportePte both receive the computed amount, and Importe1 and
                    ' ImportePte1 both receive its converted value.
                    sSQL = sSQL & Replace((Importe), ",", ".") & ","
                    sSQL = sSQL & Replace((Importe * FactorConversionDivisa), ",", ".") & ","
                    sSQL = sSQL & Replace(Importe, ",", ".") & ","
                    sSQL = sSQL & Replace((Importe * FactorConversionDivisa), ",", ".") & ","

                    ' ComentarioImpreso is 1 exactly when an observation exists. EstadoLin is
                    ' always "F" for inserted lines.
                    If dttLineas.Rows(Fila)("Observaciones") Is System.DBNull.Value Then
                        sSQL = sSQL & "0,'F')"
                    Else
                        sSQL = sSQL & "1,'F')"
                    End If
                    sSQL = sSQL & " ;SELECT scope_identity();"
                    Call Aplicacion.ExecuteSQL(Cnn, sSQL, Tran)
                End If
            Next

            'Necesitamos actualizar el total y las bases imponibles.
            sSQL = "UPDATE DetallePedidosCliente SET EstadoLin=null WHERE Año={0} AND Serie='{1}' AND Numero={2} AND EstadoLin='{3}'"
            ' The reset runs after both passes, so lines that were marked "D" now count as not "F"
            ' in the Situacion check below.
            sSQL = String.Format(sSQL, Año, Serie, Numero, "D")
            Call Aplicacion.ExecuteSQL(Cnn, sSQL, Tran)

            If dttPedido.Rows(0)("Situacion") Is System.DBNull.Value Then dttPedido.Rows(0)("Situacion") = ""
            ' Situacion starts from the stored header value, and the checks below may replace it.
            Situacion = dttPedido.Rows(0)("Situacion")
            sSQL = "SELECT * FROM DetallePedidosCliente WHERE Año=" & Año & " AND Serie='" & Serie & "' AND Numero=" & Numero
            ' All order lines are reloaded after the updates and inserts so that the totals
            ' reflect this call's changes.
            dttPedidoLinea = Aplicacion.ExecuteSQL2DT(Cnn, sSQL, Tran)
            If dttPedidoLinea Is Nothing OrElse dttPedidoLinea.Rows.Count = 0 Then
                Total = 0 : BaseImponible1 = 0 : BaseImponible2 = 0 : BaseImponible3 = 0
            Else
                ' With no lines, every total and base stays 0. Otherwise Total is the in-memory
                ' sum of Importe over all lines.
                Total = dttPedidoLinea.Compute("SUM(Importe)", "")
                sSQL = "SELECT ISNULL(SUM(Importe),0) as Total FROM  DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2} AND PorIva={3}"
                ' Impuestos must have at least three rows. Each base adds up the stored line
                ' amounts whose PorIva equals that row's Valor, written with a dot decimal.
                sSQL = String.Format(sSQL, Año, Serie, Numero, Replace(CDbl(Impuestos.Rows(0)("Valor")), ",", "."))
                BaseImponible1 = Aplicacion.ExecuteScalar(Cnn, sSQL, Tran)
                ' The base has VAT stripped from that sum. For example, 121 at a Valor of 21 gives
                ' 12100 / 121 = 100.
                BaseImponible1 = Math.Round((BaseImponible1 * 100) / (100 + Impuestos.Rows(0)("Valor")), DecimalesImporte)

                sSQL = "SELECT ISNULL(SUM(Importe),0) as Total FROM  DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2} AND PorIva={3}"
                sSQL = String.Format(sSQL, Año, Serie, Numero, Replace(CDbl(Impuestos.Rows(1)("Valor")), ",", "."))
                BaseImponible2 = Aplicacion.ExecuteScalar(Cnn, sSQL, Tran)
                ' The second rate works the same way on Impuestos row 1.
                BaseImponible2 = Math.Round((BaseImponible2 * 100) / (100 + Impuestos.Rows(1)("Valor")), DecimalesImporte)

                sSQL = "SELECT ISNULL(SUM(Importe),0) as Total FROM  DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2} AND PorIva={3}"
                sSQL = String.Format(sSQL, Año, Serie, Numero, Replace(CDbl(Impuestos.Rows(2)("Valor")), ",", "."))
                BaseImponible3 = Aplicacion.ExecuteScalar(Cnn, sSQL, Tran)
                ' The third rate works the same way on Impuestos row 2. Lines at any other rate
                ' count in Total but in no base.
                BaseImponible3 = Math.Round((BaseImponible3 * 100) / (100 + Impuestos.Rows(2)("Valor")), DecimalesImporte)
            End If
            'Si el estado reparado está en el pedido, miramos que no exista ninguna linea con estado distinto a facturado
            sSQL = "SELECT * FROM DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2} AND (EstadoLin<>'{3}' or EstadoLin Is Null)"
            ' This finds the order's lines whose EstadoLin is anything other than "F", including
            ' null.
            sSQL = String.Format(sSQL, Año, Serie, Numero, "F")
            dttPedidoLinea = Aplicacion.ExecuteSQL2DT(Cnn, sSQL, Tran)
            If dttPedidoLinea Is Nothing OrElse dttPedidoLinea.Rows.Count = 0 Then
                ' When no such line exists, the order becomes "F". When one does, "SP" is set
                ' unless the stored state is "F" or "RE", which are kept. For example, a stored
                ' "RE" with a pending line stays "RE".
                Situacion = "F"
            ElseIf dttPedido.Rows(0)("Situacion") <> "F" AndAlso dttPedido.Rows(0)("Situacion") <> "RE" Then
                Situacion = "SP"
            End If


            'Si la empresa lleva IVA, obtenemos el IVA del cliente
            With dttPedido
                ' The header row is updated in memory first. The UPDATE statement below is then
                ' built from these values.
                .Rows(0)("Total") = Total
                .Rows(0)("BaseImponible1") = BaseImponible1
                .Rows(0)("PorIva1") = Impuestos.Rows(0)("Valor")
                If Not dttPedido.Rows(0)("ClienteExentoDeIva") Then
                    ' The VAT amount is base times rate divided by 100, rounded to
                    ' DecimalesImporte. For example, 100 × 21 / 100 = 21. Exempt customers get 0.
                    .Rows(0)("CuotaIva1") = Math.Round((BaseImponible1 * Impuestos.Rows(0)("Valor")) / 100, DecimalesImporte)
                Else
                    .Rows(0)("CuotaIva1") = 0
                End If
                ' A DBNull surcharge rate is stored as 0.
                .Rows(0)("PorRecargo1") = IIf(Impuestos.Rows(0)("RecargoEquivalencia") Is System.DBNull.Value, 0, Impuestos.Rows(0)("RecargoEquivalencia"))
                If dttPedido.Rows(0)("ClienteConRecargoDeEquivalencia") Then
                    ' The surcharge amount is base times rate divided by 100 and, unlike the VAT
                    ' amount, is not rounded. For example, 100 × 5.2 / 100 = 5.2.
                    .Rows(0)("CuotaRecargo1") = (BaseImponible1 * .Rows(0)("PorRecargo1")) / 100
                Else
                    .Rows(0)("CuotaRecargo1") = 0
                End If

                .Rows(0)("BaseImponible2") = BaseImponible2
                .Rows(0)("PorIva2") = Impuestos.Rows(1)("Valor")
                If Not dttPedido.Rows(0)("ClienteExentoDeIva") Then
                    ' The second VAT amount follows the same rule on BaseImponible2.
                    .Rows(0)("CuotaIva2") = Math.Round((BaseImponible2 * Impuestos.Rows(1)("Valor")) / 100, DecimalesImporte)
                Else
                    .Rows(0)("CuotaIva2") = 0
                End If
                .Rows(0)("PorRecargo2") = IIf(Impuestos.Rows(1)("RecargoEquivalencia") Is System.DBNull.Value, 0, Impuestos.Rows(1)("RecargoEquivalencia"))
                If dttPedido.Rows(0)("ClienteConRecargoDeEquivalencia") Then
                    ' The second surcharge amount follows the same rule on BaseImponible2.
                    .Rows(0)("CuotaRecargo2") = (BaseImponible2 * .Rows(0)("PorRecargo2")) / 100
                Else
                    .Rows(0)("CuotaRecargo2") = 0
                End If

                .Rows(0)("BaseImponible3") = BaseImponible3
                .Rows(0)("PorIva3") = Impuestos.Rows(2)("Valor")
                If Not dttPedido.Rows(0)("ClienteExentoDeIva") Then
                    ' The third VAT amount follows the same rule on BaseImponible3.
                    .Rows(0)("CuotaIva3") = Math.Round((BaseImponible3 * Impuestos.Rows(2)("Valor")) / 100, DecimalesImporte)
                Else
                    .Rows(0)("CuotaIva3") = 0
                End If
                .Rows(0)("PorRecargo3") = IIf(Impuestos.Rows(2)("RecargoEquivalencia") Is System.DBNull.Value, 0, Impuestos.Rows(2)("RecargoEquivalencia"))
                If dttPedido.Rows(0)("ClienteConRecargoDeEquivalencia") Then
                    ' The third surcharge amount follows the same rule on BaseImponible3.
                    .Rows(0)("CuotaRecargo3") = (BaseImponible3 * .Rows(0)("PorRecargo3")) / 100
                Else
                    .Rows(0)("CuotaRecargo3") = 0
                End If

                ' The "a" columns are the values just set multiplied by the currency factor, so
                ' they must be computed after them.
                .Rows(0)("BaseImponible1a") = (BaseImponible1 * FactorConversionDivisa)
                .Rows(0)("CuotaIva1a") = .Rows(0)("CuotaIva1") * FactorConversionDivisa
                .Rows(0)("CuotaRecargo1a") = .Rows(0)("CuotaRecargo1") * FactorConversionDivisa

                .Rows(0)("BaseImponible2a") = (BaseImponible2 * FactorConversionDivisa)
                .Rows(0)("CuotaIva2a") = .Rows(0)("CuotaIva2") * FactorConversionDivisa
                .Rows(0)("CuotaRecargo2a") = .Rows(0)("CuotaRecargo2") * FactorConversionDivisa

                .Rows(0)("BaseImponible3a") = (BaseImponible3 * FactorConversionDivisa)
                .Rows(0)("CuotaIva3a") = .Rows(0)("CuotaIva3") * FactorConversionDivisa
                .Rows(0)("CuotaRecargo3a") = .Rows(0)("CuotaRecargo3") * FactorConversionDivisa

                ' TotalA is the total in the second currency, with the same factor applied.
                .Rows(0)("TotalA") = Total * FactorConversionDivisa

                ' The advance payment is replaced by the parameter value every time, and its
                ' converted copy goes in EntregaACuentaA.
                .Rows(0)("EntregaACuenta") = EntradaACuenta
                .Rows(0)("EntregaACuentaA") = EntradaACuenta * FactorConversionDivisa

                ' The Situacion worked out above is stored in the header row.
                .Rows(0)("Situacion") = Situacion
            End With

            sSQL = "SELECT * FROM Tiendas WHERE InstalacionCentral=1"
            dttTiendas = Aplicacion.ExecuteSQL2DT(Cnn, sSQL, Tran)
            With dttPedido
                ' Each column becomes "null" for DBNull, or a dot-decimal literal otherwise. Every
                ' clause ends in a comma except the final Situacion clause, which keeps the
                ' statement well formed.
                sSQL = "UPDATE PedidosClientes SET "

                If .Rows(0)("Total") Is System.DBNull.Value Then
                    sSQL = sSQL & "Total=null,"
                Else
                    sSQL = sSQL & "Total=" & Replace(.Rows(0)("Total"), ",", ".") & ","
                End If
                If .Rows(0)("BaseImponible1") Is System.DBNull.Value Then
                    sSQL = sSQL & "BaseImponible1=null,"
                Else
                    sSQL = sSQL & "BaseImponible1=" & Replace(.Rows(0)("BaseImponible1"), ",", ".") & ","
                End If
                If .Rows(0)("PorIva1") Is System.DBNull.Value Then
                    sSQL = sSQL & "PorIva1=null,"
                Else
                    sSQL = sSQL & "PorIva1=" & Replace(.Rows(0)("PorIva1"), ",", ".") & ","
                End If
                If .Rows(0)("CuotaIva1") Is System.DBNull.Value Then
                    sSQL = sSQL & "CuotaIva1=null,"
                Else
                    sSQL = sSQL & "CuotaIva1=" & Replace(.Rows(0)("CuotaIva1"), ",", ".") & ","
                End If
                If .Rows(0)("PorRecargo1") Is System.DBNull.Value Then
                    sSQL = sSQL & "PorRecargo1=null,"
                Else
                    sSQL = sSQL & "PorRecargo1=" & Replace(.Rows(0)("PorRecargo1"), ",", ".") & ","
                End If
                If .Rows(0)("CuotaRecargo1") Is System.DBNull.Value Then
                    sSQL = sSQL & "CuotaRecargo1=null,"
                Else
                    sSQL = sSQL & "CuotaRecargo1=" & Replace(.Rows(0)("CuotaRecargo1"), ",", ".") & ","
                End If
                If .Rows(0)("BaseImponible2") Is System.DBNull.Value Then
                    sSQL = sSQL & "BaseImponible2=null,"
                Else
                    sSQL = sSQL & "BaseImponible2=" & Replace(.Rows(0)("BaseImponible2"), ",", ".") & ","
                End If
                If .Rows(0)("PorIva2") Is System.DBNull.Value Then
                    sSQL = sSQL & "PorIva2=null,"
                Else
                    sSQL = sSQL & "PorIva2=" & Replace(.Rows(0)("PorIva2"), ",", ".") & ","
                End If
                If .Rows(0)("CuotaIva2") Is System.DBNull.Value Then
                    sSQL = sSQL & "CuotaIva2=null,"
                Else
                    sSQL = sSQL & "CuotaIva2=" & Replace(.Rows(0)("CuotaIva2"), ",", ".") & ","
                End If
                If .Rows(0)("PorRecargo2") Is System.DBNull.Value Then
                    sSQL = sSQL & "PorRecargo2=null,"
                Else
                    sSQL = sSQL & "PorRecargo2=" & Replace(.Rows(0)("PorRecargo2"), ",", ".") & ","
                End If
                If .Rows(0)("CuotaRecargo2") Is System.DBNull.Value Then
                    sSQL = sSQL & "CuotaRecargo2=null,"
                Else
                    sSQL = sSQL & "CuotaRecargo2=" & Replace(.Rows(0)("CuotaRecargo2"), ",", ".") & ","
                End If

                If .Rows(0)("BaseImponible3") Is System.DBNull.Value Then
                    sSQL = sSQL & "BaseImponible3=null,"
                Else
                    sSQL = sSQL & "BaseImponible3=" & Replace(.Rows(0)("BaseImponible3"), ",", ".") & ","
                End If
                If .Rows(0)("PorIva3") Is System.DBNull.Value Then
                    sSQL = sSQL & "PorIva3=null,"
                Else
                    sSQL = sSQL & "PorIva3=" & Replace(.Rows(0)("PorIva3"), ",", ".") & ","
                End If
                If .Rows(0)("CuotaIva3") Is System.DBNull.Value Then
                    sSQL = sSQL & "CuotaIva3=null,"
                Else
                    sSQL = sSQL & "CuotaIva3=" & Replace(.Rows(0)("CuotaIva3"), ",", ".") & ","
                End If
                If .Rows(0)("PorRecargo3") Is System.DBNull.Value Then
                    sSQL = sSQL & "PorRecargo3=null,"
                Else
                    sSQL = sSQL & "PorRecargo3=" & Replace(.Rows(0)("PorRecargo3"), ",", ".") & ","
                End If
                If .Rows(0)("CuotaRecargo3") Is System.DBNull.Value Then
                    sSQL = sSQL & "CuotaRecargo3=null,"
                Else
                    sSQL = sSQL & "CuotaRecargo3=" & Replace(.Rows(0)("CuotaRecargo3"), ",", ".") & ","
                End If

                If .Rows(0)("BaseImponible1a") Is System.DBNull.Value Then
                    sSQL = sSQL & "BaseImponible1a=null,"
                Else
                    sSQL = sSQL & "BaseImponible1a=" & Replace(.Rows(0)("BaseImponible1a"), ",", ".") & ","
                End If
                If .Rows(0)("CuotaIva1a") Is System.DBNull.Value Then
                    sSQL = sSQL & "CuotaIva1a=null,"
                Else
                    sSQL = sSQL & "CuotaIva1a=" & Replace(.Rows(0)("CuotaIva1a"), ",", ".") & ","
                End If
                If .Rows(0)("CuotaRecargo1a") Is System.DBNull.Value Then
                    sSQL = sSQL & "CuotaRecargo1a=null,"
                Else
                    sSQL = sSQL & "CuotaRecargo1a=" & Replace(.Rows(0)("CuotaRecargo1a"), ",", ".") & ","
                End If


                If .Rows(0)("BaseImponible2a") Is System.DBNull.Value Then
                    sSQL = sSQL & "BaseImponible2a=null,"
                Else
                    sSQL = sSQL & "BaseImponible2a=" & Replace(.Rows(0)("BaseImponible2a"), ",", ".") & ","
                End If
                If .Rows(0)("CuotaIva2a") Is System.DBNull.Value Then
                    sSQL = sSQL & "CuotaIva2a=null,"
                Else
                    sSQL = sSQL & "CuotaIva2a=" & Replace(.Rows(0)("CuotaIva2a"), ",", ".") & ","
                End If
                If .Rows(0)("CuotaRecargo2a") Is System.DBNull.Value Then
                    sSQL = sSQL & "CuotaRecargo2a=null,"
                Else
                    sSQL = sSQL & "CuotaRecargo2a=" & Replace(.Rows(0)("CuotaRecargo2a"), ",", ".") & ","
                End If


                If .Rows(0)("BaseImponible3a") Is System.DBNull.Value Then
                    sSQL = sSQL & "BaseImponible3a=null,"
                Else
                    sSQL = sSQL & "BaseImponible3a=" & Replace(.Rows(0)("BaseImponible3a"), ",", ".") & ","
                End If
                If .Rows(0)("CuotaIva3a") Is System.DBNull.Value Then
                    sSQL = sSQL & "CuotaIva3a=null,"
                Else
                    sSQL = sSQL & "CuotaIva3a=" & Replace(.Rows(0)("CuotaIva3a"), ",", ".") & ","
                End If
                If .Rows(0)("CuotaRecargo3a") Is System.DBNull.Value Then
                    sSQL = sSQL & "CuotaRecargo3a=null,"
                Else
                    sSQL = sSQL & "CuotaRecargo3a=" & Replace(.Rows(0)("CuotaRecargo3a"), ",", ".") & ","
                End If

                If .Rows(0)("TotalA") Is System.DBNull.Value Then
                    sSQL = sSQL & "TotalA=null,"
                Else
                    sSQL = sSQL & "TotalA=" & Replace(.Rows(0)("TotalA"), ",", ".") & ","
                End If
                If .Rows(0)("EntregaACuenta") Is System.DBNull.Value Then
                    sSQL = sSQL & "EntregaACuenta=null,"
                Else
                    sSQL = sSQL & "EntregaACuenta=" & Replace(.Rows(0)("EntregaACuenta"), ",", ".") & ","
                End If
                If .Rows(0)("EntregaACuentaA") Is System.DBNull.Value Then
                    sSQL = sSQL & "EntregaACuentaA=null,"
                Else
                    sSQL = sSQL & "EntregaACuentaA=" & Replace(.Rows(0)("EntregaACuentaA"), ",", ".") & ","
                End If
                If .Rows(0)("Observaciones") Is System.DBNull.Value Then
                    sSQL = sSQL & "Observaciones=null,"
                Else
                    ' The header observations have their quotes doubled and are written without
                    ' the N prefix used for line texts.
                    sSQL = sSQL & "Observaciones='" & Replace(.Rows(0)("Observaciones"), "'", "''") & "',"
                End If
                If .Rows(0)("FechaEntrega") Is System.DBNull.Value Then
                    sSQL = sSQL & "FechaEntrega=null,"
                Else
                    ' FechaEntrega is formatted by FechaSQL before being quoted.
                    sSQL = sSQL & "FechaEntrega='" & FechaSQL(.Rows(0)("FechaEntrega")) & "',"
                End If
                If .Rows(0)("Situacion") Is System.DBNull.Value Then
                    sSQL = sSQL & "Situacion=null"
                Else
                    ' Situacion holds a string here, taken from the variable set above, and
                    ' Descuento1 is reset to 0 in the same clause.
                    sSQL = sSQL & "Situacion='" & .Rows(0)("Situacion") & "',Descuento1=0"
                End If
                ' The WHERE clause uses the key values read back from the loaded header row, which
                ' match the order selected at the start.
                sSQL = sSQL & " WHERE Numero=" & .Rows(0)("Numero") & " AND Serie='" & .Rows(0)("Serie") & "' AND Año=" & .Rows(0)("Año")
                Call Aplicacion.ExecuteSQL(Cnn, sSQL, Tran)
            End With

            ' Nothing is persisted until this commit, so any failure in any earlier step leaves
            ' the order unchanged.
            Tran.Commit()

            ' The connection is closed only after a successful commit.
            Call Aplicacion.CerrarConexion(Cnn)
            Return True
        Catch ex As Exception
            ' sSQL still holds the last statement assigned before the failure, which makes it
            ' easier to find the failing step. The text is appended to any message the caller
            ' passed in.
            sMensajeError = sMensajeError & " " & ex.Message & " sSQL= " & sSQL
            Try
                ' The rollback has its own Try so that a failed rollback still lets the connection
                ' close and False return, with its message appended as well.
                Tran.Rollback()
            Catch exRollback As Exception
                sMensajeError &= " " & exRollback.Message
            End Try
            Call Aplicacion.CerrarConexion(Cnn)
            Return False
        End Try

    End Function

End Class
