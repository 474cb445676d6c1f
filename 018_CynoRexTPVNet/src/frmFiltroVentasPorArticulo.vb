' A filter dialog that collects a date range and prints either a sales-by-item report or a
' time-control report for a salesperson. The caller sets EsControlHorario and FiltrarVendedor
' before the form loads, because loading reads them to build the title and to choose which options
' to show. Choosing a period in the combo fills both date editors. Keys and buttons all go through
' ProcesaTecla, which validates the dates, starts the matching print routine and closes the dialog
' through DialogResult.
Imports DevExpress.XtraEditors
Public Class frmFiltroVentasPorArticulo

    Inherits XtraForm
#Region "Declaraciones"

    ''' <summary>
    ''' Chooses between the two report modes. It is read at load and again when F12 is handled, so
    ''' changing it after the form is shown only changes which report gets printed.
    ''' </summary>
    Private bControlHorario As Boolean = False

#End Region

#Region "Procedimientos Generales"

    Public Property EsControlHorario() As Boolean
        Get
            Return bControlHorario
        End Get
        Set(ByVal value As Boolean)
            bControlHorario = value
        End Set
    End Property

    ''' <summary>
    ''' A value above zero puts that salesperson's name in the title. The value is passed unchanged
    ''' to the time-control print routine.
    ''' </summary>
    Private iVendedor As Integer = 0
    Public Property FiltrarVendedor() As Integer
        Get
            Return iVendedor
        End Get
        Set(ByVal Value As Integer)
            iVendedor = Value
        End Set
    End Property

#End Region

