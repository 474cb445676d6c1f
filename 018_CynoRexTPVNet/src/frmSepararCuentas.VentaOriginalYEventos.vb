' Moves order lines between an original ticket table (dttOrigen, shown in GVO) and a split ticket
' table (dttDestino, shown in GVD), matching lines by their Contador key. btMas_Click carries the
' selected lines across, either one unit per click or as a per-diner share. VolverVentaOriginal
' sends every destination line back. Both then drop emptied rows, refresh both grids and call
' ActualizaImportes, enabling BtCobrar when the destination gains lines and disabling it when it
' empties. ExisteCabecera and ExisteMesaTemporal look up the parked header of table MesasACobrar;
' when none is found they move its parked lines back to MiMesaActual and return False.
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Helpers.DAL


Partial Public Class frmSepararCuentas : Inherits DevExpress.XtraEditors.XtraForm

#Region " Metodos Privados "

    ''' <summary>
    ''' Merges every destination line back into the original ticket, adding quantity and amount onto
    ''' the origin line with the same Contador, or recreating that line if the origin no longer has
    ''' it. Each destination line is zeroed as it is handled, so the cleanup loop below then empties
    ''' the destination.
    ''' </summary>
    Private Sub VolverVentaOriginal()
        Dim Fila As DataRow
        Dim Lineas() As Object
        Dim i As Integer

        If dttDestino Is Nothing Then Exit Sub

        If dttDestino.Rows.Count > 0 Then
            ' Rows.Find takes the table's primary key values as an array, so a one-element array
            ' holding Contador is reused for each lookup.
            ReDim Lineas(0)
            'Por cada linea del destino 
            For i = 0 To GVD.DataRowCount - 1
                Lineas(0) = GVD.GetRowCellValue(GVD.GetRowHandle(i), "Contador") 'Buscamos dicha linea en el origen
                Fila = dttOrigen.Rows.Find(Lineas)
                'Si existe actualizamos
                If Not (Fila Is Nothing) Then
                    With Fila
                        .Item("CantidadFacturada") += GVD.GetRowCellValue(GVD.GetRowHandle(i), "CantidadFacturada")
                        ' The amount is rounded to the company's DecimalesImporte before it is
                        ' added, so the origin total keeps the same precision as every other
                        ' amount on the form.
                        .Item("Importe") += Math.Round(GVD.GetRowCellValue(GVD.GetRowHandle(i), "Importe"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                    End With

                    ' Zeroing the moved line is what makes the removal loop below drop it from the
                    ' destination.
                    GVD.SetRowCellValue(GVD.GetRowHandle(i), "Importe", 0)
                    GVD.SetRowCellValue(GVD.GetRowHandle(i), "CantidadFacturada", 0)

                    Fila.AcceptChanges()
                    'Sino Nuevo
                Else
                    ' The origin line was removed when it was fully moved, so it is rebuilt from
                    ' the destination copy with its original Contador, which lets later moves find
                    ' it again.
                    Fila = dttOrigen.NewRow

                    Fila.Item("CantidadFacturada") = GVD.GetRowCellValue(GVD.GetRowHandle(i), "CantidadFacturada")
                    Fila.Item("Importe") = Math.Round(GVD.GetRowCellValue(GVD.GetRowHandle(i), "Importe"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                    Fila.Item("PorDescuento") = GVD.GetRowCellValue(GVD.GetRowHandle(i), "PorDescuento")
                    Fila.Item("CodigoDeArticulo") = GVD.GetRowCellValue(GVD.GetRowHandle(i), "CodigoDeArticulo")
                    Fila.Item("Descripcion") = GVD.GetRowCellValue(GVD.GetRowHandle(i), "Descripcion")
                    Fila.Item("PrecioVenta") = GVD.GetRowCellValue(GVD.GetRowHandle(i), "PrecioVenta")
                    Fila.Item("Contador") = GVD.GetRowCellValue(GVD.GetRowHandle(i), "Contador")

                    GVD.SetRowCellValue(GVD.GetRowHandle(i), "Importe", 0)
                    GVD.SetRowCellValue(GVD.GetRowHandle(i), "CantidadFacturada", 0)

                    dttOrigen.Rows.Add(Fila)
                End If
            Next

            'Eliminamos las filas de cantidad igual a CERO
            i = 0
            ' After each removal the index is reset to -1 and then incremented to 0, so the scan
            ' restarts from the first row because the remaining handles have shifted.
            While i <= GVD.DataRowCount - 1
                If GVD.GetRowCellValue(GVD.GetRowHandle(i), "CantidadFacturada") = 0 Then
                    ' The grid row handle is used directly as the position in dttDestino.
                    dttDestino.Rows.RemoveAt(GVD.GetRowHandle(i))
                    i = -1
                End If
                i += 1
            End While

            If dttDestino.Rows.Count = 0 Then

                BtCobrar.Enabled = False
            End If
            GVO.RefreshData()
            GVD.RefreshData()
            ActualizaImportes()

        End If
    End Sub

    ''' <summary>
    ''' Makes sure Venta.Cabecera holds the header of table MesasACobrar, reloading it from
    ''' TPVVentasEnReposo for this store and section when it is empty. sOrigen only tags the logged
    ''' messages. The function returns False only when no header can be found, after the parked
    ''' lines have been handed back to the current table.
    ''' </summary>
    Private Function ExisteCabecera(ByVal sOrigen As String) As Boolean
        Dim blnIncorporar As Boolean = True
        Dim strSQL As String
        Try
            If Venta.Cabecera Is Nothing OrElse Venta.Cabecera.Rows.Count = 0 Then
                Aplicacion.GuardarError(sOrigen & " Venta.Cabecera nothing en venta: " & CStr(MiMesaActual) & " Mesa a temporal: " & MesasACobrar, "")

                ' Single quotes in the section id are doubled so the value stays inside its SQL
                ' string literal.
                strSQL = "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & MesasACobrar & " AND SeccionId='" & Replace(MiSeccion, "'", "''") & "'"

                Venta.Cabecera = VGSQL.ExecuteSQL2DT(strSQL, False, True)

                If Venta.Cabecera Is Nothing OrElse Venta.Cabecera.Rows.Count = 0 Then
                    'intentar recuperar la linea de venta del reposo
                    strSQL = "UPDATE TpvVentasEnReposoLin SET Mesa=" & MiMesaActual & " WHERE Mesa=" & MesasACobrar & " AND SeccionId='" & Replace(MiSeccion, "'", "''") & "' AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
                    ' With no header for MesasACobrar, its parked lines are reassigned to
                    ' MiMesaActual so they stay attached to a table that still has a sale.
                    VGSQL.ExecuteSQL(strSQL, False, True)

                    Aplicacion.GuardarError(sOrigen & "  Cabecera nothing en venta again: " & MiMesaActual & " Nueva venta: " & MesasACobrar & " en seccion: " & MiSeccion, "")
                    blnIncorporar = False

                End If
            End If

        Catch ex As Exception
            ' An exception is only logged, to the log file when logging is enabled and always
            ' through GuardarError. The function then returns whatever blnIncorporar held, which
            ' is True unless the fallback UPDATE had already run.
            If Parametros.General.Configuracion.blnUtilizarLog Then
                CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Error SepararCuentas - ExisteCabecera: MesasACobrar->" & MesasACobrar & " Actual->" & MiMesaActual & " Seccion->" & MiSeccion & " ERROR:" & ex.Message)
            End If
            Aplicacion.GuardarError("Error SepararCuentas - ExisteCabecera: MesasACobrar->" & MesasACobrar & " Actual->" & MiMesaActual & " Seccion->" & MiSeccion, ex.StackTrace.ToString)
        End Try

        Return blnIncorporar
    End Function

    ''' <summary>
    ''' Works like ExisteCabecera, but it always queries first, using Rutinas.SeccionActual() into a
    ''' local table. If that finds a header, Venta.Cabecera is left untouched. Only on a miss does
    ''' it retry with MiSeccion into Venta.Cabecera and, failing that, move the parked lines back
    ''' and return False.
    ''' </summary>
    Private Function ExisteMesaTemporal() As Boolean

        Dim blnIncorporar As Boolean = True
        Dim strSQL As String
        Dim dttMiCabecera As DataTable
        Try
            strSQL = "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & MesasACobrar & " AND SeccionId='" & Replace(Rutinas.SeccionActual(), "'", "''") & "'"
            dttMiCabecera = VGSQL.ExecuteSQL2DT(strSQL, False, True)

            If dttMiCabecera Is Nothing OrElse dttMiCabecera.Rows.Count = 0 Then
                Aplicacion.GuardarError("dttMiCabecera nothing en ExisteMesaTemporal: " & MiMesaActual & " Mesa a temporal: " & MesasACobrar, "")

                strSQL = "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & MesasACobrar & " AND SeccionId='" & Replace(MiSeccion, "'", "''") & "'"
                Venta.Cabecera = VGSQL.ExecuteSQL2DT(strSQL, False, True)

                If Venta.Cabecera Is Nothing OrElse Venta.Cabecera.Rows.Count = 0 Then
                    'intentar recuperar la linea de venta del reposo
                    strSQL = "UPDATE TpvVentasEnReposoLin SET Mesa=" & MiMesaActual & " WHERE Mesa=" & MesasACobrar & " AND SeccionId='" & Replace(MiSeccion, "'", "''") & "' AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
                    VGSQL.ExecuteSQL(strSQL, False, True)

                    Aplicacion.GuardarError("dttMiCabecera nothing en venta again: " & MiMesaActual & " Nueva venta: " & MesasACobrar & " en seccion: " & MiSeccion, "")
                    blnIncorporar = False

                End If
            End If
        Catch ex As Exception
            If Parametros.General.Configuracion.blnUtilizarLog Then
                CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Error SepararCuentas - ExisteMesaTemporal: MesasACobrar->" & MesasACobrar & " Actual->" & MiMesaActual & " Seccion->" & MiSeccion & " ERROR:" & ex.Message)
            End If
            Aplicacion.GuardarError("Error SepararCuentas - ExisteMesaTemporal: MesasACobrar->" & MesasACobrar & " Actual->" & MiMesaActual & " Seccion->" & MiSeccion, ex.StackTrace.ToString)
        End Try

        Return blnIncorporar
    End Function

#End Region

#Region " Eventos "

    ''' <summary>
    ''' Select-all toggle for the origin grid. Checking it with an empty origin unchecks it again,
    ''' which re-enters this handler through the Else branch and restores the colour and clears the
    ''' selection.
    ''' </summary>
    Private Sub STO_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles STO.CheckedChanged

        If STO.Checked Then
            If dttOrigen.Rows.Count > 0 Then
                STO.BackColor = Color.LightSteelBlue
                GVO.SelectAll()
            Else
                STO.Checked = False
            End If
        Else
            STO.BackColor = Color.AliceBlue
            GVO.ClearSelection()
        End If

    End Sub

    ''' <summary>
    ''' Same toggle for the destination grid, with the same self-unchecking when dttDestino is
    ''' empty.
    ''' </summary>
    Private Sub STD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles STD.CheckedChanged
        If STD.Checked Then
            If dttDestino.Rows.Count > 0 Then
                STD.BackColor = Color.LightSteelBlue
                GVD.SelectAll()
            Else
                STD.Checked = False
            End If
        Else
            STD.BackColor = Color.AliceBlue
            GVD.ClearSelection()
        End If
    End Sub
    Private Sub frmSepararCuentas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The key is marked handled only when ProcesaTecla reports that it consumed it.
        e.Handled = ProcesaTecla(sender, e.KeyData, "")
    End Sub

    Private Sub BtSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ' The exit button is routed through the same key handler as the configured exit key, so
        ' both behave alike.
        If ProcesaTecla(sender, Parametros.Navegacion.keySalir, "") Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Moves each selected origin line to the destination and reduces the origin by what was moved.
    ''' In proportional mode (RBP) a new destination line gets the origin quantity divided by the
    ''' diners; otherwise one unit moves per click. Origin lines left below 0.01 are then removed.
    ''' </summary>
    Private Sub btMas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btMas.Click

        Dim Fila As DataRow
        Dim Lineas() As Object
        Dim i As Integer

        Try

            If GVO.SelectedRowsCount > 0 Then

                'Marcamos las lineas selecionadas
                ReDim Lineas(0)
                For i = 0 To GVO.DataRowCount - 1
                    'Si esta selecionada recorremos las filas para ver si existe la linea
                    If GVO.IsRowSelected(GVO.GetRowHandle(i)) Then

                        Lineas(0) = GVO.GetRowCellValue(GVO.GetRowHandle(i), "Contador") 'Buscamos dicha linea en el destino
                        ' A line already on the destination is found through its Contador, so
                        ' repeated clicks accumulate onto one destination row.
                        Fila = dttDestino.Rows.Find(Lineas)

                        'Si existe actualizamos
                        If Not (Fila Is Nothing) Then
                            If RBP.Checked Then
                                ' In proportional mode a line that is already on the destination
                                ' ticket is not shared again, and it is skipped here.
                                Continue For
                            Else
                                With Fila
                                    ' This adds one more unit, or the remainder below one unit, at
                                    ' the original line's per-unit amount, which already includes
                                    ' its discount. It must read
                                    ' the original values before they are reduced below.
                                    .Item("CantidadFacturada") += IIf(GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada") > 1, 1, GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada"))
                                    .Item("Importe") += Math.Round(GVO.GetRowCellValue(GVO.GetRowHandle(i), "Importe") / GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada") * IIf(GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada") > 1, 1, GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada")), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))
                                End With


                                Fila.AcceptChanges()

                                ' Importe must be reduced before CantidadFacturada, because the
                                ' per-unit amount divides by the quantity still on the row. For
                                ' example, quantity 3 and amount 7.50 moves 2.50 and leaves 5.00
                                ' over quantity 2.
                                GVO.SetRowCellValue(GVO.GetRowHandle(i), "Importe", GVO.GetRowCellValue(GVO.GetRowHandle(i), "Importe") - Math.Round(GVO.GetRowCellValue(GVO.GetRowHandle(i), "Importe") / GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada") * IIf(GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada") > 1, 1, GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada")), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                                GVO.SetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada", GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada") - IIf(GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada") > 1, 1, GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada")))
                            End If
                            'Sino se añade
                        Else

                            Fila = dttDestino.NewRow

                            Fila.Item("CodigoDeArticulo") = GVO.GetRowCellValue(GVO.GetRowHandle(i), "CodigoDeArticulo")
                            Fila.Item("Descripcion") = GVO.GetRowCellValue(GVO.GetRowHandle(i), "Descripcion")
                            Fila.Item("PorDescuento") = GVO.GetRowCellValue(GVO.GetRowHandle(i), "PorDescuento")
                            Fila.Item("PrecioVenta") = GVO.GetRowCellValue(GVO.GetRowHandle(i), "PrecioVenta")
                            Fila.Item("Contador") = GVO.GetRowCellValue(GVO.GetRowHandle(i), "Contador")
                            If RBP.Checked Then
                                ' The share is rounded to two decimals; for example, quantity 3
                                ' split among 4 diners puts 0.75 on the destination.
                                Fila.Item("CantidadFacturada") = Math.Round(GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada") / Convert.ToInt32(SEComensales.Value), 2)
                                Fila.Item("Proporcional") = "P"
                            Else
                                Fila.Item("Proporcional") = ""
                                ' Moves a single unit, or the whole quantity when less than one
                                ' unit remains; for example, 0.5 moves as 0.5.
                                Fila.Item("CantidadFacturada") = IIf(GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada") < 1, GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada"), 1)
                            End If
                            ' The amount is priced from the quantity, price and discount, with a
                            ' null discount counted as 0. For example, quantity 1 at price 10 with
                            ' 10 discount gives 10 - 1 = 9.00.
                            Fila.Item("Importe") = Math.Round(Fila("CantidadFacturada") * Fila("PrecioVenta") - ((Fila("CantidadFacturada") * Fila("PrecioVenta")) * (IIf(Fila("PorDescuento") Is DBNull.Value, 0, Fila("PorDescuento")))) / 100, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))

                            ' The origin keeps the remainder of both quantity and amount, so the
                            ' two tickets together still add up to the original line.
                            GVO.SetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada", GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada") - Fila("CantidadFacturada"))
                            GVO.SetRowCellValue(GVO.GetRowHandle(i), "Importe", GVO.GetRowCellValue(GVO.GetRowHandle(i), "Importe") - Fila("Importe"))

                            dttDestino.Rows.Add(Fila)
                        End If
                    End If
                Next


                If dttDestino.Rows.Count > 0 Then
                    BtCobrar.Enabled = True
                End If

                'Eliminamos las filas de cantidad igual a CERO 
                i = 0
                While i <= GVO.DataRowCount - 1
                    ' Any origin line below 0.01 is removed, which also catches leftovers from
                    ' proportional rounding and negative quantities.
                    If GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada") = 0 OrElse GVO.GetRowCellValue(GVO.GetRowHandle(i), "CantidadFacturada") < 0.01 Then
                        dttOrigen.Rows.RemoveAt(GVO.GetRowHandle(i))
                        i = -1
                    End If
                    i += 1
                End While

                GVD.RefreshData()
                GVO.RefreshData()
                ActualizaImportes()

                ' Unchecking the toggle runs STO_CheckedChanged, which clears the origin selection
                ' so the next click starts fresh.
                STO.Checked = False

            End If

        Catch ex As Exception
            ' Changes made to both tables before the exception stay in place; only a message is
            ' shown.
            MsgBox("Error incorporando articulo " & ex.Message)
        End Try

    End Sub


#End Region

End Class
