' Implements two SOAP web methods of the VgeServicios service, and each one first checks the
' oCredenciales header against the connection string resolved for the client id.
' ActualizarCabeceraPedido rewrites a customer order header in the office database from a posted
' table. When cash-diary rows are also posted, it records each one as a customer movement and as a
' numbered receipt, all inside one SQL transaction that is committed only if every statement
' succeeds. CargarPresupuesto returns the Presupuestos rows for one year, series and number as a
' DataSet. The two private helpers share a convention: ParametroSQL hands out @pN names in call
' order, and EjecutarConParametros binds an argument array to @p0, @p1 and so on by position, so a
' value's index must equal the number in its name.
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Collections.Generic

Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports Newtonsoft.Json.Linq

Imports ICSharpCode.SharpZipLib
Imports ICSharpCode.SharpZipLib.Zip
Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' Returns True after committing. Returns False without touching sMensajeError when the
    ''' credentials fail. Also returns False, after rolling back and appending the error text to
    ''' sMensajeError, when any statement inside the Try throws. The IdMovimientoCliente column of
    ''' each dttDiarioCaja row is filled in, and the caller gets that table back through the ByRef
    ''' parameter.
    ''' </summary>
    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ActualizarCabeceraPedido(ByVal IdClienteSydeRel As Integer, ByVal dttPedido As DataTable, ByRef sMensajeError As String, ByRef dttDiarioCaja As DataTable) As Boolean
        ' Instalación cliente
        Dim sCnOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim cnOffice As SqlConnection
        Dim trOffice As SqlTransaction
        Dim sSQL As String = ""

        Dim dttTiendas As DataTable
        ' Holds the values for the header UPDATE. Each ParametroSQL call appends one value and
        ' returns its @pN name, so this list's order must match the placeholders built into sSQL.
        Dim oValores As New List(Of Object)

        ' The credential check runs before any connection is opened or any table is touched.
        If oCredenciales.ComprobarCredenciales(sCnOffice) = False Then
            Return False
        End If

        AdjustDSTimeZone(dttPedido)
        AdjustDSTimeZone(dttDiarioCaja)

        ' Opening the connection and BeginTransaction sit outside the Try, so a failure there
        ' propagates to the caller instead of returning False.
        cnOffice = Aplicacion.AbrirConexion(sCnOffice)
        trOffice = cnOffice.BeginTransaction()
        Try
            ' Reads the store rows flagged as the central installation. Only the first row's
            ' NumeroDeTienda is used later, to decide the prefix of movement ids.
            sSQL = "SELECT * FROM Tiendas WHERE InstalacionCentral=1"
            dttTiendas = Aplicacion.ExecuteSQL2DT(cnOffice, sSQL, trOffice)
            ' Only row 0 of dttPedido is read, and any further rows are ignored. An empty table
            ' throws inside the Try and ends in a rollback.
            With dttPedido
                ' Regeneramos el pedido en la oficina
                sSQL = "UPDATE PedidosClientes SET "
                ' Campos que vienen de la instalación del cliente PV
                If .Rows(0)("Total") Is DBNull.Value Then
                    ' Null columns are written as a literal null rather than a parameter, so they
                    ' use no @pN slot. For example, if Total is null and BaseImponible1 is not,
                    ' BaseImponible1 becomes @p0.
                    sSQL &= "Total=null,"
                Else
                    sSQL &= "Total=" & ParametroSQL(oValores, .Rows(0)("Total")) & ","
                End If

                If .Rows(0)("BaseImponible1") Is DBNull.Value Then
                    sSQL &= "BaseImponible1=null,"
                Else
                    sSQL &= "BaseImponible1=" & ParametroSQL(oValores, .Rows(0)("BaseImponible1")) & ","
                End If

                If .Rows(0)("PorIva1") Is DBNull.Value Then
                    sSQL &= "PorIva1=null,"
                Else
                    sSQL &= "PorIva1=" & ParametroSQL(oValores, .Rows(0)("PorIva1")) & ","
                End If

                If .Rows(0)("CuotaIva1") Is DBNull.Value Then
                    sSQL &= "CuotaIva1=null,"
                Else
                    sSQL &= "CuotaIva1=" & ParametroSQL(oValores, .Rows(0)("CuotaIva1")) & ","
                End If

                If .Rows(0)("PorRecargo1") Is DBNull.Value Then
                    sSQL &= "PorRecargo1=null,"
                Else
                    sSQL &= "PorRecargo1=" & ParametroSQL(oValores, .Rows(0)("PorRecargo1")) & ","
                End If

                If .Rows(0)("CuotaRecargo1") Is DBNull.Value Then
                    sSQL &= "CuotaRecargo1=null,"
                Else
                    sSQL &= "CuotaRecargo1=" & ParametroSQL(oValores, .Rows(0)("CuotaRecargo1")) & ","
                End If

                If .Rows(0)("BaseImponible2") Is DBNull.Value Then
                    sSQL &= "BaseImponible2=null,"
                Else
                    sSQL &= "BaseImponible2=" & ParametroSQL(oValores, .Rows(0)("BaseImponible2")) & ","
                End If

                If .Rows(0)("PorIva2") Is DBNull.Value Then
                    sSQL &= "PorIva2=null,"
                Else
                    sSQL &= "PorIva2=" & ParametroSQL(oValores, .Rows(0)("PorIva2")) & ","
                End If
                If .Rows(0)("CuotaIva2") Is DBNull.Value Then
                    sSQL &= "CuotaIva2=null,"
                Else
                    sSQL &= "CuotaIva2=" & ParametroSQL(oValores, .Rows(0)("CuotaIva2")) & ","
                End If

                If .Rows(0)("PorRecargo2") Is DBNull.Value Then
                    sSQL &= "PorRecargo2=null,"
                Else
                    sSQL &= "PorRecargo2=" & ParametroSQL(oValores, .Rows(0)("PorRecargo2")) & ","
                End If
                If .Rows(0)("CuotaRecargo2") Is DBNull.Value Then
                    sSQL &= "CuotaRecargo2=null,"
                Else
                    sSQL &= "CuotaRecargo2=" & ParametroSQL(oValores, .Rows(0)("CuotaRecargo2")) & ","
                End If

                If .Rows(0)("BaseImponible3") Is DBNull.Value Then
                    sSQL &= "BaseImponible3=null,"
                Else
                    sSQL &= "BaseImponible3=" & ParametroSQL(oValores, .Rows(0)("BaseImponible3")) & ","
                End If

                If .Rows(0)("PorIva3") Is DBNull.Value Then
                    sSQL &= "PorIva3=null,"
                Else
                    sSQL &= "PorIva3=" & ParametroSQL(oValores, .Rows(0)("PorIva3")) & ","
                End If

                If .Rows(0)("CuotaIva3") Is DBNull.Value Then
                    sSQL &= "CuotaIva3=null,"
                Else
                    sSQL &= "CuotaIva3=" & ParametroSQL(oValores, .Rows(0)("CuotaIva3")) & ","
                End If

                If .Rows(0)("PorRecargo3") Is DBNull.Value Then
                    sSQL &= "PorRecargo3=null,"
                Else
                    sSQL &= "PorRecargo3=" & ParametroSQL(oValores, .Rows(0)("PorRecargo3")) & ","
                End If
                If .Rows(0)("CuotaRecargo3") Is DBNull.Value Then
                    sSQL &= "CuotaRecargo3=null,"
                Else
                    sSQL &= "CuotaRecargo3=" & ParametroSQL(oValores, .Rows(0)("CuotaRecargo3")) & ","
                End If

                If .Rows(0)("BaseImponible1a") Is DBNull.Value Then
                    sSQL &= "BaseImponible1a=null,"
                Else
                    sSQL &= "BaseImponible1a=" & ParametroSQL(oValores, .Rows(0)("BaseImponible1a")) & ","
                End If

                If .Rows(0)("CuotaIva1a") Is DBNull.Value Then
                    sSQL &= "CuotaIva1a=null,"
                Else
                    sSQL &= "CuotaIva1a=" & ParametroSQL(oValores, .Rows(0)("CuotaIva1a")) & ","
                End If

                If .Rows(0)("CuotaRecargo1a") Is DBNull.Value Then
                    sSQL &= "CuotaRecargo1a=null,"
                Else
                    sSQL &= "CuotaRecargo1a=" & ParametroSQL(oValores, .Rows(0)("CuotaRecargo1a")) & ","
                End If

                If .Rows(0)("BaseImponible2a") Is DBNull.Value Then
                    sSQL &= "BaseImponible2a=null,"
                Else
                    sSQL &= "BaseImponible2a=" & ParametroSQL(oValores, .Rows(0)("BaseImponible2a")) & ","
                End If

                If .Rows(0)("CuotaIva2a") Is DBNull.Value Then
                    sSQL &= "CuotaIva2a=null,"
                Else
                    sSQL &= "CuotaIva2a=" & ParametroSQL(oValores, .Rows(0)("CuotaIva2a")) & ","
                End If

                If .Rows(0)("CuotaRecargo2a") Is DBNull.Value Then
                    sSQL &= "CuotaRecargo2a=null,"
                Else
                    sSQL &= "CuotaRecargo2a=" & ParametroSQL(oValores, .Rows(0)("CuotaRecargo2a")) & ","
                End If

                If .Rows(0)("BaseImponible3a") Is DBNull.Value Then
                    sSQL &= "BaseImponible3a=null,"
                Else
                    sSQL &= "BaseImponible3a=" & ParametroSQL(oValores, .Rows(0)("BaseImponible3a")) & ","
                End If

                If .Rows(0)("CuotaIva3a") Is DBNull.Value Then
                    sSQL &= "CuotaIva3a=null,"
                Else
                    sSQL &= "CuotaIva3a=" & ParametroSQL(oValores, .Rows(0)("CuotaIva3a")) & ","
                End If

                If .Rows(0)("CuotaRecargo3a") Is DBNull.Value Then
                    sSQL &= "CuotaRecargo3a=null,"
                Else
                    sSQL &= "CuotaRecargo3a=" & ParametroSQL(oValores, .Rows(0)("CuotaRecargo3a")) & ","
                End If

                If .Rows(0)("TotalA") Is DBNull.Value Then
                    sSQL &= "TotalA=null,"
                Else
                    sSQL &= "TotalA=" & ParametroSQL(oValores, .Rows(0)("TotalA")) & ","
                End If

                ' The on-account amounts are only overwritten when cash-diary rows arrive.
                ' Otherwise the stored EntregaACuenta and EntregaACuentaA keep their current
                ' values.
                If dttDiarioCaja IsNot Nothing Then
                    If dttDiarioCaja.Rows.Count > 0 Then
                        If .Rows(0)("EntregaACuenta") Is DBNull.Value Then
                            sSQL &= "EntregaACuenta=null,"
                        Else
                            sSQL &= "EntregaACuenta=" & ParametroSQL(oValores, .Rows(0)("EntregaACuenta")) & ","
                        End If

                        If .Rows(0)("EntregaACuentaA") Is DBNull.Value Then
                            sSQL &= "EntregaACuentaA=null,"
                        Else
                            sSQL &= "EntregaACuentaA=" & ParametroSQL(oValores, .Rows(0)("EntregaACuentaA")) & ","
                        End If

                    End If
                End If

                If .Rows(0)("Observaciones") Is DBNull.Value Then
                    sSQL &= "Observaciones=null,"
                Else
                    sSQL &= "Observaciones=" & ParametroSQL(oValores, .Rows(0)("Observaciones")) & ","
                End If

                ' FechaEntrega is the last SET column, so it is the only one built without a
                ' trailing comma. A column added after it needs the comma moved.
                If .Rows(0)("FechaEntrega") Is DBNull.Value Then
                    sSQL &= "FechaEntrega=null"
                Else
                    sSQL &= "FechaEntrega=" & ParametroSQL(oValores, .Rows(0)("FechaEntrega"))
                End If

                ' The key values are always parameters, appended after the SET values, so their
                ' @pN numbers vary with how many SET columns were non-null.
                sSQL &= " WHERE Numero=" & ParametroSQL(oValores, .Rows(0)("Numero")) _
                    & " AND Serie=" & ParametroSQL(oValores, .Rows(0)("Serie")) _
                    & " AND Año=" & ParametroSQL(oValores, .Rows(0)("Año"))

                ' Actualizamos la cabecera
                EjecutarConParametros(cnOffice, trOffice, sSQL, oValores.ToArray())
            End With

            ' --------------------------------------------------------------------------------------------------------------
            ' Fase 3: Insertamos los movimientos de tipo Ingreso a Cuenta en el diario de ventas
            ' --------------------------------------------------------------------------------------------------------------
            If dttDiarioCaja IsNot Nothing Then
                Dim i As Integer
                Dim iPosicionMovimiento As Long
                Dim sConcepto As String, sTienda As String
                Dim iNumeroRecibo As Long
                With dttPedido
                    ' sTienda is only used to build IdMovimientoCliente. The NumeroDeTienda
                    ' columns below still receive the order's own Tienda value.
                    sTienda = .Rows(0)("Tienda")
                    If dttTiendas IsNot Nothing AndAlso dttTiendas.Rows.Count > 0 Then
                        ' When the order belongs to the central installation's store, the movement
                        ' id prefix becomes C instead of the store number.
                        If dttTiendas.Rows(0)("NumeroDeTienda") = sTienda Then
                            sTienda = "C"
                        End If
                    End If

                    ' Entrega a cuenta
                    sConcepto = Aplicacion.ExecuteScalar(cnOffice, "SELECT Descripcion FROM Conceptos WHERE CodigoConcepto='AN'", trOffice)
                    ' PCC orders are labelled Pedido and all others Encargo. The same test picks
                    ' TipoDocumento 63 or 57 for both the movement and the receipt.
                    If .Rows(0)("TipoPedidoTienda") IsNot DBNull.Value AndAlso .Rows(0)("TipoPedidoTienda") = "PCC" Then
                        sConcepto = " Pedido "
                    Else
                        sConcepto = " Encargo "
                    End If
                    ' Mid from the third character keeps the last two digits of a four-digit year.
                    ' Serie A with Numero 15 therefore gives " Pedido A-15/" followed by those two
                    ' digits.
                    sConcepto &= .Rows(0)("Serie") & "-" & .Rows(0)("Numero") _
                                & "/" & Mid(.Rows(0)("Año").ToString, 3)

                    ' Each cash-diary row produces one movement, one new receipt number and one
                    ' receipt, all within the same transaction.
                    For i = 0 To dttDiarioCaja.Rows.Count - 1
                        sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,CodigoConcepto,Serie,NumeroDocumento,NumeroDeTienda,"
                        sSQL &= " Importe, DescripcionConcepto, TipoDocumento, DH, GeneradoPorTpvNet)"
                        ' Style 103 makes SQL Server read @p1 as dd/mm/yyyy when the Fecha value
                        ' arrives as text.
                        sSQL &= " VALUES (@p0,CONVERT(Datetime,@p1,103),'AN',@p2,@p3,@p4,"
                        sSQL &= " @p5,@p6,"
                        If .Rows(0)("TipoPedidoTienda") IsNot DBNull.Value AndAlso .Rows(0)("TipoPedidoTienda") = "PCC" Then
                            sSQL &= " 63,"
                        Else
                            sSQL &= " 57,"
                        End If
                        sSQL &= "'H',1)"
                        ' scope_identity returns the identity generated by this insert, which
                        ' ExecuteScalar hands back as the new row's Posicion.
                        sSQL &= " ;SELECT scope_identity();"
                        iPosicionMovimiento = EjecutarConParametros(cnOffice, trOffice, sSQL, .Rows(0)("CodigoDeCliente"),
                            dttDiarioCaja.Rows(i)("Fecha"), .Rows(0)("Serie"),
                            .Rows(0)("Numero"), .Rows(0)("Tienda"),
                            dttDiarioCaja.Rows(i)("Importe"), sConcepto)

                        ' Ahora actualizamos el Id del diarioventas
                        sSQL = "UPDATE MovimientosCliente SET IdMovimientoCliente=@p0,Justificante=@p1" _
                            & " WHERE Posicion=@p2"
                        ' IdMovimientoCliente is sTienda, a dash and the position. Justificante is
                        ' MC, then the series padded or cut to three characters, then the last two
                        ' digits of FechaDocumento's year, then the position zero-padded to eight
                        ' digits. For example, Serie B and position 42 give MCB00, the two year
                        ' digits, then 00000042.
                        EjecutarConParametros(cnOffice, trOffice, sSQL, sTienda & "-" & iPosicionMovimiento.ToString,
                                             "MC" & Left(.Rows(0)("Serie") & "000", 3) & Right(.Rows(0)("FechaDocumento").Year, 2) & Right("00000000" & iPosicionMovimiento.ToString, 8),
                                         iPosicionMovimiento)
                        ' The new position is written back into the diary row, so the caller
                        ' receives the office id of each entry.
                        dttDiarioCaja.Rows(i)("IdMovimientoCliente") = iPosicionMovimiento

                        ' Obtenemos el número para numerar el recibo a generar
                        sSQL = "SELECT ISNULL(UltimoNumeroReciboCliente,0) FROM Empresa WITH (UPDLOCK, HOLDLOCK)"
                        ' UPDLOCK with HOLDLOCK keeps the Empresa row locked until the transaction
                        ' ends, so concurrent calls cannot read the same last number. ISNULL turns
                        ' an empty counter into 0, so numbering starts at 1.
                        iNumeroRecibo = Aplicacion.ExecuteScalar(cnOffice, sSQL, trOffice)
                        iNumeroRecibo += 1
                        ' The counter UPDATE has no WHERE clause, so every Empresa row gets the
                        ' new number.
                        sSQL = "UPDATE Empresa SET UltimoNumeroReciboCliente={0}"
                        sSQL = String.Format(sSQL, iNumeroRecibo)
                        Aplicacion.ExecuteSQL(cnOffice, sSQL, trOffice)

                        Dim dFactorCambio As Double

                        ' Without a second currency the factor is 1, which makes Importe2 equal to
                        ' Importe.
                        If .Rows(0)("Divisa1").ToString <> "" Then
                            dFactorCambio = FactorCambioDeDivisa(IdClienteSydeRel, .Rows(0)("Divisa"), .Rows(0)("Divisa1"))
                        Else
                            dFactorCambio = 1
                        End If

                        ' @p1 fills the issue, document and due dates alike. @p2 serves as both
                        ' NumeroDocumento and NumeroDocumentoOrigen, @p5 as both Importe and
                        ' Importe1, and @p8 as both Serie and SerieDocumentoOrigen. The order's
                        ' Divisa goes into the Divisa1 column and its Divisa1 into Divisa2.
                        sSQL = "INSERT Recibos (NumeroRecibo,FechaExpedicion,NumeroDocumento,FechaDocumento,FechaVencimiento,NumeroDeTienda,Vendedor,"
                        sSQL &= " TipoDocumento,Importe,CodigoDeCliente,FormaDePago,"
                        sSQL &= " Situacion, Serie, Divisa1, Importe1, Divisa2, "
                        sSQL &= " Importe2, "
                        sSQL &= " Justificante, "
                        sSQL &= " AñoDocumentoOrigen,NumeroDocumentoOrigen,SerieDocumentoOrigen,EsACuenta) "
                        sSQL &= " VALUES (@p0,CONVERT(Datetime,@p1,103),@p2,CONVERT(Datetime,@p1,103),CONVERT(Datetime,@p1,103),@p3,@p4,"
                        If .Rows(0)("TipoPedidoTienda") IsNot DBNull.Value AndAlso .Rows(0)("TipoPedidoTienda") = "PCC" Then
                            sSQL &= " 63,"
                        Else
                            sSQL &= " 57,"
                        End If
                        sSQL &= " @p5,@p6,@p7,"
                        ' Situacion is the literal AN, the same code used as the movement's
                        ' CodigoConcepto.
                        sSQL &= " 'AN',@p8,@p9,@p5,@p10,"
                        sSQL &= " @p11,"
                        sSQL &= " @p12,"
                        sSQL &= " @p13,@p2,@p8,1)"
                        ' Receipt amounts are stored negated. An Importe of 50 with a factor of
                        ' 1.2 gives -50 for Importe and Importe1 and -60 for Importe2.
                        EjecutarConParametros(cnOffice, trOffice, sSQL,
                                             iNumeroRecibo, dttDiarioCaja.Rows(i)("Fecha"),
                                             .Rows(0)("Numero"),
                                             .Rows(0)("Tienda"), .Rows(0)("Vendedor"),
                                             -1 * dttDiarioCaja.Rows(i)("Importe"),
                                             .Rows(0)("CodigoDeCliente"), dttDiarioCaja.Rows(i)("FormaDePago"),
                                             .Rows(0)("Serie"),
                                             .Rows(0)("Divisa"),
                                             .Rows(0)("Divisa1"),
                                             -1 * (dttDiarioCaja.Rows(i)("Importe") * dFactorCambio),
                                             "MC" & Left(.Rows(0)("Serie") & "000", 3) _
                                                & Right(.Rows(0)("FechaDocumento").Year, 2) _
                                                & Right("00000000" & iPosicionMovimiento.ToString, 8),
                                             .Rows(0)("FechaDocumento").year.ToString)

                    Next
                End With
            End If

            ' Commit runs only after the header and every diary row have succeeded, so a failure
            ' at any step leaves none of the changes applied.
            trOffice.Commit()
            Aplicacion.CerrarConexion(cnOffice)
            Return True

        Catch ex As Exception
            ' The text is appended to whatever the caller sent. It includes sSQL as it stood when
            ' the exception happened, which points to the failing step.
            sMensajeError &= " " & ex.Message & " sSQL= " & sSQL
            Try
                ' Rollback is wrapped because it can throw as well. Its message is appended and
                ' the connection is still closed.
                trOffice.Rollback()
            Catch exRollback As Exception
                sMensajeError &= " " & exRollback.Message
            End Try
            Aplicacion.CerrarConexion(cnOffice)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when the credentials fail. Otherwise it returns the DataSet that
    ''' ExecuteSQL2DS builds from one query over Presupuestos.
    ''' </summary>
    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function CargarPresupuesto(ByVal IdClienteSydeRel As Integer, ByVal Año As Long, ByVal Serie As String, ByVal Numero As Long) As DataSet
        Dim sSQL As String, sCnOffice As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        If Me.oCredenciales.ComprobarCredenciales(sCnOffice) = False Then
            Return Nothing
        End If

        sSQL = "SELECT * FROM Presupuestos WHERE Año={0} AND Serie='{1}' AND Numero={2}"
        ' Only Serie is quoted, so its apostrophes are doubled: O'B becomes 'O''B'. Año and Numero
        ' are Long and format as plain digits.
        sSQL = String.Format(sSQL, Año, Replace(Serie, "'", "''"), Numero)

        Return Aplicacion.ExecuteSQL2DS(sCnOffice, sSQL)
    End Function

    Private Shared Function ParametroSQL(ByVal oValores As List(Of Object), ByVal oValor As Object) As String
        oValores.Add(oValor)
        Return "@p" & (oValores.Count - 1).ToString()
    End Function

    Private Shared Function EjecutarConParametros(ByVal cn As SqlConnection, ByVal tr As SqlTransaction, ByVal sSQL As String, ByVal ParamArray oValores() As Object) As Object
        ' The command must carry the transaction because the connection has a pending local
        ' transaction. Using disposes only the command and leaves the connection open.
        Using cmd As New SqlCommand(sSQL, cn, tr)
            For i As Integer = 0 To oValores.Length - 1
                ' Nothing becomes DBNull.Value because SqlClient treats a parameter whose value is
                ' Nothing as not supplied and fails the command.
                cmd.Parameters.AddWithValue("@p" & i.ToString(), If(oValores(i), DBNull.Value))
            Next
            Return cmd.ExecuteScalar()
        End Using
    End Function
End Class
