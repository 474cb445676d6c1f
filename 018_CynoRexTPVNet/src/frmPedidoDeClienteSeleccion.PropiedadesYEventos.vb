' Manages the order selection screen: its public options, its Load, Activated, Closing and KeyDown
' handlers, and the full-screen layout of its grid and button panel. Load runs a fixed sequence:
' it sizes the form to the screen, prepares data and grid, restores saved layouts, hides or
' disables buttons by mode, row count and task configuration, and then focuses the order named in
' CargarPedido. It sets blnCargando last, so the next Activated runs its focus setup once and then
' clears the flag. Closing discards pending row edits and writes both layout stores that Load
' reads back.
#Region "Imports"

Imports System.Data.SqlClient
Imports System.IO
Imports CynoRex.Helpers.DAL


Imports DevExpress
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository

#End Region

Partial Public Class frmPedidoDeClienteSeleccion
    Inherits XtraForm

#Region "Variables"

#End Region

#Region "Propiedades"

    ''' <summary>
    ''' When not empty, Load searches the Codigo column for this value, then focuses and expands the
    ''' matching row.
    ''' </summary>
    Public Property CargarPedido() As String
        Get
            Return strCargarPedido
        End Get
        Set(ByVal Value As String)
            strCargarPedido = Value
        End Set
    End Property
    Public Property PedidoCliente() As String
        Get
            Return strPedidoCliente
        End Get
        Set(ByVal Value As String)
            strPedidoCliente = Value
        End Set
    End Property
    Public Property ConvertirAAlbaran() As Boolean
        Get
            Return blnConvertirAAlbaran
        End Get
        Set(ByVal Value As Boolean)
            blnConvertirAAlbaran = Value
        End Set
    End Property

    ''' <summary>
    ''' This flag and PedidoReposicionTienda put the list in read-only mode in Load, and they choose
    ''' the online column in PosicionaControles; this one wins when both are True.
    ''' </summary>
    Public Property PedidoClienteCentral() As Boolean
        Get
            PedidoClienteCentral = bPedidoCliente
        End Get
        Set(ByVal Value As Boolean)
            bPedidoCliente = Value
        End Set
    End Property
    Public Property PedidoReposicionTienda() As Boolean
        Get
            PedidoReposicionTienda = bPedidoReposicion
        End Get
        Set(ByVal Value As Boolean)
            bPedidoReposicion = Value
        End Set
    End Property
    Public Property EsReserva() As Boolean
        Get
            Return blnEsReserva
        End Get
        Set(ByVal Value As Boolean)
            blnEsReserva = Value
        End Set
    End Property

#End Region

