' Shows one button per section (salon) in a two-column grid and runs new, edit, configure, delete
' and exit actions on the selected section. Load sets translated captions and images, then
' CargarSecciones reads Secciones, filling that table from the Salon values in Mesas when it is
' empty. It then sizes the grid, builds hidden buttons in InicializaBotones and reveals one per
' row in MuestraBotones. A button click records the selection through btnSeccion, and both keys
' and toolbar buttons are routed through ProcesaTecla. Every reload calls Reinicializar before
' CargarSecciones, so the old buttons are unhooked and removed before new ones are added.
Imports TelviZa.Helpers

Public Class frmSecciones

    ''' <summary>
    ''' Holds the rows that the buttons are built from, always with a column named Salon, whether
    ''' they came from Secciones or from Mesas.
    ''' </summary>
    Private dttSecciones As System.Data.DataTable
    Private intColumnas As Integer
    Private intFilas As Integer
    Private intAnchoBoton As Integer
    Private intAltoBoton As Integer
    ''' <summary>
    ''' PrimaryKey of the marked button. While it is empty, F9, F3 and Delete exit at once without
    ''' doing anything.
    ''' </summary>
    Private sBotonSeleccionado As String = ""
    ''' <summary>
    ''' Buttons in row-major order, at index row * intColumnas + column. The array covers the whole
    ''' grid, so with an odd number of sections the last slot stays hidden.
    ''' </summary>
    Public aBotones() As BotonSeccion

    Private Sub frmSecciones_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick

        ' The grid is rebuilt and the title reset whether or not frmINI returned OK, so a changed
        ' server or database shows up in the caption.
        Dim frmIni1 As New frmINI
        If frmIni1.ShowDialog = Windows.Forms.DialogResult.OK Then
            Aplicacion.CargarValores(True)
        End If

        With frmIni1 : .Dispose() : End With

        Reinicializar()
        Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText") & " " & Aplicacion.CadenaTraducida("Generico", "De") & " " & Aplicacion.Server & " \ " & Aplicacion.Database
        CargarSecciones()
    End Sub


    Private Sub frmSecciones_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub frmSecciones_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any exception from layout or loading is shown in a message box and the form stays open.
        Try
            PreparaLayout()
            CargarSecciones()
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub CargarSecciones()

  
        dttSecciones = New System.Data.DataTable
        Dim sSQL As String
        ' The column is aliased Salon so that MuestraBotones reads the same column name as in the
        ' seeding branch below.
        sSQL = "SELECT SeccionID as Salon FROM Secciones ORDER BY SeccionID"
        dttSecciones = VGSQL.ExecuteSQL2DT(sSQL, False, True)

        '_____________________________________
        ' Ver si hay que hacer un UpDate de la estructura de las secciones para crear las mismas a partir de las mesas que hay
        If dttSecciones Is Nothing OrElse dttSecciones.Rows.Count = 0 Then
            ' A Salon with two CodigoDeCliente values gives two rows here and two inserts. The
            ' grid for this call is then built from these Mesas rows, not from a fresh read of
            ' Secciones.
            sSQL = "SELECT Salon,CodigoDeCliente FROM Mesas GROUP By Salon,CodigoDeCliente ORDER BY Salon"
            dttSecciones = VGSQL.ExecuteSQL2DT(sSQL, False, True)

            Dim i As Integer
            For i = 0 To dttSecciones.Rows.Count - 1
                sSQL = "INSERT INTO Secciones (SeccionID,CodigoDeCliente,Filas,Columnas,SizeBtn,Fuente,VerSoloImagen,ColoresMesas,FechaUltimaModificacion) "
                ' Single quotes in the section name are doubled so that it stays inside the N'...'
                ' literal.
                sSQL &= " VALUES (N'" & Replace(dttSecciones.Rows(i).Item("Salon").ToString, "'", "''") & "'," & dttSecciones.Rows(i).Item("CodigoDeCliente") & ","
                sSQL &= Parametros.SeleccionMesa.Formulario.intBarraFilas & "," & Parametros.SeleccionMesa.Formulario.intBarraColumnas & ","
                sSQL &= Parametros.SeleccionMesa.Formulario.intBarraMaxAltoBoton & ",'" & Parametros.SeleccionMesa.Formulario.strBarraFuente & "',"
                sSQL &= IIf(Parametros.SeleccionMesa.Formulario.blnVerSoloFoto, 1, 0) & ",'" & Parametros.SeleccionMesa.Formulario.strListaColores & "',"
                ' The date is written day-first and converted with SQL Server style 103, which
                ' reads that same dd/MM/yyyy layout.
                sSQL &= "CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103))"
                VGSQL.ExecuteSQL(sSQL, False, True)
            Next
        End If


        '_____________________________________
        'Obtener numero de columnas y filas para el diseno de las mesas
        intColumnas = 2 'Cálculo de máximos de columnas y filas
        ' The row count is the ceiling of sections divided by 2. For example, 5 sections give 5
        ' Mod 2 = 1, so Int(2.5) + 1 = 3 rows, and 4 sections give 2 rows. With zero, one or two
        ' sections there is 1 row.
        If dttSecciones.Rows.Count <= intColumnas Then
            intFilas = 1
        Else
            If (dttSecciones.Rows.Count Mod intColumnas) = 0 Then
                intFilas = dttSecciones.Rows.Count / intColumnas
            Else
                intFilas = Int(dttSecciones.Rows.Count / intColumnas) + 1
            End If
        End If

        ' The width left after pnbEditar plus 40 and 2 pixels per column is split evenly. For
        ' example, a width of 800 and a pnbEditar width of 100 give (800 - 4 - 140) / 2 = 328, and
        ' the Double result is rounded into the Integer.
        intAnchoBoton = (Me.Width - (2 * intColumnas) - (pnbEditar.Width + 40)) / intColumnas
        ' The height minus 71 and 2 pixels per row is split evenly among the rows.
        intAltoBoton = (Me.Height - 71 - (2 * intFilas)) / intFilas

        InicializaBotones()
        MuestraBotones()
    End Sub

    Private Sub PreparaLayout()

        Me.Text = Aplicacion.CadenaTraducida(Me.Name, "FormText")

        pnbNuevo.Text = Aplicacion.CadenaTraducida("Generico", "pnbNuevo", "Ins", False, True)
        If Aplicacion.Sector.ToUpper = "RES" Then        'Si es reservas
            pnbEditar.Text = Aplicacion.CadenaTraducida("Generico", "Mesas", "F9", False, True)
        Else
            pnbEditar.Text = Aplicacion.CadenaTraducida("Generico", "Ventas", "F9", False, True)
        End If
        pnbEliminar.Text = Aplicacion.CadenaTraducida("Generico", "pnbBorrar", "Del", False, True)
        pnbSalir.Text = Aplicacion.CadenaTraducida("Generico", "pnbSalir", "Esc", False, True)

        pnbConf.Text = Aplicacion.CadenaTraducida("Generico", "Avanzada", "F3", False, True)

        pnbSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
        pnbNuevo.ImageButton = Aplicacion.resImagenes.GetResource("General.Insertar.png")
        pnbEditar.ImageButton = Aplicacion.resImagenes.GetResource("General.Editar.png")
        pnbEliminar.ImageButton = Aplicacion.resImagenes.GetResource("General.Borrar.png")
        pnbConf.ImageButton = Aplicacion.resImagenes.GetResource("TPVTareas.ArchivoConfigurarTPV.png")


        lbInf.Text = Aplicacion.CadenaTraducida(Me.Name, "Inf")
    End Sub

    Public Sub Reinicializar()

        Dim bSegir As Boolean
        For Each btn As BotonSeccion In aBotones
            RemoveHandler btn.ClickBoton, AddressOf btnSeccion
        Next
        ' Passes repeat until one finds no BotonSeccion. Each pass walks backwards so RemoveAt
        ' does not shift indices that have not been visited yet. Matching is by the full type name
        ' string.
        bSegir = True
        Do While bSegir = True
            bSegir = False
            For I As Integer = Me.Controls.Count - 1 To 0 Step -1
                If Me.Controls(I).GetType.ToString = "JalraNex.BotonSeccion" Then
                    bSegir = True
                    Dim ctlBoton As Control = Me.Controls(I)
                    Me.Controls.RemoveAt(I) 'Recolocar los botones
                    ctlBoton.Dispose()
                End If
            Next
        Loop
    End Sub

    Private Sub InicializaBotones()

        Dim intFila As Integer
        Dim intColumna As Integer
        Dim btnHuesped As BotonSeccion

        ' Upper bound is columns * rows - 1. For example, 3 rows give 6 slots, indices 0 to 5.
        ReDim aBotones(((intColumnas * intFilas) - 1))

        For intFila = 0 To intFilas - 1
            For intColumna = 0 To (intColumnas - 1)
                btnHuesped = New BotonSeccion

                    ' x = 5 + column * (width + 2) and y = 30 + row * (height + 2). For example,
                    ' column 1 with a width of 328 starts at x = 335.
                    btnHuesped.Location = New System.Drawing.Point((2 * intColumna) + (intColumna * intAnchoBoton) + 5, (2 * intFila) + (intFila * intAltoBoton) + 30)

                    btnHuesped.Name = "btnSeccion" & ((intFila * intColumnas) + intColumna).ToString
                    btnHuesped.Texto = "btnSeccion" & ((intFila * intColumnas) + intColumna).ToString
                    btnHuesped.HeightBoton = intAltoBoton
                    btnHuesped.WeightBoton = intAnchoBoton
                    ' Buttons stay hidden until MuestraBotones gives them a section.
                    btnHuesped.Visible = False
                    btnHuesped.TabStop = False
                    ' ClickBoton passes the button's key to btnSeccion, which sets the selection.
                    AddHandler btnHuesped.ClickBoton, AddressOf btnSeccion

                    Me.Controls.Add(btnHuesped)
                    aBotones((intColumnas * intFila) + intColumna) = btnHuesped
            Next
        Next
    End Sub

    Private Sub MuestraBotones()

        Dim i As Integer
        Try
            ' The first Rows.Count buttons are revealed in row-major order. The section name
            ' becomes both the caption and the key, so later selection and deletes work by name.
            For i = 0 To dttSecciones.Rows.Count - 1
                aBotones(i).Visible = True

                aBotones(i).Texto = dttSecciones.Rows(i).Item("Salon").ToString
                aBotones(i).PrimaryKey = aBotones(i).Texto

            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub btnSeccion(ByVal sPrimary As String)

        ' Every button whose key equals sPrimary is marked and all others are cleared. Two rows
        ' with the same Salon would mark both.
        For Each btnBoton As BotonSeccion In aBotones
            If btnBoton.PrimaryKey = sPrimary Then
                sBotonSeleccionado = sPrimary
                btnBoton.Marcar = True
            Else
                btnBoton.Marcar = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Insert and F9 open the shared frmSeccionFicha instance in mode "N" or "E" while this form is
    ''' hidden. The grid is reloaded only when that dialog returns Cancel.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean

        Dim Comm As Object 'SqlServerCe.SqlCeCommand
        Dim sSQL As String
        Select Case Key
            Case Keys.Insert 'Boton Nuevo
                Me.Hide()
                My.Forms.frmSeccionFicha.Seccion = ""
                My.Forms.frmSeccionFicha.Modo = "N"
                If My.Forms.frmSeccionFicha.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                    Reinicializar()
                    CargarSecciones()
                End If
                Me.Show()
                ' Reapplies the highlight, because buttons rebuilt by a reload start unmarked.
                If sBotonSeleccionado <> "" Then btnSeccion(sBotonSeleccionado)

            Case Keys.F9 'Boton Editar
                If sBotonSeleccionado = "" Then Exit Function
                Me.Hide()
                My.Forms.frmSeccionFicha.Modo = "E"
                My.Forms.frmSeccionFicha.Seccion = sBotonSeleccionado
                If My.Forms.frmSeccionFicha.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                    Reinicializar()
                    CargarSecciones()
                End If
                Me.Show()
                If sBotonSeleccionado <> "" Then btnSeccion(sBotonSeleccionado)

            Case Keys.F3 'Boton Configurar
                If sBotonSeleccionado = "" Then Exit Function
                Me.Hide()
                ' The shared frmConfiguracion is resized and given the selected section before it
                ' is shown modally.
                My.Forms.frmConfiguracion.RedimensionarControles()
                My.Forms.frmConfiguracion.Seccion = sBotonSeleccionado
                My.Forms.frmConfiguracion.ShowDialog()
                Me.Show()
                If sBotonSeleccionado <> "" Then btnSeccion(sBotonSeleccionado)

            Case Keys.Delete 'Boton Borrar
                If sBotonSeleccionado = "" Then Exit Function

                If DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg.EliminarSeccion"), Aplicacion.CadenaTraducida("Generico", "msg.Aviso"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' One command and one @Seccion parameter are reused, and only CommandText
                    ' changes. The deletes run in order: Mesas, held ticket lines, held tickets,
                    ' article configuration and then the section itself. The Mesas and held-ticket
                    ' deletes are limited to the current store number, but the last two are not.
                    sSQL = "DELETE FROM Mesas WHERE Salon=@Seccion AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
                    ' Comm is typed Object so the same late-bound calls work on both the SQL
                    ' Server Compact command and the SqlClient command.
                    If Aplicacion.blnSQLCompac Then
                        Comm = New SqlServerCe.SqlCeCommand(sSQL, Aplicacion.oConexion)
                    Else
                        Comm = New SqlClient.SqlCommand(sSQL, Aplicacion.oConexion)
                    End If
                    Try
                    Comm.Parameters.AddWithValue("@Seccion", sBotonSeleccionado)
                    Comm.ExecuteNonQuery()

                    'Borrar lineas de tickets en reposo
                    sSQL = "DELETE FROM TpvVentasEnReposoLin WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND SeccionId=@Seccion"
                    Comm.CommandText = sSQL
                    Comm.ExecuteNonQuery()

                    'Borrar posibles tickets en reposo de la misma seccion
                    sSQL = "DELETE FROM TpvVentasEnReposo WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND SeccionId=@Seccion"
                    Comm.CommandText = sSQL
                    Comm.ExecuteNonQuery()

                    'Borrar Articulos configurados
                    sSQL = "DELETE FROM TpvArticulosConfiguracion WHERE SeccionId=@Seccion"
                    Comm.CommandText = sSQL
                    Comm.ExecuteNonQuery()

                    'Borrar Seccion
                    sSQL = "DELETE FROM Secciones WHERE SeccionId=@Seccion"
                    Comm.CommandText = sSQL
                    Comm.ExecuteNonQuery()
                    Finally
                        Comm.Dispose()
                    End Try
                    ' The selection is cleared because the deleted section's button no longer
                    ' exists after the reload.
                    sBotonSeleccionado = ""

                    Reinicializar()
                    CargarSecciones()

                End If


            Case Keys.Escape 'Boton Salir
                ' Setting DialogResult closes the form when it is shown modally.
                Me.DialogResult = Windows.Forms.DialogResult.Cancel

        End Select
    End Function
    ''' <summary>
    ''' Each toolbar button calls ProcesaTecla with the key shown in its caption, so clicks and keys
    ''' share one path.
    ''' </summary>
    Private Sub pnbNuevo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbNuevo.Click

        ProcesaTecla(sender, Keys.Insert)
    End Sub

    Private Sub pnbEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbEditar.Click

        ProcesaTecla(sender, Keys.F9)
    End Sub

    Private Sub pnbConf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbConf.Click

        ProcesaTecla(sender, Keys.F3)
    End Sub

    Private Sub pnbEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbEliminar.Click

        ProcesaTecla(sender, Keys.Delete)
    End Sub

    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ProcesaTecla(sender, Keys.Escape)
    End Sub
End Class
