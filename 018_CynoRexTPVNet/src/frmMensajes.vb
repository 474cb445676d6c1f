''' <summary>
''' Shows the terminal's messages from the Mensajes table as cards in a DevExpress card view,
''' switching between an inbox and a sent tray, and lets the user mark messages read, delete, page
''' through, write, reply to and print them. Every button click, and every key the KeyDown handler
''' does not consume, goes through ProcesaTecla, which dispatches on the key code. Which tray is on
''' screen is never stored in a flag: it is inferred by comparing BtBandeja's translated text, which
''' always names the other tray, with the translated strings. The two loaders share sSQL and
''' dttMensajes and rebind the grid each time. Printing picks a routine by the message's Tipo,
''' builds a DataSet, writes it to XML and passes it to a ticket or report document.
''' </summary>
Public Class frmMensajes

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

#Region "Declaraciones"
    ''' <summary>
    ''' Table bound to GCMensajes; each tray loader replaces it with a fresh query result and
    ''' rebinds the grid. The print routines declare their own local dttMensajes, which hides this
    ''' field inside them.
    ''' </summary>
    Dim dttMensajes As New DataTable
    ''' <summary>
    ''' SQL text shared by both tray loaders and by the transfer and tariff print routines; each one
    ''' overwrites it completely before use, so its value only means something right after it is
    ''' built.
    ''' </summary>
    Dim sSQL As String
    ''' <summary>
    ''' Detail-lines query used only by the web-service branch of the transfer print, built next to
    ''' the header query in sSQL.
    ''' </summary>
    Dim sSQL1 As String
    ''' <summary>
    ''' Screen size in pixels, taken in Load from the screen that holds the form and applied by
    ''' PosicionaControles; Load must set both before calling it or the form would get a zero size.
    ''' </summary>
    Dim lAnchoMaximizado As Double
    Dim lAltoMaximizado As Double
#End Region

#Region "Eventos en Botones Estándar"
    Private Sub btAnteriorP1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAnterior.Click
        ' Each toolbar button only forwards the key code the configuration assigns to its action,
        ' so a click and the matching key press follow the same path in ProcesaTecla.
        ProcesaTecla(sender, TPV.Net.Parametros.Navegacion.keyAnterior)
    End Sub
    'Siguiente
    Private Sub btSiguiente_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSiguiente.Click
        ProcesaTecla(sender, TPV.Net.Parametros.Navegacion.keySiguiente)
    End Sub
    'Nuevo
    Private Sub btNuevo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btNuevo.Click
        ProcesaTecla(sender, TPV.Net.Parametros.Navegacion.keyInsertar)
    End Sub
    Private Sub BtBandeja_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtBandeja.Click
        ' The tray switch and reply use the fixed keys F7 and F6 rather than configurable
        ' navigation keys, matching the last two cases of ProcesaTecla.
        ProcesaTecla(sender, Keys.F7)
    End Sub
    Private Sub btResponder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btResponder.Click
        ProcesaTecla(sender, Keys.F6)
    End Sub
