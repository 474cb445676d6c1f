#Region "Imports"

Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers
Imports CynoRex.TPV.Net.Tipos
Imports CynoRex.TPV.Net.Facturacion
Imports CynoRex.TPV.Net.BLL
Imports CynoRex.TPV.Net.Impresion
Imports TelviZa.Win.Controls
Imports DevExpress.XtraEditors

#End Region

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Returns False only when the seller-password check fails or is cancelled; in every other case
    ''' it returns True, including when an exception is caught.
    ''' </summary>
    Private Function ComprobarSiCambioVendedorPorLinea(ByVal iRow As Integer) As Boolean

        Dim blnOK As Boolean

        Try
            blnOK = True
            If iRow >= 0 Then
                If Not GridView.GetRowCellValue(iRow, "CodigoDeVendedor") Is Nothing Then
                    Dim dtVendedor As DataTable
                    dtVendedor = VGSQL.ExecuteSQL2DT("SELECT Clave FROM Vendedores WHERE Vendedor=" & CInt(GridView.GetRowCellValue(iRow, "CodigoDeVendedor")), False, True)
                    ' The password is asked only when sellers per line and seller passwords are
                    ' both enabled, the row's seller has a non-empty key, and the header's last
                    ' seller is set and differs from the row's seller.
                    If Parametros.General.Configuracion.blnVendedorPorLinea AndAlso _
                       Parametros.General.Configuracion.blnPedirVendedorContraseña AndAlso _
                       Not dtVendedor.Rows(0)("Clave") Is DBNull.Value AndAlso dtVendedor.Rows(0)("Clave").ToString.Length > 0 AndAlso _
                       Not Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo") Is DBNull.Value AndAlso _
                       Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo") <> GridView.GetRowCellValue(iRow, "CodigoDeVendedor") Then
                        ofrmSeleccionVendedor = New frmSeleccionVendedor
                        ' The previous seller is kept while the dialog is open and reset to 0 if
                        ' the change is refused.
                        iCodigoUltimoVendedorPorLinea = CInt(Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo"))
                        With ofrmSeleccionVendedor
                            .FormularioEnInicioSesion = True
                            .Top = Me.Visor.Top + Visor.Height + 15
                            .RedimensionarControles()
                            If .ShowDialog = DialogResult.OK Then
                                ' Pressing OK is not enough: the seller chosen in the dialog must
                                ' be the seller already on the row before the sale changes seller.
                                If GridView.GetRowCellValue(iRow, GridView.Columns("CodigoDeVendedor")) = .Vendedor Then
                                    'Aquí modificar al nuevo vendedor
                                    Aplicacion.Venta.CambioDeVendedor(.Vendedor)
                                    ActualizaLiteralesVendedor()
                                Else
                                    'No ha introducido correctamente la clave de seguridad del Vendedor.
                                    '-No puedo quitar el valor porque se genera un nuevo RowDeleted
                                    GridView.CancelUpdateCurrentRow()
                                    ' The edit is cancelled and the focus is moved away from the
                                    ' row, ending past the last row.
                                    GridView.CloseEditor()
                                    GridView.FocusedRowHandle = 0
                                    GridView.MoveFirst()
                                    GridView.MoveLast()
                                    GridView.MoveNext()
                                    blnOK = False
                                    iCodigoUltimoVendedorPorLinea = 0
                                End If
                            Else
                                'No ha introducido correctamente la clave de seguridad del Vendedor.
                                '-No puedo quitar el valor porque se genera un nuevo RowDeleted
                                GridView.CancelUpdateCurrentRow()
                                ' Same handling as a wrong seller: cancelling the dialog also
                                ' refuses the change.
                                GridView.CloseEditor()
                                GridView.FocusedRowHandle = 0
                                GridView.MoveFirst()
                                GridView.MoveLast()
                                GridView.MoveNext()
                                blnOK = False
                                iCodigoUltimoVendedorPorLinea = 0
                            End If
                        End With
                        ofrmSeleccionVendedor.Dispose()
                    End If
                End If
            End If

        Catch ex As Exception

        Finally

        End Try

        Return blnOK

    End Function

    ''' <summary>
    ''' On touch screens, a weighed article whose billed quantity is 0 gets its quantity cell
    ''' focused and opened for editing.
    ''' </summary>
    Private Sub CantidadIgualACeroDePeso()

        'Si no es pantalla tactil salgo.
        If Not Parametros.General.Configuracion.blnPantallaTactil Then Exit Sub

        'Si es una operación de Añadir Linea o Borrar linea 
        'o  he cambiado el Articulo, salgo.
        If GridView.FocusedRowHandle < 0 Then Exit Sub

        'Ha de ser un articulo a peso, y estar cantidadfacturada a 0
        If Not CBool(VGSQL.ExecuteSQLScalar("SELECT TratamientoPeso FROM Articulos WHERE CodigoDeArticulo='" & Replace(CStr(GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeArticulo")), "'", "''") & "'", True)) OrElse Not CBool(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CantidadFacturada")) = 0) Then Exit Sub

        'Si es un artículo tratado por peso con CantidadFacturada = 0
        GridView.FocusedColumn = GridView.Columns("CantidadFacturada")
        ' Reached only for a real row holding a weighed article with quantity 0.
        EditaCelda()

    End Sub

    ''' <summary>
    ''' Handles a line priced at zero according to the configuration; in sector "RES", supplements
    ''' are never checked.
    ''' </summary>
    Private Sub PrecioIgualACero()

        If Parametros.General.Configuracion.strSector = "RES" AndAlso Aplicacion.Venta.EsUnSuplemento(GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CodigoDeArticulo"))) Then
            Exit Sub
        End If

        'Si es una operación de Añadir Linea o Borrar linea salgo.
        If GridView.FocusedRowHandle < 0 Then Exit Sub

        'Si es un artículo con PrecioVenta = 0
        If GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("PrecioVenta")) = 0 Then
            ' When a zero price is not allowed, the focus goes to the price cell, and the editor
            ' opens only on touch screens.
            If Not Parametros.General.Configuracion.blnPermitirPrecio0 Then
                'No deja modificar el precio. Poner el foco en la columna precio.
                GridView.FocusedColumn = GridView.Columns("PrecioVenta")
                If Parametros.General.Configuracion.blnPantallaTactil Then
                    EditaCelda()
                End If
            Else
                'Si en parametros esta marcado superar el precio 0.
                If Parametros.General.Configuracion.blnPreguntarIntroducirPrecio0 Then
                    'Si es un terminal táctil no especial avisar.
                    If Parametros.General.Configuracion.blnPantallaTactil Then
                        GridView.FocusedColumn = GridView.Columns("PrecioVenta")
                        ' bNoSaltar is set only here and after a Yes answer, when the price cell
                        ' is focused for an allowed zero price.
                        bNoSaltar = True
                        EditaCelda()
                    Else
                        'Ponemos el foco en la celda precio y sino avisas.
                        'Al estar bloqueada no lo ponía de forma automática.
                        'Debe ser el avisamente de DevExpress quien me quite.
                        'el foco.
                        If XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida(Me.Name, "msg_PrecioIgual0", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                            ' The price cell is focused only if the user answers Yes.
                            GridView.FocusedColumn = GridView.Columns("PrecioVenta")
                            bNoSaltar = True
                        End If
                    End If
                End If
            End If
        End If

    End Sub

#End Region

End Class
