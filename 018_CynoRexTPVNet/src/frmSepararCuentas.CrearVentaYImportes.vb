' Splits part of a table's sale off into a new held sale, then rebalances the payment grid of the
' split form. CrearVenta allocates the next free table number, copies each line chosen in
' dttDestino into it with amounts prorated by quantity, and then cuts the original sale down to
' the quantities left in dttOrigen. ProcesaTecla runs CrearVenta and then CobrarVenta on the
' accept key, reloads the remaining sale and either closes the form or resets the grid for the
' next split. The grid helpers keep the local amount and its foreign-currency equivalent in step
' on each payment row.
Imports System.Windows.Forms
Imports TelviZa.Win.Controls
Imports TelviZa.Helpers.String
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas

Partial Public Class frmSepararCuentas
    Inherits DevExpress.XtraEditors.XtraForm

    Private Function CrearVenta() As Boolean
        Try
            'Insertar las lineas en la tabla TPVVentasEnReposoLin de la MESA que se desea cobrar
            If (Venta.Cabecera Is Nothing OrElse Venta.Cabecera.Rows.Count = 0) Then
                MsgBox("Se han detectado cambios en la venta actual, por favor, salga y vuelva a seleccionarla si es necesario.")
                Aplicacion.GuardarError("Se han detectado cambios en la venta " & MiMesaActual & ", por favor, vuelva a seleccionarla si es necesario.", "")
                ModificadaVenta = False
                Return False
            End If

            Dim _row() As Object = New Object(0) {}
            Dim _vwRow As DataRow
            Dim _dtt As DataTable
            Dim i, j, _pos, _pos2 As Integer
            Dim _sSQL As String
            ' Sets the default result to True, so any path that reaches the end without an
            ' exception reports success.
            CrearVenta = True

            ' The new table number is one above the current highest for this store and section, so
            ' the split sale never reuses an existing held table.
            _pos = Mesa.Crea(ObtenerMesaNueva())
            ' Marks the new held sale so it can be told apart from ordinary tables; its header row
            ' is then read back to supply store, till, section and last seller for every inserted
            ' line.
            VGSQL.ExecuteSQL2DT("UPDATE TPVVentasEnReposo SET Observaciones='SeparateTable' " & _
                                           "WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & _pos & " AND SeccionId='" & Replace(SeccionActual(), "'", "''") & "'", False, True)
            _dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND Mesa=" & _pos & " AND SeccionId='" & Replace(SeccionActual(), "'", "''") & "'", False, True)

            For i = 0 To dttDestino.Rows.Count - 1
                ' Destination rows are matched to the live sale line by Contador; rows with no
                ' matching line are skipped and produce no insert.
                _vwRow = ObtenerLineaVenta(dttDestino.Rows(i).Item("Contador"))
                If Not _vwRow Is Nothing Then
                    _sSQL = "INSERT INTO TPVVentasEnReposoLin (NumeroDeTienda,Mesa,NumeroDeCaja,SeccionId,Fecha,CodigoDeArticulo,Descripcion,CantidadFacturada,"
                    _sSQL &= "PorDescuento, PrecioVenta, "
                    _sSQL &= "Importe,CodigoDeVendedor,ArticulosTipoImpuesto,PorImpuestos,PorRecargoImpuestos,ImporteBase,ImporteImpuestos,"
                    _sSQL &= "ImporteRecargoImpuestos,ImporteVenta,ImpresoCocina,Facturado) VALUES ("
                    _sSQL &= _dtt.Rows(0).Item("NumeroDeTienda") & "," & _dtt.Rows(0).Item("Mesa") & "," & _dtt.Rows(0).Item("NumeroDeCaja") & ","
                    _sSQL &= "N'" & Replace(_dtt.Rows(0).Item("SeccionId").ToString(), "'", "''") & "',CONVERT(Datetime,'" & Helpers.DAL.Rutinas.FechaEstilo103(Now) & "',103),'" & Replace(dttDestino.Rows(i).Item("CodigoDeArticulo"), "'", "''", , , CompareMethod.Binary) & "',"
                    _sSQL &= "N'" & Replace(dttDestino.Rows(i).Item("Descripcion"), "'", "''", , , CompareMethod.Binary) & "',"
                    ' Numeric values are written with the local decimal separator swapped for a
                    ' point, so the SQL literal parses whatever the regional settings are.
                    _sSQL &= Replace(dttDestino.Rows(i).Item("CantidadFacturada"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","
                    _sSQL &= Replace(_vwRow("PorDescuento"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","
                    _sSQL &= Replace(dttDestino.Rows(i).Item("PrecioVenta"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","
                    _sSQL &= Replace(dttDestino.Rows(i).Item("Importe"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","
                    _sSQL &= _dtt.Rows(0).Item("CodigoDeVendedorUltimo") & ",'" & Replace(_vwRow("ArticulosTipoImpuesto").ToString(), "'", "''") & "'," & Replace(_vwRow("PorImpuestos"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","
                    _sSQL &= Replace(_vwRow("PorRecargoImpuestos"), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","
                    ' Each amount is prorated from the original line by quantity and rounded to
                    ' the company's decimal places, for example ImporteBase 10 over quantity 4
                    ' with 1 moved gives 2.5.
                    _sSQL &= Replace(Math.Round(_vwRow("ImporteBase") / _vwRow("CantidadFacturada") * dttDestino.Rows(i).Item("CantidadFacturada"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","
                    _sSQL &= Replace(Math.Round(_vwRow("ImporteImpuestos") / _vwRow("CantidadFacturada") * dttDestino.Rows(i).Item("CantidadFacturada"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","
                    _sSQL &= Replace(Math.Round(_vwRow("ImporteRecargoImpuestos") / _vwRow("CantidadFacturada") * dttDestino.Rows(i).Item("CantidadFacturada"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","
                    _sSQL &= Replace(Math.Round(_vwRow("ImporteVenta") / _vwRow("CantidadFacturada") * dttDestino.Rows(i).Item("CantidadFacturada"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), Aplicacion.sSeparadorDecimales, ".", , , CompareMethod.Binary) & ","
                    _sSQL &= IIf(_vwRow("ImpresoCocina"), 1, 0) & "," & IIf(_vwRow("Facturado"), 1, 0) & ")"
                    VGSQL.ExecuteSQL(_sSQL, False, True)
                End If
            Next i

            ' Records the new table as the one to charge, for use by the collection step that
            ' follows.
            MesasACobrar = _pos

            ' Each original line takes the quantity still shown in dttOrigen, and lines missing
            ' there drop to zero, so the old sale keeps only what was not moved.
            For i = 0 To Venta.Lineas.Rows.Count - 1
                _row(0) = Venta.Lineas.Rows(i).Item("Contador")
                _vwRow = dttOrigen.Rows.Find(_row)
                If Not _vwRow Is Nothing Then
                    Aplicacion.Venta.ActualizaLinea(Venta.Lineas.Rows(i).Item("Contador"), "CantidadFacturada", _vwRow("CantidadFacturada"), False)
                Else
                    Aplicacion.Venta.ActualizaLinea(Venta.Lineas.Rows(i).Item("Contador"), "CantidadFacturada", 0, False)
                End If
            Next
            ' Quitación de las líneas sin cantidad facturada.
            _pos2 = Venta.Lineas.Rows.Count - 1
            i = 0
            ' After each removal the scan restarts at row 0 and the upper bound is reread, because
            ' deleting shifts the later rows down and shortens the table.
            Do While i <= _pos2
                If Venta.Lineas.Rows(i).Item("CantidadFacturada") = 0 Then
                    Aplicacion.Venta.SuprimeLinea(Venta.Lineas.Rows(i).Item("Contador"))
                    _pos2 = Venta.Lineas.Rows.Count - 1
                    i = 0
                Else
                    i += 1
                End If
            Loop

        Catch ex As Exception
            ' Any failure while inserting or updating is shown, logged and reported as False, and
            ' lines already inserted stay in the database.
            MsgBox("Error creando ventas " & ex.Message)
            Aplicacion.GuardarError("Error creando ventas " & ex.Message, ex.StackTrace.ToString)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Linear search of the current sale lines by Contador; returns Nothing when no line matches.
    ''' </summary>
    Private Function ObtenerLineaVenta(ByVal lContador As Long) As DataRow
        Dim i As Integer
        ObtenerLineaVenta = Nothing

        For i = 0 To Venta.Lineas.Rows.Count - 1
            If Venta.Lineas.Rows(i).Item("Contador") = lContador Then
                ObtenerLineaVenta = Venta.Lineas.Rows(i)
                Exit For
            End If
        Next i
    End Function

    Private Function ObtenerMesaNueva() As Long
        Dim sSQL As String = ""
        Try
            ' The CASE turns an empty result into 0, so the first held sale in a section gets
            ' table 1.
            sSQL = "SELECT CASE WHEN MAX(Mesa) IS NULL THEN 0 ELSE MAX(Mesa) END AS Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND SeccionID='{1}'"
            sSQL = String.Format(sSQL, Aplicacion.intNumeroDeTienda, Replace(SeccionActual(), "'", "''"))
            Return VGSQL.ExecuteSQLScalar(sSQL, True) + 1
        Catch ex As Exception
            ' On failure the error is logged and the function returns the Long default of 0.
            If Parametros.General.Configuracion.blnUtilizarLog Then CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   Error SepararCuentas - ObtenerMesaNueva " & ex.Message)
            Aplicacion.GuardarError("Error SepararCuentas - ObtenerMesaNueva: " & MesasACobrar & " ->sSQL: " & sSQL, ex.StackTrace.ToString())
        End Try
    End Function

    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys, Optional ByVal Accion As String = "") As Boolean
        ' True means the key was handled; only the Case Else branch sets False.
        ProcesaTecla = True

        Select Case Key
            Case Parametros.Navegacion.keySalir, Keys.Escape
                Me.DialogResult = DialogResult.Cancel

            Case (Parametros.Navegacion.keyAceptar)
                Try
                    ' Collection runs only after the split sale was created; if CrearVenta fails
                    ' the form stays open with no change.
                    If CrearVenta() Then
                        If CobrarVenta() Then
                            ModificadaVenta = True
                            ' The remaining sale is reloaded from the database so the form shows
                            ' the reduced lines after the split.
                            Aplicacion.Venta = New Venta(MiMesaActual)
                            bVentaProporcional = True
                            Call InitData()

                            ' An empty origin means every line was moved, so the sale is finished,
                            ' released and emptied and the form closes with OK.
                            If dttOrigen.Rows.Count = 0 Then
                                ExisteCabecera("TerminarCobro")
                                Aplicacion.Venta.Libera()
                                Aplicacion.Venta.Vacia()
                                Venta.sIdentificacionTicketFacturado = ""
                                Me.DialogResult = DialogResult.OK
                            Else
                                ' With RBP checked the diner count drops by one and all amounts
                                ' reset to zero for the next share; otherwise the remainder is
                                ' pushed into the usual payment method. Either way charging stays
                                ' disabled until the user acts again.
                                If Me.RBP.Checked = True Then
                                    Me.SEComensales.Value = CInt(Me.SEComensales.Value) - 1
                                    Call ActualizaImportesA0()
                                    STO.Checked = True
                                    Me.BtCobrar.Enabled = False
                                Else : Call ActualizaImportes()
                                    Me.BtCobrar.Enabled = False
                                End If
                            End If
                        Else
                            ' A failed collection cancels the whole form even though the split
                            ' sale was already created.
                            Me.DialogResult = DialogResult.Cancel
                        End If
                    End If
                Catch ex As Exception
                    MsgBox("Error separando cuentas " & ex.Message)
                    Aplicacion.GuardarError("Error separando cuentas " & ex.Message, ex.StackTrace.ToString)
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                End Try

            Case Else : ProcesaTecla = False
        End Select
    End Function

    Private Sub ArrastrarImporteFPHabitual()
        ' Raises the carry flag when the distributed total does not match the sale amount; nothing
        ' here clears it again.
        If Me.ImporteVenta <> Me.CalcularTotalRepartido Then
            blnAcarreoImporte = True
        End If
    End Sub

    Private Sub ActualizaImportes(ByVal GridRow As Integer, ByVal dblImporteOrigen As Double)
        With Me.GridView

            ' The foreign amount is the local amount times that row's exchange factor, rounded to
            ' the company's decimals, for example 10 at a factor of 1.1 gives 11.00.
            .SetRowCellValue(GridRow, .Columns("ImporteDivisaOrigen"), Math.Round(dblImporteOrigen * .GetRowCellValue(GridRow, .Columns("FactorCambioDivisa")), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))

        End With
    End Sub

    Private Sub ActualizaImportesA0()
        Dim i As Integer
        With Me.GridView

            ' Each row is zeroed and then passed through the currency update, so
            ' ImporteDivisaOrigen also becomes 0.
            For i = 0 To .DataRowCount - 1
                .SetRowCellValue(i, "Importe", 0)
                Call ActualizaImportes(i, .GetRowCellValue(i, "Importe"))
            Next

        End With
    End Sub

    Private Sub ActualizaImportes()
        Dim dblDiferencia As Double
        Dim i As Integer
        With Me.GridView
            ' Se va a meter en la forma de pago habitual la diferencia de lo que queda por repartir de la mesa.
            For i = 0 To .DataRowCount - 1
                ' Only rows whose payment method matches the configured usual method absorb the
                ' remainder.
                If .GetRowCellValue(i, "FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then
                    ' The shortfall is added to the row's current amount, for example a sale of 50
                    ' with 30 distributed lifts a usual-method row of 10 to 30.
                    dblDiferencia = ImporteVenta() - CalcularTotalRepartido()
                    .SetRowCellValue(i, "Importe", dblDiferencia + .GetRowCellValue(i, "Importe"))
                    Call ActualizaImportes(i, .GetRowCellValue(i, "Importe"))
                End If

            Next
        End With
        ' The sale total label uses the company's decimal places before the change shown to the
        ' customer is recalculated.
        Me.lblImporteVenta.Text = Format(ImporteVenta, FormatStringNumeric(CInt(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte"))))
        Call ActualizaCambio()
    End Sub

End Class
