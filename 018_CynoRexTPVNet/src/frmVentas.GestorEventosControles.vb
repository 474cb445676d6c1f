' Handles keystrokes, menu clicks and action-bar clicks on the sales form and passes actions on to
' ProcesaAccion. Typing *, + or - in the article code cell of the insertion line edits the
' quantity of the row above it instead of entering text. Each grid edit is mirrored through
' Aplicacion.Venta.ActualizaLinea using the row's Contador. Permissions are checked by searching
' sPermisosVendedor for tokens wrapped in semicolons.
Imports CynoRex.Win.Helpers
Imports CynoRex.WSVGCentral
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Parametros
Imports DevExpress.XtraGrid.Views.Grid
Imports TelviZa.Win.Controls
Imports DevExpress.LookAndFeel
Imports CynoRex.TPV.Net.Jerarquia
Imports CynoRex.Prestashop

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Grid "

#End Region ' " Grid "

#Region " Metodos auxiliares "

#End Region ' " Metodos auxiliares "

#Region " Metodos del formulario "

#End Region ' " Metodos del formulario "

#Region " Gestor de eventos del formulario "


    Private Sub txtCodigoDeArticulo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodigoDeArticulo.KeyPress
        'signos predeterminados
        Dim intFila As Integer
        Dim intUltimaFila As Integer

        Dim curPos As Double
        Dim bAplicadoCambios As Boolean

        intFila = GridView.FocusedRowHandle

        Try

            ' Row handle two below the row count, the row just before the final one. With 5 rows
            ' it is 3. With fewer than two rows it goes negative, which the >= 0 checks below
            ' skip.
            intUltimaFila = GridView.RowCount - 2

            If GridView.FocusedColumn.FieldName = "CodigoDeArticulo" And EsLineaInsercion(intFila) Then
                ' This one-shot flag lets a single key through unprocessed and then clears itself,
                ' so the next key is handled normally.
                If bNoAplicarSignoEspecial Then
                    bNoAplicarSignoEspecial = False
                    Exit Sub
                End If

                ' * and + both add the configured default quantity. For example, a quantity of 2
                ' with a default of 1 becomes 3.
                If e.KeyChar = "*" Or e.KeyChar = "+" Then
                    If intUltimaFila >= 0 Then
                        curPos = GridView.GetRowCellValue(intUltimaFila, "CantidadFacturada")


                        GridView.SetRowCellValue(intUltimaFila, "CantidadFacturada", curPos + Parametros.General.Configuracion.intCantidadPorDefecto)

                        ' The grid is changed first and the sale line second. If ActualizaLinea
                        ' reports failure, the old quantity kept in curPos is written back.
                        bAplicadoCambios = Aplicacion.Venta.ActualizaLinea(GridView.GetRowCellValue(intUltimaFila, "Contador"), "CantidadFacturada", GridView.GetRowCellValue(intUltimaFila, "CantidadFacturada"), True)

                        If Not bAplicadoCambios Then
                            GridView.SetRowCellValue(intUltimaFila, "CantidadFacturada", curPos)
                        End If

                        ' The code cell is cleared and the key is marked handled, so the sign
                        ' character never stays in the article code.
                        GridView.SetRowCellValue(intFila, "CodigoDeArticulo", "")

                        e.Handled = True
                    End If
                End If
                If e.KeyChar = "-" Then
                    ' If either token is present in the vendor's permission string, the key is
                    ' refused with a message and never reaches the grid.
                    If InStr(sPermisosVendedor, ";UtilidadesInvertirSignoLinea;") > 0 Or InStr(sPermisosVendedor, ";UtilidadesInvertirSigno;") > 0 Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Me, CadenaTraducida(Me.Name, "msg_NoPermiso", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        e.Handled = True
                        Exit Sub
                    Else
                        ' The key is blocked when the sale's origin document type is "PC" and
                        ' order configuration disallows returns.
                        If Venta.Cabecera.Rows(0)("TipoDeDocumentoOrigen") = "PC" AndAlso Parametros.PedidoCliente.Configuracion.blnPermitirDevoluciones = False Then
                            AccionesNoPermitidasEnEncargos()
                            e.Handled = True
                            Exit Sub
                        Else
                            If intUltimaFila >= 0 Then

                                ' This negates the quantity, so 3 becomes -3 and -3 becomes 3.
                                GridView.SetRowCellValue(intUltimaFila, "CantidadFacturada", GridView.GetRowCellValue(intUltimaFila, "CantidadFacturada") * -1)

                                bAplicadoCambios = Aplicacion.Venta.ActualizaLinea(GridView.GetRowCellValue(intUltimaFila, "Contador"), "CantidadFacturada", GridView.GetRowCellValue(intUltimaFila, "CantidadFacturada"), True)
                                GridView.SetRowCellValue(intFila, "CodigoDeArticulo", "")
                                e.Handled = True
                            End If
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception is shown as a plain message box and is not rethrown, so typing
            ' continues.
            MsgBox(ex.Message)

        End Try
    End Sub
#Region " Botones del menú principal "
    Private Sub Mnu_MenuClick(ByVal sender As Object, ByVal Accion As String) Handles Mnu.MenuClick
        ' Menu actions arrive as strings and use the same dispatcher as the action bar.
        ProcesaAccion(Accion, sender)
    End Sub
#End Region ' " Botones del menú principal "
#End Region ' " Gestor de eventos del formulario "

#Region " Gestor de eventos de controles "

    Private Sub StbLogoVG_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles StbLogoVG.ItemClick
        ' This runs only when the vendor lacks the ModificarInterface token.
        If InStr(sPermisosVendedor, ";ModificarInterface;") = 0 Then
            ' The stored grid layout for this shop and till is deleted before the user is asked.
            ' Answering No still leaves it deleted and only skips the immediate RestaurarGrid.
            VGSQL.ExecuteSQL("DELETE FROM TPVLayouts WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND Seccion='frmVentas.GridVentas'", False, True)
            DAL.Rutinas.GrabarAuditoria("INTERFACE", "Restore sales", "TPVNET", "Sesión")
            If DevExpress.XtraEditors.XtraMessageBox.Show(Me, CadenaTraducida("Generico", "msg_BorrarLayout", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                RestaurarGrid()
            End If
        End If
    End Sub
#Region " Barra de acciones "
    Private Sub BarraAcciones1_Click(ByVal sender As Object, ByVal e As BarraAccionesVentasEventArgs) Handles BarraAcciones1.Click
        ' The action is stored before branching, so CargarPopupAcciones can read it in design
        ' mode.
        sAccionActual = e.Accion

        ' In design mode, outside loading and refreshing, a click opens the action editor at the
        ' mouse position instead of running the action.
        If bEstadoModoDiseño AndAlso Not blnCargando AndAlso Not blnRefrescando AndAlso Not bActivadoClickAcciones Then
            PopupEditAcciones.ClosePopup()
            PopupEditAcciones.Top = MousePosition.Y
            PopupEditAcciones.Left = MousePosition.X
            CargarPopupAcciones(sAccionActual)
            TabAcciones.SelectedTabPage = TabAccionesPanel
            ' The other editor popups are closed so only the action popup stays open.
            PopupEditFamilia.ClosePopup()
            PopupEditHabSupAlt.ClosePopup()
            PopupEditTeclado.ClosePopup()
            PopupEditGrid.ClosePopup()
            PopupEditVisor.ClosePopup()
            PopupEditVendedores.ClosePopup()
            PopupEditAcciones.ShowPopup()
        Else
            ' ComprobarSiVentaRobada is called only when sales are shared between tills and all
            ' tills' sales are shown.
            If Caja.Configuracion.blnCompartirVentasEntreCajas = True Then
                If Caja.Configuracion.blnMostrarVentasDeTodasLasCajas = True Then
                    ComprobarSiVentaRobada()
                End If
            End If
            ProcesaAccion(e.Accion, sender)
        End If

    End Sub
#End Region ' " Barra de acciones "
    Private Sub BarraAcciones1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles BarraAcciones1.Enter
        ' Focus moves back to the grid, so keyboard entry keeps going to the sales lines.
        Grid.Focus()
    End Sub
#End Region ' " Gestor de eventos de controles "

#Region " Funciones y procedimientos "

#End Region ' " Funciones y procedimientos "

End Class