#Region "Procedimientos Privados"
    ''' <summary>
    ''' F12 and Escape are marked as handled; all other keys go on to normal processing.
    ''' </summary>
    Private Sub frmFiltroVentasPorArticulo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub
    ''' <summary>
    ''' Layout runs before the values are loaded, so the labels and date masks are already set when
    ''' the combo selection and the dates are filled in.
    ''' </summary>
    Private Sub frmFiltroVentarPorArticulo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PreparaLayout()
        CargarValores()

        Me.TopMost = True
    End Sub
    Private Sub frmFiltroVentasPorArticulo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        PosicionarControles()
    End Sub

    ''' <summary>
    ''' The buttons send the same keys as the keyboard, so clicking and pressing a key behave the
    ''' same way.
    ''' </summary>
    Private Sub pnbAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbAceptar.Click
        ProcesaTecla(sender, System.Windows.Forms.Keys.F12)
    End Sub

    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, System.Windows.Forms.Keys.Escape)
    End Sub
    ''' <summary>
    ''' Matches the shown text against the same translated strings that CargarValores adds, so both
    ''' lists must stay in step.
    ''' </summary>
    Private Sub cbPeriodo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbPeriodo.TextChanged
        Dim Periodo As String
        Periodo = cbPeriodo.Text
        If Periodo = CadenaTraducida("Generico", "Hoy", False) Then
            DTDesde.EditValue = Date.Today
            DtHasta.EditValue = Date.Today
        ElseIf Periodo = CadenaTraducida("Generico", "Ayer", False) Then
            ' With "Ayer" the range runs from yesterday to today, for example from the 9th to the
            ' 10th.
            DtHasta.EditValue = Date.Today
            DTDesde.EditValue = DateAdd(DateInterval.Day, -1, DtHasta.EditValue)
        ElseIf Periodo = CadenaTraducida("Generico", "UDosDias", False) Then
            DtHasta.EditValue = Date.Today
            DTDesde.EditValue = DateAdd(DateInterval.Day, -2, DtHasta.EditValue)
        ElseIf Periodo = CadenaTraducida("Generico", "UTresDias", False) Then
            DtHasta.EditValue = Date.Today
            DTDesde.EditValue = DateAdd(DateInterval.Day, -3, DtHasta.EditValue)
        ElseIf Periodo = CadenaTraducida("Generico", "SemanaActual", False) Then
            ' Weekday with Monday first gives 1 for Monday through 7 for Sunday. On a Thursday it
            ' gives 4, so the start moves back 3 days to that week's Monday.
            DTDesde.EditValue = DateAdd(DateInterval.Day, Weekday(Now, FirstDayOfWeek.Monday) * -1 + 1, Now)
            DtHasta.EditValue = Now.Date
        ElseIf Periodo = CadenaTraducida("Generico", "MesActual", False) Then
            ' The date is built from its year, month and day parts, so the current culture does
            ' not change it; the CDate strings left in this method read the same either way.
            DTDesde.EditValue = New Date(Now.Year, Now.Month, 1)
            DtHasta.EditValue = Now.Date
        ElseIf Periodo = CadenaTraducida("Generico", "AñoActual", False) Then
            DTDesde.EditValue = CDate("01/01/" & Now.Year.ToString)
            DtHasta.EditValue = Now.Date
        ElseIf Periodo = CadenaTraducida("Generico", "USemana", False) Then
            ' This goes back w+6 days. On a Thursday that is 10 days, which lands on the previous
            ' week's Monday, and the end date is 6 days later on that Sunday.
            DTDesde.EditValue = DateAdd(DateInterval.Day, Weekday(Now, FirstDayOfWeek.Monday) * -1 - 6, Now)
            DtHasta.EditValue = DateAdd(DateInterval.Day, 6, DTDesde.EditValue)
        ElseIf Periodo = CadenaTraducida("Generico", "UMes", False) Then
            ' January wraps to December of the previous year; any other month steps back within
            ' the same year.
            If Now.Month = 1 Then
                DTDesde.EditValue = New Date(DateAdd(DateInterval.Year, -1, Now).Year, 12, 1)
            Else
                DTDesde.EditValue = New Date(Now.Year, DateAdd(DateInterval.Month, -1, Now).Month, 1)
            End If
            DTDesde.EditValue = CDate(DTDesde.EditValue)
            ' Adding the month's length minus one gives its last day. For a start of 1 Feb 2024,
            ' DaysInMonth is 29, so the end date is 29 Feb.
            DtHasta.EditValue = DateAdd(DateInterval.Day, System.DateTime.DaysInMonth(CDate(DTDesde.EditValue).Year, CDate(DTDesde.EditValue).Month) - 1, CDate(DTDesde.EditValue))
        ElseIf Periodo = CadenaTraducida("Generico", "UAño", False) Then
            DTDesde.EditValue = CDate("01/01/" & DateAdd(DateInterval.Year, -1, Now).Year.ToString)
            ' The range covers the whole previous calendar year, from 1 January to 31 December.
            DtHasta.EditValue = New Date(DateAdd(DateInterval.Year, -1, Now).Year, 12, 31)
        End If
    End Sub
#End Region

#Region "Procedimientos Privados"
    Private Sub PreparaLayout()

        If EsControlHorario Then
            If FiltrarVendedor > 0 Then
                ' The query returns '' when the name is NULL, so ToUpper gets a string rather than
                ' a null value.
                Me.Text = CadenaTraducida("Generico", "msg_Imprimir", False) & " " & CadenaTraducida("frmSeleccionVendedor", "ControlHorario_FormText", False) & " " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN '' ELSE Nombre END FROM Vendedores WHERE Vendedor=" & FiltrarVendedor, True).ToUpper
            Else
                ' Mid from position 2 drops the first character of the translated text.
                Me.Text = CadenaTraducida("Generico", "msg_Imprimir", False) & " " & CadenaTraducida("frmSeleccionVendedor", "ControlHorario_FormText", False) & " " & Mid(CadenaTraducida("Accion", "ArchivoVendedores", False), 2)
                lbPeriodo.Text = ""
            End If
        Else
            Me.Text = Mid(CadenaTraducida("Accion", "VentasVentasPorArticulo", False), 2)
            lbPeriodo.Text = CadenaTraducida("Generico", "PeriodoVentas", False)
        End If
        ' The grouping, unsold-items and tax options only apply to the sales report, so they are
        ' hidden in time-control mode.
        ckFamilias.Visible = Not EsControlHorario
        ckFamilias.Text = CadenaTraducida("Generico", "AgruparPorFamilias", False)

        ckArticulosNoVendidos.Visible = Not EsControlHorario
        ckArticulosNoVendidos.Text = CadenaTraducida("Generico", "ArticulosNoVendidos", False)
        ckImpuestos.Visible = Not EsControlHorario
        ckImpuestos.Text = CadenaTraducida("Generico", "IncluirImpuestos", False)

        pnbSalir.Text = Parametros.Navegacion.strSalir
        pnbAceptar.Text = Parametros.Navegacion.strAceptar

        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            pnbSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
            pnbAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
        End If


        lbDesde.Text = CadenaTraducida("Generico", "Desde", False)
        lbHasta.Text = CadenaTraducida("Generico", "Hasta", False)

        ' Both editors use the same application date format for display and for input.
        DtHasta.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha
        DtHasta.Properties.Mask.EditMask = Aplicacion.sFormatoFecha
        DTDesde.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha
        DTDesde.Properties.Mask.EditMask = Aplicacion.sFormatoFecha
    End Sub

    Private Sub CargarValores()

        cbPeriodo.Properties.Items.Add(CadenaTraducida("Generico", "Hoy", False))
        cbPeriodo.Properties.Items.Add(CadenaTraducida("Generico", "Ayer", False))
        cbPeriodo.Properties.Items.Add(CadenaTraducida("Generico", "UDosDias", False))
        cbPeriodo.Properties.Items.Add(CadenaTraducida("Generico", "UTresDias", False))
        cbPeriodo.Properties.Items.Add(CadenaTraducida("Generico", "SemanaActual", False))
        cbPeriodo.Properties.Items.Add(CadenaTraducida("Generico", "MesActual", False))
        cbPeriodo.Properties.Items.Add(CadenaTraducida("Generico", "AñoActual", False))
        cbPeriodo.Properties.Items.Add(CadenaTraducida("Generico", "USemana", False))
        cbPeriodo.Properties.Items.Add(CadenaTraducida("Generico", "UMes", False))
        cbPeriodo.Properties.Items.Add(CadenaTraducida("Generico", "UAño", False))
        ' Both dates are set to today after the selection is made, whatever the combo's text
        ' handler does.
        cbPeriodo.SelectedIndex = 0

        DtHasta.EditValue = Date.Today
        DTDesde.EditValue = Date.Today
    End Sub

    Private Function ProcesaTecla(ByVal sender As System.Object, ByVal Key As System.Windows.Forms.Keys) As Boolean

        ' Starts as True, so F12 counts as handled even when validation fails and the form stays
        ' open.
        Dim Retorno As Boolean = True
        Select Case Key
            Case System.Windows.Forms.Keys.F12
                If ValidarFechas() Then
                    If EsControlHorario Then
                        Helpers.DAL.Rutinas.ImprimirControlHorario(DTDesde.EditValue, DtHasta.EditValue, FiltrarVendedor)
                    Else
                        ' Only the sales report hides the dialog before printing; the time-control
                        ' path prints while the form is still visible.
                        Me.Hide()
                        Helpers.DAL.Rutinas.ImprimirVentasPorArticulo(DTDesde.EditValue, DtHasta.EditValue, ckFamilias.Checked, ckImpuestos.Checked, ckArticulosNoVendidos.Checked)
                    End If
                    ' Setting DialogResult on a modal form closes it. This is reached only when
                    ' both dates are valid.
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                End If
            Case System.Windows.Forms.Keys.Escape
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Case Else
                Retorno = False
        End Select

        Return Retorno

    End Function
    Private Function ValidarFechas() As Boolean
        ' The editors are validated first so that text still being typed is committed to EditValue
        ' before the checks.
        DTDesde.DoValidate()
        DtHasta.DoValidate()
        ' The start date is checked first, so at most one message is shown per attempt.
        If DTDesde.EditValue Is Nothing Or IsDate(DTDesde.EditValue) = False Then
            MsgBox(CadenaTraducida("frmConsultaDiarioDeCaja", "msg_FechaInicioVacia", False), MsgBoxStyle.Critical, "Error")
            Return False
        End If
        If DtHasta.EditValue Is Nothing Or IsDate(DtHasta.EditValue) = False Then
            MsgBox(CadenaTraducida("frmConsultaDiarioDeCaja", "msg_FechaFinVacia", False), MsgBoxStyle.Critical, "Error")
            Return False
        End If
        Return True
    End Function

    Private Sub PosicionarControles()

        ' Each button gets 22.5% of the form width, truncated. A form 800 wide gives 180, with
        ' Left = 800 - 180 - 20 = 600.
        pnbAceptar.Width = Int(Me.Width / 100 * 22.5)

        pnbSalir.Width = pnbAceptar.Width

        pnbAceptar.Left = Me.Width - pnbAceptar.Width - 20
        ' Both buttons share the same width and left edge, so they line up in one column near the
        ' right side.
        pnbSalir.Left = pnbAceptar.Left


    End Sub


#End Region

End Class