#End Region

    ''' <summary>
    ''' Prepares the form in a fixed order: read the screen size, load the inbox, hide bookkeeping
    ''' columns, translate and decorate the buttons, lay them out, then enable buttons by row count
    ''' and configuration.
    ''' </summary>
    Private Sub frmMensajes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'cargamos las dimensiones de la pantalla maximizada
        'y posicionamos sus controles
        lAnchoMaximizado = Screen.GetBounds(Me).Width
        lAltoMaximizado = Screen.GetBounds(Me).Height
        'Cargamos los datos de la bandeja de entrada
        CargarMensajesEntrada()
        ' Every card starts collapsed, so a message is only marked read once the user expands it.
        CardView.CollapseAll()
        'Ocultamos campos
        CardView.Columns.Item("Leido").Visible = False
        ' These columns are hidden but stay in the data source, so the caption, image and expand
        ' handlers and the delete and print code can still read Leido, Posicion and Tipo through
        ' GetDataRow.
        CardView.Columns.Item("Posicion").Visible = False
        CardView.Columns.Item("FechaDesde").Visible = False
        CardView.Columns.Item("FechaHasta").Visible = False
        CardView.Columns.Item("Tipo").Visible = False

        'Traducimos la botonera
        BtImprimir.Text = TPV.Net.Parametros.Navegacion.strImprimir
        BtEliminar.Text = TPV.Net.Parametros.Navegacion.strEliminar
        BtSalir.Text = TPV.Net.Parametros.Navegacion.strSalir
        btAnterior.Text = TPV.Net.Parametros.Navegacion.strAnterior
        btSiguiente.Text = TPV.Net.Parametros.Navegacion.strSiguiente
        btNuevo.Text = TPV.Net.Parametros.Navegacion.strInsertar
        ' BtBandeja starts out naming the sent tray because the inbox is what was loaded; the
        ' expand handler and the F6, F7 and insert cases of ProcesaTecla compare against these
        ' exact translated strings, so the same arguments must be used everywhere.
        BtBandeja.Text = Aplicacion.CadenaTraducida(Me.Name, "BandejaEnviados", "F7", False, True, False)
        btResponder.Text = Aplicacion.CadenaTraducida("Generico", "Responder", "F6", False, True, False)

        ' Images are assigned only when the configuration asks for them; otherwise the buttons
        ' show text alone.
        If TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            BtImprimir.ImageButton = Aplicacion.resImagenes.GetResource("32x32-General.Imprimir.png")
            BtEliminar.ImageButton = Aplicacion.resImagenes.GetResource("32x32-General.Eliminar.png")
            BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
            btAnterior.ImageButton = Aplicacion.resImagenes.GetResource("General.Anterior1.png")
            btSiguiente.ImageButton = Aplicacion.resImagenes.GetResource("General.Siguiente1.png")
            btNuevo.ImageButton = Aplicacion.resImagenes.GetResource("General.NuevoMensaje.png")
            BtBandeja.ImageButton = Aplicacion.resImagenes.GetResource("General.BandejaEnviados.png")
            btResponder.ImageButton = Aplicacion.resImagenes.GetResource("DiarioCaja.VerTicket.png")

        End If
        ' The title names the tray on screen, the inbox here; the F7 case rewrites it together
        ' with the button text.
        Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText", False) & " " & Aplicacion.CadenaTraducida(Me.Name, "BandejaEntrada", False)
        ' Layout runs after texts and images are set and depends on the screen size read at the
        ' start of Load.
        PosicionaControles()

        'habilita o deshabilita los botones de eliminar, imprimir, nuevo y responder
        BtEliminar.Enabled = CardView.RowCount > 0
        ' Delete and print need at least one card; ProcesaTecla repeats this check after every
        ' delete and tray switch, and its delete and print cases do nothing while the button is
        ' disabled.
        BtImprimir.Enabled = CardView.RowCount > 0
        ' Writing and replying are disabled when the configuration blocks sending messages.
        btNuevo.Enabled = Not TPV.Net.Parametros.General.Configuracion.blnBloquearEnvioMensajes
        btResponder.Enabled = Not TPV.Net.Parametros.General.Configuracion.blnBloquearEnvioMensajes

        'Traduccion de los Campos del Cardview
        CardView.Columns("Propietario").Caption = Aplicacion.CadenaTraducida("Generico", "De", False)
        CardView.Columns("Tienda").Caption = Aplicacion.CadenaTraducida("Generico", "Para", False)
        CardView.Columns("Fecha").Caption = Aplicacion.CadenaTraducida("Generico", "Fecha", False)
        CardView.Columns("Asunto").Caption = Aplicacion.CadenaTraducida("Generico", "Asunto", False)
        CardView.Columns("Mensaje").Caption = Aplicacion.CadenaTraducida("Generico", "Mensaje", False)

    End Sub

    Private Sub CardView_CustomDrawCardCaption(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Card.CardCaptionCustomDrawEventArgs) Handles CardView.CustomDrawCardCaption
        ' A null Leido counts as unread; OrElse stops before Not is applied to DBNull, which would
        ' fail. Unread captions are black and read ones gray.
        If CardView.GetDataRow(e.RowHandle).Item("Leido") Is DBNull.Value OrElse Not CardView.GetDataRow(e.RowHandle).Item("Leido") Then
            e.Appearance.ForeColor = Color.Black
        Else
            e.Appearance.ForeColor = Color.Gray
        End If
        ' Runs after the read or unread colour, so a selected card is drawn in IndianRed whatever
        ' its state.
        If CardView.IsRowSelected(e.RowHandle) Then e.Appearance.ForeColor = Color.IndianRed
    End Sub

    ''' <summary>
    ''' Marks a message read the first time its card is expanded, but only while the inbox is shown,
    ''' so opening a sent message never flags it. It reads the focused row rather than the one in
    ''' the event arguments, so the expanded card is taken to be the focused card.
    ''' </summary>
    Private Sub CardView_CardExpanded(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowEventArgs) Handles CardView.CardExpanded
        'si el mensaje no ha sido leido lo compruebo
        If CardView.GetDataRow(CardView.FocusedRowHandle).Item("Leido") Is DBNull.Value OrElse Not CardView.GetDataRow(CardView.FocusedRowHandle).Item("Leido") Then
            'si se trata de la bandeja de entrada actualizamos el campo leído y
            If BtBandeja.Text = Aplicacion.CadenaTraducida(Me.Name, "BandejaEnviados", "F7", False, True, False) Then
                ' The database is updated first and then the grid cell, so the caption colour and
                ' icon switch to the read look at once without reloading the tray; Posicion is the
                ' key of the message row.
                VGSQL.ExecuteSQL("UPDATE Mensajes SET Leido=1 WHERE Posicion=" & CardView.GetDataRow(CardView.FocusedRowHandle).Item("Posicion"), False, True)
                CardView.SetRowCellValue(CardView.FocusedRowHandle, "Leido", True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' A click toggles the focused card between collapsed and expanded; expanding raises
    ''' CardExpanded, which is what marks an inbox message read.
    ''' </summary>
    Private Sub CardView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CardView.Click

        'cuando nos encontramos en modo diseño el evento click se produce 
        'pero no el resto de eventos de la vista añadidos, en este caso GetFocusedValue=null
        If CardView.GetFocusedValue Is Nothing Then
            If CardView.GetCardCollapsed(CardView.FocusedRowHandle) Then
                CardView.ExpandCard(CardView.FocusedRowHandle)
            Else
                CardView.CollapseCard(CardView.FocusedRowHandle)
            End If
        End If
    End Sub

    Private Sub CardView_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles CardView.CustomUnboundColumnData

    End Sub

    ''' <summary>
    ''' Uses the same unread test as the caption colour, so icon and colour agree: a null or false
    ''' Leido gets the new-mail image, true gets the read-mail image.
    ''' </summary>
    Private Sub CardView_CustomCardCaptionImage(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Card.CardCaptionImageEventArgs) Handles CardView.CustomCardCaptionImage
        If CardView.GetDataRow(e.RowHandle).Item("Leido") Is DBNull.Value OrElse Not CardView.GetDataRow(e.RowHandle).Item("Leido") Then
            e.Image = Aplicacion.resImagenes.GetResource("Visor.NuevoMail.png")
        Else
            e.Image = Aplicacion.resImagenes.GetResource("General.MailLeido.png")
        End If
    End Sub

    Private Sub CardView_CustomDrawCardFieldValue(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles CardView.CustomDrawCardFieldValue
    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ' Exit goes through ProcesaTecla like the keyboard, which closes the form by setting
        ' DialogResult.
        ProcesaTecla(sender, TPV.Net.Parametros.Navegacion.keySalir)
    End Sub

#Region "Eventos en Botones Nuevos"
    'eliminar
    Private Sub BtEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtEliminar.Click
        ProcesaTecla(sender, TPV.Net.Parametros.Navegacion.keyEliminar)
    End Sub
    Private Sub BtImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtImprimir.Click
        ProcesaTecla(sender, TPV.Net.Parametros.Navegacion.keyImprimir)
    End Sub
#End Region

#Region "Procesamiento de la Botonera"
    '============================================================================================
    Private Sub frmMensajes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        'decido si la tecla pulsada la ha de procesar el Sender o el formulario
        'las teclas a procesar por el formulario pasan en bloque a las procesadas por el ProcesaTecla del formulario
        Select Case e.KeyData
            ' Plus and minus act only on the focused card and leave e.Handled False, so the key
            ' still reaches the focused control afterwards.
            Case Keys.Add, Keys.Oemplus
                'dejo expandido el mensaje actual compruebo su estado para que cuando se produzca el evento de expansión compruebe el actualizar el estado lo actualice y grabe
                If CardView.GetCardCollapsed(CardView.FocusedRowHandle) Then CardView.ExpandCard(CardView.FocusedRowHandle)
            Case Keys.Subtract, Keys.OemMinus
                'dejo colapsado el mensaje actual
                If Not CardView.GetCardCollapsed(CardView.FocusedRowHandle) Then CardView.CollapseCard(CardView.FocusedRowHandle)
            Case Else
                ' e.Handled becomes True only when ProcesaTecla recognises the key; unrecognised
                ' keys keep their normal effect.
                e.Handled = ProcesaTecla(sender, e.KeyData)
        End Select

    End Sub
    '============================================================================================
    Private Sub PosicionaControles()
        Dim lAltoMaximizado2 As Integer
        'El formulario maximizado
        Me.Top = 0
        Me.Left = 0
        ' The Double screen size is converted to Integer when assigned to Width and Height.
        Me.Width = lAnchoMaximizado
        Me.Height = lAltoMaximizado
        'Alto de los botones
        Dim Intervalos As Integer = 224
        ' Example with a screen 768 pixels high: (768 - 224) / 8 = 68, so each button is 68 high
        ' and, with 20-pixel gaps from top 4, the tops fall at 4, 92, 180, 268, 356, 444, 532 and
        ' 620, so BtSalir ends at 688.
        lAltoMaximizado2 = CInt((Me.Height - Intervalos) / 8)
        'botones
        BtSalir.Left = Me.Width - BtSalir.Width - 20
        BtImprimir.Left = BtSalir.Left
        BtEliminar.Left = BtSalir.Left
        btAnterior.Left = BtSalir.Left
        btSiguiente.Left = BtSalir.Left
        btNuevo.Left = BtSalir.Left
        BtBandeja.Left = BtSalir.Left
        btResponder.Left = BtSalir.Left

        BtBandeja.Height = lAltoMaximizado2
        BtImprimir.Height = lAltoMaximizado2
        btNuevo.Height = lAltoMaximizado2
        BtEliminar.Height = lAltoMaximizado2
        btAnterior.Height = lAltoMaximizado2
        btSiguiente.Height = lAltoMaximizado2
        BtSalir.Height = lAltoMaximizado2
        btResponder.Height = lAltoMaximizado2

        ' Stack order from the top is tray, print, new, reply, delete, previous, next and exit;
        ' each top is the one above plus one button height plus 20.
        BtBandeja.Top = 4
        BtImprimir.Top = BtBandeja.Top + lAltoMaximizado2 + 20
        btNuevo.Top = BtImprimir.Top + lAltoMaximizado2 + 20
        btResponder.Top = btNuevo.Top + lAltoMaximizado2 + 20
        BtEliminar.Top = btResponder.Top + lAltoMaximizado2 + 20
        btAnterior.Top = BtEliminar.Top + lAltoMaximizado2 + 20
        btSiguiente.Top = btAnterior.Top + lAltoMaximizado2 + 20
        BtSalir.Top = btSiguiente.Top + lAltoMaximizado2 + 20

        With GCMensajes
            .Top = 4
            .Left = 4
            ' The grid starts at 4 and is BtSalir's width plus 40 narrower than the form, so with
            ' the numbers above it spans 4 to 868 and leaves 16 pixels before the buttons; its
            ' height is the form height less 50.
            .Width = Me.Width - BtSalir.Width - 40
            .Height = Me.Height - 50
        End With
    End Sub
    '============================================================================================
    Private Sub CargarMensajesEntrada()
        'Cargamos los datos de la bandeja de entrada

        sSQL = "SELECT Posicion,Tipo,Asunto,Mensaje,Propietario, Tienda ,Fecha,Leido,FechaDesde,FechaHasta FROM Mensajes "
        ' These types and subjects are always left out of the inbox. Every appended clause ends in
        ' AND because the recipient condition added last completes the WHERE.
        sSQL &= " WHERE Tipo <>'Proceso' AND Tipo <> 'PRTEstado' AND Asunto <>'TPV#SQL' AND Asunto <>'TPV#ACT' AND "

        'Si hay tipos de mensajes a ocultar los sacamos del select

        If TPV.Net.Parametros.General.Configuracion.strMensajesOcultar <> "" Then
            ' Each comma-separated letter hides one message type; letters are upper-cased but not
            ' trimmed, so "g,T" hides Mensaje and Tarifas while " T" or an unknown letter adds
            ' nothing, and a repeated letter only repeats its clause.
            Dim sDatos As String() = Split(TPV.Net.Parametros.General.Configuracion.strMensajesOcultar, ",")
            Dim c As Integer
            For c = 0 To UBound(sDatos)
                Select Case sDatos(c).ToUpper
                    Case "G"
                        sSQL &= " Tipo <>'Mensaje' AND "
                    Case "T"
                        sSQL &= " Tipo <>'Tarifas' AND "
                    Case "P"
                        sSQL &= " Tipo <>'Promocion' AND "
                    Case "R"
                        sSQL &= " Tipo <>'Traspaso' AND "
                    Case "I"
                        sSQL &= " Tipo <>'Inventario' AND "
                End Select
            Next
        End If

        ' The recipient test accepts messages addressed to this store's number, to this computer's
        ' name, or, when the seller has a UsuarioVGE value, to that user; with store 5 it reads
        ' (Tienda = 5 OR PC= '<pc>' OR Usuario='<user>'). The quote opened after PC= is closed
        ' either by the Usuario fragment or by the final "')".
        sSQL &= " (Tienda = " & Aplicacion.intNumeroDeTienda & " OR PC= '" & ComprobarVersiones.NombrePC
        ' Venta.Vendedor must already hold a row here, as row 0 is read directly.
        If Venta.Vendedor.Rows(0).Item("UsuarioVGE") IsNot Nothing AndAlso Venta.Vendedor.Rows(0).Item("UsuarioVGE") IsNot DBNull.Value Then
            ' Single quotes in the user name are doubled so the name stays one SQL literal.
            sSQL &= "' OR Usuario='" & Replace(Venta.Vendedor.Rows(0).Item("UsuarioVGE"), "'", "''")
        End If
        sSQL &= "')"
        sSQL &= " ORDER BY Fecha DESC"

        ' Newest messages come first, and the result replaces the table bound to the grid.
        dttMensajes = VGSQL.ExecuteSQL2DT(sSQL, False, True)

        GCMensajes.DataSource = dttMensajes
        ' The inbox caption starts with the translated "De", the sender column Propietario is
        ' visible and the recipient Tienda hidden; CargarMensajesEnviados sets the opposite so
        ' both trays share one grid.
        CardView.CardCaptionFormat = Aplicacion.CadenaTraducida("Generico", "De", False) & ": {1}   {3}   {4}"
        CardView.Columns("Propietario").Visible = True
        CardView.Columns("Tienda").Visible = False
        ' Fecha is shown in the configured date format plus hours and minutes, in both trays.
        CardView.Columns("Fecha").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        CardView.Columns("Fecha").DisplayFormat.FormatString = Aplicacion.sFormatoFecha & " HH:mm"
    End Sub
    '============================================================================================
    Private Sub CargarMensajesEnviados()
        'Cargamos los datos de la bandeja de salida
        sSQL = "SELECT Mensajes.Posicion AS Posicion,Tipo,Asunto,Mensaje,Propietario,Nombre as Tienda ,Fecha,Leido,FechaDesde,FechaHasta"
        ' Joining Tiendas replaces the destination store number with its name, aliased as Tienda
        ' so the same grid column serves both trays; messages whose Tienda has no matching store
        ' row drop out of the inner join.
        sSQL &= " FROM Mensajes INNER JOIN Tiendas ON Mensajes.Tienda=Tiendas.NumeroDeTienda"
        sSQL &= " WHERE Tipo <>'Proceso' AND "
        ' Only messages sent to other stores by this store's administrator on the current server
        ' appear: with store 3 and server "srv" the owner must equal 'T3.Administrador.SRV'. The
        ' hide list from the configuration is not applied in this tray.
        sSQL &= " (Tienda <> " & Aplicacion.intNumeroDeTienda & " AND Propietario='T" & Aplicacion.intNumeroDeTienda & ".Administrador." & ConnectionParams.Server.ToUpper
        sSQL &= "')"
        sSQL &= " ORDER BY Fecha DESC"
        dttMensajes = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        GCMensajes.DataSource = dttMensajes
        ' The caption starts with the translated "Para" and uses a different field index from the
        ' inbox caption.
        CardView.CardCaptionFormat = Aplicacion.CadenaTraducida("Generico", "Para", False) & ": {2}   {3}   {4}"
        CardView.Columns("Propietario").Visible = False
        CardView.Columns("Tienda").Visible = True
        CardView.Columns("Fecha").DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
        CardView.Columns("Fecha").DisplayFormat.FormatString = Aplicacion.sFormatoFecha & " HH:mm"
    End Sub
    '============================================================================================
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        Dim dttDatos As DataTable
        ' Defaults to True so the early exits in the delete and print cases still report the key
        ' as handled; only Case Else returns False and lets KeyDown pass the key on.
        ProcesaTecla = True
        Select Case Key
            ' Escape closes the form as well as the configured exit key; setting DialogResult
            ' closes a form shown as a dialog.
            Case TPV.Net.Parametros.Navegacion.keySalir, System.Windows.Forms.Keys.Escape
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Case TPV.Net.Parametros.Navegacion.keyEliminar
                ' The button's enabled state doubles as a guard, so a key press cannot delete
                ' while the tray is empty.
                If Not BtEliminar.Enabled Then Exit Function
                'Almacenamos en dttDatos los datos del mensaje antes de proceder a eliminarlo para poder 
                'pasarlos a la función de auditoria
                dttDatos = VGSQL.ExecuteSQL2DT("SELECT * FROM Mensajes WHERE Posicion=" & CardView.GetDataRow(CardView.FocusedRowHandle).Item("Posicion"), False, True)
                ' The delete uses the focused card's Posicion, the same key used to read the row
                ' just before.
                VGSQL.ExecuteSQL("DELETE FROM Mensajes  WHERE Posicion=" & CardView.GetDataRow(CardView.FocusedRowHandle).Item("Posicion"), False, True)
                ' The audit entry records type and subject joined by a dash and cut to 50
                ' characters by Mid: Tipo "Mensaje" with a 60-character Asunto keeps "Mensaje-"
                ' plus the first 42 characters of the subject.
                CynoRex.TPV.Net.Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Mensaje", False).ToUpper, Aplicacion.CadenaTraducidaT("Generico", "Tipo", False) & "-" & Aplicacion.CadenaTraducidaT("Generico", "Asunto", False), Mid(dttDatos.Rows(0).Item("Tipo") & "-" & dttDatos.Rows(0).Item("Asunto"), 1, 50), "B")


                ' The card is removed from the grid directly instead of reloading the tray, and
                ' the buttons are re-evaluated because the last card may have gone.
                CardView.DeleteRow(CardView.FocusedRowHandle)
                BtEliminar.Enabled = CardView.RowCount > 0
                BtImprimir.Enabled = CardView.RowCount > 0

            Case TPV.Net.Parametros.Navegacion.keyImprimir
                If Not BtImprimir.Enabled Then Exit Function
                ' Printing dispatches on the focused message's Tipo.
                Imprimir()
            Case TPV.Net.Parametros.Navegacion.keySiguiente
                ' Paging moves the focus without expanding cards, so it never marks messages read.
                CardView.MoveNext()
            Case TPV.Net.Parametros.Navegacion.keyAnterior
                CardView.MovePrev()
            Case TPV.Net.Parametros.Navegacion.keyInsertar
                ' After a message is sent, the list is reloaded only if the sent tray is showing,
                ' which is when the button text names the inbox; an open inbox is left as it is.
                Dim Mensaje As New frmMensajeNuevo
                'llamamos al formulario en modo insertar
                If Mensaje.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    'cargamos los mensajes enviados
                    If BtBandeja.Text = Aplicacion.CadenaTraducida(Me.Name, "BandejaEntrada", "F7", False, True, False) Then
                        CargarMensajesEnviados()
                    End If
                End If
                Mensaje.Dispose()
            Case Keys.F6
                ' Reply works only in the inbox. The new form gets the subject prefixed with "Re:
                ' " and, for an owner starting with T, the text between the T and the first dot as
                ' recipient: "T12.Administrador.X" gives Mid(s, 2, 4 - 2) = "12". Other owners
                ' leave the recipient unset.
                If BtBandeja.Text = Aplicacion.CadenaTraducida(Me.Name, "BandejaEnviados", "F7", False, True, False) Then
                    Dim Mensaje As New frmMensajeNuevo
                    Mensaje.Asunto = "Re: " & CardView.GetDataRow(CardView.FocusedRowHandle).Item("Asunto")
                    If Mid(CardView.GetDataRow(CardView.FocusedRowHandle).Item("Propietario"), 1, 1) = "T" Then
                        Mensaje.Para = Mid(CardView.GetDataRow(CardView.FocusedRowHandle).Item("Propietario"), 2, InStr(CardView.GetDataRow(CardView.FocusedRowHandle).Item("Propietario"), ".") - 2)
                    End If
                    Mensaje.ShowDialog()
                    Mensaje.Dispose()
                End If
            Case Keys.F7 'Cambia de Bandeja entre enviados y recibidos
                ' The button text names the tray to switch to: when it names the sent tray, sent
                ' messages are loaded, the text flips to the inbox and reply is turned off; the
                ' other branch restores the inbox with reply enabled by configuration.
                If BtBandeja.Text = Aplicacion.CadenaTraducida(Me.Name, "BandejaEnviados", "F7", False, True, False) Then
                    Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText", False) & " " & Aplicacion.CadenaTraducida(Me.Name, "BandejaEnviados", False)
                    BtBandeja.Text = Aplicacion.CadenaTraducida(Me.Name, "BandejaEntrada", "F7", False, True, False)
                    CargarMensajesEnviados()
                    btResponder.Enabled = False
                Else
                    Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText", False) & " " & Aplicacion.CadenaTraducida(Me.Name, "BandejaEntrada", False)
                    BtBandeja.Text = Aplicacion.CadenaTraducida(Me.Name, "BandejaEnviados", "F7", False, True, False)

                    CargarMensajesEntrada()
                    btResponder.Enabled = Not TPV.Net.Parametros.General.Configuracion.blnBloquearEnvioMensajes
                End If
                ' Row counts change with the tray, so delete and print are recomputed after either
                ' load.
                BtEliminar.Enabled = CardView.RowCount > 0
                BtImprimir.Enabled = CardView.RowCount > 0

            Case Else
                ProcesaTecla = False
        End Select
    End Function
#End Region

    ''' <summary>
    ''' Sends the focused message to a print routine by Tipo: tariff and promotion messages print
    ''' their related data, both transfer types print the referenced delivery note, and every other
    ''' type prints the message text. Tipo is read into a String, so the focused row must have one.
    ''' </summary>
    Private Sub Imprimir()
        'Imprimimos el mensaje seleccionado
        Dim iMensaje As Integer
        Dim sTipoDeMensaje As String

        ' Posicion identifies the message; each print routine rereads the full row from the
        ' database by it.
        iMensaje = CardView.GetDataRow(CardView.FocusedRowHandle).Item("Posicion")
        sTipoDeMensaje = CardView.GetDataRow(CardView.FocusedRowHandle).Item("Tipo")

        Select Case sTipoDeMensaje
            Case "Tarifas"
                ImprimirMensajeTarifa(iMensaje)
            Case "Promocion"
                ImprimirMensajePromo(iMensaje)
            Case "Traspaso", "TraspasoWS"
                ImprimirMensajeTraspaso(iMensaje, sTipoDeMensaje)
            Case Else
                ImprimirMensaje(iMensaje)
        End Select
    End Sub

    ''' <summary>
    ''' Prints the transfer delivery note a transfer message refers to: it extracts the document
    ''' code, fetches header and lines from the web service or the local database, assembles a
    ''' DataSet with company, till, customer, seller, stores, print time, message and totals, writes
    ''' it to XML and prints it as a ticket or report, valued or not per the store setting.
    ''' </summary>
    Private Sub ImprimirMensajeTraspaso(ByVal iMensaje As Integer, ByVal sTipo As String)
        Dim strNumeroDocumento As String = "", lNumeroDocumento As Long, iAno As Integer
        Dim drwNew As DataRow
        Dim dsDocumento As DataSet
        Dim strFichero As String

        Dim dttGeneral As New DataTable
        Dim dttMensaje As New DataTable
        Dim dttMensajes As New DataTable
        Dim strCodigo As String = ""
        Dim dttAlbaran As DataTable = Nothing
        Dim dttAlbaranDet As DataTable = Nothing

        Try
            Me.Cursor = Cursors.WaitCursor

            ' The message row is reread so the code can be taken from its stored body or subject.
            dttMensajes = VGSQL.ExecuteSQL2DT("SELECT * FROM Mensajes WHERE Posicion=" & iMensaje, False, True)
            Try
                If sTipo = "Traspaso" Then
                    ' The code is the text between the first "[" and the first "]", from the body
                    ' for Traspaso and from the subject for TraspasoWS: "Enviado [ABC] ok" has "["
                    ' at 9 and "]" at 13, so Mid(s, 10, 13 - 9 - 1) returns "ABC". A missing "]"
                    ' gives a negative length, Mid throws and the inner catch shows a message and
                    ' leaves.
                    strCodigo = Mid(dttMensajes.Rows(0).Item("Mensaje"), InStr(dttMensajes.Rows(0).Item("Mensaje"), "[") + 1, InStr(dttMensajes.Rows(0).Item("Mensaje"), "]") - InStr(dttMensajes.Rows(0).Item("Mensaje"), "[") - 1)
                Else
                    strCodigo = Mid(dttMensajes.Rows(0).Item("Asunto"), InStr(dttMensajes.Rows(0).Item("Asunto"), "[") + 1, InStr(dttMensajes.Rows(0).Item("Asunto"), "]") - InStr(dttMensajes.Rows(0).Item("Asunto"), "[") - 1)
                End If
            Catch ex As Exception
                MsgBox("Error localizando albarán de traspaso, no se ha podido obtener el código")
                Exit Sub
            End Try

            ' strNumeroDocumento, lNumeroDocumento and iAno are set only by this call, and the
            ' queries below use them as series, number and year.
            Call CynoRex.TPV.Net.Helpers.DAL.Rutinas.CodigoDeDocumento(strCodigo, strNumeroDocumento, lNumeroDocumento, iAno)

            ' The web service is used only when it is enabled and the store row has
            ' OnlineTraspasos; otherwise the header is read locally and no detail table is fetched
            ' here.
            If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineTraspasos") Then
                'Montamos el Texto del Select
                sSQL = "SELECT * FROM AlbaranTraspaso WHERE Numero={0} AND Serie='{1}' AND Año={2}"
                ' String.Format fills number, series and year; the series has its quotes doubled
                ' because it sits inside a SQL literal.
                sSQL = String.Format(sSQL, lNumeroDocumento, Replace(strNumeroDocumento, "'", "''"), iAno)

                sSQL1 = "SELECT * FROM DetalleAlbaranTraspaso WHERE Numero={0} AND Serie='{1}' AND Año={2} ORDER BY NumLinea"
                sSQL1 = String.Format(sSQL1, lNumeroDocumento, Replace(strNumeroDocumento, "'", "''"), iAno)

                Try
                    ' The tables are copied out of the returned DataSet because a DataTable can
                    ' belong to only one DataSet. The header is renamed "Albaran" because later
                    ' steps look it up by that name. Errors are passed on to the outer catch,
                    ' which shows them and stops the print.
                    dttAlbaran = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy
                    CynoRex.TPV.Net.Helpers.DAL.Rutinas.AdjustDSTimeZone(dttAlbaran)
                    dttAlbaran.TableName = "Albaran"
                    dttAlbaranDet = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL1).Tables(0).Copy
                    dttAlbaranDet.TableName = "DetalleAlbaranTraspaso"
                    CynoRex.TPV.Net.Helpers.DAL.Rutinas.AdjustDSTimeZone(dttAlbaranDet)
                Catch ex As Exception
                    Throw
                End Try
            Else
                ' Locally the note is found by NumDocOrigen written as series/year-number, so
                ' series "A", year 7 and number 15 match 'A/7-15'. Tables("Albaran") is read
                ' further down, so on this path that name has to come from the table
                ' Tablas.AlbaranTraspaso returns.
                dttAlbaran = VGSQL.ExecuteSQL2DT("SELECT * FROM AlbaranTraspaso WHERE NumDocOrigen='" & Replace(strNumeroDocumento, "'", "''") & "/" & iAno.ToString & "-" & lNumeroDocumento.ToString & "'", False, True)
            End If

            'si no se ha importado ningún albarán al segundo pc, mostramos mensaje al usuario y salimos
            If dttAlbaran Is Nothing OrElse dttAlbaran.Rows.Count = 0 Then
                ' The user is warned, and the cursor is restored here because Exit Sub skips the
                ' restore at the end of the Try.
                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmArticulos", "msg_NoHayDatos", False) & " " & Aplicacion.CadenaTraducida("Generico", "AlbaranTraspaso", False) & " " & strCodigo, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.Cursor = Cursors.Default
                Exit Sub
            End If

            dsDocumento = New DataSet("AlbaranTraspasoAT")

            ' añadimos las tablas del Historial
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Empresa)
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Caja(0, 0))
            ' A note without a customer is printed with the configured habitual customer.
            If dttAlbaran.Rows(0).Item("CodigoDeCliente") Is DBNull.Value Then
                dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Cliente(TPV.Net.Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente")))
            Else
                dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Cliente(dttAlbaran.Rows(0).Item("CodigoDeCliente")))
            End If
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Vendedor(dttAlbaran.Rows(0).Item("Vendedor")))
            ' The detail table fetched from the web service is handed to Tablas.DetalleTraspaso;
            ' on the local path dttAlbaranDet is still Nothing at this point.
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.DetalleTraspaso(dttAlbaran.Rows(0).Item("Año"), dttAlbaran.Rows(0).Item("Serie"), dttAlbaran.Rows(0).Item("Numero"), "", dttAlbaranDet))
            ' On the web-service path the fetched header, already renamed Albaran, is added as it
            ' is; otherwise the header is rebuilt from the note's year, series and number.
            If Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0).Item("OnlineTraspasos") Then
                dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.AlbaranTraspaso(dttAlbaran.Rows(0).Item("Año"), dttAlbaran.Rows(0).Item("Serie"), dttAlbaran.Rows(0).Item("Numero")))
            Else
                dsDocumento.Tables.Add(dttAlbaran)
            End If


            ' Origin and destination stores both come from the Albaran header, so the header must
            ' be in the DataSet before these lines run.
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Tienda(dsDocumento.Tables("Albaran").Rows(0).Item("CodigoDeAlmacen")))
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.TiendaDestino(dsDocumento.Tables("Albaran").Rows(0).Item("CodigoDeAlmacenDestino")))

            'Con estos datos rellenaremos un datatable
            With dttGeneral
                .Columns.Add("FechaHoraOperacion", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("HoraOperacion", GetType(String))
            End With

            drwNew = dttGeneral.NewRow()
            ' The General table holds the print time as text in three forms: date and time, date
            ' only and time only.
            drwNew.Item("FechaHoraOperacion") = Now.ToString("dd/MM/yyyy HH:mm:ss")
            drwNew.Item("FechaOperacion") = Now.ToString("dd/MM/yyyy")
            drwNew.Item("HoraOperacion") = Now.ToString("HH:mm:ss")
            dttGeneral.Rows.Add(drwNew)
            dttGeneral.TableName = "General"
            dsDocumento.Tables.Add(dttGeneral)

            'Con estos datos rellenaremos un datatable
            With dttMensaje
                .Columns.Add("De", GetType(String))
                .Columns.Add("Fecha", GetType(String))
                .Columns.Add("Asunto", GetType(String))
                .Columns.Add("Mensaje", GetType(String))
            End With

            drwNew = dttMensaje.NewRow()
            ' The Mensaje table copies sender, date, subject and body of the source message.
            drwNew.Item("De") = dttMensajes.Rows(0).Item("Propietario")
            drwNew.Item("Fecha") = dttMensajes.Rows(0).Item("Fecha")
            drwNew.Item("Asunto") = dttMensajes.Rows(0).Item("Asunto")
            drwNew.Item("Mensaje") = dttMensajes.Rows(0).Item("Mensaje")
            dttMensaje.Rows.Add(drwNew)
            dttMensaje.TableName = "Mensaje"
            dsDocumento.Tables.Add(dttMensaje)

            Dim dttVarios As DataTable
            Dim drwVarios As DataRow
            dttVarios = New DataTable

            With dttVarios
                .Columns.Add("CantidadTotal", GetType(Double))
                .Columns.Add("EntradaOSalida", GetType(String))
                .Columns.Add("CodigoAlbaran", GetType(String))
            End With

            drwVarios = dttVarios.NewRow()

            ' CantidadTotal sums Cantidad over the DataSet's DetalleAlbaranTraspaso table, so that
            ' table name must come from Tablas.DetalleTraspaso.
            drwVarios.Item("CantidadTotal") = dsDocumento.Tables("DetalleAlbaranTraspaso").Compute("SUM(Cantidad)", "")
            ' EntradaOSalida is "E" when the destination store is this store and "S" otherwise: in
            ' store 4, a note sent to store 4 prints as incoming.
            drwVarios.Item("EntradaOSalida") = IIf(dsDocumento.Tables("TiendaDestino").Rows(0).Item("NumeroDeTienda") = Aplicacion.intNumeroDeTienda, "E", "S")
            drwVarios.Item("CodigoAlbaran") = dsDocumento.Tables("Albaran").Rows(0).Item("Numero")

            dttVarios.Rows.Add(drwVarios)
            dttVarios.TableName = "Varios"

            dsDocumento.Tables.Add(dttVarios)

            ' After translation the whole DataSet, schema included, overwrites AlbaranTraspaso.xml
            ' in the data folder on every print.
            CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dsDocumento)
            dsDocumento.WriteXml(Aplicacion.strDirectorioDatos & "AlbaranTraspaso.xml", XmlWriteMode.WriteSchema)

            ' The store's AlbaranValorado setting picks the valued or non-valued layout, and
            ' inside each a format flag picks ticket or report.
            If TPV.Net.Parametros.General.Configuracion.dttTienda.Rows(0).Item("AlbaranValorado") Then
                If TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnFormatoTicketValorado Then
                    'Sacamos el Albarán en un Formato Ticket		
                    Dim odtDocumento As New DocumentoTicket(TPV.Net.Parametros.Impresion.AlbaranTraspaso.strFicheroDocumentoValorado)
                    Dim listTicket As ArrayList

                    odtDocumento.Generar(dsDocumento)
                    listTicket = odtDocumento.ArrayTicket()

                    If TPV.Net.Parametros.Impresion.AlbaranCliente.blnGuardarInformesImpresos Then
                        ' Saved copies are named from store, till and message: store 2, till 1,
                        ' message 57 and printed-document name "Msg" give "T2C1M57_Msg.dti" in the
                        ' printed-reports folder. Whether the copy is saved is read here from the
                        ' AlbaranCliente setting.
                        strFichero = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "M" & iMensaje & "_" & TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoImpreso & ".dti"
                        strFichero = TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero

                        CintaDeControl.EscribeAFichero(strFichero, listTicket)
                    End If

                    If TPV.Net.Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico.Rows(0).Item("Activo") Then
                        If TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnImprimir Then
                            If Not TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnVistaPreliminar Then
                                'Utilizar la impresora o no
                                odtDocumento.Imprimir(TPV.Net.Parametros.Impresion.AlbaranTraspaso.intNumeroDeCopias, TPV.Net.Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico)
                            Else
                                Dim VisorT As New VisorTicket
                                With VisorT
                                    .EsPresentacionPreliminar = True
                                    .NumeroDeCopias = TPV.Net.Parametros.Impresion.AlbaranTraspaso.intNumeroDeCopias
                                    .EsTicket = False
                                    .Ticket = listTicket
                                    .pnbRecuperar.Visible = False
                                    .pnbRecuperarNeg.Visible = False
                                    .ShowDialog()
                                    .Dispose()
                                End With
                            End If
                        End If
                    End If
                Else
                    ' Generamos el albarán
                    Dim odtDocumento As New DocumentoInforme(TPV.Net.Parametros.Impresion.AlbaranTraspaso.strFicheroDocumentoValorado, DocumentoInforme.DataSourceType.DataSet, TPV.Net.Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico)
                    ' The valued report is generated from dsDocumento and, when saving is enabled
                    ' for transfers, exported as .rpt under the same naming scheme.
                    odtDocumento.ActivarFormulasInforme()
                    odtDocumento.Generar(dsDocumento)
                    If TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnGuardarInformesImpresos Then
                        strFichero = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "M" & iMensaje & "_" & TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoImpreso & ".rpt"
                        strFichero = TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero

                        odtDocumento.ExportToRPT(strFichero)
                    End If
                    If TPV.Net.Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico.Rows(0).Item("Activo") Then
                        If TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnImprimir Then
                            If Not TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnVistaPreliminar Then
                                'Utilizar la impresora o no
                                odtDocumento.Imprimir(TPV.Net.Parametros.Impresion.AlbaranTraspaso.intNumeroDeCopias)
                            Else
                                Dim VisorI As New VisorInforme
                                With VisorI
                                    .Documento = odtDocumento
                                    If TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnVistaPreliminar Then
                                        .ShowDialog()
                                    End If
                                    .Dispose()
                                End With
                            End If
                        End If
                    End If
                End If
            Else
                If TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnFormatoTicketNoValorado Then
                    ' The non-valued ticket follows the same steps as the valued one with the
                    ' non-valued layout file.
                    Dim odtDocumento As New DocumentoTicket(TPV.Net.Parametros.Impresion.AlbaranTraspaso.strFicheroDocumentoNoValorado)
                    Dim listTicket As ArrayList

                    odtDocumento.Generar(dsDocumento)
                    listTicket = odtDocumento.ArrayTicket()

                    If TPV.Net.Parametros.Impresion.AlbaranCliente.blnGuardarInformesImpresos Then
                        strFichero = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "M" & iMensaje & "_" & TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoImpreso & ".dti"
                        strFichero = TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero

                        CintaDeControl.EscribeAFichero(strFichero, listTicket)
                    End If

                    If TPV.Net.Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico.Rows(0).Item("Activo") Then
                        If TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnImprimir Then
                            If Not TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnVistaPreliminar Then
                                'Utilizar la impresora o no
                                odtDocumento.Imprimir(TPV.Net.Parametros.Impresion.AlbaranTraspaso.intNumeroDeCopias, TPV.Net.Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico)
                            Else
                                Dim VisorT As New VisorTicket
                                With VisorT
                                    .EsTicket = False
                                    .EsPresentacionPreliminar = True
                                    .NumeroDeCopias = TPV.Net.Parametros.Impresion.AlbaranTraspaso.intNumeroDeCopias
                                    .Ticket = listTicket
                                    .pnbRecuperar.Visible = False
                                    .pnbRecuperarNeg.Visible = False
                                    .ShowDialog()
                                    .Dispose()
                                End With
                            End If
                        End If
                    End If
                Else
                    ' Generamos el albarán
                    Dim odtDocumento As New DocumentoInforme(TPV.Net.Parametros.Impresion.AlbaranTraspaso.strFicheroDocumentoNoValorado, DocumentoInforme.DataSourceType.SQLDatabase, TPV.Net.Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico)
                    ' The non-valued report is built with the SQL database source and generated
                    ' from Aplicacion.BaseDeDatos rather than dsDocumento, although the XML was
                    ' still written above.
                    odtDocumento.ActivarFormulasInforme()
                    odtDocumento.Generar(Aplicacion.BaseDeDatos)
                    If TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnGuardarInformesImpresos Then
                        strFichero = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "M" & iMensaje & "_" & TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoImpreso & ".rpt"
                        strFichero = TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                        odtDocumento.ExportToRPT(strFichero)
                    End If
                    If TPV.Net.Parametros.Impresion.AlbaranTraspaso.dttTPVPeriferico.Rows(0).Item("Activo") Then
                        If TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnImprimir Then
                            If Not TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnVistaPreliminar Then
                                'Utilizar la impresora o no
                                odtDocumento.Imprimir(TPV.Net.Parametros.Impresion.AlbaranTraspaso.intNumeroDeCopias)
                            Else
                                Dim VisorI As New VisorInforme
                                With VisorI
                                    .Documento = odtDocumento
                                    If TPV.Net.Parametros.Impresion.AlbaranTraspaso.blnVistaPreliminar Then
                                        .ShowDialog()
                                    End If
                                    .Dispose()
                                End With
                            End If
                        End If
                    End If
                End If
            End If

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ' Any failure, including one re-thrown from the web-service calls, restores the cursor
            ' and shows the exception text.
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Prints a plain message: company, store and till tables, the print time, the message fields
    ''' and its body split into 40-character lines go into a DataSet named Mensaje, which is written
    ''' to Mensaje.xml and printed as a ticket or report.
    ''' </summary>
    Private Sub ImprimirMensaje(ByVal iMensaje As Integer)
        Dim drwNew As DataRow
        Dim dsDocumento As DataSet
        Dim strFichero As String

        Dim dttGeneral As New DataTable
        Dim dttMensaje As New DataTable
        Dim dttMensajes As New DataTable

        Try
            Me.Cursor = Cursors.WaitCursor

            ' An empty result for this Posicion makes Rows(0) fail below and lands in the catch.
            dttMensajes = VGSQL.ExecuteSQL2DT("SELECT * FROM Mensajes WHERE Posicion=" & iMensaje, False, True)
            dsDocumento = New DataSet("Mensaje")

            ' añadimos las tablas del Historial
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Empresa)
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Tienda(0))
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Caja(0, 0))

            'Con estos datos rellenaremos un datatable
            With dttGeneral
                .Columns.Add("FechaHoraOperacion", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("HoraOperacion", GetType(String))
            End With

            drwNew = dttGeneral.NewRow()
            drwNew.Item("FechaHoraOperacion") = Now.ToString("dd/MM/yyyy HH:mm:ss")
            drwNew.Item("FechaOperacion") = Now.ToString("dd/MM/yyyy")
            drwNew.Item("HoraOperacion") = Now.ToString("HH:mm:ss")
            dttGeneral.Rows.Add(drwNew)
            dttGeneral.TableName = "General"
            dsDocumento.Tables.Add(dttGeneral)

            'Con estos datos rellenaremos un datatable
            With dttMensaje
                .Columns.Add("De", GetType(String))
                .Columns.Add("Fecha", GetType(String))
                .Columns.Add("Asunto", GetType(String))
                .Columns.Add("Mensaje", GetType(String))
            End With

            drwNew = dttMensaje.NewRow()
            drwNew.Item("De") = dttMensajes.Rows(0).Item("Propietario")
            drwNew.Item("Fecha") = dttMensajes.Rows(0).Item("Fecha")
            drwNew.Item("Asunto") = dttMensajes.Rows(0).Item("Asunto")
            drwNew.Item("Mensaje") = dttMensajes.Rows(0).Item("Mensaje")
            dttMensaje.Rows.Add(drwNew)
            dttMensaje.TableName = "Mensaje"
            dsDocumento.Tables.Add(dttMensaje)

            'Con estos datos rellenaremos un datatable
            Dim dttLineasMensaje As New DataTable
            With dttLineasMensaje
                .Columns.Add("Cuerpo", GetType(String))
            End With

            Dim sLineaAImprimir As String
            ' The body is cut into rows of at most 40 characters: a 95-character body gives rows
            ' of 40, 40 and 15. Mid past the end returns an empty string, which ends the loop, and
            ' an empty body adds no rows.
            sLineaAImprimir = dttMensajes.Rows(0).Item("Mensaje")
            'Recorremos el array de mensaje para sacar las lineas de 40 caracteres cada una
            While sLineaAImprimir.Length > 0
                drwNew = dttLineasMensaje.NewRow()
                drwNew.Item("Cuerpo") = Mid(sLineaAImprimir, 1, 40)
                sLineaAImprimir = Mid(sLineaAImprimir, 41)

                'Agregamos la nueva linea
                dttLineasMensaje.Rows.Add(drwNew)
            End While

            dttLineasMensaje.TableName = "LineasMensaje"
            dsDocumento.Tables.Add(dttLineasMensaje)

            CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dsDocumento)
            ' Mensaje.xml in the data folder is shared by all three message printers and
            ' overwritten on each print.
            dsDocumento.WriteXml(Aplicacion.strDirectorioDatos & "Mensaje.xml", XmlWriteMode.WriteSchema)

            ' The format flag picks ticket or report; unlike the transfer note there is no
            ' separate print-enabled flag, only whether the peripheral is active and whether
            ' preview is wanted.
            If TPV.Net.Parametros.Impresion.Mensajes.blnFormatoTicket Then
                'Sacamos el mensaje en un Formato Ticket		
                Dim odtDocumento As New DocumentoTicket(TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumento)
                Dim listTicket As ArrayList

                odtDocumento.Generar(dsDocumento)
                listTicket = odtDocumento.ArrayTicket()

                If TPV.Net.Parametros.Impresion.Mensajes.blnGuardarInformesImpresos Then
                    strFichero = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "M" & iMensaje & "_" & TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoImpreso & ".dti"
                    strFichero = TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                    CintaDeControl.EscribeAFichero(strFichero, listTicket)
                End If
                If TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico.Rows(0).Item("Activo") Then
                    If Not TPV.Net.Parametros.Impresion.Mensajes.blnVistaPreliminar Then
                        'Utilizar la impresora o no
                        odtDocumento.Imprimir(TPV.Net.Parametros.Impresion.Mensajes.intNumeroDeCopias, TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico)
                    Else
                        Dim VisorT As New VisorTicket
                        With VisorT
                            .EsTicket = False
                            .EsPresentacionPreliminar = True
                            .NumeroDeCopias = TPV.Net.Parametros.Impresion.Mensajes.intNumeroDeCopias
                            .Ticket = listTicket
                            .pnbRecuperar.Visible = False
                            .pnbRecuperarNeg.Visible = False
                            .ShowDialog()
                            .Dispose()
                        End With
                    End If
                End If

            Else
                ' Generamos el informe
                Dim odtDocumento As New DocumentoInforme(TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico)
                odtDocumento.ActivarFormulasInforme()
                odtDocumento.Generar(dsDocumento)
                If TPV.Net.Parametros.Impresion.Mensajes.blnGuardarInformesImpresos Then
                    strFichero = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "M" & iMensaje & "_" & TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoImpreso & ".rpt"
                    strFichero = TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                    odtDocumento.ExportToRPT(strFichero)
                End If
                If TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico.Rows(0).Item("Activo") Then
                    If Not TPV.Net.Parametros.Impresion.Mensajes.blnVistaPreliminar Then
                        'Utilizar la impresora o no
                        odtDocumento.Imprimir(TPV.Net.Parametros.Impresion.Mensajes.intNumeroDeCopias)
                    Else
                        Dim VisorI As New VisorInforme
                        With VisorI
                            .Documento = odtDocumento
                            If TPV.Net.Parametros.Impresion.Mensajes.blnVistaPreliminar Then
                                .ShowDialog()
                            End If
                            .Dispose()
                        End With
                    End If
                End If
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Prints a tariff-change message: besides the message tables it lists every tariff row changed
    ''' within the message's FechaDesde to FechaHasta window whose price differs from the previous
    ''' one, ordered by tariff, using the tariff layout file.
    ''' </summary>
    Private Sub ImprimirMensajeTarifa(ByVal iMensaje As Integer)
        Dim drwNew As DataRow
        Dim dsDocumento As DataSet
        Dim strFichero As String

        Dim dttGeneral As New DataTable
        Dim dttMensaje As New DataTable
        Dim dttMensajes As New DataTable

        Try
            Me.Cursor = Cursors.WaitCursor

            dttMensajes = VGSQL.ExecuteSQL2DT("SELECT * FROM Mensajes WHERE Posicion=" & iMensaje, False, True)
            dsDocumento = New DataSet("Mensaje")

            ' añadimos las tablas del Historial
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Empresa)
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Tienda(0))
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Caja(0, 0))

            'Con estos datos rellenaremos un datatable
            With dttGeneral
                .Columns.Add("FechaHoraOperacion", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("HoraOperacion", GetType(String))
            End With

            drwNew = dttGeneral.NewRow()
            drwNew.Item("FechaHoraOperacion") = Now.ToString("dd/MM/yyyy HH:mm:ss")
            drwNew.Item("FechaOperacion") = Now.ToString("dd/MM/yyyy")
            drwNew.Item("HoraOperacion") = Now.ToString("HH:mm:ss")
            dttGeneral.Rows.Add(drwNew)
            dttGeneral.TableName = "General"
            dsDocumento.Tables.Add(dttGeneral)

            'Con estos datos rellenaremos un datatable
            With dttMensaje
                .Columns.Add("De", GetType(String))
                .Columns.Add("Fecha", GetType(String))
                .Columns.Add("Asunto", GetType(String))
                .Columns.Add("Mensaje", GetType(String))
            End With

            drwNew = dttMensaje.NewRow()
            drwNew.Item("De") = dttMensajes.Rows(0).Item("Propietario")
            drwNew.Item("Fecha") = dttMensajes.Rows(0).Item("Fecha")
            drwNew.Item("Asunto") = dttMensajes.Rows(0).Item("Asunto")
            drwNew.Item("Mensaje") = dttMensajes.Rows(0).Item("Mensaje")
            dttMensaje.Rows.Add(drwNew)
            dttMensaje.TableName = "Mensaje"
            dsDocumento.Tables.Add(dttMensaje)

            'Con estos datos rellenaremos un datatable
            Dim dttLineasMensaje As New DataTable

            sSQL = "SELECT Tarifas.Tarifa as Tarifa,Tarifas.CodigoDeArticulo as CodigoDeArticulo,Descripcion,Precio, CASE WHEN PrecioAnterior IS NULL THEN 0 ELSE PrecioAnterior END As PrecioAnterior "
            sSQL &= " FROM Tarifas INNER JOIN Articulos ON Tarifas.CodigoDeArticulo=Articulos.CodigoDeArticulo"
            ' Both bounds cover whole days, from 00:00:00 on FechaDesde to 23:59:59 on FechaHasta.
            ' The dates become text in the current culture's short format and SQL Server parses
            ' them with style 103, dd/mm/yyyy, so the two formats must agree; a null FechaDesde or
            ' FechaHasta fails here and is caught.
            sSQL &= " WHERE Tarifas.FechaUltimaModificacion Between CONVERT(Datetime,'" & dttMensajes.Rows(0).Item("FechaDesde").Date & " 00:00:00',103) AND CONVERT(Datetime,'" & dttMensajes.Rows(0).Item("FechaHasta").Date & " 23:59:59',103)"
            ' A missing previous price counts as 0, so a new tariff at 2.50 with no previous price
            ' is listed while an unchanged price is not.
            sSQL &= " AND Precio<>CASE WHEN PrecioAnterior IS NULL THEN 0 ELSE PrecioAnterior END"
            sSQL &= " ORDER BY Tarifa"

            dttLineasMensaje = VGSQL.ExecuteSQL2DT(sSQL, False, True)

            dttLineasMensaje.TableName = "LineasMensaje"
            dsDocumento.Tables.Add(dttLineasMensaje)

            CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dsDocumento)
            dsDocumento.WriteXml(Aplicacion.strDirectorioDatos & "Mensaje.xml", XmlWriteMode.WriteSchema)

            If TPV.Net.Parametros.Impresion.Mensajes.blnFormatoTicket Then
                'Sacamos el mensaje en un Formato Ticket		
                Dim odtDocumento As New DocumentoTicket(TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoTarifa)
                Dim listTicket As ArrayList

                odtDocumento.Generar(dsDocumento)
                listTicket = odtDocumento.ArrayTicket()

                If TPV.Net.Parametros.Impresion.Mensajes.blnGuardarInformesImpresos Then
                    ' The saved tariff copy carries a T before the extension, T2C1M57_MsgT.dti for
                    ' the example values used above.
                    strFichero = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "M" & iMensaje & "_" & TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoImpreso & "T.dti"
                    strFichero = TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero

                    CintaDeControl.EscribeAFichero(strFichero, listTicket)
                End If
                If TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico.Rows(0).Item("Activo") Then
                    If Not TPV.Net.Parametros.Impresion.Mensajes.blnVistaPreliminar Then
                        'Utilizar la impresora o no
                        odtDocumento.Imprimir(TPV.Net.Parametros.Impresion.Mensajes.intNumeroDeCopias, TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico)
                    Else
                        Dim VisorT As New VisorTicket
                        With VisorT
                            .EsTicket = False
                            .EsPresentacionPreliminar = True
                            .NumeroDeCopias = TPV.Net.Parametros.Impresion.Mensajes.intNumeroDeCopias
                            .Ticket = listTicket
                            .pnbRecuperar.Visible = False
                            .pnbRecuperarNeg.Visible = False
                            .ShowDialog()
                            .Dispose()
                        End With
                    End If
                End If

            Else
                ' Generamos el informe
                Dim odtDocumento As New DocumentoInforme(TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoTarifa, DocumentoInforme.DataSourceType.DataSet, TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico)
                odtDocumento.ActivarFormulasInforme()
                odtDocumento.Generar(dsDocumento)
                If TPV.Net.Parametros.Impresion.Mensajes.blnGuardarInformesImpresos Then
                    strFichero = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "M" & iMensaje & "_" & TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoImpreso & "T.rpt"
                    strFichero = TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                    odtDocumento.ExportToRPT(strFichero)
                End If
                If TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico.Rows(0).Item("Activo") Then
                    If Not TPV.Net.Parametros.Impresion.Mensajes.blnVistaPreliminar Then
                        'Utilizar la impresora o no
                        odtDocumento.Imprimir(TPV.Net.Parametros.Impresion.Mensajes.intNumeroDeCopias)
                    Else
                        Dim VisorI As New VisorInforme
                        With VisorI
                            .Documento = odtDocumento
                            If TPV.Net.Parametros.Impresion.Mensajes.blnVistaPreliminar Then
                                .ShowDialog()
                            End If
                            .Dispose()
                        End With
                    End If
                End If
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Prints a promotion message: for every code in TiposDePromocion it queries the escalated
    ''' promotions of that type whose FechaAviso falls in the message's date window and adds them as
    ''' a table named Lineas plus the code, with columns suited to the type.
    ''' </summary>
    Private Sub ImprimirMensajePromo(ByVal iMensaje As Integer)
        Dim drwNew As DataRow
        Dim dsDocumento As DataSet
        Dim strFichero As String

        Dim dttGeneral As New DataTable
        Dim dttMensaje As New DataTable
        Dim dttLineasMensaje As New DataTable
        Dim dttMensajes As New DataTable

        Try
            Me.Cursor = Cursors.WaitCursor

            dttMensajes = VGSQL.ExecuteSQL2DT("SELECT * FROM Mensajes WHERE Posicion=" & iMensaje, False, True)
            dsDocumento = New DataSet("Mensaje")

            ' añadimos las tablas del Historial
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Empresa)
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Tienda(0))
            dsDocumento.Tables.Add(CynoRex.TPV.Net.Helpers.DAL.Tablas.Caja(0, 0))

            'Con estos datos rellenaremos un datatable
            With dttGeneral
                .Columns.Add("FechaHoraOperacion", GetType(String))
                .Columns.Add("FechaOperacion", GetType(String))
                .Columns.Add("HoraOperacion", GetType(String))
            End With

            drwNew = dttGeneral.NewRow()
            drwNew.Item("FechaHoraOperacion") = Now.ToString("dd/MM/yyyy HH:mm:ss")
            drwNew.Item("FechaOperacion") = Now.ToString("dd/MM/yyyy")
            drwNew.Item("HoraOperacion") = Now.ToString("HH:mm:ss")
            dttGeneral.Rows.Add(drwNew)
            dttGeneral.TableName = "General"
            dsDocumento.Tables.Add(dttGeneral)

            'Con estos datos rellenaremos un datatable
            With dttMensaje
                .Columns.Add("De", GetType(String))
                .Columns.Add("Fecha", GetType(String))
                .Columns.Add("Asunto", GetType(String))
                .Columns.Add("Mensaje", GetType(String))
            End With

            drwNew = dttMensaje.NewRow()
            drwNew.Item("De") = dttMensajes.Rows(0).Item("Propietario")
            drwNew.Item("Fecha") = dttMensajes.Rows(0).Item("Fecha")
            drwNew.Item("Asunto") = dttMensajes.Rows(0).Item("Asunto")
            drwNew.Item("Mensaje") = dttMensajes.Rows(0).Item("Mensaje")
            dttMensaje.Rows.Add(drwNew)
            dttMensaje.TableName = "Mensaje"
            dsDocumento.Tables.Add(dttMensaje)

            'Con estos datos rellenaremos un datatable
            Dim dttLineasAD As New DataTable
            Dim dttLineasAP As New DataTable
            Dim dttLineasAPU As New DataTable
            Dim dttLineasAxB As New DataTable
            Dim dttLineasADB As New DataTable
            Dim dttLineasCD As New DataTable
            Dim dttLineasCDD As New DataTable
            Dim dttLineasCP As New DataTable
            Dim dttLineasCR As New DataTable
            Dim dttLineasFAD As New DataTable
            Dim dttLineasFD As New DataTable
            Dim dttLineasID As New DataTable
            Dim dttLineasIP As New DataTable
            Dim dttLineasMAD As New DataTable
            Dim dttLineasSFD As New DataTable
            Dim dttLineasTD As New DataTable
            Dim dttLineasTED As New DataTable
            Dim strselect As String
            Dim strTabla As String
            Dim c As Integer


            strselect = "SELECT TipoPromocion as Tipo FROM TiposDePromocion"
            ' The type list drives the loop; codes with no case below are skipped, and a known
            ' type with no promotions still adds an empty table.
            dttLineasMensaje = VGSQL.ExecuteSQL2DT(strselect, False, True)

            For c = 0 To dttLineasMensaje.Rows.Count - 1
                ' strTabla joins Articulos for article-based types; strJoin and strWhere hold the
                ' same join and filter without Articulos, for types that join another catalogue or
                ' none.
                strTabla = " FROM PromocionesEscalado INNER JOIN Promociones "
                strTabla &= " ON PromocionesEscalado.CodigoPromocion=Promociones.CodigoPromocion INNER JOIN Articulos"
                strTabla &= " ON PromocionesEscalado.CodigoDeArticulo=Articulos.CodigoDeArticulo WHERE Promociones.TipoPromocion='" & dttLineasMensaje.Rows(c).Item("Tipo") & "'"
                ' Same whole-day window and style 103 parsing as the tariff print, here applied to
                ' FechaAviso.
                strTabla &= " AND FechaAviso Between CONVERT(Datetime,'" & dttMensajes.Rows(0).Item("FechaDesde").Date & " 00:00:00',103) AND CONVERT(Datetime,'" & dttMensajes.Rows(0).Item("FechaHasta").Date & " 23:59:59',103)"

                Dim strJoin As String
                Dim strWhere As String
                strJoin = " FROM PromocionesEscalado INNER JOIN Promociones "
                strJoin &= " ON PromocionesEscalado.CodigoPromocion=Promociones.CodigoPromocion "
                strWhere = "WHERE Promociones.TipoPromocion='" & dttLineasMensaje.Rows(c).Item("Tipo") & "'"
                strWhere &= " AND FechaAviso Between CONVERT(Datetime,'" & dttMensajes.Rows(0).Item("FechaDesde").Date & " 00:00:00',103) AND CONVERT(Datetime,'" & dttMensajes.Rows(0).Item("FechaHasta").Date & " 23:59:59',103)"

                ' Codes are compared upper-cased, so "ad" and "AD" both reach the first case; two
                ' codes that meet this way, or a repeated code, add a second table with the same
                ' name, which the DataSet rejects and the catch reports.
                Select Case dttLineasMensaje.Rows(c).Item("Tipo").ToString.ToUpper
                    Case "AD"
                        'Añadimos la primera tabla
                        strselect = "SELECT PromocionesEscalado.CodigoDeArticulo as CodigoDeArticulo,PorDto,Descripcion" & strTabla
                        dttLineasAD = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasAD.TableName = "LineasAD"
                        dsDocumento.Tables.Add(dttLineasAD)
                    Case "AP"
                        'Añadimos la segunda tabla
                        strselect = "SELECT PromocionesEscalado.CodigoDeArticulo as CodigoDeArticulo,PrecioNeto,Descripcion " & strTabla
                        dttLineasAP = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasAP.TableName = "LineasAP"
                        dsDocumento.Tables.Add(dttLineasAP)
                    Case "APU"
                        'Añadimos la tercera tabla
                        strselect = "SELECT PromocionesEscalado.CodigoDeArticulo as CodigoDeArticulo,PrecioNeto,Descripcion " & strTabla
                        dttLineasAPU = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasAPU.TableName = "LineasAPU"
                        dsDocumento.Tables.Add(dttLineasAPU)
                    Case "AXB", "AxB"
                        'Añadimos la cuarta tabla
                        strselect = "SELECT PromocionesEscalado.CodigoDeArticulo as CodigoDeArticulo,Descripcion,DesdeCantidad,CantidadRegalo " & strTabla
                        dttLineasAxB = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasAxB.TableName = "LineasAxB"
                        dsDocumento.Tables.Add(dttLineasAxB)
                    Case "ADB"
                        'Añadimos la quinta tabla
                        strselect = "SELECT PromocionesEscalado.CodigoDeArticulo as CodigoDeArticulo,Descripcion,DesdeCantidad,CantidadRegalo,PorDto " & strTabla
                        dttLineasADB = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasADB.TableName = "LineasADB"
                        dsDocumento.Tables.Add(dttLineasADB)
                    Case "CD"
                        'Añadimos la sexta tabla
                        strselect = "SELECT PromocionesEscalado.CodigoDeArticulo as CodigoDeArticulo,DesdeCantidad,PorDto,Descripcion " & strTabla
                        dttLineasCD = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasCD.TableName = "LineasCD"
                        dsDocumento.Tables.Add(dttLineasCD)
                    Case "CDD"
                        'Añadimos la séptima tabla
                        strselect = "SELECT PromocionesEscalado.CodigoDeArticulo as CodigoDeArticulo,DesdeCantidad,PorDto,Descripcion " & strTabla
                        dttLineasCDD = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasCDD.TableName = "LineasCDD"
                        dsDocumento.Tables.Add(dttLineasCDD)
                    Case "CP"
                        'Añadimos la octava tabla
                        strselect = "SELECT PromocionesEscalado.CodigoDeArticulo as CodigoDeArticulo,DesdeCantidad,PrecioNeto,Descripcion " & strTabla
                        dttLineasCP = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasCP.TableName = "LineasCP"
                        dsDocumento.Tables.Add(dttLineasCP)
                    Case "CR"
                        'Añadimos la novena tabla
                        strselect = "SELECT PromocionesEscalado.CodigoDeArticulo as CodigoDeArticulo,Descripcion, DesdeCantidad,CodigoDeArticuloRegalo " & strTabla
                        dttLineasCR = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasCR.TableName = "LineasCR"
                        dsDocumento.Tables.Add(dttLineasCR)
                    Case "FAD"
                        'Añadimos la décima tabla
                        strselect = "SELECT PromocionesEscalado.Fabricante as Fabricante,Nombre,PorDto " & strJoin & " INNER JOIN Fabricantes"
                        strselect &= " ON PromocionesEscalado.Fabricante=Fabricantes.Fabricante " & strWhere
                        dttLineasFAD = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasFAD.TableName = "LineasFAD"
                        dsDocumento.Tables.Add(dttLineasFAD)
                    Case "FD"
                        'Añadimos la undécima tabla
                        strselect = "SELECT PromocionesEscalado.Familia as Familia,PorDto,Descripcion " & strJoin & " INNER JOIN FamiliasDeArticulos"
                        strselect &= " ON FamiliasDeArticulos.CodigoDeFamilia=PromocionesEscalado.Familia " & strWhere
                        dttLineasFD = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasFD.TableName = "LineasFD"
                        dsDocumento.Tables.Add(dttLineasFD)
                    Case "ID"
                        ' Amount-based types join no catalogue and list only the threshold with
                        ' its discount or net price; TD lists the discount alone.
                        strselect = "SELECT DesdeImporteVenta,PorDto " & strJoin & strWhere
                        dttLineasID = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasID.TableName = "LineasID"
                        dsDocumento.Tables.Add(dttLineasID)
                    Case "IP"
                        strselect = "SELECT DesdeImporteVenta,PrecioNeto " & strJoin & strWhere
                        dttLineasIP = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasIP.TableName = "LineasIP"
                        dsDocumento.Tables.Add(dttLineasIP)
                    Case "MAD"
                        strselect = "SELECT PromocionesEscalado.Marca as Marca,PorDto,Descripcion " & strJoin & " INNER JOIN Marcas"
                        strselect &= " ON Marcas.Marca=PromocionesEscalado.Marca " & strWhere
                        dttLineasMAD = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasMAD.TableName = "LineasMAD"
                        dsDocumento.Tables.Add(dttLineasMAD)
                    Case "SFD"
                        strselect = "SELECT PromocionesEscalado.SubFamilia as SubFamilia,PorDto,Descripcion " & strJoin & " INNER JOIN SubFamilias"
                        strselect &= " ON SubFamilias.SubFamilia=PromocionesEscalado.SubFamilia " & strWhere
                        dttLineasSFD = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasSFD.TableName = "LineasSFD"
                        dsDocumento.Tables.Add(dttLineasSFD)
                    Case "TD"
                        strselect = "SELECT PorDto " & strJoin & strWhere
                        dttLineasTD = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasTD.TableName = "LineasTD"
                        dsDocumento.Tables.Add(dttLineasTD)
                    Case "TED"
                        strselect = "SELECT PromocionesEscalado.Temporada as Temporada,PorDto,Descripcion " & strJoin & " INNER JOIN Temporadas"
                        strselect &= " ON Temporadas.Temporada=PromocionesEscalado.Temporada " & strWhere
                        dttLineasTED = VGSQL.ExecuteSQL2DT(strselect, False, True)
                        dttLineasTED.TableName = "LineasTED"
                        dsDocumento.Tables.Add(dttLineasTED)
                End Select
            Next

            ' Translation and XML writing work as in the other message printers.
            CynoRex.TPV.Net.Helpers.DAL.Rutinas.Traducir(dsDocumento)
            dsDocumento.WriteXml(Aplicacion.strDirectorioDatos & "Mensaje.xml", XmlWriteMode.WriteSchema)

            If TPV.Net.Parametros.Impresion.Mensajes.blnFormatoTicket Then
                'Sacamos el mensaje en un Formato Ticket		
                Dim odtDocumento As New DocumentoTicket(TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoPromo)
                Dim listTicket As ArrayList

                ' The promotion layout file serves both formats, and saved copies carry a P before
                ' the extension.
                odtDocumento.Generar(dsDocumento)
                listTicket = odtDocumento.ArrayTicket()

                If TPV.Net.Parametros.Impresion.Mensajes.blnGuardarInformesImpresos Then
                    strFichero = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "M" & iMensaje & "_" & TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoImpreso & "P.dti"
                    strFichero = TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                    CintaDeControl.EscribeAFichero(strFichero, listTicket)
                End If
                If TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico.Rows(0).Item("Activo") Then
                    If Not TPV.Net.Parametros.Impresion.Mensajes.blnVistaPreliminar Then
                        'Utilizar la impresora o no
                        odtDocumento.Imprimir(TPV.Net.Parametros.Impresion.Mensajes.intNumeroDeCopias, TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico)
                    Else
                        Dim VisorT As New VisorTicket
                        With VisorT
                            .EsTicket = False
                            .EsPresentacionPreliminar = True
                            .NumeroDeCopias = TPV.Net.Parametros.Impresion.Mensajes.intNumeroDeCopias
                            .Ticket = listTicket
                            .pnbRecuperar.Visible = False
                            .pnbRecuperarNeg.Visible = False
                            .ShowDialog()
                            .Dispose()
                        End With
                    End If
                End If

            Else
                ' Generamos el informe
                Dim odtDocumento As New DocumentoInforme(TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoPromo, DocumentoInforme.DataSourceType.DataSet, TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico)
                odtDocumento.ActivarFormulasInforme()
                odtDocumento.Generar(dsDocumento)
                If TPV.Net.Parametros.Impresion.Mensajes.blnGuardarInformesImpresos Then
                    strFichero = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "M" & iMensaje & "_" & TPV.Net.Parametros.Impresion.Mensajes.strFicheroDocumentoImpreso & "P.rpt"
                    strFichero = TPV.Net.Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                    odtDocumento.ExportToRPT(strFichero)
                End If
                If TPV.Net.Parametros.Impresion.Mensajes.dttTPVPeriferico.Rows(0).Item("Activo") Then
                    If Not TPV.Net.Parametros.Impresion.Mensajes.blnVistaPreliminar Then
                        'Utilizar la impresora o no
                        odtDocumento.Imprimir(TPV.Net.Parametros.Impresion.Mensajes.intNumeroDeCopias)
                    Else
                        Dim VisorI As New VisorInforme
                        With VisorI
                            .Documento = odtDocumento
                            If TPV.Net.Parametros.Impresion.Mensajes.blnVistaPreliminar Then
                                .ShowDialog()
                            End If
                            .Dispose()
                        End With
                    End If
                End If
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ' Errors from any query, table add or print step end up here with the cursor restored.
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
