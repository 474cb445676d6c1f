' Supports the sales form: it greys the form out, receives a store-to-store transfer delivery note
' named by the current sale's origin document, and resets line states on the order or quote the
' sale came from. Each database routine uses the web service when it is enabled and the shop row's
' online flag for that document type is true, and otherwise runs its SQL locally through VGSQL.
' Series values are inserted into the SQL with single quotes doubled. All routines read row 0 of a
' sale header table, so a sale must be loaded first.
Imports OPOSUtils
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Presentacion.Ventas
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.Win.Helpers.ExtensionMethods.DataSet
Imports CynoRex.Win.Helpers.ExtensionMethods.Collections

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Rutinas"

#Region "Modificar Formulario"

    ''' <summary>
    ''' Greying is skipped when the overlay is already visible, so a repeated call does nothing; the
    ''' overlay is then shortened by the status bar's height. Ungreying only hides the overlay.
    ''' </summary>
    Private Sub FormularioGris(ByVal Gris As Boolean)
        If Gris Then
            If Me.PictureGray.Visible Then
                Exit Sub
            End If
            TelviZa.Win.Helpers.Graphics.GrayForm(Me, PictureGray)
            Me.PictureGray.Height = Me.ClientSize.Height - StbDatosVenta.Height
        Else
            Me.PictureGray.Visible = False
        End If
    End Sub

#End Region

#Region "Rutinas Generales"

