' Records a worker's clock entry and exit for the seller in Vendedor, writing rows into
' TPVControlHorario. The caller sets EsSalida, Vendedor and ForzarMarcaje before the form loads,
' because PreparaLayout reads all three. PreparaLayout also chooses between two panels: a single
' date-time editor (DE) or a pair of entry and exit editors (DEntrada, DSalida). Key presses and
' both buttons go through ProcesaTecla. There, the accept key inserts one row, or two rows when
' ForzarMarcaje is set, and sets DialogResult to OK. Escape sets DialogResult to Cancel.
Imports DevExpress.XtraEditors

Public Class frmPedirHoraControlHorario

    ''' <summary>
    ''' Backs EsSalida. When true, single mode writes an 'HE' row and the prompts use the entry
    ''' wording; when false, single mode writes an 'HS' row and the prompts use the exit wording.
    ''' </summary>
    Private bEsSalida As Boolean
    ''' <summary>
    ''' Backs Vendedor. It is concatenated straight into every query, so it must hold the seller's
    ''' key before Load runs.
    ''' </summary>
    Private iVendedor As Integer

    Public Property EsSalida() As Boolean
        Get
            Return bEsSalida
        End Get
        Set(ByVal value As Boolean)
            bEsSalida = value
        End Set
    End Property

    Public Property Vendedor() As Integer
        Get
            Return iVendedor
        End Get
        Set(ByVal value As Integer)
            iVendedor = value
        End Set
    End Property

    ''' <summary>
    ''' Backs ForzarMarcaje. When true, one accept writes both an entry row and an exit row from two
    ''' editors instead of one row from DE.
    ''' </summary>
    Private bForzarMarcaje As Boolean
    Public Property ForzarMarcaje() As Boolean
        Get
            Return bForzarMarcaje
        End Get
        Set(ByVal value As Boolean)
            bForzarMarcaje = value
        End Set
    End Property


    Private Sub frmPedirHoraControlHorario_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' ProcesaTecla returns True only for the accept key and Escape, so all other keys stay
        ' unhandled and still reach the focused control.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub PedirHoraControlHorario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' PreparaLayout runs before Show. Its permission prompt can therefore already set
        ' DialogResult while the form is still loading.
        PreparaLayout()
        Me.Show()
    End Sub

    ''' <summary>
    ''' Procedimiento de inicialización del layout del formulario
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub PreparaLayout()
        Dim strCadena As String
        ' The date format from Aplicacion gets a 24-hour time appended and is used as both display
        ' format and edit mask. For example, "dd/MM/yyyy" becomes "dd/MM/yyyy HH:mm:ss".
        DE.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha & " HH:mm:ss"
        DE.Properties.Mask.EditMask = Aplicacion.sFormatoFecha & " HH:mm:ss"
        DEntrada.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha & " HH:mm:ss"
        DEntrada.Properties.Mask.EditMask = Aplicacion.sFormatoFecha & " HH:mm:ss"
        DSalida.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha & " HH:mm:ss"
        DSalida.Properties.Mask.EditMask = Aplicacion.sFormatoFecha & " HH:mm:ss"

        lbEntrada.Text = Aplicacion.CadenaTraducida("Generico", "pnbEntrada", False)
        lbSalida.Text = Aplicacion.CadenaTraducida("Generico", "pnbSalida", False)

        Me.Text = Aplicacion.CadenaTraducida("frmSeleccionVendedor_ControlHorario", "FormText", False)
        strCadena = Aplicacion.CadenaTraducida(Me.Name, "lbHora", False)
        ' The lbHora text is a format string whose placeholder takes the entry wording when
        ' EsSalida is true and the exit wording otherwise.
        strCadena = String.Format(strCadena, IIf(EsSalida, Aplicacion.CadenaTraducida("frmSeleccionVendedor", "pnbHoraEntrada", False), Aplicacion.CadenaTraducida("frmSeleccionVendedor", "pnbHoraSalida", False)))
        lb.Text = strCadena

        ' All three editors start at the value Aplicacion.ObtenerFecha returns, so the user only
        ' adjusts it.
        DE.EditValue = Aplicacion.ObtenerFecha(True)
        DEntrada.EditValue = Aplicacion.ObtenerFecha(True)
        DSalida.EditValue = Aplicacion.ObtenerFecha(True)

        pnbSalir.Text = Parametros.Navegacion.strSalir
        pnbAceptar.Text = Parametros.Navegacion.strAceptar
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            pnbSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
            pnbAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
        End If

        ' These settings keep the selection visible when the editor loses focus and stop the whole
        ' text from being selected on entry, which eases editing single date or time parts.
        DEntrada.Properties.HideSelection = False
        DEntrada.Properties.HighlightText = False
        DSalida.Properties.HideSelection = False
        DSalida.Properties.HighlightText = False

        ' Exactly one of the two panels is visible, matching the branch ProcesaTecla takes on
        ' accept.
        PnIntroducirHora.Visible = Not (ForzarMarcaje)
        PnForzarMarcaje.Visible = ForzarMarcaje


        'Si el usuario no puede fichar se le pide confirmación al inicio del terminal
        If VGSQL.ExecuteSQLScalar("SELECT CASE WHEN TipoTrabajador IS NULL THEN 'V' ELSE TipoTrabajador END FROM Vendedores WHERE Vendedor=" & Vendedor, True).ToUpper <> "S" Then
            strCadena = Aplicacion.CadenaTraducida("Generico", "msg_PermisosMarcaje", False)
            strCadena = String.Format(strCadena, IIf(EsSalida, lbEntrada.Text, lbSalida.Text))

            If XtraMessageBox.Show(strCadena, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then
                ' OK runs the same accept path as the button, recording the clock entry at once.
                ' Cancel takes the Escape path.
                ProcesaTecla(Nothing, Parametros.Navegacion.keyAceptar)
            Else
                ProcesaTecla(Nothing, Keys.Escape)
            End If
        End If
    End Sub


    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys) As Boolean
        Dim bRes As Boolean
        Dim sSQL As String
        Dim strInfoUsuarioFichaje As String = ""

        ' bRes starts True, and only the Case Else branch clears it. An accept that leaves early
        ' through Exit Select still counts as handled.
        bRes = True
        Select Case Key

            Case Parametros.Navegacion.keyAceptar
                ' If no row matches Vendedor, the later Rows(0) access throws inside a Try block.
                ' The message box then shows the error and no row is written.
                Dim dtVendedor As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & Vendedor, False, True)
                If ForzarMarcaje Then
                    ' DoValidate commits any text still being typed into EditValue before the
                    ' values are compared and converted.
                    DEntrada.DoValidate()
                    DSalida.DoValidate()
                    MsgBox("DEntrada : " & DEntrada.EditValue)
                    MsgBox("DSalida : " & DSalida.EditValue)
                    ' When entry is later than exit nothing is written and the form stays open.
                    ' For example, 15:00 against 14:30 on the same day leaves both rows unsaved.
                    If DEntrada.EditValue > DSalida.EditValue Then
                        Exit Select
                    End If

                    Try
                        'Ponemos hora de entrada
                        sSQL = " INSERT INTO TPVControlHorario (Caja,Tienda,Fecha,Concepto,ConceptoId,Vendedor,FechaUltimaModificacion)"
                        ' Style 103 makes SQL Server read the text day first as dd/mm/yyyy, so
                        ' '06/02/2009 14:30:00' is 6 February. The dates are written in that form
                        ' whatever the current culture.
                        sSQL &= " VALUES (" & Aplicacion.intNumeroDeCaja & "," & Aplicacion.intNumeroDeTienda & ",CONVERT(Datetime,'" & CDate(DEntrada.EditValue).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                        ' Doubling single quotes keeps a seller name that contains an apostrophe
                        ' from ending the SQL string literal. FechaUltimaModificacion records the
                        ' moment the row was written, not the clocked time.
                        sSQL &= "'" & Replace(Aplicacion.CadenaTraducida(Me.Name, "HoraEntrada", False) & " " & dtVendedor.Rows(0)("Nombre").ToString(), "'", "''") & "','HE'," & Vendedor & ",CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103))"
                        VGSQL.ExecuteSQL(sSQL, False, True)

                        'Ponemos hora de salida
                        sSQL = " INSERT INTO TPVControlHorario (Caja,Tienda,Fecha,Concepto,ConceptoId,Vendedor,FechaUltimaModificacion)"
                        ' The second insert uses DSalida with concept 'HS'. Entry 06/02/2009
                        ' 08:00:00 and exit 06/02/2009 14:30:00 give two rows: HE at 08:00 and HS
                        ' at 14:30.
                        sSQL &= " VALUES (" & Aplicacion.intNumeroDeCaja & "," & Aplicacion.intNumeroDeTienda & ",CONVERT(Datetime,'" & CDate(DSalida.EditValue).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"
                        sSQL &= "'" & Replace(Aplicacion.CadenaTraducida(Me.Name, "HoraSalida", False) & " " & dtVendedor.Rows(0)("Nombre").ToString(), "'", "''") & "','HS'," & Vendedor & ",CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103))"
                        VGSQL.ExecuteSQL(sSQL, False, True)

                        Beep()
                        ' DialogResult is set only after the inserts succeed, so a failure shows
                        ' the error and leaves the form open.
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False))
                    End Try
                Else
                    ' A value of "0:00:00" leaves Select without writing anything, and the form
                    ' stays open.
                    If DE.EditValue = "0:00:00" Then Exit Select
                    Try
                        DE.DoValidate() 'Validamos el control porque si no el combo de los segundos ni se entera 

                        'Ponemos hora de entrada
                        sSQL = " INSERT INTO TPVControlHorario (Caja,Tienda,Fecha,Concepto,ConceptoId,Vendedor,FechaUltimaModificacion)"
                        ' The clocked time comes from DE. The concept text and code added next
                        ' depend on EsSalida.
                        sSQL &= " VALUES (" & Aplicacion.intNumeroDeCaja & "," & Aplicacion.intNumeroDeTienda & ",CONVERT(Datetime,'" & CDate(DE.EditValue).ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103),"

                        'Debemos componer la cadena de entrada
                        'Si es entrada debemos poner la hora de entrada
                        If EsSalida Then
                            sSQL &= "'" & Replace(Aplicacion.CadenaTraducida(Me.Name, "HoraEntrada", False) & " " & dtVendedor.Rows(0)("Nombre").ToString(), "'", "''") & "','HE'," & Vendedor & ",CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103))"
                        Else
                            'Si no debemos poner la hora de salida
                            sSQL &= "'" & Replace(Aplicacion.CadenaTraducida(Me.Name, "HoraSalida", False) & " " & dtVendedor.Rows(0)("Nombre").ToString(), "'", "''") & "','HS'," & Vendedor & ",CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "',103))"
                        End If
                        VGSQL.ExecuteSQL(sSQL, False, True)

                        Beep()
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Catch ex As Exception
                        MsgBox(ex.Message, MsgBoxStyle.Critical, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False))
                    End Try
                End If

            Case Keys.Escape
                ' Cancel is set without touching the database.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

            Case Else
                bRes = False

        End Select

        Return bRes
    End Function

    Private Sub pnbAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbAceptar.Click
        ' The button takes exactly the same path as the accept key.
        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, Keys.Escape)
    End Sub
End Class
