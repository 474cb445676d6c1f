' Records the collection of a customer's pending receipts as cash movements, inside the shared
' sales transaction. For each receipt number in arlRecibos, CancelarRecibos loads the receipt from
' the central service or from the local Recibos table, and adds a payment row to
' dttImportesMovimiento. It then inserts a DiarioCaja line and posts the collection. When the shop
' works online with customer treasury, the collection goes through GrabarTesoreriaWS; otherwise a
' local MovimientosCliente credit is written and the receipt is marked "CO". Finally the
' DiarioCaja line is linked to the customer movement and an audit entry is written. The method
' relies on form state set beforehand: arlRecibos, intIdCliente, txtIdConcepto, txtDescripcion and
' the tables dttConceptos and dttImportesMovimiento.
Imports System
Imports System.Collections
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraNavBar

Imports CynoRex.UI
Imports CynoRex.UI.Helpers
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Tipos

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Partial Public Class frmMovimientoDeFondos
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"

#End Region

#Region " Código generado por el Diseñador de Windows Forms "

#End Region

    Private Sub CancelarRecibos()
        Dim dtrNueva As DataRow
        Dim i As Integer
        Dim strSql As String
        Dim lngIdentity As Long
        Dim lngIdMovimiento As Long
        Dim dttRecibo As DataTable = Nothing
        Dim dttCliente As DataTable
        Dim strIdMovimiento As String = ""
        Dim strFP As String

        ' One date is taken for all receipts, so every line and movement of this call shares it.
        dteFechaMovimiento = Aplicacion.ObtenerFecha(True)

        ' A single tape position is shared by all DiarioCaja lines inserted in this call.
        lngPosicionCinta = DAL.Rutinas.NuevaPosicionCinta()

        dblImporteTotal = 0.0
        ' Every receipt is collected with the habitual payment form, not with the receipt's own
        ' form. The receipt's own form is only passed to the service.
        strFP = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual

        Try
            If Aplicacion.blnSQLCompac = True Then
                Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction()
            Else
                Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If

            ' Realizamos todos los Movimientos
            For i = 0 To arlRecibos.Count - 1
                ' The same blnUtilizarWS and OnlineClienteTesoreria condition also chooses the
                ' posting path below, so a receipt loaded from the service is always posted
                ' through it.
                If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") Then
                    If DAL.Rutinas.ObtenerReciboWS(dttRecibo, arlRecibos.Item(i)) = False Then
                        ' Si hubiera error
                        If Aplicacion.blnSQLCompac = True Then
                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                        Else
                            Aplicacion.TransactionCobrarSQL.Rollback()
                        End If
                        ' A failed service read rolls back everything done for earlier receipts
                        ' and leaves without a message or commit.
                        Exit Sub
                    End If
                Else
                    ' The receipt number is concatenated without quotes, so it must be numeric.
                    ' Only row 0 of the result is used below.
                    dttRecibo = VGSQL.ExecuteSQL2DT("SELECT * FROM Recibos WHERE NumeroRecibo=" & arlRecibos.Item(i), False, True)
                End If

                dtrNueva = dttImportesMovimiento.NewRow
                dtrNueva.Item("FormaDePago") = strFP
                ' The CASE turns a null DocumentoDePago into an empty string.
                dtrNueva.Item("DocumentoDePago") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN DocumentoDePago IS NULL THEN '' ELSE DocumentoDePago END FROM FormasDePago" & _
                                                                          " WHERE FormaDePago='" & Replace(strFP, "'", "''") & "'", True)

                ' Both amounts take the receipt amount, with no exchange factor applied.
                dtrNueva.Item("Importe") = dttRecibo.Rows(0).Item("Importe")
                dtrNueva.Item("ImporteDivisaOrigen") = dttRecibo.Rows(0).Item("Importe")
                dttImportesMovimiento.Rows.Add(dtrNueva)

                strSql = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                strSql &= " FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                strSql &= " CodigoDeCliente, Serie, Impreso, Cancelado, PosicionCinta, FormatoDocumento, EnviadoACentral)"
                ' The date is embedded as text and parsed with style 103 (dd/mm/yyyy), so its
                ' string form must follow that order.
                strSql = strSql & " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",CONVERT(Datetime,'" & dteFechaMovimiento & "',103),"
                strSql = strSql & "0,"
                ' EditValue is a 1-based concept number used as a row index, so concept 3 reads
                ' row 2. Concept and description are cut to 50 characters before quotes are
                ' doubled.
                strSql &= "N'" & Replace(Mid(dttConceptos.Rows(CInt(txtIdConcepto.EditValue - 1)).Item("Descripcion") & " - " & txtDescripcion.Text, 1, 50), "'", "''") & "',"
                strSql &= "N'" & Replace(strFP, "'", "''") & "','C',"
                ' The local decimal separator becomes a dot for the SQL literal. For example,
                ' "12,50" is written as 12.50.
                strSql &= Replace(dttRecibo.Rows(0).Item("Importe"), Aplicacion.sSeparadorDecimales, ".") & ","
                strSql &= "'P'," & Parametros.General.Configuracion.dttVendedorHabitual.Rows(0).Item("Vendedor") & ","
                strSql &= "N'" & Replace(dttConceptos.Rows(CInt(txtIdConcepto.EditValue - 1)).Item("IdConcepto"), "'", "''") & "',"
                strSql &= intIdCliente & ",'" & Replace(Aplicacion.strDivisa, "'", "''") & "'," & intIdCliente & ","
                strSql &= "N'" & Replace(Parametros.General.Configuracion.dttTienda.Rows(0).Item("Serie"), "'", "''") & "',"
                strSql &= IIf(Impresion.Cobros.blnImprimir = True, 1, 0) & ",0,"
                strSql &= lngPosicionCinta & ",N'" & Replace(Impresion.Cobros.strFormatoDocumento, "'", "''") & "',0)"
                ' Calculamos el valor de LngIdentity
                If Aplicacion.blnSQLCompac = False Then
                    ' On SQL Server the new identity is read in the same batch. On SQL Compact a
                    ' separate SELECT @@IDENTITY is run on the same connection.
                    strSql = strSql & " ;SELECT scope_identity();"
                    lngIdentity = VGSQL.ExecuteSQLScalar(strSql, True)
                Else
                    VGSQL.ExecuteSQL(strSql, False, True)
                    strSql = "SELECT @@IDENTITY"
                    lngIdentity = VGSQL.ExecuteSQLScalar(strSql, True)
                End If
                ' The line was inserted with Ticket 0 and now takes its own Posicion as ticket
                ' number.
                VGSQL.ExecuteSQL("UPDATE DiarioCaja SET Ticket=" & lngIdentity _
                & " WHERE Posicion=" & lngIdentity, False, True)

                dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes" & _
                                                 " WHERE CodigoDeCliente=" & intIdCliente, False, True)

                ' The receipt copy and the customer row are changed only in memory, so the values
                ' passed to GrabarTesoreriaWS are never DBNull for these fields.
                dttRecibo.Rows(0).Item("Situacion") = "CO"
                If dttCliente.Rows(0).Item("CuentaContable") Is DBNull.Value Then dttCliente.Rows(0).Item("CuentaContable") = ""
                If dttRecibo.Rows(0).Item("Justificante") Is DBNull.Value Then dttRecibo.Rows(0).Item("Justificante") = ""
                If dttRecibo.Rows(0).Item("TipoDocumento") Is DBNull.Value Then dttRecibo.Rows(0).Item("TipoDocumento") = TipoDocumento.TPVCobro
                If dttRecibo.Rows(0).Item("NumeroDeTienda") Is DBNull.Value Then dttRecibo.Rows(0).Item("NumeroDeTienda") = Aplicacion.intNumeroDeTienda

                If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineClienteTesoreria") Then
                    ' Actualización en central
                    If DAL.Rutinas.GrabarTesoreriaWS(intIdCliente, dttCliente.Rows(0).Item("CuentaContable"), _
                                                     dteFechaMovimiento.Date, Conceptos.Configuracion.strCodigoNuestroCobro, _
                                                     Conceptos.Configuracion.strDescripcionNuestroCobro, _
                                                     Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), _
                                                     lngIdentity, dttRecibo.Rows(0).Item("Importe"), "H", "", TipoDocumento.TPVCobro, _
                                                     Aplicacion.intNumeroDeTienda, strIdMovimiento, _
                                                     arlRecibos.Item(i), dttRecibo.Rows(0).Item("FechaExpedicion"), _
                                                     dttRecibo.Rows(0).Item("NumeroDocumento"), dttRecibo.Rows(0).Item("FechaDocumento"), _
                                                     dttRecibo.Rows(0).Item("FechaVencimiento"), dttRecibo.Rows(0).Item("Importe"), _
                                                     intIdCliente, dttRecibo.Rows(0).Item("FormaDePago"), False, 1, dttRecibo.Rows(0).Item("Contabilizado"), _
                                                     dttRecibo.Rows(0).Item("Vendedor"), "CO", _
                                                     dttRecibo.Rows(0).Item("Divisa1"), dttRecibo.Rows(0).Item("Importe1"), _
                                                     dttRecibo.Rows(0).Item("Divisa2"), dttRecibo.Rows(0).Item("Importe2"), _
                                                     dttRecibo.Rows(0).Item("Serie"), dttRecibo.Rows(0).Item("Justificante"), _
                                                     dttRecibo.Rows(0).Item("NumeroDeTienda"), _
                                                     dttRecibo.Rows(0).Item("TipoDocumento"), dttRecibo.Rows(0).Item("AñoDocumentoOrigen"), _
                                                     dttRecibo.Rows(0).Item("SerieDocumentoOrigen"), dttRecibo.Rows(0).Item("NumeroDocumentoOrigen"), _
                                                     dttRecibo.Rows(0).Item("EsACuenta"), False, "") = False Then
                        ' Si hubiera error
                        If Aplicacion.blnSQLCompac = True Then
                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                        Else
                            Aplicacion.TransactionCobrarSQL.Rollback()
                        End If
                        ' A service posting failure rolls back all receipts of this call and exits
                        ' silently.
                        Exit Sub
                    End If
                Else
                    ' The local path writes a credit ("H") customer movement for the receipt
                    ' amount. It uses the "our collection" concept and the DiarioCaja Posicion as
                    ' document number.
                    strSql = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,CodigoConcepto,"
                    strSql &= " DescripcionConcepto,GeneradoPorTpvNet, NumeroDeTienda,Cuenta)"
                    strSql &= " VALUES ("

                    strSql &= intIdCliente & ",CONVERT(Datetime,'" & dteFechaMovimiento.Date & "',103),'" & _
                        Replace(Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), "'", "''") & "',"
                    strSql &= lngIdentity & ","
                    strSql &= Replace(dttRecibo.Rows(0).Item("Importe"), Aplicacion.sSeparadorDecimales, ".") & ","
                    strSql &= CInt(TipoDocumento.TPVCobro) & ",'" & "H" & "',"

                    strSql &= "'" & Replace(Conceptos.Configuracion.strCodigoNuestroCobro, "'", "''") & "','" & _
                            Replace(Conceptos.Configuracion.strDescripcionNuestroCobro, "'", "''") & "',"
                    strSql &= "1," & Aplicacion.intNumeroDeTienda & ","

                    If dttCliente.Rows(0).Item("CuentaContable") Is DBNull.Value = False Then
                        strSql = strSql & "'" & Replace(dttCliente.Rows(0).Item("CuentaContable"), "'", "''") & "')"
                    Else
                        strSql = strSql & "null)"
                    End If

                    If Aplicacion.blnSQLCompac = False Then
                        strSql = strSql & " ;SELECT scope_identity();"
                        lngIdMovimiento = VGSQL.ExecuteSQLScalar(strSql, True)
                    Else
                        VGSQL.ExecuteSQL(strSql, False, True)
                        strSql = "SELECT @@IDENTITY"
                        lngIdMovimiento = VGSQL.ExecuteSQLScalar(strSql, True)
                    End If

                    ' The id is "C-" plus the new Posicion on the central installation, or the
                    ' shop number plus "-" otherwise. Shop 3 with Posicion 57 gives "3-57".
                    strIdMovimiento = IIf(DAL.Rutinas.SoyCentral(), "C", Aplicacion.intNumeroDeTienda) & "-" & lngIdMovimiento

                    strSql = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"

                    ' The voucher is "MC", then SerieFacturas padded with zeros to three
                    ' characters, then the last two digits of the year, then the digits after the
                    ' dash padded to eight. InStr is 1-based, so as a Substring index it starts
                    ' just after the dash. For example, series "A" and id "3-57" give MCA00, the
                    ' two year digits, and 00000057.
                    strSql = String.Format(strSql, strIdMovimiento, Replace("MC" & Strings.Left(Parametros.General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & _
                                                                             "000", 3) & _
                                                                            Strings.Right(dteFechaMovimiento.Date.Year, 2) & _
                                                                            Strings.Right("00000000" & strIdMovimiento.Substring(InStr(strIdMovimiento, "-")), 8), "'", "''"), _
                                                                            lngIdMovimiento)

                    VGSQL.ExecuteSQL(strSql, False, True)

                    ' Only the local path marks the receipt as collected here. The service path
                    ' passes "CO" to GrabarTesoreriaWS instead.
                    VGSQL.ExecuteSQL("UPDATE Recibos SET Situacion='CO' WHERE NumeroRecibo=" & arlRecibos.Item(i), False, True)

                End If

                ' Actualizamos la Cinta, al asiento de este recibo con la Serie y Factura correspondiente.
                VGSQL.ExecuteSQL("UPDATE DiarioCaja SET IdMovimientoCliente='" & strIdMovimiento & "' WHERE Posicion=" & lngIdentity, False, True)

                ' One audit entry is written per receipt, keyed by the receipt number.
                DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "pnbRecibos", False).ToUpper, _
                                            Aplicacion.CadenaTraducidaT("frmMovimientoDeFondos", "FormText_Cobro", False), _
                                            arlRecibos.Item(i), "M")
            Next

            ' The commit comes after the loop, so the receipts are recorded all together or not at
            ' all.
            If Aplicacion.blnSQLCompac = True Then
                Aplicacion.TransactionCobrarCOMPACT.Commit()
            Else
                Aplicacion.TransactionCobrarSQL.Commit()
            End If

        Catch ex As Exception
            If Aplicacion.blnSQLCompac = True Then
                Aplicacion.TransactionCobrarCOMPACT.Rollback()
            Else
                Aplicacion.TransactionCobrarSQL.Rollback()
            End If

            ' The error is reported at information severity and not rethrown, so the caller
            ' continues as if the method had returned normally.
            Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Informacion)
        End Try
    End Sub

End Class
