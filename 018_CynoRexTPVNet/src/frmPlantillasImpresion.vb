' Fills one drop-down with translated document captions and, each time the caption changes, fills
' a second one with that document's template names taken from Parametros.Impresion. Accepting, by
' button or by key, goes through ProcesaTecla. It rebuilds the list with the chosen template
' first, stores it with TPVParametrosAlternativosGuarda, replaces the in-memory array and sets the
' one file name that document now uses. The same captions are built as text in three places
' (CargarDocumentos, CargarPlantillas and ProcesaTecla), and the lookup and the save work only
' while all three build them the same way. Exiting writes nothing and leaves Parametros as it was.
Imports System.Drawing.Printing

''' <summary>
''' Lets the user choose, for each printed document type, which of its known templates is the
''' default. The choice is saved as a reordered list with the default first. It is also applied at
''' once to the in-memory Parametros.Impresion values, with the file name as the start loads it.
''' </summary>
Public Class frmPlantillasImpresion

    ''' <summary>
    ''' Every key pressed on the form is passed to ProcesaTecla. e.Handled becomes True only for the
    ''' configured exit and accept keys, so any other key keeps its normal effect on the focused
    ''' control.
    ''' </summary>
    Private Sub frmPlantillasImpresion_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' The returned flag is what stops the recognised keys from also reaching the control; a
        ' key ProcesaTecla doesn't know returns False here.
        e.Handled = Me.ProcesaTecla(sender, e.KeyData)
    End Sub

    ''' <summary>
    ''' The texts are set before the document list is filled. The list's captions are built by
    ''' CadenaTraducida as well, and CargarPlantillas and ProcesaTecla later compare the shown
    ''' caption against those same strings.
    ''' </summary>
    Private Sub frmPlantillasImpresion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            ' The window title comes from the translation entry keyed by the form's own Name, so
            ' renaming the form changes which entry is read.
            Me.Text = CadenaTraducida(Me.Name, "FormText", False)
            Me.BtSalir.Text = Parametros.Navegacion.strSalir
            Me.BtAceptar.Text = Parametros.Navegacion.strAceptar

            ' Button images are assigned only when the main-screen setting asks for them. When it
            ' is off, this method assigns no image.
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                Me.BtSalir.ImageButton = resImagenes.GetResource("General.Salir.png")
                Me.BtAceptar.ImageButton = resImagenes.GetResource("General.Aceptar.png")
            End If

            ' The document label reuses the same translation entry that CargarDocumentos and the
            ' other methods use for the labels-with-documents caption suffix.
            Me.lbDocumento.Text = CadenaTraducida("Diseño", "Documentos", False)
            ' The template label is put together from three translated words, with the second and
            ' third lowercased and joined by single spaces, rather than read as one entry.
            Me.lbPlantilla.Text = CadenaTraducida("Generico", "Tipo", False) & " " & CadenaTraducida("Generico", "De", False).ToLower & " " & CadenaTraducida("Diseño", "Documentos", False).ToLower

        End With

        ' CargarDocumentos only fills the items and sets no current text itself. cbPlantilla is
        ' filled later, when a caption is chosen and TextChanged runs CargarPlantillas.
        CargarDocumentos()

    End Sub

    ''' <summary>
    ''' The button passes the configured exit key, so clicking it and pressing that key follow
    ''' exactly the same path through ProcesaTecla.
    ''' </summary>
    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub

    ''' <summary>
    ''' The button passes the configured accept key, so clicking it saves in the same way as
    ''' pressing the key does.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        Me.ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub

    ''' <summary>
    ''' Runs on every change of the caption text. CargarPlantillas clears cbPlantilla before
    ''' refilling it, so templates of the previous document never stay mixed into the new list.
    ''' </summary>
    Private Sub cbDocumentos_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbDocumentos.TextChanged
        CargarPlantillas()
    End Sub