#Region "AlbaranesTraspaso"


    ''' <summary>
    ''' Recepciona un albaran de traslado de una tienda a otra
    ''' </summary>
    Private Function RecepcionarAlbaranTraspaso() As Boolean
        ' Stays False unless a matching header row is found and the receive routine reports
        ' success.
        Dim recepcionado As Boolean
        Dim Numero As Long, Año As Integer
        Dim DtAlbaran As DataTable, DtLineas As DataTable
        Dim Condicion As String = ""
        Cursor = Rutinas.CargarCursorWS(False)

        ' Condicion, Numero and Año are handed to this call to fill, then used as the series,
        ' number and year filters in both queries.
        DAL.Rutinas.CodigoDeDocumento(Venta.Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen"), Condicion, Numero, Año)

        Dim SQL As String
        SQL = "SELECT (Serie + '-' + cast(Numero as nvarchar(20)) + '/' + cast(Año as nvarchar(4))) as Albaran, " _
            & "Año,Serie,Numero,FechaDocumento,CodigoDeAlmacen, Total,Vendedor "
        SQL &= " FROM AlbaranTraspaso "
        ' Only notes not yet received and with no state set qualify, so a note already received
        ' gives no rows.
        SQL &= " WHERE Recepcionado = 0 AND Estado is NULL AND Numero={0} AND Serie='{1}' AND Año={2}"
        SQL &= " ORDER BY FechaDocumento"
        ' Numero and Año are numbers and go in as they are; in the series a quote is doubled, so
        ' O'B becomes O''B.
        SQL = String.Format(SQL, Numero, Condicion.Replace("'", "''"), Año)


        Dim sqlDetalle As String
        sqlDetalle = "SELECT Contador,CodigoDeArticulo,Descripcion,Cantidad,PrecioVenta,DetalleAlbaranTraspaso.Serie as Serie,DetalleAlbaranTraspaso.Año as Año,"
        sqlDetalle &= " DetalleAlbaranTraspaso.Numero as Numero,PorDescuento,TipoDeIva,PorIva,PorRecargoDeEquivalencia,Comentario,Importe,CodigoParLotSerie"
        sqlDetalle &= " FROM DetalleAlbaranTraspaso INNER JOIN AlbaranTraspaso ON "
        sqlDetalle &= " DetalleAlbaranTraspaso.Año=AlbaranTraspaso.Año AND DetalleAlbaranTraspaso.Serie=AlbaranTraspaso.Serie"
        sqlDetalle &= " AND DetalleAlbaranTraspaso.Numero=AlbaranTraspaso.Numero"
        ' The header filter is repeated through the join, so lines come only from a note that
        ' passes the header query.
        sqlDetalle &= " WHERE Recepcionado = 0 AND AlbaranTraspaso.Estado is NULL AND AlbaranTraspaso.Numero={0} AND AlbaranTraspaso.Serie='{1}' AND AlbaranTraspaso.Año={2}"
        sqlDetalle = String.Format(sqlDetalle, Numero, Condicion.Replace("'", "''"), Año)

        'Verificar si existe, y obtener sus datos
        If blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineTraspasos") = True Then
            Try
                ' Cleared before the calls. A failure sets it again, reports the error, restores
                ' the cursor and returns False without trying the local database.
                blnDesactivadosWS = False
                ' Copy takes the first table out of the returned DataSet.
                DtAlbaran = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, SQL).Tables(0).Copy
                DtLineas = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sqlDetalle).Tables(0).Copy
                Rutinas.AdjustDSTimeZone(DtAlbaran)
                Rutinas.AdjustDSTimeZone(DtLineas)
            Catch ex As Exception
                blnDesactivadosWS = True
                DevExpress.XtraEditors.XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ErrorConexionWS()
                Cursor = System.Windows.Forms.Cursors.Default
                Return False
            End Try
        Else
            DtAlbaran = VGSQL.ExecuteSQL2DT(SQL, False, True)
            DtLineas = VGSQL.ExecuteSQL2DT(sqlDetalle, False, True)
        End If
        ' Only the first matching header row is used; with no match nothing is received and False
        ' is returned.
        If DtAlbaran.Rows.Count > 0 Then
            recepcionado = Rutinas.RecepcionarAlbaranDeTraspaso(Venta.Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen"), DtAlbaran.Rows(0).Item("CodigoDeAlmacen"), DtAlbaran.Rows(0).Item("Vendedor"), DtLineas, Venta.Lineas, True)
        End If
        Cursor = System.Windows.Forms.Cursors.Default
        Return recepcionado
    End Function





#End Region

#Region "Pedidos,Presupuestos,Ordenes de trabajo"

    ''' <summary>
    ''' Nothing happens when CabeceraPed is Nothing or empty. Only lines of that order whose
    ''' EstadoLin is 'D' are reset to null.
    ''' </summary>
    Private Sub DeshagoCambiosEncargo()
        Dim Sql As String
        If Not Venta.CabeceraPed Is Nothing AndAlso Venta.CabeceraPed.Rows.Count > 0 Then

            Sql = "UPDATE DetallePedidosCliente SET EstadoLin=null WHERE Año={0} AND Serie='{1}' AND Numero={2} AND EstadoLin='{3}'"
            Sql = String.Format(Sql, Venta.CabeceraPed.Rows(0).Item("Año"), Venta.CabeceraPed.Rows(0).Item("Serie").ToString().Replace("'", "''"), Venta.CabeceraPed.Rows(0).Item("Numero"), "D")
            'ejecutar sql
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineEncargos") = True Then
                ' Used when OnlineEncargos is set for the shop.
                Aplicacion.WS.EjecutarQuery(iOfficeClienteID, Sql)
            Else
                VGSQL.ExecuteSQL(Sql, False, True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The quote key is taken from the sale's origin document number rather than from a separate
    ''' header table, and only lines marked 'D' are reset.
    ''' </summary>
    Private Sub DeshagoCambiosPresupuesto()
        Dim Numero As Long, Año As Integer
        Dim Condicion As String = ""

        DAL.Rutinas.CodigoDeDocumento(Venta.Cabecera.Rows(0).Item("NumeroDeDocumentoOrigen"), Condicion, Numero, Año)

        Dim Sql As String
        Sql = "UPDATE DetallePresupuestos SET EstadoLin=null WHERE Año={0} AND Serie='{1}' AND Numero={2} AND EstadoLin='{3}'"
        ' Arguments follow the placeholder order: year, series, number, state.
        Sql = String.Format(Sql, Año, Condicion.Replace("'", "''"), Numero, "D")
        'ejecutar sql
        If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlinePresupuestos") = True Then
            Aplicacion.WS.EjecutarQuery(iOfficeClienteID, Sql)
        Else
            VGSQL.ExecuteSQL(Sql, False, True)
        End If
    End Sub

#End Region

#End Region

#End Region

End Class