#Region "Seleccion de Pedido"

    Private Sub frmPedidoDeClienteSeleccion_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The bounds of the screen holding the form are stored so PosicionaControles can size the
        ' form to fill it.
        Me.lAnchoMaximizado = Screen.GetBounds(Me).Width
        Me.lAltoMaximizado = Screen.GetBounds(Me).Height

        blnSaltarFiltro = False

        '' **** Activo false los pedidos finalizados para que no salgan por defecto

        bVerFinalizados = False

        PreparaLayout()

        InitData()

        FormateaGrid()

        ' The grid is initialized before the saved layouts are applied, so its views and columns
        ' exist when they are restored.
        Me.GC.ForceInitialize()

        RecuperaGridLayout(strSeccionLayout, Me.GCabecera)
        RecuperaGridLayout(strSeccionLayout1, Me.GDetalles)

        ' This XML file is applied after the section layout, so for the header view it overrides
        ' it; Closing rewrites it on every close.
        If File.Exists(Application.StartupPath & "\LayoutOrders.xml") Then
            Me.GCabecera.RestoreLayoutFromXml(Application.StartupPath & "\LayoutOrders.xml")
        End If

        PosicionaControles()

        sPermisosVendedor = Helpers.DAL.Rutinas.PermisosVendedor(0L)

        '' **** Gestión de visibilidad de controles

        If Me.PedidoClienteCentral OrElse Me.PedidoReposicionTienda Then

            ' In either special mode the list is read-only: edit, accept and delete are disabled
            ' and hidden, and Anterior/Siguiente move up into the slots left by Editar and Borrar.
            Me.GCabecera.Columns("Observaciones").Visible = True

            Me.BtBorrar.Enabled = False

            Me.BtEditar.Enabled = False
            Me.BtAceptar.Enabled = False
            Me.BtAnterior.Top = Me.BtEditar.Top
            Me.BtSiguiente.Top = Me.BtBorrar.Top
            Me.BtAceptar.Visible = False
            Me.BtEditar.Visible = False
            Me.BtBorrar.Visible = False

            Me.BtGenerar.Visible = False
            Me.BtAlbaran.Visible = False

        End If
        ' With no header rows every action button is disabled, but BtSalir is not touched, so the
        ' form can still be left.
        If Me.GCabecera.RowCount = 0 Then
            Me.BtAceptar.Enabled = False
            Me.BtBorrar.Enabled = False
            Me.BtEditar.Enabled = False
            Me.BtAnterior.Enabled = False
            Me.BtSiguiente.Enabled = False
            Me.BtImprimir.Enabled = False
            Me.BtGenerar.Enabled = False
            Me.BtAlbaran.Enabled = False
        End If

        '' **** Gestión de visibilidad de controles

        If Me.BtAlbaran.Visible Then

            ' The lookup runs from specific to general: an alternative task for this store and
            ' register, then one for the store with register 0, then the general TPVTareas row;
            ' the first hit decides.
            Dim dttAlbaran As DataTable = Nothing
            Dim strSql As String = "NumeroDeTienda={0} AND NumeroDeCaja={1} AND Accion='{2}'"
            strSql = String.Format(strSql, intNumeroDeTienda, intNumeroDeCaja, "VentasAlbaranesDeCliente")
            Dim dttAux As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVTareasAlternativos WHERE " & strSql, False, True)

            If dttAux Is Nothing OrElse dttAux.Rows.Count = 0 Then
                strSql = "NumeroDeTienda={0} AND NumeroDeCaja={1} AND Accion='{2}'"
                strSql = String.Format(strSql, intNumeroDeTienda, 0, "VentasAlbaranesDeCliente")
                dttAux = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVTareasAlternativos WHERE " & strSql, False, True)
                If dttAux Is Nothing OrElse dttAux.Rows.Count = 0 Then
                    strSql = "Accion='{0}'"
                    strSql = String.Format(strSql, "VentasAlbaranesDeCliente")
                    dttAlbaran = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVTareas WHERE " & strSql, False, True)
                    ' GoTo skips the visibility check below, which reads row 0 of dttAlbaran and
                    ' would fail when nothing was found.
                    If dttAlbaran Is Nothing OrElse dttAlbaran.Rows.Count = 0 Then Me.BtAlbaran.Visible = False : GoTo FinAlbaran
                End If
            End If

            ' An empty dttAux here means the TPVTareas fallback found a row. The button shows if
            ' either flag is True, e.g. VisibleEnBarraAcciones False and VisibleEnMenu True gives
            ' visible.
            If dttAux Is Nothing OrElse dttAux.Rows.Count = 0 Then
                Me.BtAlbaran.Visible = CBool(IIf(CBool(dttAlbaran.Rows(0).Item("VisibleEnBarraAcciones")) OrElse _
                                                 CBool(dttAlbaran.Rows(0).Item("VisibleEnMenu")), True, False))
            Else
                Me.BtAlbaran.Visible = CBool(IIf(CBool(dttAux.Rows(0).Item("VisibleEnBarraAcciones")) OrElse _
                                                 CBool(dttAux.Rows(0).Item("VisibleEnMenu")), True, False))
            End If

