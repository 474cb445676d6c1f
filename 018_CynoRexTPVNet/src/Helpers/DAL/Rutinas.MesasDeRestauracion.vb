' Keeps a restaurant section's dining tables and their parked-sale slots in step, and checks
' whether a delivery note's origin counts as the central installation. The table routine reads
' Mesas, TPVVentasEnReposo and Secciones for the current section. If the section has no tables, it
' creates a grid of them and re-reads both lists. It then rebuilds the slots whenever the two row
' counts differ. Both methods read first rows of shared tables in Aplicacion and Parametros, and
' neither lets an exception reach the caller: one shows a message box, the other logs it and
' returns False.
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Aplicacion
Imports CynoRex.TPV.Net.DB.TablasSQLLocal
Imports CynoRex.Helpers

Namespace Helpers.DAL
    Partial Public Class Rutinas

        ''' <summary>
        ''' Makes sure the current dining area has its tables and one parked-sale slot per table.
        ''' Tables are created only when the area has none, and free slots are rebuilt whenever the
        ''' slot count differs from the table count; a slot holding an open sale is kept.
        ''' </summary>
        Public Shared Sub ComprobarSiHayQueCrearMesasDeRestauracion()

            Dim sqlInsertVentaRestaurante As String

            Dim strSQL As String = "SELECT TPVVentasEnReposo.NumeroDeTienda, TPVVentasEnReposo.Mesa, TPVVentasEnReposo.NumeroDeCaja, "
            strSQL &= "TPVVentasEnReposo.Capacidad, TPVVentasEnReposo.Situacion, TPVVentasEnReposo.CodigoDeVendedorUltimo AS CodigoDeVendedor, "
            strSQL &= "TPVVentasEnReposo.SeccionId as Salon,TPVVentasEnReposo.Observaciones as NombreMesa, NumeroDeDocumento, "
            strSQL &= "Vendedores.Nombre, NumeroDeDocumento, documentoImpreso FROM TPVVentasEnReposo "

            Try

                Dim dtComprobar, dtVentasEnReposo As DataTable

                Dim dtSec As DataTable
                Dim iFilas As Integer, iColumnas As Integer
                Dim i As Integer

                Dim strWhere As String
                Dim strWhereMesas As String


                ' When other tills' sales are hidden, both filters also include the till. The
                ' column is NumeroDeCaja in TPVVentasEnReposo but Caja in Mesas, so two filter
                ' strings are kept side by side.
                If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas = False Then
                    strWhere = "NumeroDeTienda = " & CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda & " And NumeroDeCaja=" & CynoRex.TPV.Net.Aplicacion.intNumeroDeCaja
                    strWhereMesas = "(NumeroDeTienda = " & CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda & ") And (Caja=" & CynoRex.TPV.Net.Aplicacion.intNumeroDeCaja & " )"

                Else
                    strWhere = "NumeroDeTienda = " & CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda
                    strWhereMesas = "(NumeroDeTienda = " & CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda & ")"

                End If

                ' Apostrophes in the section name are doubled, so a section named Bar's becomes
                ' 'Bar''s' inside the SQL literal.
                strWhere &= " AND SeccionId='" & Replace(SeccionActual(), "'", "''") & "'"
                strWhereMesas &= " AND Salon='" & Replace(SeccionActual(), "'", "''") & "'"

                ' Both lists use the same store, till and section scope, so the row counts
                ' compared further down refer to the same set of tables.
                dtComprobar = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE " & strWhereMesas & " ORDER BY Mesa", False, True)

                dtVentasEnReposo = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE " & strWhere & " ORDER BY Mesa", False, True)

                dtSec = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionID=N'" & Replace(SeccionActual(), "'", "''") & "'", False, True)

                ' The grid size comes from the section's own row. Without one, the configured bar
                ' grid is used instead: for example, 4 columns by 5 rows gives 20 tables.
                If Not dtSec Is Nothing AndAlso dtSec.Rows.Count > 0 Then
                    iColumnas = dtSec.Rows(0)("Columnas")
                    iFilas = dtSec.Rows(0)("Filas")
                Else
                    iColumnas = CynoRex.TPV.Net.Parametros.SeleccionMesa.Formulario.intBarraColumnas
                    iFilas = CynoRex.TPV.Net.Parametros.SeleccionMesa.Formulario.intBarraFilas
                End If


                ' With no tables, leftover slots for the filter are passed for deletion with no
                ' Situacion condition, unlike the later call, so open ones are included.
                If dtComprobar.Rows.Count = 0 Then

                    If dtVentasEnReposo.Rows.Count > 0 Then EliminarVentasEnReposo(strWhere)

                    Dim iCantidadMesas As Integer = (iFilas * iColumnas)


                    ' Tables are numbered 1 to N with the number as their name, capacity 1 and the
                    ' till's regular customer. They are created for the current till even when all
                    ' tills are shown.
                    For i = 0 To iCantidadMesas - 1

                        strSQL = "INSERT INTO Mesas (Caja,NumeroDeTienda,Capacidad,Mesa,Nombre,Salon,CodigoDeCliente) VALUES (" & CynoRex.TPV.Net.Aplicacion.intNumeroDeCaja & "," & CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda & ",1," & i + 1 & ",'" & i + 1 & "','" & Replace(SeccionActual(), "'", "''") & "'," & CynoRex.TPV.Net.Parametros.Caja.Configuracion.intCajaClienteHabitual & ")"
                        VGSQL.ExecuteSQL(strSQL, False, True)
                    Next

                    ' Both lists are re-read so that the count comparison below sees the new
                    ' tables and whatever slots remain.
                    dtComprobar = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE " & strWhereMesas & " ORDER BY Mesa", False, True)
                    dtVentasEnReposo = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE " & strWhere & " ORDER BY Mesa", False, True)
                End If

                If dtComprobar.Rows.Count > 0 Then

                    ' On any count mismatch, the free slots matching strWhere are dropped and
                    ' recreated, using the same filter as the count. A slot holding an open sale
                    ' is kept.
                    If dtVentasEnReposo.Rows.Count <> dtComprobar.Rows.Count Then

                        ' Only free slots, those with Situacion=0, are passed for deletion.
                        ' dtVentasEnReposo still holds the rows read before the delete, and the
                        ' loop below relies on that.
                        If dtVentasEnReposo.Rows.Count > 0 Then EliminarVentasEnReposo(strWhere & " AND Situacion=0")

                        For i = 0 To dtComprobar.Rows.Count - 1
                            ' A table whose earlier slot had Situacion<>0 is skipped, so it never
                            ' gets a second slot. Example: 10 tables and 8 slots, 2 of them open:
                            ' the 6 free slots go, 8 new ones are inserted, and the total is 10.
                            If dtVentasEnReposo.Select("Mesa=" & dtComprobar.Rows(i)("Mesa") & " AND Situacion<>0").Length > 0 Then Continue For

                            ' Each value appended below must follow this column order exactly,
                            ' because the statement is built by plain concatenation.
                            sqlInsertVentaRestaurante = "INSERT INTO TPVVentasEnReposo (NumeroDeTienda,Mesa,NumeroDeCaja ,Capacidad ,Situacion,Observaciones,TipoDeDocumento ,NumeroDeDocumento,"
                            sqlInsertVentaRestaurante &= "TipoDeDocumentoOrigen,SerieDocumento,DocumentoImpreso ,CodigoDeCliente ,SeccionId ,ClienteVentasConImpuestosIncluido,"
                            sqlInsertVentaRestaurante &= "ClienteRegargoEnImpuestos ,ClienteExentoDeImpuestos ,Tarifa ,TarifaImpuestosIncluidos ,ClienteHabitual ,CodigoDeVendedorUltimo,PorDescuentoUltimo,"
                            sqlInsertVentaRestaurante &= "NumeroDeDocumentoOrigen,FechaUltimaModificacion,PosicionCinta,FormatoDocumento,Posicion)  VALUES ("


                            ' The table number is the stored Mesa value of the table row. The till
                            ' is taken from the table row, which matters when all
                            ' tills are shown.
                            sqlInsertVentaRestaurante &= CynoRex.TPV.Net.Aplicacion.intNumeroDeTienda & "," & dtComprobar.Rows(i)("Mesa") & "," & dtComprobar.Rows(i)("Caja") & ","

                            ' A table with no capacity gets a slot of capacity 1.
                            If dtComprobar.Rows(i)("Capacidad") Is DBNull.Value Then
                                sqlInsertVentaRestaurante &= "1,"

                            Else
                                sqlInsertVentaRestaurante &= dtComprobar.Rows(i)("Capacidad") & ","

                            End If

                            ' Situacion 0 marks the new slot as free, which is the value the
                            ' delete filter and the skip test above rely on.
                            sqlInsertVentaRestaurante &= "0,"
                            ' A table with no name takes its row position plus one, which can
                            ' differ from its Mesa number when the numbering has gaps. For
                            ' example, row index 2 gives '3'.
                            If dtComprobar.Rows(i)("Nombre") Is DBNull.Value Then
                                sqlInsertVentaRestaurante &= "'" & i + 1 & "',"
                            Else
                                sqlInsertVentaRestaurante &= "N'" & Replace(dtComprobar.Rows(i)("Nombre").ToString(), "'", "''") & "',"
                            End If
                            ' The slot starts with no document type, document number 0, no origin
                            ' type, the series from the first store row, and the printed flag at
                            ' 0.
                            sqlInsertVentaRestaurante &= "'',0,'','" & CynoRex.TPV.Net.Aplicacion.dttTienda.Rows(0)("Serie") & "',0,"

                            ' The table's customer, or the till's regular customer if it has none,
                            ' fills CodigoDeCliente here. The same choice is repeated below for
                            ' ClienteHabitual.
                            If dtComprobar.Rows(i)("CodigoDeCliente") Is DBNull.Value Then
                                sqlInsertVentaRestaurante &= CynoRex.TPV.Net.Parametros.Caja.Configuracion.intCajaClienteHabitual & ","
                            Else
                                sqlInsertVentaRestaurante &= dtComprobar.Rows(i)("CodigoDeCliente") & ","
                            End If
                            sqlInsertVentaRestaurante &= "'" & Replace(dtComprobar.Rows(i)("Salon").ToString(), "'", "''") & "',"

                            ' Tax flags come from the first regular-customer row. A null value
                            ' defaults to tax included 1, surcharge 0 and exempt 0. IIf turns each
                            ' Boolean into 1 or 0, because concatenating the Boolean itself would
                            ' write True or False into the SQL.
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("VentasConIvaIncluido") Is DBNull.Value Then
                                sqlInsertVentaRestaurante &= "1,"
                            Else
                                sqlInsertVentaRestaurante &= IIf(CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("VentasConIvaIncluido"), 1, 0) & ","
                            End If


                            If CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("RecargoEnElIva") Is DBNull.Value Then
                                sqlInsertVentaRestaurante &= "0,"
                            Else
                                sqlInsertVentaRestaurante &= IIf(CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("RecargoEnElIva"), 1, 0) & ","
                            End If

                            If CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("ExentoDeIva") Is DBNull.Value Then
                                sqlInsertVentaRestaurante &= "0,"
                            Else
                                sqlInsertVentaRestaurante &= IIf(CynoRex.TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("ExentoDeIva"), 1, 0) & ","
                            End If

                            ' The rate comes from the first company row and is written as a quoted
                            ' text value.
                            sqlInsertVentaRestaurante &= "'" & CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("Tarifa") & "',"

                            ' Whether tax is included in the rate is taken from the first row of
                            ' the usual rate type. A null value counts as included.
                            If CynoRex.TPV.Net.Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("IvaIncluido") Is DBNull.Value Then
                                sqlInsertVentaRestaurante &= "1,"
                            Else
                                sqlInsertVentaRestaurante &= IIf(CynoRex.TPV.Net.Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("IvaIncluido"), 1, 0) & ","
                            End If

                            If dtComprobar.Rows(i)("CodigoDeCliente") Is DBNull.Value Then
                                sqlInsertVentaRestaurante &= CynoRex.TPV.Net.Parametros.Caja.Configuracion.intCajaClienteHabitual & ","
                            Else
                                sqlInsertVentaRestaurante &= dtComprobar.Rows(i)("CodigoDeCliente") & ","
                            End If

                            ' Style 103 reads day/month/year, so the text from Now() is written
                            ' out in that order.
                            sqlInsertVentaRestaurante &= CynoRex.TPV.Net.Parametros.Caja.Configuracion.intCajaVendedorHabitual & ",0,'',CONVERT(Datetime,'" & FechaEstilo103(Now()) & "',103),0,'',0)"

                            VGSQL.ExecuteSQL(sqlInsertVentaRestaurante, False, True)

                        Next


                    End If


                End If


            Catch ex As Exception
                ' Any exception ends the whole check with only a message box. Examples include an
                ' empty configuration table read through Rows(0). Slots already inserted stay in
                ' place.
                MsgBox(ex.Message)
            End Try


        End Sub

        ''' <summary>
        ''' Devuelve Si es una tienda Central Actual
        ''' </summary>
        Public Shared Function ComprobarSiAlbaranOrigenCentralYNoTransito(ByVal iAlmacenOrigen As Integer, ByVal iVendedor As Integer, ByRef sMens As String) As Boolean

            Dim dtTienda As DataTable
            Dim dtAlmacen As DataTable

            Dim iCentral As Integer = -1
            ComprobarSiAlbaranOrigenCentralYNoTransito = False

            sMens = ""

            Try

                ' The check only runs when web services and online transfers are both on.
                ' Otherwise it returns False without querying.
                If Aplicacion.blnUtilizarWS AndAlso CType(Aplicacion.dttTienda.Rows(0)("OnlineTraspasos"), Boolean) Then
                    dtTienda = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE InstalacionCentral=1", False, True)
                    dtAlmacen = VGSQL.ExecuteSQL2DT("SELECT * FROM Almacenes WHERE CodigoDeAlmacen=" & iAlmacenOrigen & " AND EsTienda=1", False, True)

                    ' The origin passes if it equals the first central store's number, or if no
                    ' warehouse with that code is flagged as a store. A non-central store origin
                    ' exits with False.
                    If (dtTienda IsNot Nothing AndAlso dtTienda.Rows.Count > 0) AndAlso dtTienda.Rows(0)("NumeroDeTienda") = iAlmacenOrigen Then

                    ElseIf dtAlmacen Is Nothing OrElse dtAlmacen.Rows.Count = 0 Then
                        'Esta en DB Central
                    Else
                        Exit Function
                    End If

                    ' Once the origin passes, the result is True only when iVendedor equals this
                    ' store's number.
                    If iVendedor = Aplicacion.intNumeroDeTienda Then ComprobarSiAlbaranOrigenCentralYNoTransito = True
                End If

            Catch ex As Exception
                ' A failure returns False with the message in sMens, so callers see the check as
                ' not passed.
                GuardarError("Comprobando si existe albaran origen en central y no transito: " & ex.Message, ex.StackTrace.ToString)
                sMens = ex.Message
                Return False
            End Try

        End Function


    End Class
End Namespace
