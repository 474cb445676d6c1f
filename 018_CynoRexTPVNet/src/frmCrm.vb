' Shows a post-sale customer questionnaire, built at load time from the active questions and
' answers in the TpvCrm table, and saves what the operator picks into TPVCrmEstadistica against
' the current sale. On load, the form first takes its size and position, then its captions, then
' builds the controls; if no questions exist or loading fails, it sets DialogResult to Cancel.
' Each answer control carries its question text in Tag, and GuardarDatos reads that Tag back when
' it writes one row per answer. The accept key and button both go through ProcesaTecla, which
' saves before returning OK.
Imports TelviZa.Win.Controls
Imports CynoRex.Helpers.Cadenas
Imports System.Windows.Forms
Imports CynoRex.Helpers.Sql
Imports CynoRex.TPV.Win
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Win.Aplicacion
Imports CynoRex.TPV.Win.AplicacionGlobal
Imports CynoRex.TPV.Net.Aplicacion
Imports CynoRex.TPV.Net.AplicacionGlobal
Imports CynoRex.TPV.Net.Parametros
Imports Microsoft.VisualBasic
Imports CynoRex.Win.Helpers

Public Class frmCrm

    Private intAlturaStatus As Integer
    ''' <summary>
    ''' Sale-window placement set by the caller before the form is shown; RedimensionarControles
    ''' applies it unless full-screen CRM is configured.
    ''' </summary>
    Private intTopVenta As Integer
    Private intHeightVenta As Integer
    Private intWidthVenta As Integer
    Private intLeftVenta As Integer

    ''' <summary>
    ''' Plain accessor pairs over the placement fields above; they hold no logic.
    ''' </summary>
    Public Property LeftVenta() As Integer
        Get
            Return intLeftVenta
        End Get
        Set(ByVal Value As Integer)
            intLeftVenta = Value
        End Set
    End Property

    Public Property HeightStatus() As Integer
        Get
            Return intAlturaStatus
        End Get
        Set(ByVal Value As Integer)
            intAlturaStatus = Value
        End Set
    End Property

    Public Property TopVenta() As Integer
        Get
            Return intTopVenta
        End Get
        Set(ByVal Value As Integer)
            intTopVenta = Value
        End Set
    End Property

    Public Property WidthVenta() As Integer
        Get
            Return intWidthVenta
        End Get
        Set(ByVal Value As Integer)
            intWidthVenta = Value
        End Set
    End Property

    Public Property HeightVenta() As Integer
        Get
            Return intHeightVenta
        End Get
        Set(ByVal Value As Integer)
            intHeightVenta = Value
        End Set
    End Property

    ''' <summary>
    ''' Walks the form's direct child controls and inserts one statistics row per answered control,
    ''' tying it to the current sale's store, document number, series, type, total and operation
    ''' date.
    ''' </summary>
    Private Sub GuardarDatos()
        Dim sSQL As String
        Dim x As Integer
        Dim i As Integer

        Try
            ' A sale without an operation date is stamped with the current time, so every row
            ' written below has a date to convert.
            If Venta.Cabecera.Rows(0)("FechaOperacion") Is DBNull.Value OrElse Venta.Cabecera.Rows(0)("FechaOperacion") Is Nothing OrElse Venta.Cabecera.Rows(0)("FechaOperacion").ToString = "" Then
                Venta.Cabecera.Rows(0)("FechaOperacion") = Now
            End If

            For x = 0 To Controls.Count - 1

                ' Controls are matched by full type name in upper case, so labels and buttons fall
                ' through without writing anything.
                Select Case Controls(x).GetType.ToString.ToUpper
                    Case "TELVIZA.WIN.CONTROLS.WICTEXTEDIT"
                        ' Text boxes are prefilled from TpvCrm, so one left unchanged with its
                        ' default text still produces a row; only an emptied box is skipped.
                        If Controls(x).Text <> "" Then
                            sSQL = "INSERT INTO TPVCrmEstadistica (Tienda,Pregunta,Respuesta,NumeroDocumento,Fecha," & _
                                   "Serie,TipoDoc,ImporteVenta,FechaUltimaModificacion) VALUES ( "
                            ' Tag holds the question text set in CargarDatos, and single quotes
                            ' are doubled so they stay inside the SQL literals.
                            sSQL = sSQL & intNumeroDeTienda & ",'" & Replace(Controls(x).Tag.ToString, "'", "''") & "','" & Replace(Controls(x).Text, "'", "''") & "'," & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ","
                            ' Style 103 makes SQL Server read the date string as dd/mm/yyyy.
                            sSQL = sSQL & "CONVERT(Datetime,'" & Venta.Cabecera.Rows(0)("FechaOperacion") & "',103),"
                            sSQL = sSQL & "'" & Replace(Venta.Cabecera.Rows(0)("SerieDocumento").ToString, "'", "''") & "','" & Replace(Venta.Cabecera.Rows(0)("TipoDeDocumento").ToString, "'", "''") & "',"
                            ' The local decimal separator in the sale total is replaced by a dot
                            ' so it forms a valid SQL numeric literal.
                            sSQL = sSQL & Replace(Venta.ImporteTotalVenta, sSeparadorDecimales, ".") & ",CONVERT(Datetime,'" & Now & "',103))"
                            VGSQL.ExecuteSQL(sSQL, False, True)
                        End If
                    Case "DEVEXPRESS.XTRAEDITORS.CHECKEDIT"
                        ' For a check box the answer stored is the box's caption text.
                        If CType(Controls(x), DevExpress.XtraEditors.CheckEdit).Checked Then
                            sSQL = "INSERT INTO TPVCrmEstadistica (Tienda,Pregunta,Respuesta,NumeroDocumento,Fecha," & _
                                   "Serie,TipoDoc,ImporteVenta,FechaUltimaModificacion) VALUES ( "
                            sSQL = sSQL & intNumeroDeTienda & ",'" & Replace(Controls(x).Tag.ToString, "'", "''") & "','" & Replace(Controls(x).Text, "'", "''") & "'," & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ","
                            sSQL = sSQL & "CONVERT(Datetime,'" & Venta.Cabecera.Rows(0)("FechaOperacion") & "',103),"
                            sSQL = sSQL & "'" & Replace(Venta.Cabecera.Rows(0)("SerieDocumento").ToString, "'", "''") & "','" & Replace(Venta.Cabecera.Rows(0)("TipoDeDocumento").ToString, "'", "''") & "',"
                            sSQL = sSQL & Replace(Venta.ImporteTotalVenta, sSeparadorDecimales, ".") & ",CONVERT(Datetime,'" & Now & "',103))"
                            VGSQL.ExecuteSQL(sSQL, False, True)
                        End If
                    Case "DEVEXPRESS.XTRAEDITORS.RADIOGROUP"
                        Dim rad As DevExpress.XtraEditors.RadioGroup = CType(Controls(x), DevExpress.XtraEditors.RadioGroup)
                        ' Only the item at SelectedIndex is written; a group with no selection
                        ' (index -1) matches no item and adds no row.
                        For i = 0 To rad.Properties.Items.Count - 1
                            If i = rad.SelectedIndex Then
                                sSQL = "INSERT INTO TPVCrmEstadistica (Tienda,Pregunta,Respuesta,NumeroDocumento,Fecha," & _
                                       "Serie,TipoDoc,ImporteVenta,FechaUltimaModificacion) VALUES ( "
                                sSQL = sSQL & intNumeroDeTienda & ",'" & Replace(Controls(x).Tag.ToString, "'", "''") & "','" & Replace(rad.Properties.Items.Item(i).Description, "'", "''") & "'," & Venta.Cabecera.Rows(0)("NumeroDeDocumento") & ","
                                sSQL = sSQL & "CONVERT(Datetime,'" & Venta.Cabecera.Rows(0)("FechaOperacion") & "',103),"
                                sSQL = sSQL & "'" & Replace(Venta.Cabecera.Rows(0)("SerieDocumento").ToString, "'", "''") & "','" & Replace(Venta.Cabecera.Rows(0)("TipoDeDocumento").ToString, "'", "''") & "',"
                                sSQL = sSQL & Replace(Venta.ImporteTotalVenta, sSeparadorDecimales, ".") & ",CONVERT(Datetime,'" & Now & "',103))"
                                VGSQL.ExecuteSQL(sSQL, False, True)
                            End If
                        Next
                End Select
            Next
        Catch ex As Exception
            ' The message includes the last SQL text built, and any inserts run before the failure
            ' are not undone here.
            MsgBox(ex.Message & " sSQL: " & sSQL)
        End Try

    End Sub

    ''' <summary>
    ''' Builds question labels and answer controls in columns sized from the form's current width
    ''' and height, so RedimensionarControles must run first; returns False when there are no active
    ''' questions or an error occurs.
    ''' </summary>
    Private Function CargarDatos() As Boolean
        Dim i As Integer
        Dim x As Integer
        Dim k As Integer = 0

        ' y is the left edge of question labels and z that of answer controls, 25 pixels further
        ' right.
        Dim y As Integer = 50
        Dim z As Integer = 75

        ' Font size follows form width: a 1140-pixel-wide form gives 1140 / 114 = 10 points.
        Dim tamano As Double = Me.Width / 114
        Dim pFont As New System.Drawing.Font("Tahoma", tamano, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, 0)
        Dim pFontNormal As New System.Drawing.Font("Tahoma", tamano, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0)

        Dim rad As RadioGroup = Nothing

        Try
            ' Grouping gives one row per distinct question and answer type, ordered by question
            ' text.
            Dim sPreg As String = "SELECT CAST(Pregunta as nvarchar(1000)) as Pregunta,TipoRespuesta FROM TpvCrm WHERE Desactivado=0 "
            sPreg += " GROUP BY CAST(Pregunta as nvarchar(1000)),TipoRespuesta ORDER BY CAST(Pregunta as nvarchar(1000))"

            Dim dtPreg As DataTable = VGSQL.ExecuteSQL2DT(sPreg, False, True)

            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnMostrarMensajesError Then MsgBox("17 - Numero de pregutnas a mostrar:" & dtPreg.Rows.Count)

            If dtPreg.Rows.Count = 0 Then Return False

            Dim sRes As String = "SELECT TipoRespuesta,Desactivado,CAST(Pregunta as nvarchar(1000)) as Pregunta, CAST(Respuesta as nvarchar(1000)) as Respuesta FROM TpvCrm WHERE Desactivado=0 "
            ' All active answers are fetched once and filtered per question in memory below.
            Dim dtRes As DataTable = VGSQL.ExecuteSQL2DT(sRes, False, True)

            ' Width left after the buttons and a 100-pixel margin, split into thirds; for width
            ' 1140 and a 140-pixel button, (1140 - 140 - 100) / 3 = 300.
            Dim AnchoColumna As Integer = Int((Me.Width - BtAceptar.Width - 100) / 3)
            Dim MaxFilas As Integer = dtPreg.Rows.Count * 6 + dtPreg.Rows.Count * 2
            Dim FilasPosibles As Integer = Int(Me.Height / MaxFilas)
            ' k is the running vertical position within the current column.
            k = pFont.Height * 2
            For i = 0 To dtPreg.Rows.Count - 1
                ' Quotes are doubled for the DataTable filter expression. Only answers of
                ' this row's answer type for this question are returned.
                Dim dr() As DataRow = dtRes.Select("Pregunta='" & Replace(dtPreg.Rows(i)("Pregunta").ToString, "'", "''") & "' AND TipoRespuesta='" & Replace(dtPreg.Rows(i)("TipoRespuesta").ToString, "'", "''") & "' AND Desactivado=0")
                ' If the question plus two font heights per answer would run past the form's
                ' bottom, layout moves one column right and restarts near the top; with h = 16 and
                ' 3 answers the block needs k + 64 + 96 + 32 pixels.
                If k + pFont.Height * 4 + dr.Length * 2 * pFont.Height + pFont.Height * 2 > Me.Height Then
                    y = y + (AnchoColumna + 10)
                    z = z + (AnchoColumna + 10)
                    k = pFont.Height * 2
                End If

                k = k + pFont.Height * 2

                Dim txt As DevExpress.XtraEditors.LabelControl = New DevExpress.XtraEditors.LabelControl
                With txt
                    .Name = "lbPregunta" & i
                    .Text = dtPreg.Rows(i)("Pregunta").ToString
                    .Top = k
                    .Left = y
                    .Font = pFont
                    .Width = AnchoColumna - 20
                    .Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                    .AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
                    .Parent = Me
                End With

                k = k + pFont.Height * 2

                ' A radio question gets a single RadioGroup up front, and its answers are added as
                ' items in the loop below; text and check questions get one control per answer
                ' instead.
                Select Case dtPreg.Rows(i)("TipoRespuesta").ToString
                    Case "0"   'Texto
                    Case "1"   'Check
                    Case "2"   'Radio
                        rad = New DevExpress.XtraEditors.RadioGroup
                        With rad
                            .Name = "MiRadioGroup" & i & "_" & x
                            .Top = k
                            .Left = z
                            .Font = pFontNormal
                            .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                            .BackColor = Color.Transparent
                            .Width = AnchoColumna - 100
                            .Tag = dtPreg.Rows(i)("Pregunta").ToString
                            .Parent = Me
                        End With
                End Select


                ' Because the filter matched the question's own answer type, a type-2 answer row
                ' is only reached after the RadioGroup for this question was created.
                For x = 0 To dr.Length - 1
                    Select Case dr(x)("TipoRespuesta").ToString
                        Case "0"   'Texto
                            Dim txtRespuesta As TelviZa.Win.Controls.WiCTextEdit = New TelviZa.Win.Controls.WiCTextEdit
                            With txtRespuesta
                                .Name = "txtRespuesta" & i & "_" & x
                                .Text = dr(x)("Respuesta").ToString
                                .Top = k
                                .Left = z
                                .Font = pFontNormal
                                .Width = AnchoColumna - 100
                                .Tag = dtPreg.Rows(i)("Pregunta").ToString
                                ' The on-screen keyboard is enabled only when the touch-screen
                                ' setting is on.
                                .Properties.TouchScreenKeyboard = CynoRex.TPV.Net.Parametros.General.Configuracion.blnPantallaTactil
                                .Parent = Me
                            End With
                        Case "1"   'Check
                            Dim chk As CheckEdit = New DevExpress.XtraEditors.CheckEdit
                            With chk
                                .Name = "ckRespuesta" & i & "_" & x
                                .Text = dr(x)("Respuesta").ToString
                                .Top = k
                                .Left = z
                                .Font = pFontNormal
                                .Width = AnchoColumna - 100
                                .Tag = dtPreg.Rows(i)("Pregunta").ToString
                                .Parent = Me
                            End With
                            ' Check boxes advance by one extra font height beyond the common step
                            ' at the end of the loop.
                            k = k + pFontNormal.Height
                        Case "2"   'Radio
                            Dim sel As New DevExpress.XtraEditors.Controls.RadioGroupItem
                            With sel
                                .Description = dr(x)("Respuesta").ToString
                            End With
                            rad.Properties.Items.Add(sel)
                            ' The group grows by two font heights per item, and k then continues
                            ' from its bottom edge.
                            rad.Height = pFontNormal.Height * 2 * (x + 1)
                            k = rad.Top + rad.Height
                    End Select

                    k = k + pFontNormal.Height
                Next x
            Next i

            Return True

        Catch ex As Exception
            ' Any failure is shown and reported as False, which makes the load handler cancel the
            ' form.
            MsgBox(ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Sets the translated form caption, the configured button captions and, when configured, the
    ''' button images.
    ''' </summary>
    Private Sub PreparaLayout()
        With Me
            .Text = CadenaTraducida(.Name, "FormText", False)
            .BtSalir.Text = CynoRex.TPV.Net.Parametros.Navegacion.strSalir
            .BtAceptar.Text = CynoRex.TPV.Net.Parametros.Navegacion.strAceptar
            If CynoRex.TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                .BtAceptar.ImageButton = resImagenes.GetResource("General.Aceptar.png")
                .BtSalir.ImageButton = resImagenes.GetResource("General.Salir.png")
            End If
        End With
    End Sub

    ''' <summary>
    ''' Shared handler for keys and buttons; returns True only for the configured exit or accept
    ''' key, and that value becomes KeyDown's Handled flag.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        Dim blnSw As Boolean = True

        Select Case Key
            Case CynoRex.TPV.Net.Parametros.Navegacion.keySalir
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Case CynoRex.TPV.Net.Parametros.Navegacion.keyAceptar
                ' Answers are saved before DialogResult is set, since setting it on a modal form
                ' closes the form.
                GuardarDatos()
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Case Else
                blnSw = False
        End Select

        Return blnSw
    End Function

    ''' <summary>
    ''' Maximizes the form when full-screen CRM is configured; otherwise it copies the sale window's
    ''' placement.
    ''' </summary>
    Private Sub RedimensionarControles()
        If CynoRex.TPV.Net.Parametros.General.Configuracion.blnCrmPantallaCompleta Then
            Me.WindowState = FormWindowState.Maximized
        Else

            Me.Top = TopVenta
            Me.Left = LeftVenta
            Me.Width = WidthVenta
            ' HeightVenta is used as a bottom edge: TopVenta 100 and HeightVenta 700 give a
            ' 600-pixel-high form.
            Me.Height = HeightVenta - TopVenta

            ' A negative position is replaced by centering on screen.
            If Me.Top < 0 Or Me.Left < 0 Then Me.CenterToScreen()

        End If

    End Sub

    Private Sub frmCrm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        ' Size must be settled before CargarDatos, because its column widths, font size and column
        ' wrapping all read Me.Width and Me.Height.
        RedimensionarControles()

        Call PreparaLayout()
        If Not CargarDatos() Then Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub frmCrm_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown

        ' Enter is turned into Tab to move focus to the next control; the key is still passed on
        ' to ProcesaTecla below.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If

        e.Handled = ProcesaTecla(sender, e.KeyData)

    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ' Clicks reuse the keyboard path by passing the configured key, so the save-then-close
        ' order lives only in ProcesaTecla.
        Call ProcesaTecla(sender, CynoRex.TPV.Net.Parametros.Navegacion.keyAceptar)
    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        Call ProcesaTecla(sender, CynoRex.TPV.Net.Parametros.Navegacion.keySalir)
    End Sub

    ''' <summary>
    ''' Keeps both buttons anchored at the bottom-right corner, with Aceptar stacked 20 pixels above
    ''' Salir; a width of 1024 and a 120-pixel button put both at left 884.
    ''' </summary>
    Private Sub frmCrm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        BtSalir.Left = Me.Width - BtSalir.Width - 20
        BtAceptar.Left = BtSalir.Left

        BtSalir.Top = Me.Height - BtSalir.Height - 40
        BtAceptar.Top = BtSalir.Top - BtAceptar.Height - 20

    End Sub

End Class
