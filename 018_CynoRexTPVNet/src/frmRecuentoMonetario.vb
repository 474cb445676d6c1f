' Shows a full-screen dialog for counting cash by denomination for one payment method. The caller
' sets FormaDePago and may pass a table of denominations through Desglose, then reads Total and
' the updated Desglose after OK. On load, CargaGrid fills the grid's working table, dttDesglose,
' either from dttMonedas rows for that payment method or from the DesgloseMonetario database
' table. When it uses the database, it also adds zeroed rows to dttMonedas. Editing Cantidad
' recomputes Importe, and F12 or Aceptar copies the counts back into dttMonedas and stores the
' grid's Importe sum in Total.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports CynoRex.TPV.Net.Parametros
Imports TelviZa.Win.Controls
Imports DevExpress.XtraGrid.Views.Grid


Public Class frmRecuentoMonetario

#Region "Declaraciones"

    ''' <summary>
    ''' ProcesaTecla handles these keys, and the two buttons pass the same constants, so keyboard
    ''' and mouse take one path.
    ''' </summary>
    Private Const TeclaAceptar As Keys = Keys.F12
    Private Const TeclaCancelar As Keys = Keys.Escape
    ''' <summary>
    ''' Shared with the caller through Desglose; ProcesaTecla's Rows.Find needs a primary key on FP
    ''' and Base, which CargaGrid sets only when it creates this table itself.
    ''' </summary>
    Private dttMonedas As DataTable
    ''' <summary>
    ''' Working copy bound to the grid; its counts reach dttMonedas only on accept, so Cancel leaves
    ''' earlier quantities in dttMonedas unchanged.
    ''' </summary>
    Private dttDesglose As New DataTable
    Private strFP As String
    ''' <summary>
    ''' Set True at the end of Load so that only the first OnActivated opens the cell editor.
    ''' </summary>
    Private blnCargando As Boolean = False
#End Region

#Region "Propiedades"

    Public Property FormaDePago() As String
        Get
            FormaDePago = strFP
        End Get
        Set(ByVal value As String)
            strFP = value
        End Set
    End Property

    ''' <summary>
    ''' ProcesaTecla sets this on accept from the grid's Importe summary.
    ''' </summary>
    Public Property Total() As Double
        Get
            Total = dTotal
        End Get
        Set(ByVal value As Double)
            dTotal = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the same table object held in dttMonedas, so a caller can pass it back in to reopen
    ''' the dialog with the previous counts.
    ''' </summary>
    Public Property Desglose() As DataTable
        Get
            Desglose = dttMonedas
        End Get
        Set(ByVal value As DataTable)
            dttMonedas = value
        End Set
    End Property

#End Region