FinAlbaran:

            If Not Me.BtAlbaran.Visible Then
                Me.BtAlbaran.Enabled = False
            End If

        End If
        If Me.CargarPedido <> "" Then
            Try
                ' The search starts at row 0. A negative handle means no match, so nothing is
                ' selected; any exception is swallowed and focus stays as it was.
                Me.GCabecera.FocusedRowHandle = Me.GCabecera.LocateByValue(0, Me.GCabecera.Columns("Codigo"), Me.CargarPedido)
                If Me.GCabecera.FocusedRowHandle >= 0 Then
                    Me.GCabecera.SelectRow(Me.GCabecera.FocusedRowHandle)
                    Me.GCabecera.SetMasterRowExpanded(Me.GCabecera.FocusedRowHandle, True)
                End If
            Catch ex As Exception
            End Try
        End If

        ' Set last so only the Activated that follows Load does the one-time focus setup.
        Me.blnCargando = True

    End Sub

    Private Sub frmPedidoDeClienteSeleccion_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim CurRow As Integer

        Select Case e.KeyData
            Case Is = Keys.Up
                CurRow = Me.GCabecera.FocusedRowHandle
                ' Only on the first row is Up replaced by a Ctrl+Home, Ctrl+Up, Ctrl+Enter
                ' sequence on Codigo; on other rows the key passes through unhandled.
                If CurRow = 0 Then
                    Me.GCabecera.FocusedColumn = Me.GCabecera.Columns("Codigo")
                    SendKeys.Send("^{HOME}")
                    SendKeys.Send("^{UP}")
                    SendKeys.Send("^{ENTER}")
                    Exit Sub
                End If
            Case Is = Keys.Add, Keys.Oemplus
                ' For the handles -999997 and Integer.MinValue the key does nothing and is not
                ' passed to ProcesaTecla either.
                If Me.GCabecera.FocusedRowHandle <> -999997 And Me.GCabecera.FocusedRowHandle <> Integer.MinValue Then
                    Me.GCabecera.ExpandMasterRow(Me.GCabecera.FocusedRowHandle)
                    Exit Sub
                End If
            Case Is = Keys.Subtract, Keys.OemMinus
                If Me.GCabecera.FocusedRowHandle <> -999997 And Me.GCabecera.FocusedRowHandle <> Integer.MinValue Then
                    Me.GCabecera.CollapseMasterRow(Me.GCabecera.FocusedRowHandle)
                    Exit Sub
                End If
            Case Else
                ' The result of ProcesaTecla decides whether the key counts as handled.
                e.Handled = ProcesaTecla(sender, e.KeyData, "")
        End Select

    End Sub

    Private Sub frmPedidoDeClienteSeleccion_Closing(ByVal Sender As Object, ByVal E As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Pending edits are cancelled, not posted, before the layouts are saved, so closing never
        ' commits a half-edited row.
        GCabecera.CancelUpdateCurrentRow()
        GDetalles.CancelUpdateCurrentRow()

        GuardaGridLayout(strSeccionLayout, Me.GCabecera)
        GuardaGridLayout(strSeccionLayout1, Me.GDetalles)

        ' Only visual options go into the XML; data settings and appearance are left out, so Load
        ' restores column layout but not filters or styling from this file.
        Me.GCabecera.OptionsLayout.StoreVisualOptions = True
        Me.GCabecera.OptionsLayout.StoreAllOptions = False
        Me.GCabecera.OptionsLayout.StoreDataSettings = False
        Me.GCabecera.OptionsLayout.StoreAppearance = False
        Me.GCabecera.SaveLayoutToXml(Application.StartupPath & "\LayoutOrders.xml")

    End Sub

    Private Sub frmPedidoDeClienteSeleccion_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Activated fires on every activation, but the flag limits this block to the first one
        ' after Load. Touch screens focus Total, others Codigo, and then blnSaltarFiltro is turned
        ' on.
        If Me.blnCargando Then
            Me.GC.Focus()
            Me.blnCargando = False
            If Parametros.General.Configuracion.blnPantallaTactil Then
                Me.GCabecera.FocusedColumn = Me.GCabecera.Columns("Total")
            Else
                Me.GCabecera.FocusedColumn = Me.GCabecera.Columns("Codigo")
            End If
            Me.blnSaltarFiltro = True
        End If

    End Sub

    Private Sub PosicionaControles()

        Me.Top = 0
        Me.Left = 0

        Me.Width = CInt(Me.lAnchoMaximizado)
        Me.Height = CInt(Me.lAltoMaximizado)

        ' Requires at least one row in dttTienda and in dttCaja, since row 0 is read without a
        ' check. The indicator shows when WS use is on or deactivated and the store column is
        ' True.
        Dim strColumnaOnline As String = If(Me.PedidoClienteCentral, "OnlinePedidosCliente", If(Me.PedidoReposicionTienda, "OnlinePedidosClientePRT", "OnlineEncargos"))
        Dim blnVisibleWS As Boolean = (blnUtilizarWS OrElse blnDesactivadosWS) AndAlso CBool(dttTienda.Rows(0).Item(strColumnaOnline))
        Me.lbWS.Visible = blnVisibleWS
        Me.PiWS.Visible = blnVisibleWS

        ' Example at width 1920: Pda gives Int(274.28) = 274 px, otherwise 192 px.
        If CBool(dttCaja.Rows(0).Item("Pda")) Then
            Me.pnlBotones.Width = CInt(Int(Me.Width / 7))
        Else
            Me.pnlBotones.Width = CInt(Int(Me.Width / 10))
        End If

        ' Margins total 30 px: with width 1920 and panel 192, the panel starts at 1718, and the
        ' grid spans 10 to 1708, leaving a 10 px gap.
        Me.pnlBotones.Left = Me.Width - Me.pnlBotones.Width - 10

        With Me.GC
            .Top = 10
            .Left = 10
            .Width = Me.Width - Me.pnlBotones.Width - 30
            If Me.lbWS.Visible Then
                ' Below the grid, 50 px are reserved, plus the indicator height when it is shown.
                .Height = Me.Height - .Top - 50 - Me.PiWS.Height
            Else
                .Height = Me.Height - .Top - 50
            End If
        End With

        ' The indicator sits 5 px under the grid, right-aligned to it, with the label 3 px lower
        ' than the image.
        Me.PiWS.Top = Me.GC.Top + Me.GC.Height + 5
        Me.lbWS.Top = Me.PiWS.Top + 3
        Me.lbWS.Left = Me.GC.Left + Me.GC.Width - Me.lbWS.Width
        Me.PiWS.Left = Me.lbWS.Left - Me.PiWS.Width - 5
        Me.pnlBotones.Height = Me.GC.Height + Me.GC.Top

        'Creamos las variables pararecorrer todos los controles del formulario
        Dim ctrl As Control
        ' Only one level of nesting is scanned, and matching is by full type name, so buttons
        ' nested deeper or of another type keep their size and place.
        Dim ctl As Control

        'Recorremos todos los controles del form
        For Each ctrl In Me.Controls
            'Miramos si este control contiene controles en su interior
            'si es así, lo recorremos también
            For Each ctl In ctrl.Controls
                'Si el control es del tipo que vamos a buscar...
                If ctl.GetType().ToString = "TelviZa.Win.Controls.WiCPanelButton" Then
                    ctl.Width = ctrl.Width
                    ctl.Left = 0
                    ' With grid bottom B and button height h, Aceptar ends at B - h - 15 and Salir
                    ' starts at B - h - 10, a 5 px gap between them.
                    If ctl.Name = "BtAceptar" Then
                        ctl.Top = Me.GC.Top + Me.GC.Height - (ctl.Height * 2) - 15
                    End If
                    If ctl.Name = "BtSalir" Then
                        ctl.Top = Me.GC.Top + Me.GC.Height - ctl.Height - 10
                    End If
                End If
            Next
        Next

    End Sub

#End Region

End Class
