' Removes one sale line, identified by its Contador value, from the in-memory Lineas table and
' mirrors the removal in stored data. The first matching row is deleted. If that row came from a
' customer order ("PC") and PorDescuento is positive, Rutinas.ActualizarLineaPedidoAntesBorrar
' runs first, while the row is still readable. After a deletion, the matching held-sale row is
' removed, and for "PC" or "PP" origins the origin detail line is marked EstadoLin='D', either
' through the web service or locally depending on the store's online flags.
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.Win.Helpers
Imports VGDB

Partial Public Class Venta

#Region "Manipulacion TblLineas"

    ''' <summary>
    ''' Returns True even when no row has the given Contador. It returns False only when an
    ''' exception was caught and logged.
    ''' </summary>
    Public Function SuprimeLinea(ByVal Contador As Integer) As Boolean
        Try
            Dim SeHaBorradoLinea As Boolean = False

            ' Declared outside the loop so that the origin updates after the loop can use the
            ' deleted row's value.
            Dim LineaDeDocumentoOrigen As Integer
            'marcar linea como suprimida
            For Each Linea As DataRow In Lineas.Rows
                If Linea.Item("Contador") = Contador Then
                    If Linea("LineaDeDocumentoOrigen") Is DBNull.Value Then
                        ' A line without an origin sets SeHaBorradoLinea, so its held-sale
                        ' row is removed below; the origin-document updates are skipped for it.
                        Linea.Delete()
                        SeHaBorradoLinea = True
                        ' Only the first matching row is removed.
                        Exit For
                    Else
                        LineaDeDocumentoOrigen = CInt(Linea("LineaDeDocumentoOrigen"))
                        ' The order update reads the row, so it must run before Delete. An origin
                        ' line of 0 or a PorDescuento of 0 skips it.
                        If Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" AndAlso LineaDeDocumentoOrigen <> 0 AndAlso PorDescuento > 0 Then
                            ' -   si documento origen es pedido: restar uds. impactadas a columna "UdsFacturadas" (con lo que podrá facturarse posteriormente)
                            Rutinas.ActualizarLineaPedidoAntesBorrar(LineaDeDocumentoOrigen, Linea)
                        End If
                        Linea.Delete()
                        ' AcceptChanges after Delete drops the row from the table outright instead
                        ' of leaving it as a pending deletion.
                        Linea.AcceptChanges()
                        SeHaBorradoLinea = True
                        Exit For
                    End If
                End If
            Next
            If SeHaBorradoLinea Then

                ' The held-sale line is matched by store, Mesa, line Contador and the current
                ' section.
                VGSQL.ExecuteSQL("DELETE FROM TPVVentasEnReposoLin WHERE NumeroDeTienda=" & Cabecera.Rows(0)("NumeroDeTienda") & _
                     " AND Mesa=" & Cabecera.Rows(0)("Mesa") & _
                     " AND Contador=" & Contador & _
                     " AND SeccionId='" & Rutinas.SeccionActual() & "'", False, True)

                'MARCAMOS COMO ELIMINADA LA LINEA DE ORIGEN
                If Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" OrElse Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PP" Then
                    If LineaDeDocumentoOrigen <> 0 Then
                        If Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" Then
                            ' OnlineEncargos decides whether the update goes through Aplicacion.WS
                            ' or runs on the local connection.
                            If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlineEncargos")) = True Then
                                Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, "UPDATE DetallePedidosCliente SET EstadoLin='D' WHERE Contador=" & LineaDeDocumentoOrigen)
                            Else
                                VGSQL.ExecuteSQL("UPDATE DetallePedidosCliente SET EstadoLin='D' WHERE Contador=" & LineaDeDocumentoOrigen, False, True)
                            End If
                        Else
                            ' Budget origins ("PP") are routed the same way using the
                            ' OnlinePresupuestos flag.
                            If Aplicacion.blnUtilizarWS AndAlso CBool(Aplicacion.dttTienda.Rows(0)("OnlinePresupuestos")) = True Then
                                Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, "UPDATE DetallePresupuestos SET EstadoLin='D' WHERE Contador=" & LineaDeDocumentoOrigen)
                            Else
                                VGSQL.ExecuteSQL("UPDATE DetallePresupuestos SET EstadoLin='D' WHERE Contador=" & LineaDeDocumentoOrigen, False, True)
                            End If
                        End If
                    End If
                End If
            End If
            ' This event is raised even when no line matched.
            RaiseEvent CambioEnTotales()

            ' Clears the display once the sale has no lines left. A Nothing table is treated the
            ' same way.
            If Lineas Is Nothing OrElse Lineas.Rows.Count = 0 Then RaiseEvent MuestraArticuloVisor("")

            Return True
        Catch ex As Exception
            Aplicacion.GuardarError("Error Suprime linea  " & ex.Message, "")
            Return False
        End Try
    End Function


#End Region


End Class