#Region "Eventos Formulario"

    Private Sub frmRecuentoMonetario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' ProcesaTecla returns False for keys it does not handle, so those keys keep their normal
        ' behaviour.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private dTotal As Double
    Private Sub frmRecuentoMonetario_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Fills the screen the form is on; PosicionaControles sizes the buttons and grid from this
        ' Width and Height.
        Width = System.Windows.Forms.Screen.GetBounds(Me).Width
        Height = System.Windows.Forms.Screen.GetBounds(Me).Height
        Top = 0
        Left = 0

        'Título
        Text = CadenaTraducida("frmArqueoOCierreDeCaja", "pnbMonedas", False) & " " & _
                                                                   VGSQL.ExecuteSQLScalar _
                                                                   ("SELECT DocumentoDePago FROM FormasDePago WHERE FormaDePago='" _
                                                                    & Replace(FormaDePago, "'", "''") & "'", True).ToUpper

        ' Order matters: PreparaLayout sets the Sum summary, PosicionaControles needs the final
        ' size, and CargaGrid binds the data before the lines below read columns and row 0.
        PreparaLayout()
        PosicionaControles()
        CargaGrid()

        'La suma de importe la ponemos a la izquierda, para que no pueda desplazarse al
        'ponerlo sin editar en una Grid
        GridView.Columns("Importe").SummaryItem.DisplayFormat = "{0:n2} " & GridView.GetRowCellValue(GridView.FocusedRowHandle, "Divisa")

        'Posicionamos la columna Cantidad y hacemos que esté en edición
        GridView.FocusedRowHandle = 0
        GridView.FocusedColumn = GridView.Columns("Cantidad")
        Grid.Focus()

        ' Fitting runs after binding so the width reflects the loaded denominations.
        GridView.Columns("UnidadM").BestFit()
        blnCargando = True

    End Sub

    ''' <summary>
    ''' The editor on Cantidad is opened here, on first activation, rather than in Load.
    ''' </summary>
    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        If blnCargando Then
            TelviZa.Win.Helpers.Grid.ShowAndSelectEditor(GridView)
            blnCargando = False
        End If
    End Sub

    ''' <summary>
    ''' e.RowHandle indexes dttDesglose directly, so this assumes grid rows stay in table order.
    ''' Example: typing 3 on a row with Base 0.5 and DecimalesImporte 2 gives Importe 1.5. Val turns
    ''' non-numeric text into 0, and any exception is swallowed, leaving the row's old values.
    ''' </summary>
    Private Sub GridView_CellValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles _
                                                                        GridView.CellValueChanging
        Try
            dttDesglose.Rows(e.RowHandle)("Importe") = _
                Math.Round(Val(e.Value) * GridView.GetRowCellValue(e.RowHandle, "Base"), _
                            General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
            dttDesglose.Rows(e.RowHandle)("Cantidad") = Val(e.Value)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Button captions carry their shortcut key names; images are set only when the toolbar is
    ''' configured to show them.
    ''' </summary>
    Private Sub PreparaLayout()

        BtCancelar.Text = CadenaTraducida("Generico", "pnbCancelar", "Esc", False, True, False)
        BtAceptar.Text = CadenaTraducida("Generico", "pnbAceptar", "F12", False, True, False)
        'Iconos
        If PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            BtCancelar.ImageButton = Aplicacion.resImagenes.GetResource("General.Cancelar.png")
            BtAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
        End If

        With txtCantidad
            ' txtCantidad accepts only non-negative whole numbers (mask n0), matching the integer
            ' Cantidad column.
            .AllowNegatives = False
            .Mask.EditMask = "n0"
            .TouchScreenKeyboard = General.Configuracion.blnPantallaTactil

            .Buttons.Clear()
        End With
        ' Grid
        TelviZa.Win.Helpers.Grid.SetFont(GridView, GridSection.Cabecera, MovimientoDeFondos.Formulario.fntFuenteCabecera)
        TelviZa.Win.Helpers.Grid.SetFont(GridView, GridSection.Lineas, MovimientoDeFondos.Formulario.fntFuenteLineas)
        ' This Sum summary is the value ProcesaTecla copies into Total.
        GridView.Columns("Importe").SummaryItem.SummaryType = DevExpress.Data.SummaryItemType.Sum
    End Sub

    Private Sub PosicionaControles()

        If Aplicacion.dttCaja.Rows(0)("Pda") Then
            ' On a PDA the buttons take a seventh of the width, otherwise a tenth; at width 1400
            ' that is 200 or 140 pixels.
            BtCancelar.Width = Int(Width / 7)
        Else
            BtCancelar.Width = Int(Width / 10)
        End If
        BtAceptar.Width = BtCancelar.Width
        ' Both buttons share one right-hand column 20 pixels from the edge; the grid takes the
        ' rest of the width minus a 30-pixel gap.
        BtCancelar.Left = Width - BtCancelar.Width - 20
        BtAceptar.Left = BtCancelar.Left
        With Grid
            .Top = 4
            .Left = 4
            .Width = Width - BtAceptar.Width - 30
            .Height = Height - .Top - 50
        End With

    End Sub

    ''' <summary>
    ''' Returns True when the key was handled; setting DialogResult closes the modal form.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys) As Boolean

        Dim dttrFind(1) As Object
        Dim lngF As Integer
        Dim dttrOrig As DataRow

        ProcesaTecla = True
        Select Case Key
            Case TeclaAceptar
                '' Pasamos las cantidades indicadas a la tabla de moneda. Aquí solo existen las registradas
                For lngF = 0 To dttDesglose.Rows.Count - 1
                    dttrFind(0) = dttDesglose.Rows(lngF)("FP")
                    dttrFind(1) = dttDesglose.Rows(lngF)("Base")
                    ' Matches on the composite FP plus Base key; denominations absent from
                    ' dttMonedas are skipped silently.
                    dttrOrig = dttMonedas.Rows.Find(dttrFind)
                    If Not dttrOrig Is Nothing Then
                        dttrOrig("Cantidad") = dttDesglose.Rows(lngF)("Cantidad")
                        dttrOrig("Importe") = dttDesglose.Rows(lngF)("Importe")
                        ' Marks the updated row unchanged, so the caller's table shows no pending
                        ' edits for it.
                        dttrOrig.AcceptChanges()
                    End If
                Next
                ' Total comes from the grid summary, not from summing dttMonedas, so it reflects
                ' every grid row even if a Find failed.
                Total = GridView.Columns("Importe").SummaryItem.SummaryValue
                DialogResult = DialogResult.OK
            Case TeclaCancelar, Keys.Escape
                DialogResult = DialogResult.Cancel
            Case Else
                ProcesaTecla = False
        End Select

    End Function

    Private Sub CargaGrid()
        Dim dttr As DataRow
        Dim dttFiltro As String = ""
        ' This local table holds the query result and hides the field of the same name, which is
        ' why the field is reached through Me.
        Dim dttDesglose As DataTable
        Dim dttKey(1) As Object
        Dim dttrCopy() As DataRow
        Dim lngF As Integer
        Dim dttcKey(2) As DataColumn

        Try
            ' A new keyed table is built only when the caller supplied none through Desglose.
            If dttMonedas Is Nothing Then
                dttMonedas = New DataTable
                With dttMonedas
                    .Columns.Add("FP", GetType(String))
                    .Columns.Add("Base", GetType(Double))
                    .Columns.Add("Divisa", GetType(String))
                    .Columns.Add("UnidadM", GetType(Integer))
                    .Columns.Add("Moneda", GetType(String))
                    .Columns.Add("Descripcion", GetType(String))
                    .Columns.Add("Imagen", GetType(Byte()))
                    .Columns.Add("Cantidad", GetType(Integer))
                    .Columns.Add("Importe", GetType(Double))

                    dttcKey(0) = .Columns("FP")
                    dttcKey(1) = .Columns("Base")
                    .PrimaryKey = dttcKey

                End With
            End If

            ' Columns are added unconditionally, so CargaGrid may run only once per form instance;
            ' a second call would add duplicate columns and fail.
            With Me.dttDesglose
                .Columns.Add("FP", GetType(String))
                .Columns.Add("Base", GetType(Double))
                .Columns.Add("Divisa", GetType(String))
                .Columns.Add("UnidadM", GetType(Integer))
                .Columns.Add("Moneda", GetType(String))
                .Columns.Add("Descripcion", GetType(String))
                .Columns.Add("Imagen", GetType(Byte()))
                .Columns.Add("Cantidad", GetType(Integer))
                .Columns.Add("Importe", GetType(Double))

                dttcKey(0) = .Columns("FP")
                dttcKey(1) = .Columns("Base")
                .PrimaryKey = dttcKey

            End With

            dttKey(0) = FormaDePago
            ' A row with Base 1 for this payment method is taken as the sign that its
            ' denominations are already in dttMonedas.
            dttKey(1) = 1
            dttr = dttMonedas.Rows.Find(dttKey)

            If Not dttr Is Nothing Then
                ' Copies every dttMonedas row for this payment method, sorted by Base, keeping its
                ' earlier Cantidad and Importe.
                dttrCopy = dttMonedas.Select("FP='" & Replace(FormaDePago, "'", "''") & "'", "Base")
                For lngF = 0 To dttrCopy.Length - 1
                    dttr = Me.dttDesglose.NewRow
                    dttr("FP") = dttrCopy(lngF)("FP")
                    dttr("Base") = dttrCopy(lngF)("Base")
                    dttr("Divisa") = dttrCopy(lngF)("Divisa")
                    dttr("UnidadM") = dttrCopy(lngF)("UnidadM")
                    dttr("Moneda") = dttrCopy(lngF)("Moneda")
                    ' Descripcion joins the unit value and the currency name with a space, the
                    ' same format as the database path below.
                    dttr("Descripcion") = dttrCopy(lngF)("UnidadM") & " " & dttrCopy(lngF)("Moneda")
                    If Not dttrCopy(lngF)("Imagen") Is Nothing AndAlso _
                                 dttrCopy(lngF)("Imagen") IsNot DBNull.Value Then
                        Try
                            dttr("Imagen") = CType(dttrCopy(lngF)("Imagen"), Byte())
                        Catch ex As Exception

                        End Try
                    End If
                    dttr("Cantidad") = dttrCopy(lngF)("Cantidad")
                    dttr("Importe") = dttrCopy(lngF)("Importe")
                    Me.dttDesglose.Rows.Add(dttr)
                Next
                Grid.DataSource = Me.dttDesglose
                ' Skips the database load; ColumnAutoWidth after the Try block still runs.
                Exit Try
            End If

            ' Rows flagged Ocultar are excluded, and ORDER BY Base keeps the grid in ascending
            ' denomination order.
            dttFiltro = "FormaDePago='" & Replace(FormaDePago, "'", "''") & "' AND Ocultar=0"

            dttDesglose = VGSQL.ExecuteSQL2DT("SELECT * FROM DesgloseMonetario WHERE " & dttFiltro & " ORDER BY Base", False, True)

            ' The same query result fills two tables: this loop adds zeroed rows to dttMonedas,
            ' and the next loop adds matching rows to the grid table.
            For lngF = 0 To dttDesglose.Rows.Count - 1

                dttr = dttMonedas.NewRow
                dttr("FP") = dttDesglose.Rows(lngF)("FormaDePago")
                dttr("Base") = dttDesglose.Rows(lngF)("Base")
                dttr("Divisa") = dttDesglose.Rows(lngF)("Divisa")
                dttr("UnidadM") = dttDesglose.Rows(lngF)("UnidadMonetaria")
                dttr("Moneda") = dttDesglose.Rows(lngF)("Moneda")
                dttr("Descripcion") = dttDesglose.Rows(lngF)("UnidadMonetaria") & " " & dttDesglose.Rows(lngF)("Moneda")
                If Not dttDesglose.Rows(lngF)("Imagen") Is Nothing AndAlso _
                    dttDesglose.Rows(lngF)("Imagen") IsNot DBNull.Value Then
                    Try
                        dttr("Imagen") = CType(dttDesglose.Rows(lngF)("Imagen"), Byte())
                    Catch ex As Exception
                    End Try
                End If
                dttr("Cantidad") = 0
                dttr("Importe") = 0
                dttMonedas.Rows.Add(dttr)

            Next
            For lngF = 0 To dttDesglose.Rows.Count - 1
                dttr = Me.dttDesglose.NewRow
                dttr("FP") = dttDesglose.Rows(lngF)("FormaDePago")
                dttr("Base") = dttDesglose.Rows(lngF)("Base")
                dttr("Divisa") = dttDesglose.Rows(lngF)("Divisa")
                dttr("UnidadM") = dttDesglose.Rows(lngF)("UnidadMonetaria")
                dttr("Moneda") = dttDesglose.Rows(lngF)("Moneda")
                dttr("Descripcion") = dttDesglose.Rows(lngF)("UnidadMonetaria") & " " & dttDesglose.Rows(lngF)("Moneda")
                If Not dttDesglose.Rows(lngF)("Imagen") Is Nothing AndAlso _
                                dttDesglose.Rows(lngF)("Imagen") IsNot DBNull.Value Then
                    Try
                        dttr("Imagen") = CType(dttDesglose.Rows(lngF)("Imagen"), Byte())
                    Catch ex As Exception
                    End Try
                End If
                dttr("Cantidad") = 0
                dttr("Importe") = 0
                Me.dttDesglose.Rows.Add(dttr)
            Next
            Grid.DataSource = Me.dttDesglose
        Catch ex As Exception
            ' On any failure the message is shown and the grid may stay unbound or only partly
            ' filled.
            MsgBox(ex.Message)
        End Try

        GridView.OptionsView.ColumnAutoWidth = True
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ProcesaTecla(sender, TeclaAceptar)
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        ProcesaTecla(sender, TeclaCancelar)
    End Sub


#End Region

End Class
