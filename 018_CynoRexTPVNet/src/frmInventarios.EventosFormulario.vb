' Connects the inventory form's lifecycle, keyboard, button and print events to shared routines of
' the partial class. Load sets the loading flags, lays out the grid and starts a new inventory
' through the F3 key path. It then copies each stock-tracked line of the current sale into that
' inventory, either locally or through the web service depending on the store's connection mode.
' Buttons send an equivalent key to ProcesaTecla, so clicks and keystrokes take one code path.
' Closing saves the grid layout that Load restores under the same section key.
Imports SkinTpvNetVerdeNET
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL

Partial Public Class frmInventarios
    Inherits DevExpress.XtraEditors.XtraForm

#Region " codigo del formulario "

#Region "Declaraciones e inicializaciones"

#End Region
    ''' <summary>
    ''' Lays out a 930-wide band: the title spans the full width, and the row below is split into
    ''' two 465-wide halves. The right half uses far alignment, so the inventory name ends flush
    ''' with the right edge.
    ''' </summary>
    Private Sub myPrintableComponentLink_CreateMarginalHeaderArea(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.CreateAreaEventArgs)
        Dim tbTitulo, tbAlmacen, tbInventario As DevExpress.XtraPrinting.TextBrick

        tbTitulo = e.Graph.DrawString(Me.Text.ToUpper, Color.DarkGreen, New RectangleF(0, 0, 930, 35), DevExpress.XtraPrinting.BorderSide.None)
        tbTitulo.Font = New Font("Tahoma", 18)
        tbTitulo.StringFormat = New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Center)
        tbAlmacen = e.Graph.DrawString(CadenaTraducida("Generico", "Almacen", False) & ": " & txtRef.Text.ToUpper, Color.Navy, New RectangleF(0, 35, 465, 20), DevExpress.XtraPrinting.BorderSide.None)
        tbAlmacen.Font = New Font("Tahoma", 12)
        tbAlmacen.StringFormat = New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Near)
        tbInventario = e.Graph.DrawString(CadenaTraducida("Generico", "Inventario", False) & ": " & cbInventarios.Text, Color.Navy, New RectangleF(465, 35, 465, 20), DevExpress.XtraPrinting.BorderSide.None)
        tbInventario.Font = New Font("Tahoma", 12)
        tbInventario.StringFormat = New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Far)
    End Sub

    Private Sub myPrintableComponentLink_CreateMarginalFooterArea(ByVal sender As Object, ByVal e As DevExpress.XtraPrinting.CreateAreaEventArgs)
        Dim tbVendedor, tbFecha As DevExpress.XtraPrinting.TextBrick

        ' Reads the first row of Venta.Vendedor, so at least one seller row must be loaded before
        ' the footer is built.
        tbVendedor = e.Graph.DrawString(CadenaTraducida("Generico", "Vendedor", True) & ": " & Venta.Vendedor.Rows(0).Item("Vendedor") & " " & Venta.Vendedor.Rows(0).Item("Nombre"), Color.Navy, New RectangleF(0, 0, 465, 20), DevExpress.XtraPrinting.BorderSide.None)
        tbVendedor.Font = New Font("Tahoma", 12)
        tbVendedor.StringFormat = New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Near)
        tbFecha = e.Graph.DrawString(Now.ToString, Color.Navy, New RectangleF(465, 0, 465, 20), DevExpress.XtraPrinting.BorderSide.None)
        tbFecha.Font = New Font("Tahoma", 12)
        tbFecha.StringFormat = New DevExpress.XtraPrinting.BrickStringFormat(StringAlignment.Far)
    End Sub

#Region "Inicializacion "

    ''' <summary>
    ''' Activated fires every time the form regains focus; blnCargando, set in Load, limits the
    ''' column choice to the first activation.
    ''' </summary>
    Private Sub frmInventarios_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        If Me.blnCargando = True Then
            If Parametros.General.Configuracion.blnPantallaTactil Then
                GCabecera.FocusedColumn = GCabecera.Columns.Item("Cantidad")
            Else
                GCabecera.FocusedColumn = GCabecera.Columns.Item("CodigoDeArticulo")
            End If

            Me.blnCargando = False
            Me.blnSaltarFiltro = True
        End If
    End Sub
    Private Sub frmInventarios_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Saves the layout under strSeccionLayout, the same key RecuperaGridLayout reads during
        ' Load.
        Aplicacion.GuardaGridLayout(Me.strSeccionLayout, Me.GCabecera)

        If Parametros.General.Configuracion.blnActivarTallasYColores Then

            ' Clears the shared article table only when sizes and colours are enabled.
            Aplicacion.dttArticulos = Nothing
        End If
    End Sub

    Private Sub frmInventarios_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' A Delete pressed while a grid cell is being edited is left unhandled, so the editor
        ' keeps it instead of ProcesaTecla, which the delete-line button also drives with Delete.
        If e.KeyData = Keys.Delete AndAlso (Me.GCabecera.IsEditing) Then

        Else
            ' ProcesaTecla's return value decides whether the key is marked handled.
            e.Handled = Me.ProcesaTecla(sender, e.KeyData)
        End If
    End Sub

    Private Sub frmInventarios_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim strSQL As String
        Dim dttDatos, dttArticulos As System.Data.DataTable
        Dim lngError As Integer

        ' Must be set before the first Activated event so the initial focused column is applied.
        Me.blnCargando = True
        Me.lAnchoMaximizado = Screen.GetBounds(Me).Width
        Me.lAltoMaximizado = Screen.GetBounds(Me).Height

        Me.blnSaltarFiltro = False
        Me.PosicionaControles()

        Me.PreparaLayout()
        Me.FormatearGrid()
        ' Uses the same path as the new-inventory button, which prepares an inventory before the
        ' sale lines are added.
        Me.ProcesaTecla(sender, Keys.F3)
        Me.ComprobarInventariosPendientes()

        If Aplicacion.Venta.Lineas.Rows.Count > 0 Then
            For i = 0 To Aplicacion.Venta.Lineas.Rows.Count - 1
                ' Doubles apostrophes so the code stays inside the SQL string literal; for example
                ' A'B becomes A''B.
                dttArticulos = VGSQL.ExecuteSQL2DT("SELECT CodigoDeArticulo,TratarStock FROM Articulos " & _
                                       "WHERE CodigoDeArticulo=N'" & Replace(Aplicacion.Venta.Lineas.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)

                ' Lines whose article is not found, or whose TratarStock flag is false, are
                ' skipped without notice.
                If dttArticulos IsNot Nothing AndAlso dttArticulos.Rows.Count > 0 AndAlso dttArticulos.Rows(0).Item("TratarStock") Then
                    ' Connection mode 1 inserts directly through InsertaLinea; any other mode goes
                    ' through the web service, then mirrors the result locally.
                    If dttTienda.Rows(0).Item("ModoConexion") = 1 Then
                        Me.InsertaLinea(Aplicacion.Venta.Lineas.Rows(i).Item("CodigoDeArticulo"), Aplicacion.Venta.Lineas.Rows(i).Item("CantidadFacturada"))
                    Else
                        Dim strTextoError As String = ""
                        Dim strMensaje As String = ""
                        ' Sends "T" when the total-inventory box is checked and "R" otherwise,
                        ' with the date formatted as dd/MM/yyyy; lngError, strMensaje and
                        ' strTextoError are read after the call.
                        Aplicacion.WS.InsertarLineaInventario(Aplicacion.iOfficeClienteID, cbInventarios.Text, Aplicacion.Venta.Lineas.Rows(i).Item("CodigoDeArticulo"), intNumeroDeTienda, IIf(Me.ckTotal.Checked, "T", "R"), Format(DTFecha.EditValue, "dd/MM/yyyy"), Me.txtRef.Text, Aplicacion.Venta.Lineas.Rows(i).Item("CantidadFacturada"), lngError, strMensaje, strTextoError)
                        ' A non-empty error text shows a message and skips the local insert for
                        ' this line only; the loop goes on with the next sale line.
                        If strTextoError <> "" Then
                            XtraMessageBox.Show(strTextoError, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            Me.InsertaLineaWSDT(Aplicacion.Venta.Lineas.Rows(i).Item("CodigoDeArticulo"), lngError, strMensaje, Aplicacion.Venta.Lineas.Rows(i).Item("CantidadFacturada"))
                        End If
                    End If
                End If
            Next i
        End If

        ' Hidden before the saved layout is restored, so only the stored layout can make them
        ' visible again.
        Me.CFamilia.Visible = False
        Me.CSubFamilia.Visible = False
        Me.CFabricante.Visible = False
        Me.CTemporada.Visible = False
        Me.CMarca.Visible = False


        'Recuperamos el layout
        Aplicacion.RecuperaGridLayout(Me.strSeccionLayout, Me.GCabecera)

        'Mostramos las columnas por defecto
        Me.CCodigoDeArticulo.Visible = True
        ' These run after RecuperaGridLayout, so they override the saved layout and these columns
        ' open in this state every time.
        Me.CCantidad.Visible = True
        Me.CDescripcion.Visible = True
        Me.CPosicion.Visible = False
        Me.CIdInventario.Visible = False
        Me.CIncorporado.Visible = False
        Me.CFecha.Visible = False
        Me.CAlmacen.Visible = False
        Me.CReferencia.Visible = False
        Me.CEsRotativo.Visible = False

        ' The section name is placed inside quotes by String.Format; store and till numbers go in
        ' unquoted.
        strSQL = "SELECT * FROM TPVLayouts WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND Seccion='{2}' AND Clave='Precio' ORDER BY Orden"
        strSQL = String.Format(strSQL, intNumeroDeTienda, intNumeroDeCaja, Me.strSeccionLayout)
        dttDatos = VGSQL.ExecuteSQL2DT(strSQL, False, True)
        If dttDatos Is Nothing OrElse dttDatos.Rows.Count = 0 Then
            'esta linea es por si se crea una columna nueva y no hay registros almacenados en la bd de la columna en cuestion
            Me.CPrecio.Visible = False
        End If

        sPermisosVendedor = Rutinas.PermisosVendedor(0)

    End Sub

#End Region

#Region "Botones \ Menus"

    ''' <summary>
    ''' The exit, print and new buttons send Escape, F2 and F3 to ProcesaTecla, so their behaviour
    ''' matches the keyboard shortcuts.
    ''' </summary>
    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        Me.ProcesaTecla(sender, Keys.Escape)
    End Sub
    Private Sub BtImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtImprimir.Click
        Me.ProcesaTecla(sender, Keys.F2)
    End Sub
    Private Sub BtNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtNuevo.Click
        Me.ProcesaTecla(sender, Keys.F3)
    End Sub

#End Region

#Region "Eventos en controles"


    ''' <summary>
    ''' Fires on every text change, whether typed or picked from the list, so the inventory is
    ''' reloaded each time.
    ''' </summary>
    Private Sub cbInventarios_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbInventarios.TextChanged
        Me.CargarInventario()

    End Sub


#End Region

#Region " manipulacion de lineas "


    Private Sub BtArticulos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtArticulos.Click
        Me.ProcesaTecla(sender, Keys.F7)
    End Sub

    ''' <summary>
    ''' The button calls ProcesaTecla directly, so the editing check in KeyDown does not apply to
    ''' it.
    ''' </summary>
    Private Sub BtBorrarLinea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtBorrarLinea.Click
        Me.ProcesaTecla(sender, Keys.Delete)
    End Sub


#End Region

#End Region

End Class