#Region "Procedimientos Subs"

    ''' <summary>
    ''' Only the caption text matters, not its position: CargarPlantillas and ProcesaTecla both
    ''' match on cbDocumentos.Text. Each caption here must be built exactly as in the matching Case
    ''' of those two methods, with the same translation keys, the same single spaces and the same
    ''' ToLower on every part after the first. A new document type needs an entry here and a Case in
    ''' both methods.
    ''' </summary>
    Private Sub CargarDocumentos()

        Dim i As Integer
        ' Clearing first means a second call replaces the captions instead of adding them again.
        cbDocumentos.Properties.Items.Clear()

        ' The valued and unvalued variants share the first word and differ only in the lowercased
        ' second word. That gives two entries, each with its own template array in the
        ' AlbaranCliente group.
        cbDocumentos.Properties.Items.Add(CadenaTraducida("frmMovimientoDeFondos", "FormText_AlbaranCliente", False) & " " & CadenaTraducida("Generico", "Valorado", False).ToLower)
        cbDocumentos.Properties.Items.Add(CadenaTraducida("frmMovimientoDeFondos", "FormText_AlbaranCliente", False) & " " & CadenaTraducida("Generico", "SinValorar", False).ToLower)
        ' Same pattern for transfer notes, backed by the two arrays of the AlbaranTraspaso group.
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "AlbaranTraspaso", False) & " " & CadenaTraducida("Generico", "Valorado", False).ToLower)
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "AlbaranTraspaso", False) & " " & CadenaTraducida("Generico", "SinValorar", False).ToLower)

        ' The declaration and the exit of the cash count are separate entries, backed by two
        ' arrays of the ArqueoDeCaja group.
        cbDocumentos.Properties.Items.Add(CadenaTraducida("frmArqueoOCierreDeCaja", "FormText_Declaracion", False))
        cbDocumentos.Properties.Items.Add(CadenaTraducida("frmArqueoOCierreDeCaja", "FormText_Salida", False))
        cbDocumentos.Properties.Items.Add(CadenaTraducida("frmMovimientoDeFondos", "FormText_Cobro", False))

        ' A caption may come from an action's or another screen's translation entry. What counts
        ' is that the same key pair is used in the matching Case further down.
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Accion", "OcultoAvisoCocina", False))

        cbDocumentos.Properties.Items.Add(CadenaTraducida("frmSeleccionVendedor", "ControlHorario_FormText", False))

        ' Detail and summary of the cash journal share their first part and differ only in the
        ' lowercased suffix.
        cbDocumentos.Properties.Items.Add(CadenaTraducida("frmConsultaDiarioDeCaja", "FormText", False) & " " & CadenaTraducida("Generico", "pnbDetalle", False).ToLower)
        cbDocumentos.Properties.Items.Add(CadenaTraducida("frmConsultaDiarioDeCaja", "FormText", False) & " " & CadenaTraducida("Generico", "pnbResumen", False).ToLower)

        ' The plain labels caption and the one with the documents suffix are separate entries. The
        ' second starts with the first, but Select Case compares whole strings, so neither one
        ' matches the other's Case.
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "Etiquetas", False))
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "Etiquetas", False) & " " & CadenaTraducida("Diseño", "Documentos", False).ToLower)
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "Factura", False))
        cbDocumentos.Properties.Items.Add(CadenaTraducida("frmInicioDiaTurno", "FormText", False))
        ' Three message variants: the plain one and two with a lowercased suffix, each with its
        ' own array in the Mensajes group.
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "Mensaje", False))
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "Mensaje", False) & " " & CadenaTraducida("frmArticulos", "lblPromocion", False).ToLower)
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "Mensaje", False) & " " & CadenaTraducida("Generico", "Tarifa", False).ToLower)

        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "Menu", False))
        cbDocumentos.Properties.Items.Add(CadenaTraducida("frmMovimientoDeFondos", "FormText_Pago", False))
        ' The detailed order caption is this caption plus one more lowercased word. Because
        ' matching is on the whole string, the two map to PedidoCliente and PedidoClienteDetalle
        ' separately.
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "Pedido", False) & " " & CadenaTraducida("frmSeleccionClientes", "Busqueda_lblCodigoDeClienteBusqueda", False).ToLower)
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "Pedido", False) & " " & CadenaTraducida("frmSeleccionClientes", "Busqueda_lblCodigoDeClienteBusqueda", False).ToLower & " " & CadenaTraducida("Generico", "pnbDetalle", False).ToLower)
        cbDocumentos.Properties.Items.Add(CadenaTraducida("frmMovimientoDeFondos", "FormText_SalidaDeFondos", False))
        ' The plain ticket and the following action-keyed caption both belong to the Ticket group
        ' but use different arrays.
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "Ticket", False))
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Accion", "OcultoImprimirTicketSV", False))
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "Vales", False))
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "VentasPorArticulo", False))
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "Existencias", False))
        cbDocumentos.Properties.Items.Add(CadenaTraducida("Generico", "Inventario", False))
        cbDocumentos.Properties.Items.Add(CadenaTraducida("frmPresupuestos", "Presupuesto", False))

    End Sub

    ''' <summary>
    ''' Finds the Parametros.Impresion array that belongs to the shown caption and copies its
    ''' entries into cbPlantilla, index 0 first. ProcesaTecla stores each array with the chosen
    ''' template first, so the first entry here is the current default for that document.
    ''' </summary>
    Private Sub CargarPlantillas()
        Dim i As Integer

        ' Cleared before the lookup, so a caption that matches no Case leaves the list empty
        ' instead of showing the previous document's templates.
        cbPlantilla.Properties.Items.Clear()

        ' Each Case expression is evaluated when this runs, calling CadenaTraducida again, so the
        ' comparison uses the same current translations as the captions in CargarDocumentos. The
        ' first Case equal to the text is taken.
        Select Case cbDocumentos.Text
            Case CadenaTraducida("frmMovimientoDeFondos", "FormText_AlbaranCliente", False) & " " & CadenaTraducida("Generico", "Valorado", False).ToLower
                ' Entries are added in array order. The array comes from Split in ProcesaTecla, so
                ' its order is chosen template first, then the others in their earlier order.
                For i = 0 To Parametros.Impresion.AlbaranCliente.strListadoDocumentoValorado.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.AlbaranCliente.strListadoDocumentoValorado(i))
                Next i
            Case CadenaTraducida("frmMovimientoDeFondos", "FormText_AlbaranCliente", False) & " " & CadenaTraducida("Generico", "SinValorar", False).ToLower
                For i = 0 To Parametros.Impresion.AlbaranCliente.strListadoDocumentoNoValorado.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.AlbaranCliente.strListadoDocumentoNoValorado(i))
                Next i
            Case CadenaTraducida("Generico", "AlbaranTraspaso", False) & " " & CadenaTraducida("Generico", "Valorado", False).ToLower
                For i = 0 To Parametros.Impresion.AlbaranTraspaso.strListadoDocumentoValorado.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.AlbaranTraspaso.strListadoDocumentoValorado(i))
                Next i
            Case CadenaTraducida("Generico", "AlbaranTraspaso", False) & " " & CadenaTraducida("Generico", "SinValorar", False).ToLower
                For i = 0 To Parametros.Impresion.AlbaranTraspaso.strListadoDocumentoNoValorado.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.AlbaranTraspaso.strListadoDocumentoNoValorado(i))
                Next i
            ' Declaration and exit read different arrays of the same ArqueoDeCaja group;
            ' ProcesaTecla stores them under different keys too.
            Case CadenaTraducida("frmArqueoOCierreDeCaja", "FormText_Declaracion", False)
                For i = 0 To Parametros.Impresion.ArqueoDeCaja.strListadoDocumentoDeclaracion.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.ArqueoDeCaja.strListadoDocumentoDeclaracion(i))
                Next i
            Case CadenaTraducida("frmArqueoOCierreDeCaja", "FormText_Salida", False)
                For i = 0 To Parametros.Impresion.ArqueoDeCaja.strListadoDocumentoSalida.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.ArqueoDeCaja.strListadoDocumentoSalida(i))
                Next i
            Case CadenaTraducida("frmMovimientoDeFondos", "FormText_Cobro", False)
                For i = 0 To Parametros.Impresion.Cobros.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Cobros.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("Accion", "OcultoAvisoCocina", False)
                For i = 0 To Parametros.Impresion.Cocina.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Cocina.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("frmSeleccionVendedor", "ControlHorario_FormText", False)
                For i = 0 To Parametros.Impresion.ControlHorario.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.ControlHorario.strListadoDocumento(i))
                Next i
            ' The detail caption reads strListadoDocumentoDetalle, and the summary caption below
            ' it reads strListadoDocumentoResumen.
            Case CadenaTraducida("frmConsultaDiarioDeCaja", "FormText", False) & " " & CadenaTraducida("Generico", "pnbDetalle", False).ToLower
                For i = 0 To Parametros.Impresion.DiarioDeCaja.strListadoDocumentoDetalle.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.DiarioDeCaja.strListadoDocumentoDetalle(i))
                Next i
            Case CadenaTraducida("frmConsultaDiarioDeCaja", "FormText", False) & " " & CadenaTraducida("Generico", "pnbResumen", False).ToLower
                For i = 0 To Parametros.Impresion.DiarioDeCaja.strListadoDocumentoResumen.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.DiarioDeCaja.strListadoDocumentoResumen(i))
                Next i
            Case CadenaTraducida("Generico", "Etiquetas", False)
                For i = 0 To Parametros.Impresion.Etiquetas.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Etiquetas.strListadoDocumento(i))
                Next i
            ' The labels-with-documents caption reads strListadoDocumentoDespuesDoc, not the plain
            ' labels array above it.
            Case CadenaTraducida("Generico", "Etiquetas", False) & " " & CadenaTraducida("Diseño", "Documentos", False).ToLower
                For i = 0 To Parametros.Impresion.Etiquetas.strListadoDocumentoDespuesDoc.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Etiquetas.strListadoDocumentoDespuesDoc(i))
                Next i
            Case CadenaTraducida("Generico", "Factura", False)
                For i = 0 To Parametros.Impresion.Factura.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Factura.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("frmInicioDiaTurno", "FormText", False)
                For i = 0 To Parametros.Impresion.InicioDeDia.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.InicioDeDia.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("Generico", "Mensaje", False)
                For i = 0 To Parametros.Impresion.Mensajes.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Mensajes.strListadoDocumento(i))
                Next i
            ' The promotion and price-list message captions each read their own array of the
            ' Mensajes group.
            Case CadenaTraducida("Generico", "Mensaje", False) & " " & CadenaTraducida("frmArticulos", "lblPromocion", False).ToLower
                For i = 0 To Parametros.Impresion.Mensajes.strListadoDocumentoPromo.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Mensajes.strListadoDocumentoPromo(i))
                Next i
            Case CadenaTraducida("Generico", "Mensaje", False) & " " & CadenaTraducida("Generico", "Tarifa", False).ToLower
                For i = 0 To Parametros.Impresion.Mensajes.strListadoDocumentoTarifa.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Mensajes.strListadoDocumentoTarifa(i))
                Next i
            Case CadenaTraducida("Generico", "Menu", False)
                For i = 0 To Parametros.Impresion.Menu.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Menu.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("frmMovimientoDeFondos", "FormText_Pago", False)
                For i = 0 To Parametros.Impresion.Pagos.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Pagos.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("Generico", "Pedido", False) & " " & CadenaTraducida("frmSeleccionClientes", "Busqueda_lblCodigoDeClienteBusqueda", False).ToLower
                For i = 0 To Parametros.Impresion.PedidoCliente.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.PedidoCliente.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("Generico", "Pedido", False) & " " & CadenaTraducida("frmSeleccionClientes", "Busqueda_lblCodigoDeClienteBusqueda", False).ToLower & " " & CadenaTraducida("Generico", "pnbDetalle", False).ToLower
                ' The detailed order reads the PedidoClienteDetalle group, not a second array
                ' inside PedidoCliente.
                For i = 0 To Parametros.Impresion.PedidoClienteDetalle.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.PedidoClienteDetalle.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("frmMovimientoDeFondos", "FormText_SalidaDeFondos", False)
                For i = 0 To Parametros.Impresion.SalidaDeFondos.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.SalidaDeFondos.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("Generico", "Ticket", False)
                For i = 0 To Parametros.Impresion.Ticket.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Ticket.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("Accion", "OcultoImprimirTicketSV", False)
                ' The action-keyed caption reads strListadoDocumentoRegalo, a second array in the
                ' Ticket group beside strListadoDocumento.
                For i = 0 To Parametros.Impresion.Ticket.strListadoDocumentoRegalo.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Ticket.strListadoDocumentoRegalo(i))
                Next i
            Case CadenaTraducida("Generico", "Vales", False)
                For i = 0 To Parametros.Impresion.Vale.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Vale.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("Generico", "VentasPorArticulo", False)
                For i = 0 To Parametros.Impresion.VentasPorArticulo.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.VentasPorArticulo.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("Generico", "Existencias", False)
                For i = 0 To Parametros.Impresion.Existencias.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Existencias.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("Generico", "Inventario", False)
                For i = 0 To Parametros.Impresion.Inventario.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Inventario.strListadoDocumento(i))
                Next i
            Case CadenaTraducida("frmPresupuestos", "Presupuesto", False)
                For i = 0 To Parametros.Impresion.Presupuesto.strListadoDocumento.Length - 1
                    cbPlantilla.Properties.Items.Add(Parametros.Impresion.Presupuesto.strListadoDocumento(i))
                Next i
        End Select

        ' Shows index 0, the stored default, as the current choice. Example: stored
        ' "B.repx;A.repx;C.repx" opens with B.repx shown, because the last accept put B first.
        cbPlantilla.Text = cbPlantilla.Properties.Items(0)

    End Sub

    ''' <summary>
    ''' The single handler for exit and accept, used by both buttons and by KeyDown. It returns
    ''' whether the key was one of the two configured keys.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As System.Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        ' Starts as True; only Case Else turns it off, so both recognised keys report handled
        ' whatever their branch did.
        Dim fProcesado As Boolean = True
        Dim i As Integer
        Dim strNumerosDeSerie As String
        Dim strFichero As String
        Select Case Key

            ' Exit only sets the dialog result. Nothing is stored, and the Parametros arrays and
            ' file names stay as they were.
            Case Parametros.Navegacion.keySalir
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            ' Accept builds the new list order and the file name, then stores and applies them for
            ' the document shown in cbDocumentos.
            Case Parametros.Navegacion.keyAceptar
                strNumerosDeSerie = ""

                ' The shown template text becomes the first entry of the list, which is the
                ' position CargarPlantillas later presents as the default.
                strNumerosDeSerie = cbPlantilla.Text

                ' Appends every other item after the chosen one, keeping their order. Example:
                ' items A, B, C with B chosen (index 1) give "B;A;C"; choosing A keeps "A;B;C".
                ' When SelectedIndex is -1, no item is skipped, so the shown text is followed by
                ' all items.
                For i = 0 To cbPlantilla.Properties.Items.Count - 1
                    If i <> cbPlantilla.SelectedIndex Then
                        ' ";" is the separator that Split uses further down, so a template name
                        ' must not contain ";" or it would come back as two entries.
                        strNumerosDeSerie = strNumerosDeSerie & ";" & cbPlantilla.Properties.Items(i)
                    End If
                Next i

                ' The file name starts from the chosen template text; the list built above keeps
                ' the name without the suffix.
                strFichero = cbPlantilla.Text
                ' The suffix goes in front of the first dot of the template name. With "Ticket.repx"
                ' and a suffix "_2" the result is "Ticket_2.repx"; with "a.b.repx" it is
                ' "a_2.b.repx". A name without a dot, or none chosen, is kept as is, as the start does.
                If InStr(strFichero, ".") > 0 Then
                    strFichero = Mid(strFichero, 1, InStr(strFichero, ".") - 1) & Parametros.General.Configuracion.strSufijoDoc & Mid(strFichero, InStr(strFichero, "."))
                End If
                ' The name is kept as the parameters load it at start (the layouts beside the
                ' program; the kitchen notice's and the labels' readers add Informes themselves).

                Select Case cbDocumentos.Text
                    ' The Cases must match those in CargarPlantillas one for one. Each one saves
                    ' the list, replaces the array the list was loaded from and sets that
                    ' document's current file.
                    Case CadenaTraducida("frmMovimientoDeFondos", "FormText_AlbaranCliente", False) & " " & CadenaTraducida("Generico", "Valorado", False).ToLower
                        ' Stores the whole ordered list, not only the chosen file, under section
                        ' Impresion with the document's group and key. The same three steps repeat
                        ' in every Case below.
                        TPVParametrosAlternativosGuarda("Impresion", "AlbaranCliente", "FicheroDocumentoValorado", strNumerosDeSerie)
                        ' Split rebuilds the array from the saved string, so the in-memory list
                        ' matches what was stored. The next visit to this document lists the
                        ' chosen template first.
                        Parametros.Impresion.AlbaranCliente.strListadoDocumentoValorado = Split(strNumerosDeSerie, ";")
                        ' strFichero is the file this document uses from now on. It is the chosen
                        ' template name with the configured suffix put in before its first dot.
                        Parametros.Impresion.AlbaranCliente.strFicheroDocumentoValorado = strFichero

                    Case CadenaTraducida("frmMovimientoDeFondos", "FormText_AlbaranCliente", False) & " " & CadenaTraducida("Generico", "SinValorar", False).ToLower
                        TPVParametrosAlternativosGuarda("Impresion", "AlbaranCliente", "FicheroDocumentoNoValorado", strNumerosDeSerie)
                        Parametros.Impresion.AlbaranCliente.strListadoDocumentoNoValorado = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.AlbaranCliente.strFicheroDocumentoNoValorado = strFichero

                    Case CadenaTraducida("Generico", "AlbaranTraspaso", False) & " " & CadenaTraducida("Generico", "Valorado", False).ToLower
                        TPVParametrosAlternativosGuarda("Impresion", "AlbaranTraspaso", "FicheroDocumentoValorado", strNumerosDeSerie)
                        Parametros.Impresion.AlbaranTraspaso.strListadoDocumentoValorado = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.AlbaranTraspaso.strFicheroDocumentoValorado = strFichero

                    Case CadenaTraducida("Generico", "AlbaranTraspaso", False) & " " & CadenaTraducida("Generico", "SinValorar", False).ToLower
                        TPVParametrosAlternativosGuarda("Impresion", "AlbaranTraspaso", "FicheroDocumentoNoValorado", strNumerosDeSerie)
                        Parametros.Impresion.AlbaranTraspaso.strListadoDocumentoNoValorado = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.AlbaranTraspaso.strFicheroDocumentoNoValorado = strFichero

                    ' The declaration's list is stored under FicheroDocumentoDeclaracion, while
                    ' the exit below uses FicheroDocumentoSalida in the same group.
                    Case CadenaTraducida("frmArqueoOCierreDeCaja", "FormText_Declaracion", False)
                        TPVParametrosAlternativosGuarda("Impresion", "ArqueoDeCaja", "FicheroDocumentoDeclaracion", strNumerosDeSerie)
                        Parametros.Impresion.ArqueoDeCaja.strListadoDocumentoDeclaracion = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.ArqueoDeCaja.strFicheroDocumentoDeclaracion = strFichero

                    Case CadenaTraducida("frmArqueoOCierreDeCaja", "FormText_Salida", False)
                        TPVParametrosAlternativosGuarda("Impresion", "ArqueoDeCaja", "FicheroDocumentoSalida", strNumerosDeSerie)
                        Parametros.Impresion.ArqueoDeCaja.strListadoDocumentoSalida = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.ArqueoDeCaja.strFicheroDocumentoSalida = strFichero

                    Case CadenaTraducida("frmMovimientoDeFondos", "FormText_Cobro", False)
                        TPVParametrosAlternativosGuarda("Impresion", "Cobros", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.Cobros.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Cobros.strFicheroDocumento = strFichero

                    ' Stored under the Cocina group; the file goes to Cocina.strFicheroDocumento
                    ' as it is, with no folder added here.
                    Case CadenaTraducida("Accion", "OcultoAvisoCocina", False)
                        TPVParametrosAlternativosGuarda("Impresion", "Cocina", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.Cocina.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Cocina.strFicheroDocumento = strFichero

                    Case CadenaTraducida("frmSeleccionVendedor", "ControlHorario_FormText", False)
                        TPVParametrosAlternativosGuarda("Impresion", "ControlHorario", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.ControlHorario.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.ControlHorario.strFicheroDocumento = strFichero

                    Case CadenaTraducida("frmConsultaDiarioDeCaja", "FormText", False) & " " & CadenaTraducida("Generico", "pnbDetalle", False).ToLower
                        TPVParametrosAlternativosGuarda("Impresion", "DiarioDeCaja", "FicheroDocumentoDetalle", strNumerosDeSerie)
                        Parametros.Impresion.DiarioDeCaja.strListadoDocumentoDetalle = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.DiarioDeCaja.strFicheroDocumentoDetalle = strFichero

                    Case CadenaTraducida("frmConsultaDiarioDeCaja", "FormText", False) & " " & CadenaTraducida("Generico", "pnbResumen", False).ToLower
                        TPVParametrosAlternativosGuarda("Impresion", "DiarioDeCaja", "FicheroDocumentoResumen", strNumerosDeSerie)
                        Parametros.Impresion.DiarioDeCaja.strListadoDocumentoResumen = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.DiarioDeCaja.strFicheroDocumentoResumen = strFichero

                    Case CadenaTraducida("Generico", "Etiquetas", False)
                        TPVParametrosAlternativosGuarda("Impresion", "Etiquetas", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.Etiquetas.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Etiquetas.strFicheroDocumento = strFichero

                    ' The stored key spells out FicheroDocumentoDespuesDocumentos, while the
                    ' Parametros fields shorten it to DespuesDoc. Keep the key as written when
                    ' editing.
                    Case CadenaTraducida("Generico", "Etiquetas", False) & " " & CadenaTraducida("Diseño", "Documentos", False).ToLower
                        TPVParametrosAlternativosGuarda("Impresion", "Etiquetas", "FicheroDocumentoDespuesDocumentos", strNumerosDeSerie)
                        Parametros.Impresion.Etiquetas.strListadoDocumentoDespuesDoc = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Etiquetas.strFicheroDocumentoDespuesDoc = strFichero

                    Case CadenaTraducida("Generico", "Factura", False)
                        TPVParametrosAlternativosGuarda("Impresion", "Factura", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.Factura.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Factura.strFicheroDocumento = strFichero

                    Case CadenaTraducida("frmInicioDiaTurno", "FormText", False)
                        TPVParametrosAlternativosGuarda("Impresion", "InicioDeDia", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.InicioDeDia.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.InicioDeDia.strFicheroDocumento = strFichero

                    Case CadenaTraducida("Generico", "Mensaje", False)
                        TPVParametrosAlternativosGuarda("Impresion", "Mensajes", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.Mensajes.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Mensajes.strFicheroDocumento = strFichero

                    Case CadenaTraducida("Generico", "Mensaje", False) & " " & CadenaTraducida("frmArticulos", "lblPromocion", False).ToLower
                        TPVParametrosAlternativosGuarda("Impresion", "Mensajes", "FicheroDocumentoPromo", strNumerosDeSerie)
                        Parametros.Impresion.Mensajes.strListadoDocumentoPromo = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Mensajes.strFicheroDocumentoPromo = strFichero

                    Case CadenaTraducida("Generico", "Mensaje", False) & " " & CadenaTraducida("Generico", "Tarifa", False).ToLower
                        TPVParametrosAlternativosGuarda("Impresion", "Mensajes", "FicheroDocumentoTarifa", strNumerosDeSerie)
                        Parametros.Impresion.Mensajes.strListadoDocumentoTarifa = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Mensajes.strFicheroDocumentoTarifa = strFichero

                    Case CadenaTraducida("Generico", "Menu", False)
                        TPVParametrosAlternativosGuarda("Impresion", "Menu", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.Menu.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Menu.strFicheroDocumento = strFichero

                    Case CadenaTraducida("frmMovimientoDeFondos", "FormText_Pago", False)
                        TPVParametrosAlternativosGuarda("Impresion", "Pagos", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.Pagos.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Pagos.strFicheroDocumento = strFichero

                    ' This list is stored under key FicheroDocumentoValorado of the PedidoCliente
                    ' group, while the Parametros fields are strListadoDocumento and
                    ' strFicheroDocumento. The detailed order below uses FicheroDocumento in its
                    ' own group.
                    Case CadenaTraducida("Generico", "Pedido", False) & " " & CadenaTraducida("frmSeleccionClientes", "Busqueda_lblCodigoDeClienteBusqueda", False).ToLower
                        TPVParametrosAlternativosGuarda("Impresion", "PedidoCliente", "FicheroDocumentoValorado", strNumerosDeSerie)
                        Parametros.Impresion.PedidoCliente.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.PedidoCliente.strFicheroDocumento = strFichero

                    Case CadenaTraducida("Generico", "Pedido", False) & " " & CadenaTraducida("frmSeleccionClientes", "Busqueda_lblCodigoDeClienteBusqueda", False).ToLower & " " & CadenaTraducida("Generico", "pnbDetalle", False).ToLower
                        TPVParametrosAlternativosGuarda("Impresion", "PedidoClienteDetalle", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.PedidoClienteDetalle.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.PedidoClienteDetalle.strFicheroDocumento = strFichero

                    Case CadenaTraducida("frmMovimientoDeFondos", "FormText_SalidaDeFondos", False)
                        TPVParametrosAlternativosGuarda("Impresion", "SalidaDeFondos", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.SalidaDeFondos.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.SalidaDeFondos.strFicheroDocumento = strFichero

                    Case CadenaTraducida("Generico", "Ticket", False)
                        TPVParametrosAlternativosGuarda("Impresion", "Ticket", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.Ticket.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Ticket.strFicheroDocumento = strFichero

                    ' One setting with three names: key FicheroDocumentoSV in the Ticket group,
                    ' array strListadoDocumentoRegalo and file strFicheroDocumentoSV.
                    Case CadenaTraducida("Accion", "OcultoImprimirTicketSV", False)
                        TPVParametrosAlternativosGuarda("Impresion", "Ticket", "FicheroDocumentoSV", strNumerosDeSerie)
                        Parametros.Impresion.Ticket.strListadoDocumentoRegalo = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Ticket.strFicheroDocumentoSV = strFichero

                    Case CadenaTraducida("Generico", "Vales", False)
                        TPVParametrosAlternativosGuarda("Impresion", "Vale", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.Vale.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Vale.strFicheroDocumento = strFichero

                    ' The group is written VentasXArticulo here, while the Parametros member is
                    ' VentasPorArticulo. The stored key and the field name need not match.
                    Case CadenaTraducida("Generico", "VentasPorArticulo", False)
                        TPVParametrosAlternativosGuarda("Impresion", "VentasXArticulo", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.VentasPorArticulo.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.VentasPorArticulo.strFicheroDocumento = strFichero

                    Case CadenaTraducida("Generico", "Existencias", False)
                        TPVParametrosAlternativosGuarda("Impresion", "Existencias", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.Existencias.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Existencias.strFicheroDocumento = strFichero

                    Case CadenaTraducida("Generico", "Inventario", False)
                        TPVParametrosAlternativosGuarda("Impresion", "Inventario", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.Inventario.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Inventario.strFicheroDocumento = strFichero

                    ' The group name Presupuesto matches the Parametros member, but the caption
                    ' comes from the frmPresupuestos translation entry.
                    Case CadenaTraducida("frmPresupuestos", "Presupuesto", False)
                        TPVParametrosAlternativosGuarda("Impresion", "Presupuesto", "FicheroDocumento", strNumerosDeSerie)
                        Parametros.Impresion.Presupuesto.strListadoDocumento = Split(strNumerosDeSerie, ";")
                        Parametros.Impresion.Presupuesto.strFicheroDocumento = strFichero

                End Select

                ' OK is set only after storing and updating, so a caller that sees OK finds the
                ' new order and file already in Parametros. A caption that matches no Case still
                ' ends here with OK and nothing saved.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            ' Any other key reports unprocessed, so KeyDown leaves e.Handled False for it.
            Case Else
                fProcesado = False
        End Select
        ' True for exit and accept, False for every other key, whichever path the call came from.
        Return fProcesado
    End Function

#End Region

End Class
