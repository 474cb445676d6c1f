' Shows a modal dialog that creates a new article or edits an existing one, depending on `Nuevo`,
' `Articulo` and `FiltroGrid`, which the caller must set before showing the form. `Load` runs in a
' fixed order. `PreparaLayout` sets the captions and fetches the tariff into `dttTar`.
' `CargarCombos` fills the lookup combos with "code - description" entries built by the `Obtener*`
' functions. `CargarDatos` then fills in defaults or the stored record. The Accept button, the
' Exit button and key presses all go through `ProcesaTecla`. It cuts each combo text back to its
' code at " - " and sends the INSERT or UPDATE statements through both `Aplicacion.WS` and
' `VGSQL`. It sets `DialogResult` only when every statement has run.
Imports DevExpress.XtraEditors
Public Class frmArticulosEditar

    ''' <summary>
    ''' Chooses between the insert path and the update path in `ProcesaTecla`, the window title, the
    ''' stock spinner's visibility and whether `txtId` can be edited.
    ''' </summary>
    Private bNuevo As Boolean
    ''' <summary>
    ''' Code of the article to load in edit mode. It is also the key passed to the SydeRel filter
    ''' and is shown in the window title.
    ''' </summary>
    Private sArticulo As String
    ''' <summary>
    ''' Family description from the caller. In new mode its family code is looked up so that the
    ''' family combo is preselected.
    ''' </summary>
    Private sFiltroGrid As String
    ''' <summary>
    ''' One-row table holding the tariff code. `PreparaLayout` fills it, and every price read,
    ''' insert and update uses `Rows(0)("Tarifa")`, so it has to be loaded before a save.
    ''' </summary>
    Dim dttTar As DataTable

    ''' <summary>
    ''' Read by `PreparaLayout` and `CargarDatos` during `Load`, so it must be assigned before
    ''' `ShowDialog`.
    ''' </summary>
    Public Property Articulo() As String
        Get
            Return sArticulo
        End Get
        Set(ByVal value As String)
            sArticulo = value
        End Set
    End Property

    ''' <summary>
    ''' Also read during `Load`. Changing it afterwards does not rebuild the layout.
    ''' </summary>
    Public Property Nuevo() As Boolean
        Get
            Return Me.bNuevo
        End Get
        Set(ByVal value As Boolean)
            Me.bNuevo = value
        End Set
    End Property
    ''' <summary>
    ''' Used only when `Nuevo` is True. An empty value makes the family combo fall back to its first
    ''' entry.
    ''' </summary>
    Public Property FiltroGrid() As String
        Get
            Return Me.sFiltroGrid
        End Get
        Set(ByVal value As String)
            Me.sFiltroGrid = value
        End Set
    End Property

    ''' <summary>
    ''' The buttons reuse the same key codes that the keyboard handler sends, so the mouse and the
    ''' keyboard share one save and close path.
    ''' </summary>
    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub
    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAceptar.Click
        ProcesaTecla(sender, Parametros.Navegacion.keyAceptar)
    End Sub
    ''' <summary>
    ''' `ProcesaTecla` returns True only for the accept and exit keys, so other keys stay unhandled
    ''' and keep going to the focused control.
    ''' </summary>
    Private Sub frmArticulosEditar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub


    ''' <summary>
    ''' Combos must be filled before `CargarDatos`, because it sets `SelectedIndex = 0` and
    ''' `EditValue` strings that have to match the list entries.
    ''' </summary>
    Private Sub frmArticulosEditar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PreparaLayout()
        ' `CargarCombos` returns False only when an exception reaches it. The `Obtener*` functions
        ' handle their own failures and return `Nothing`, which still counts as success here.
        If CargarCombos() Then
            If Me.cbFamilia.Properties.Items.Count = 0 Then
                MsgBox("Famama")
            End If
            CargarDatos()
        Else
            DevExpress.XtraEditors.XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("Generico", "msg_ErrorConexion", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Sets `DialogResult` to Cancel, which closes the modal dialog. The rest of `Load`
            ' still runs first.
            ProcesaTecla(sender, Parametros.Navegacion.keySalir)
        End If

        ' When the company row is flagged `MasterFranquicia`, every classification combo is locked
        ' after loading, so the stored values are shown but cannot be changed.
        If CBool(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("MasterFranquicia")) Then
            Me.cbFamilia.Enabled = False
            Me.cbSub.Enabled = False
            Me.cbFab.Enabled = False
            Me.cbMarca.Enabled = False
            Me.cbTemporada.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Only visible in edit mode. It activates a SydeRel filter of type "A" for the current article
    ''' through `WSSydeRel`, then opens the web login page.
    ''' </summary>
    Private Sub lkSydeRel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lkSydeRel.LinkClicked
        'Ficha
        Aplicacion.WSSydeRel.ActivarFiltro(Aplicacion.strSydeRelUsuario, Aplicacion.strOfficeSessionID, "A", Me.Articulo, "")
        ' Opens the address in the default browser. The user id and the password go in the query
        ' string, and the password is first passed through `Helpers.DAL.Rutinas.Encriptar`.
        Process.Start("http://portal.tpvcloud.example/Login.aspx?Id=" & Aplicacion.strSydeRelUsuario & "&Pwd=" & Helpers.DAL.Rutinas.Encriptar(Aplicacion.strSydeRelPwd, True))
        ' Closes the editor with Cancel, so nothing typed in the form is saved.
        ProcesaTecla(sender, Parametros.Navegacion.keySalir)
    End Sub
    ''' <summary>
    ''' Only acts in new mode. Unchecking sets the initial stock to 0, and because the save writes a
    ''' stock movement only when `SEStock.Value &gt; 0`, no movement is created.
    ''' </summary>
    Private Sub ckTratarStock_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckTratarStock.CheckedChanged
        If Me.Nuevo Then
            If Not Me.ckTratarStock.Checked Then
                Me.SEStock.Enabled = False
                Me.SEStock.EditValue = 0
            Else
                Me.SEStock.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles one navigation key and returns True when the key was one it owns. The accept key
    ''' validates, builds and runs the SQL for the current mode, then sets `DialogResult` to OK. Any
    ''' exception is logged with the last statement built, and the dialog stays open.
    ''' </summary>
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean
        Dim retorno As Boolean = True
        Dim sSQL As String = ""
        Dim sSQL1 As String = ""
        Dim sFam As String
        Dim sTipoIva As String
        Dim sSub As String
        Dim sFab As String
        Dim sMar As String
        Dim sTem As String
        Dim sDblPre As Double
        Dim sDblPreOrg As Double

        Select Case Key
            Case Parametros.Navegacion.keyAceptar

                sSQL = ""
                sSQL1 = ""
                Try

                    ' A failed validation still returns True: the key counts as handled but the
                    ' dialog stays open with nothing written.
                    If Not ValidarCampos() Then Return retorno

                    ' Cuts the code before the first " - " and doubles single quotes. For example,
                    ' "F01 - Ropa" gives `InStr` = 5 and `Mid(text, 1, 4)` = "F01". Text without "
                    ' - " makes `InStr` return 0 and `Mid` throw, and the `Catch` below logs it.
                    sFam = Replace(Mid(Me.cbFamilia.Text, 1, InStr(Me.cbFamilia.Text, " - ") - 1), "'", "''")
                    sTipoIva = Replace(Mid(Me.cbIva.Text, 1, InStr(Me.cbIva.Text, " - ") - 1), "'", "''")
                    sSub = ""
                    sFab = ""
                    sMar = ""
                    sTem = ""
                    ' The optional classifications are parsed only when their combo has text, so
                    ' an empty combo is stored as an empty string.
                    If Me.cbSub.Text.Length > 0 Then
                        sSub = Replace(Mid(Me.cbSub.Text, 1, InStr(Me.cbSub.Text, " - ") - 1), "'", "''")
                    End If
                    If Me.cbFab.Text.Length > 0 Then
                        sFab = Replace(Mid(Me.cbFab.Text, 1, InStr(Me.cbFab.Text, " - ") - 1), "'", "''")
                    End If
                    If Me.cbMarca.Text.Length > 0 Then
                        sMar = Replace(Mid(Me.cbMarca.Text, 1, InStr(Me.cbMarca.Text, " - ") - 1), "'", "''")
                    End If
                    If Me.cbTemporada.Text.Length > 0 Then
                        sTem = Replace(Mid(Me.cbTemporada.Text, 1, InStr(Me.cbTemporada.Text, " - ") - 1), "'", "''")
                    End If

                    If Me.Nuevo Then

                        ' In `blnTallasColores` mode each article is written as a model row in
                        ' `ArticulosModelo` plus an `Articulos` row whose `Modelo` is the same
                        ' code.
                        If Parametros.General.Empresa.blnTallasColores Then

                            sSQL = "INSERT INTO ArticulosModelo (CodigoDeArticulo,Descripcion,Familia,TipoIva,TratarStock,DescripcionTecnica,FechaAlta,"
                            sSQL += " SubFamilia,Fabricante,Marca,Temporada)"
                            ' The date goes in as text with style 103, which reads it as
                            ' day/month/year. `Now`'s default string form is expected to follow
                            ' that order.
                            sSQL += " VALUES (N'{0}',N'{1}','{2}','{3}',{4},'{5}',CONVERT(Datetime,'{6}',103),N'{7}',N'{8}',N'{9}',N'{10}')"
                            sSQL = String.Format(sSQL, Replace(Me.txtId.Text, "'", "''"), Replace(Me.txtDesc.Text, "'", "''"), sFam, sTipoIva, IIf(Me.ckTratarStock.Checked, 1, 0), Replace(Me.txtDescTec.Text, "'", "''"), Now, sSub, sFab, sMar, sTem)
                            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)

                            sSQL1 = "INSERT INTO Articulos (CodigoDeArticulo,Descripcion,Familia,TipoIva,TratarStock,DescripcionTecnica,FechaAlta,Modelo,"
                            sSQL1 += " SubFamilia,Fabricante,Marca,Temporada)"
                            ' Placeholder {0} appears twice, so the new `Articulos` row uses its
                            ' own code as its `Modelo`.
                            sSQL1 += " VALUES (N'{0}',N'{1}','{2}','{3}',{4},'{5}',CONVERT(Datetime,'{6}',103),N'{0}',N'{7}',N'{8}',N'{9}',N'{10}')"
                            sSQL1 = String.Format(sSQL1, Replace(Me.txtId.Text, "'", "''"), Replace(Me.txtDesc.Text, "'", "''"), sFam, sTipoIva, IIf(Me.ckTratarStock.Checked, 1, 0), Replace(Me.txtDescTec.Text, "'", "''"), Now, sSub, sFab, sMar, sTem)
                            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL1)

                            ' Before inserting, `VGSQL` drops any tariff, stock and movement rows
                            ' left under this model code, so the new article starts with none.
                            VGSQL.ExecuteSQL("DELETE FROM Tarifas WHERE Modelo=N'" & Replace(Me.txtId.Text, "'", "''") & "'", False, True)
                            VGSQL.ExecuteSQL("DELETE FROM Stocks WHERE Modelo=N'" & Replace(Me.txtId.Text, "'", "''") & "'", False, True)
                            VGSQL.ExecuteSQL("DELETE FROM MovimientosAlmacen WHERE Modelo=N'" & Replace(Me.txtId.Text, "'", "''") & "'", False, True)

                            ' `VGSQL` receives the same two inserts that were already sent through
                            ' `WS`.
                            VGSQL.ExecuteSQL(sSQL, False, True)
                            VGSQL.ExecuteSQL(sSQL1, False, True)

                            ' The price text has the local decimal separator swapped for a point.
                            ' With `sSeparadorDecimales` = ",", "12,50" is written as 12.50. The
                            ' tariff row is keyed by both the article code and the model code.
                            sSQL = "INSERT INTO Tarifas (Tarifa,CodigoDeArticulo,Precio,Modelo) VALUES (N'{0}',N'{1}',{2},N'{1}')"
                            sSQL = String.Format(sSQL, dttTar.Rows(0)("Tarifa"), Replace(Me.txtId.Text, "'", "''"), Replace(Me.txtPrecio.EditValue, Aplicacion.sSeparadorDecimales, "."))
                            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                            VGSQL.ExecuteSQL(sSQL, False, True)

                            ' Runs only through `WS`, right after the insert, and sets the same
                            ' price on every tariff row of the model for this tariff.
                            sSQL = "UPDATE Tarifas SET Precio={0} WHERE Modelo='{1}' AND Tarifa='{2}'"
                            sSQL = String.Format(sSQL, Replace(Me.txtPrecio.EditValue, Aplicacion.sSeparadorDecimales, "."), Replace(Me.txtId.Text, "'", "''"), dttTar.Rows(0)("Tarifa"))
                            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)

                            ' An initial stock above zero becomes an entry movement into the store
                            ' `intNumeroDeTienda`. That value fills both `Almacen` and
                            ' `CodigoDeAlmacen` through the repeated {1}.
                            If Me.SEStock.Value > 0 Then
                                sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,Cantidad,EntradaOSalida,CodigoDeAlmacen,Modelo) VALUES (N'{0}',{1},CONVERT(Datetime,'{2}',103),'ER',{3},'E',{1},N'{0}')"
                                sSQL = String.Format(sSQL, Replace(Me.txtId.Text, "'", "''"), Aplicacion.intNumeroDeTienda, Now, Me.SEStock.Value)
                                Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                                ' The `VGSQL` copy of the movement also sets `EnviadoACentral` =
                                ' 1. The `WS` copy leaves that column out.
                                sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,Cantidad,EntradaOSalida,CodigoDeAlmacen,EnviadoACentral,Modelo) VALUES (N'{0}',{1},CONVERT(Datetime,'{2}',103),'ER',{3},'E',{1},1,N'{0}')"
                                sSQL = String.Format(sSQL, Replace(Me.txtId.Text, "'", "''"), Aplicacion.intNumeroDeTienda, Now, Me.SEStock.Value)
                                VGSQL.ExecuteSQL(sSQL, False, True)
                            End If

                        Else
                            ' Plain mode: there is no model table, and tariffs, stocks and
                            ' movements are keyed by `CodigoDeArticulo` only.
                            sSQL = "INSERT INTO Articulos (CodigoDeArticulo,Descripcion,Familia,TipoIva,TratarStock,DescripcionTecnica,FechaAlta,"
                            sSQL += " SubFamilia,Fabricante,Marca,Temporada)"
                            sSQL += " VALUES (N'{0}',N'{1}','{2}','{3}',{4},'{5}',CONVERT(Datetime,'{6}',103),N'{7}',N'{8}',N'{9}',N'{10}')"
                            sSQL = String.Format(sSQL, Replace(Me.txtId.Text, "'", "''"), Replace(Me.txtDesc.Text, "'", "''"), sFam, sTipoIva, IIf(Me.ckTratarStock.Checked, 1, 0), Replace(Me.txtDescTec.Text, "'", "''"), Now, sSub, sFab, sMar, sTem)
                            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)

                            ' Clears leftovers under this code in `VGSQL` before the insert, as in
                            ' the model branch.
                            VGSQL.ExecuteSQL("DELETE FROM Tarifas WHERE CodigoDeArticulo=N'" & Replace(Me.txtId.Text, "'", "''") & "'", False, True)
                            VGSQL.ExecuteSQL("DELETE FROM Stocks WHERE CodigoDeArticulo=N'" & Replace(Me.txtId.Text, "'", "''") & "'", False, True)
                            VGSQL.ExecuteSQL("DELETE FROM MovimientosAlmacen WHERE CodigoDeArticulo=N'" & Replace(Me.txtId.Text, "'", "''") & "'", False, True)

                            VGSQL.ExecuteSQL(sSQL, False, True)

                            sSQL = "INSERT INTO Tarifas (Tarifa,CodigoDeArticulo,Precio) VALUES (N'{0}',N'{1}',{2})"
                            sSQL = String.Format(sSQL, dttTar.Rows(0)("Tarifa"), Replace(Me.txtId.Text, "'", "''"), Replace(Me.txtPrecio.EditValue, Aplicacion.sSeparadorDecimales, "."))
                            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                            VGSQL.ExecuteSQL(sSQL, False, True)


                            ' As in the model branch, this update is sent only through `WS`.
                            sSQL = "UPDATE Tarifas SET Precio={0} WHERE CodigoDeArticulo='{1}' AND Tarifa='{2}'"
                            sSQL = String.Format(sSQL, Replace(Me.txtPrecio.EditValue, Aplicacion.sSeparadorDecimales, "."), Replace(Me.txtId.Text, "'", "''"), dttTar.Rows(0)("Tarifa"))
                            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)

                            If Me.SEStock.Value > 0 Then
                                sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,Cantidad,EntradaOSalida,CodigoDeAlmacen) VALUES (N'{0}',{1},CONVERT(Datetime,'{2}',103),'ER',{3},'E',{1})"
                                sSQL = String.Format(sSQL, Replace(Me.txtId.Text, "'", "''"), Aplicacion.intNumeroDeTienda, Now, Me.SEStock.Value)
                                Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                                ' The `VGSQL` copy again differs only by `EnviadoACentral` = 1.
                                sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Almacen,FechaMovimiento,TipoDeMovimiento,Cantidad,EntradaOSalida,CodigoDeAlmacen,EnviadoACentral) VALUES (N'{0}',{1},CONVERT(Datetime,'{2}',103),'ER',{3},'E',{1},1)"
                                sSQL = String.Format(sSQL, Replace(Me.txtId.Text, "'", "''"), Aplicacion.intNumeroDeTienda, Now, Me.SEStock.Value)
                                VGSQL.ExecuteSQL(sSQL, False, True)
                            End If
                        End If
                        ' Stores the code just used as the company's last article code, in both
                        ' stores.
                        sSQL = "UPDATE Empresa SET UltimoNumeroCodigoArticulo=N'" & Replace(Me.txtId.Text, "'", "''") & "'"
                        Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                        VGSQL.ExecuteSQL(sSQL, False, True)

                        ' Audit entry for a creation, with code "A". The edit path below writes
                        ' "M".
                        Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("frmArticulos", "FormText", False).ToUpper, "ID", Replace(Me.txtId.Text, "'", "''"), "A")
                    Else
                        ' In edit mode the code is not changed: `txtId` is disabled and used only
                        ' in `WHERE` clauses.
                        If Parametros.General.Empresa.blnTallasColores Then
                            sSQL = "UPDATE ArticulosModelo SET Descripcion=N'{0}',Familia='{1}',TipoIva='{2}',TratarStock={3},DescripcionTecnica=N'{4}', "
                            sSQL += " SubFamilia=N'{6}', Fabricante=N'{7}', Marca=N'{8}', Temporada=N'{9}'"
                            sSQL += " WHERE CodigoDeArticulo='{5}'"
                            sSQL = String.Format(sSQL, Replace(Me.txtDesc.Text, "'", "''"), sFam, sTipoIva, IIf(Me.ckTratarStock.Checked, 1, 0), Replace(Me.txtDescTec.Text, "'", "''"), Replace(Me.txtId.Text, "'", "''"), sSub, sFab, sMar, sTem)
                            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                            VGSQL.ExecuteSQL(sSQL, False, True)

                            ' Updating `Articulos` by `Modelo` pushes the model's description,
                            ' family, tax and classifications to every article row that belongs to
                            ' it.
                            sSQL = "UPDATE Articulos SET Descripcion=N'{0}',Familia='{1}',TipoIva='{2}',TratarStock={3},DescripcionTecnica=N'{4}', "
                            sSQL += " SubFamilia=N'{6}', Fabricante=N'{7}', Marca=N'{8}', Temporada=N'{9}'"
                            sSQL += " WHERE Modelo='{5}'"
                            sSQL = String.Format(sSQL, Replace(Me.txtDesc.Text, "'", "''"), sFam, sTipoIva, IIf(Me.ckTratarStock.Checked, 1, 0), Replace(Me.txtDescTec.Text, "'", "''"), Replace(Me.txtId.Text, "'", "''"), sSub, sFab, sMar, sTem)
                            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                            VGSQL.ExecuteSQL(sSQL, False, True)

                            ' Reads the current price for this tariff through `WS`. `ISNULL` makes
                            ' a null price read as 0.
                            sDblPreOrg = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, "SELECT ISNULL(Precio,0) FROM Tarifas WHERE CodigoDeArticulo='" & Replace(Me.txtId.Text, "'", "''") & "' AND Tarifa='" & dttTar.Rows(0)("Tarifa") & "'")
                            ' The tariff is rewritten only when the price changed. For example,
                            ' stored 10 and entered 12,5 gives `Precio` = 12.5, `PrecioAnterior` =
                            ' 10 and today's date in `FechaUltimaModificacionPrecio`. An unchanged
                            ' price leaves the previous-price history alone.
                            If sDblPreOrg <> Me.txtPrecio.EditValue Then
                                sSQL = "UPDATE Tarifas SET Precio={0}, PrecioAnterior={1}, FechaUltimaModificacionPrecio=CONVERT(Datetime,'{2}',103) WHERE Modelo='{3}' AND Tarifa='{4}'"
                                ' In this branch the update targets every tariff row of the model,
                                ' not only the row whose price was read.
                                sSQL = String.Format(sSQL, Replace(Me.txtPrecio.EditValue, Aplicacion.sSeparadorDecimales, "."), Replace(sDblPreOrg, Aplicacion.sSeparadorDecimales, "."), Now, Replace(Me.txtId.Text, "'", "''"), dttTar.Rows(0)("Tarifa"))
                                Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                                VGSQL.ExecuteSQL(sSQL, False, True)
                            End If
                        Else
                            sSQL = "UPDATE Articulos SET Descripcion=N'{0}',Familia='{1}',TipoIva='{2}',TratarStock={3},DescripcionTecnica=N'{4}', "
                            sSQL += " SubFamilia=N'{6}', Fabricante=N'{7}', Marca=N'{8}', Temporada=N'{9}'"
                            sSQL += " WHERE CodigoDeArticulo='{5}'"
                            sSQL = String.Format(sSQL, Replace(Me.txtDesc.Text, "'", "''"), sFam, sTipoIva, IIf(Me.ckTratarStock.Checked, 1, 0), Replace(Me.txtDescTec.Text, "'", "''"), Replace(Me.txtId.Text, "'", "''"), sSub, sFab, sMar, sTem)
                            Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                            VGSQL.ExecuteSQL(sSQL, False, True)

                            ' Same price-history logic as the model branch, but keyed by the
                            ' article code.
                            sDblPre = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, "SELECT ISNULL(Precio,0) FROM Tarifas WHERE CodigoDeArticulo='" & Replace(Me.txtId.Text, "'", "''") & "' AND Tarifa='" & dttTar.Rows(0)("Tarifa") & "'")
                            If sDblPre <> Me.txtPrecio.EditValue Then
                                sSQL = "UPDATE Tarifas SET Precio={0}, PrecioAnterior={1}, FechaUltimaModificacionPrecio=CONVERT(Datetime,'{2}',103) WHERE CodigoDeArticulo='{3}' AND Tarifa='{4}'"
                                sSQL = String.Format(sSQL, Replace(Me.txtPrecio.EditValue, Aplicacion.sSeparadorDecimales, "."), Replace(sDblPre, Aplicacion.sSeparadorDecimales, "."), Now, Replace(Me.txtId.Text, "'", "''"), dttTar.Rows(0)("Tarifa"))
                                Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, sSQL)
                                VGSQL.ExecuteSQL(sSQL, False, True)
                            End If
                        End If

                        Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("frmArticulos", "FormText", False).ToUpper, "ID", Me.txtId.Text, "M")
                    End If
                    ' Reached only when every statement succeeded. Any exception skips it, so the
                    ' dialog stays open and the caller does not see OK.
                    Me.DialogResult = DialogResult.OK
                Catch ex As Exception
                    Aplicacion.GuardarError(ex.Message, ex.StackTrace)
                    ' The message includes `sSQL`, which holds the last statement built when the
                    ' failure happened.
                    Aplicacion.ErrorHandler(ex.Message & " sSQL: " & sSQL, Aplicacion.SeveridadError.Informacion)
                End Try

            ' Exit only sets Cancel. Nothing is written.
            Case Parametros.Navegacion.keySalir
                Me.DialogResult = DialogResult.Cancel

            ' Unknown keys return False, so the form's `KeyDown` leaves them unhandled.
            Case Else
                retorno = False

        End Select

        Return retorno
    End Function
    ''' <summary>
    ''' Fills the fields. In new mode it proposes a generated code and default tax and family
    ''' values. In edit mode it loads the stored record, its price in the company tariff and the
    ''' descriptions of its classifications. Failures are logged and leave whatever was already set.
    ''' </summary>
    Private Sub CargarDatos()
        Dim strSQL As String = ""
        Try

            If Me.Nuevo Then
                Me.txtId.Enabled = True
                ' The generated code stays editable. `ValidarCampos` replaces it again if it is
                ' taken by the time of saving.
                Me.txtId.Text = Helpers.DAL.Rutinas.NuevoCodigoDeArticulo
                Me.pctArticulo.Visible = False
                ' Zero is formatted with the company's `DecimalesPrecio`. For example, 2 decimals
                ' gives "0,00" or "0.00", depending on the culture.
                Me.txtPrecio.Text = FormatNumber(0, CInt(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")))
                'Iva por defecto          
                strSQL = "SELECT Iva FROM Empresa"
                ' The company's default tax type. It is shown as "Tipo - Valor%" only when
                ' `IvaEmpresa` has a matching row. An empty result falls back to the first combo
                ' entry.
                Dim sTipoIva As String = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)
                If sTipoIva <> "" Then
                    strSQL = "SELECT Tipo,Valor FROM IvaEmpresa WHERE Tipo='" & Replace(sTipoIva, "'", "''") & "'"
                    Dim dttIva As DataTable = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
                    If Not dttIva Is Nothing AndAlso dttIva.Rows.Count > 0 Then
                        Me.cbIva.EditValue = dttIva.Rows(0)("Tipo") & " - " & dttIva.Rows(0)("Valor") & "%"
                    End If
                Else
                    Me.cbIva.SelectedIndex = 0
                End If

                'Familia ó prepro
                If Me.FiltroGrid <> "" Then
                    ' Looks up the family code by description and builds the same "code -
                    ' description" text the list uses. If no family matches, the text becomes " -
                    ' " followed by the description.
                    Me.cbFamilia.EditValue = VGSQL.ExecuteSQLScalar("SELECT CodigoDeFamilia FROM FamiliasDeArticulos WHERE Descripcion='" & Replace(Me.FiltroGrid, "'", "''") & "'", True) & " - " & Me.FiltroGrid
                Else
                    Me.cbFamilia.SelectedIndex = 0
                End If

            Else '********* Editar!

                ' One row per model is chosen through `ROW_NUMBER` over its tariff rows in the
                ' company tariff, ordered by price, keeping `rowid = 1`. A zero price is turned
                ' into NULL so it displays as 0.
                If Parametros.General.Empresa.blnTallasColores Then
                    strSQL = "SELECT ArticulosModelo.CodigoDeArticulo, ArticulosModelo.Descripcion,ArticulosModelo.DescripcionTecnica, ArticulosModelo.Familia,"
                    strSQL += "ArticulosModelo.Imagen,  ArticulosModelo.SubFamilia, ArticulosModelo.Fabricante, ArticulosModelo.Marca, ArticulosModelo.Temporada,"
                    strSQL += " ArticulosModelo.TratarStock,FamiliasDeArticulos.Descripcion AS FamiliaDesc,ArticulosModelo.TipoIva,Valor,t.Precio "
                    strSQL += " FROM"
                    strSQL += " (SELECT rowid =ROW_NUMBER() OVER (PARTITION BY ArticulosModelo.CodigoDeArticulo ORDER BY Precio),"
                    strSQL += "  ArticulosModelo.CodigoDeArticulo, "
                    strSQL += " (CASE Tarifas.Precio WHEN 0 THEN null ELSE Tarifas.Precio END) AS Precio"
                    strSQL += "  FROM  ArticulosModelo "
                    strSQL += "  INNER JOIN Tarifas ON Tarifas.Modelo=ArticulosModelo.CodigoDeArticulo "
                    strSQL += "  INNER JOIN Empresa ON Tarifas.Tarifa=Empresa.Tarifa "
                    strSQL += "  ) t "
                    strSQL += " INNER JOIN ArticulosModelo ON  t.CodigoDeArticulo=ArticulosModelo.CodigoDeArticulo"
                    strSQL += " INNER JOIN FamiliasDeArticulos ON ArticulosModelo.Familia = FamiliasDeArticulos.CodigoDeFamilia  "
                    strSQL += " INNER JOIN IvaEmpresa ON  IvaEmpresa.Tipo=ArticulosModelo.TipoIva "
                    ' `Articulo` is escaped and compared as a Unicode literal.
                    strSQL += " WHERE rowid = 1 AND ArticulosModelo.CodigoDeArticulo=N'" & Replace(Articulo, "'", "''") & "'"
                Else
                    ' Plain mode joins the tariff rows of the company tariff directly. More than
                    ' one matching row would leave the form on the first one.
                    strSQL = "SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion,Articulos.DescripcionTecnica, Articulos.Familia,Articulos.Imagen, "
                    strSQL += " Articulos.SubFamilia, Articulos.Fabricante, Articulos.Marca, Articulos.Temporada,"
                    strSQL += " Articulos.TratarStock,FamiliasDeArticulos.Descripcion AS FamiliaDesc,Articulos.TipoIva,Valor, "
                    strSQL += " (CASE Tarifas.Precio WHEN 0 THEN null ELSE Tarifas.Precio END) AS Precio"
                    strSQL += " FROM  Articulos INNER JOIN FamiliasDeArticulos ON Articulos.Familia = FamiliasDeArticulos.CodigoDeFamilia "
                    strSQL += " INNER JOIN IvaEmpresa ON  IvaEmpresa.Tipo=Articulos.TipoIva INNER JOIN Tarifas ON Tarifas.CodigoDeARticulo=Articulos.CodigoDeArticulo"
                    strSQL += " INNER JOIN Empresa ON Tarifas.Tarifa=Empresa.Tarifa "
                    strSQL += " WHERE Articulos.CodigoDeArticulo=N'" & Replace(Articulo, "'", "''") & "'"
                End If


                ' All joins are inner joins, so an article without a tariff row, a known family or
                ' a known tax type returns no rows, and the fields stay blank.
                Dim dttArt As DataTable = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
                ' The code is the key every `UPDATE` filters on, so it cannot be edited.
                Me.txtId.Enabled = False

                If Not dttArt Is Nothing AndAlso dttArt.Rows.Count > 0 Then
                    With dttArt
                        Me.txtId.Text = .Rows(0)("CodigoDeArticulo")

                        If Not .Rows(0)("Descripcion") Is DBNull.Value Then
                            Me.txtDesc.Text = .Rows(0)("Descripcion")
                        Else
                            Me.txtDesc.Text = ""
                        End If

                        If Not .Rows(0)("DescripcionTecnica") Is DBNull.Value Then
                            Me.txtDescTec.Text = .Rows(0)("DescripcionTecnica")
                        Else
                            Me.txtDescTec.Text = ""
                        End If

                        ' Rebuilds the "code - description" form that the save path cuts apart at
                        ' " - ".
                        Me.cbFamilia.EditValue = .Rows(0)("Familia") & " - " & .Rows(0)("FamiliaDesc")
                        Me.cbIva.EditValue = .Rows(0)("TipoIva") & " - " & .Rows(0)("Valor") & "%"
                        ' The query turns a zero price into NULL, and here NULL is shown as 0 with
                        ' the company's decimals.
                        If Not .Rows(0)("Precio") Is DBNull.Value Then
                            Me.txtPrecio.Text = FormatNumber(.Rows(0)("Precio"), CInt(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")))
                        Else
                            Me.txtPrecio.Text = FormatNumber(0, CInt(Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")))
                        End If

                        ' Any image error is swallowed, leaving the picture empty but visible. An
                        ' image column holding NULL hides the picture instead.
                        Me.pctArticulo.EditValue = Nothing
                        If Not dttArt.Rows(0)("Imagen") Is DBNull.Value Then
                            Try
                                Me.pctArticulo.EditValue = dttArt.Rows(0)("Imagen")
                            Catch ex As Exception
                            End Try
                        Else
                            Me.pctArticulo.Visible = False
                        End If
                        Me.ckTratarStock.Checked = dttArt.Rows(0)("TratarStock")

                        ' Each classification is shown only if it is stored and non-empty. Its
                        ' description is looked up through `VGSQL`, falling back to the code when
                        ' the description is NULL.
                        If Not .Rows(0)("SubFamilia") Is DBNull.Value AndAlso .Rows(0)("SubFamilia") <> "" Then
                            Me.cbSub.EditValue = .Rows(0)("SubFamilia") & " - " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN SubFamilia ELSE Descripcion END as Descripcion FROM SubFamilias WHERE Subfamilia=N'" & Replace(.Rows(0)("SubFamilia"), "'", "''") & "'", True)
                        End If

                        If Not .Rows(0)("Fabricante") Is DBNull.Value AndAlso .Rows(0)("Fabricante") <> "" Then
                            Me.cbFab.EditValue = .Rows(0)("Fabricante") & " - " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Nombre IS NULL THEN Fabricante ELSE Nombre END as Descripcion FROM Fabricantes WHERE Fabricante=N'" & Replace(.Rows(0)("Fabricante"), "'", "''") & "'", True)
                        End If

                        If Not .Rows(0)("Marca") Is DBNull.Value AndAlso .Rows(0)("Marca") <> "" Then
                            Me.cbMarca.EditValue = .Rows(0)("Marca") & " - " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN Marca ELSE Descripcion END as Descripcion FROM Marcas WHERE Marca=N'" & Replace(.Rows(0)("Marca"), "'", "''") & "'", True)
                        End If


                        If Not .Rows(0)("Temporada") Is DBNull.Value AndAlso .Rows(0)("Temporada") <> "" Then
                            Me.cbTemporada.EditValue = .Rows(0)("Temporada") & " - " & VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN Temporada ELSE Descripcion END as Descripcion FROM Temporadas WHERE Temporada=N'" & Replace(.Rows(0)("Temporada"), "'", "''") & "'", True)
                        End If
                    End With


                End If

            End If

            ' Focus goes to the description, since the code is either generated or locked.
            Me.txtDesc.Focus()
        Catch ex As Exception
            Aplicacion.GuardarError(ex.Message, ex.StackTrace)
            Aplicacion.ErrorHandler(ex.Message & " sSQL: " & strSQL, Aplicacion.SeveridadError.Informacion)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the translated captions, fetches the tariff used for pricing, and applies the company
    ''' formats, visibility rules and permissions to the controls. Must run before `CargarDatos` and
    ''' before any save.
    ''' </summary>
    Private Sub PreparaLayout()
        With Me

            If Me.Nuevo Then
                .Text = Aplicacion.CadenaTraducida("Generico", "pnbNuevo", False)
            Else
                .Text = Aplicacion.CadenaTraducida("Generico", "pnbEditar", False) & " " & Aplicacion.CadenaTraducida("frmArticulos", "Lista_Grid_Col_CodigoArticulo", False) & " " & Me.Articulo
            End If
            .txtPrecio.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil

            .lbId.Text = Aplicacion.CadenaTraducida("Generico", "Id", False)
            .lbDesc.Text = Aplicacion.CadenaTraducida("frmArticulos", "Ficha_lblDescripcionFicha", False)
            .lbDescTec.Text = Aplicacion.CadenaTraducida("Generico", "Notas", False)
            ' A non-null `LiteralFamilia` or `WLiteralImpuestos` in the company row overrides the
            ' translated label.
            .lbFam.Text = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralFamilia") Is DBNull.Value, Aplicacion.CadenaTraducida("frmArticulos", "Ficha_lblFamiliaFicha", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralFamilia"))
            .lbIva.Text = IIf(Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos") Is DBNull.Value, Aplicacion.CadenaTraducida("Generico", "Impuestos", False), Parametros.General.Empresa.dttEmpresa.Rows(0)("WLiteralImpuestos"))
            ' The tags copy the label text so that the popup keyboard can use it as its title.
            .txtId.Tag = .lbId.Text
            .txtDesc.Tag = .lbDesc.Text
            .txtDescTec.Tag = .lbDescTec.Text

            Try
                ' The tariff comes from the company row. If that returns no rows, the
                ' alphabetically first tariff present in `Tarifas` is used.
                dttTar = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT Tarifa FROM Empresa").Tables(0).Copy
                If dttTar Is Nothing OrElse dttTar.Rows.Count = 0 Then
                    dttTar = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT TOP 1 Tarifa FROM Tarifas GROUP BY Tarifa ORDER BY Tarifa").Tables(0).Copy
                End If
            Catch ex As Exception
                DevExpress.XtraEditors.XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("Generico", "msg_ErrorConexion", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ' A failed fetch closes the dialog with Cancel, but the layout code below still
                ' runs.
                ProcesaTecla(Nothing, Parametros.Navegacion.keySalir)
            End Try
            If dttTar IsNot Nothing AndAlso dttTar.Rows.Count > 0 Then
                ' The price label shows the tariff's comment, or the tariff code when the comment
                ' is NULL.
                .lbPrecio.Text = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, "SELECT ISNULL(Comentario,Tarifa) FROM TiposDeTarifa WHERE Tarifa='" & dttTar.Rows(0)("Tarifa") & "'")
            End If
            .lbConIva.Text = Aplicacion.CadenaTraducida("Generico", "IncluirImpuestos", False)
            .lbStock.Text = Aplicacion.CadenaTraducida("frmArticulos", "Ficha_llnStocks", False) & " " & Aplicacion.CadenaTraducida("Generico", "Inicial", False).ToLower

            .BtSalir.Text = Parametros.Navegacion.strSalir
            .btAceptar.Text = Parametros.Navegacion.strAceptar

            ' With `DecimalesPrecio` = 2 all three formats become "n2", so display, editing and
            ' the input mask agree on decimals.
            .txtPrecio.Properties.DisplayFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")
            .txtPrecio.Properties.EditFormat.FormatString = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")
            .txtPrecio.Properties.Mask.EditMask = "n" & Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesPrecio")

            .ckTratarStock.Text = Aplicacion.CadenaTraducida("Generico", "TratarStock", False)
            .lkSydeRel.Text = Aplicacion.CadenaTraducida("frmSeleccionClientes", "ConsultaAvanzada", False)

            ' The initial stock is offered only for new articles and starts disabled until
            ' "TratarStock" is checked. The SydeRel link appears only in edit mode.
            .lbStock.Visible = False
            .SEStock.Visible = False
            .lkSydeRel.Visible = Not Nuevo
            If Nuevo Then
                .lbStock.Visible = True
                .SEStock.Visible = True
                .SEStock.Enabled = False
            End If
            ' Without the stocks permission both the stock spinner and the checkbox are locked.
            ' This runs after the line above, so it overrides it.
            If Not Aplicacion.dttPermisosUsuarioSydeRel.Rows(0)("PermisoStocks") Then
                Me.SEStock.Enabled = False
                Me.ckTratarStock.Enabled = False
            End If

            tbCaracteristicas.Text = Aplicacion.CadenaTraducida("Generico", "Caracteristicas", False)
            TbGeneral.Text = Aplicacion.CadenaTraducida("Generico", "General", False)
            .lbSub.Text = Helpers.DAL.Rutinas.ObtenerLiteralSubFamilias(False)
            .lbFab.Text = Helpers.DAL.Rutinas.ObtenerLiteralFabricantes(False)
            .lbMarca.Text = Helpers.DAL.Rutinas.ObtenerLiteralMarcas(False)
            .lbTemp.Text = Helpers.DAL.Rutinas.ObtenerLiteralTemporadas(False)
        End With
    End Sub
    ''' <summary>
    ''' Fills the lookup combos. Family and tax are always loaded. Sub-family, manufacturer, brand
    ''' and season are each loaded only when the matching flag in `Empresa` is true, otherwise that
    ''' combo is disabled. Returns False only if an exception reaches this function.
    ''' </summary>
    Private Function CargarCombos() As Boolean

        Dim bRet As Boolean = True
        Dim i As Integer
        Dim sArr() As String

        Try
            Me.cbFamilia.Properties.Items.Clear()
            sArr = ObtenerFamilias()
            If Not sArr Is Nothing Then
                For i = 0 To sArr.Length - 1
                    Me.cbFamilia.Properties.Items.Add(sArr(i))
                Next
            End If

            Me.cbIva.Properties.Items.Clear()
            sArr = ObtenerIvas()
            If Not sArr Is Nothing Then
                For i = 0 To sArr.Length - 1
                    Me.cbIva.Properties.Items.Add(sArr(i))
                Next
            End If

            ' The flag is read through `VGSQL` and converted with `CBool`. A NULL or non-boolean
            ' value throws, and the function returns False.
            If CBool(VGSQL.ExecuteSQLScalar("SELECT SubFamilias FROM Empresa", True)) Then
                Me.cbSub.Properties.Items.Clear()
                sArr = ObtenerSubFamilias()
                If Not sArr Is Nothing Then
                    For i = 0 To sArr.Length - 1
                        Me.cbSub.Properties.Items.Add(sArr(i))
                    Next
                End If
            Else
                Me.cbSub.Enabled = False
            End If


            If CBool(VGSQL.ExecuteSQLScalar("SELECT Fabricantes FROM Empresa", True)) Then
                Me.cbFab.Properties.Items.Clear()
                sArr = ObtenerFabricantes()
                If Not sArr Is Nothing Then
                    For i = 0 To sArr.Length - 1
                        Me.cbFab.Properties.Items.Add(sArr(i))
                    Next
                End If
            Else
                Me.cbFab.Enabled = False
            End If


            If CBool(VGSQL.ExecuteSQLScalar("SELECT Marcas FROM Empresa", True)) Then
                Me.cbMarca.Properties.Items.Clear()
                sArr = ObtenerMarcas()
                If Not sArr Is Nothing Then
                    For i = 0 To sArr.Length - 1
                        Me.cbMarca.Properties.Items.Add(sArr(i))
                    Next
                End If
            Else
                Me.cbMarca.Enabled = False
            End If

            If CBool(VGSQL.ExecuteSQLScalar("SELECT Temporadas FROM Empresa", True)) Then
                Me.cbTemporada.Properties.Items.Clear()
                sArr = ObtenerTemporadas()
                If Not sArr Is Nothing Then
                    For i = 0 To sArr.Length - 1
                        Me.cbTemporada.Properties.Items.Add(sArr(i))
                    Next
                End If
            Else
                Me.cbTemporada.Enabled = False
            End If

        Catch ex As Exception

            bRet = False
            Aplicacion.GuardarError(ex.Message, ex.StackTrace)

        End Try

        Return bRet
    End Function

    ''' <summary>
    ''' Returns "code - description" strings for every family, ordered by code, with the description
    ''' falling back to the code when NULL. On failure it disables the web service flag, warns the
    ''' user, and may end the application.
    ''' </summary>
    Private Function ObtenerFamilias() As String()
        Dim i As Integer
        Dim sSQL As String
        Dim sArr() As String
        Dim dtt As DataTable
        Dim sItems As String = ""

        Try

            sSQL = "SELECT CodigoDeFamilia,CASE WHEN Descripcion IS NULL THEN CodigoDeFamilia ELSE Descripcion END as Descripcion " & _
                " FROM FamiliasDeArticulos" & _
                " ORDER BY CodigoDeFamilia"

            dtt = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy

            If Not dtt Is Nothing AndAlso dtt.Rows.Count > 0 Then
                For i = 0 To dtt.Rows.Count - 1
                    ' Entries are joined with commas, so commas inside a description are first
                    ' changed to semicolons. For example, "Camisas, polos" becomes "Camisas;
                    ' polos", and the `Split` below keeps one entry per row.
                    sItems &= IIf(sItems.Length > 0, "," & Trim(dtt.Rows(i)("CodigoDeFamilia")) & " - " & Trim(Replace(dtt.Rows(i)("Descripcion"), ",", ";")), Trim(dtt.Rows(i)("CodigoDeFamilia")) & " - " & Trim(Replace(dtt.Rows(i)("Descripcion"), ",", ";")))
                Next
            End If

            ' An empty table leaves `sItems` empty, and `Split` then returns a single empty
            ' string, so the combo gets one blank entry.
            sArr = Split(sItems, ",")

        Catch ex As Exception
            Aplicacion.GuardarError(ex.Message, ex.StackTrace)
            Aplicacion.blnDesactivadosWS = True
            XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("Generico", "msg_FalloConexionWeb", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' When `blnSydeRel` is set and `iSydeRelTipo` is 1, `End` terminates the whole
            ' application instead of returning.
            If Aplicacion.blnSydeRel AndAlso Aplicacion.iSydeRelTipo = 1 Then
                End
            End If
            sArr = Nothing
        End Try

        Return sArr
    End Function
    ''' <summary>
    ''' Same join, split and failure handling as `ObtenerFamilias`, for the `SubFamilias` table.
    ''' </summary>
    Private Function ObtenerSubFamilias() As String()
        Dim i As Integer
        Dim sSQL As String
        Dim sArr() As String
        Dim dtt As DataTable
        Dim sItems As String = ""

        Try

            sSQL = "SELECT SubFamilia,CASE WHEN Descripcion IS NULL THEN SubFamilia ELSE Descripcion END as Descripcion" & _
                " FROM SubFamilias" & _
                " ORDER BY SubFamilia"

            dtt = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy

            If Not dtt Is Nothing AndAlso dtt.Rows.Count > 0 Then
                For i = 0 To dtt.Rows.Count - 1
                    sItems &= IIf(sItems.Length > 0, "," & Trim(dtt.Rows(i)("SubFamilia")) & " - " & Trim(Replace(dtt.Rows(i)("Descripcion"), ",", ";")), Trim(dtt.Rows(i)("SubFamilia")) & " - " & Trim(Replace(dtt.Rows(i)("Descripcion"), ",", ";")))
                Next
            End If

            sArr = Split(sItems, ",")

        Catch ex As Exception
            Aplicacion.GuardarError(ex.Message, ex.StackTrace)
            Aplicacion.blnDesactivadosWS = True
            XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("Generico", "msg_FalloConexionWeb", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If Aplicacion.blnSydeRel AndAlso Aplicacion.iSydeRelTipo = 1 Then
                End
            End If
            sArr = Nothing
        End Try

        Return sArr
    End Function
    ''' <summary>
    ''' Same pattern, using the manufacturer's `Nombre` column, which falls back to the code when
    ''' NULL.
    ''' </summary>
    Private Function ObtenerFabricantes() As String()
        Dim i As Integer
        Dim sSQL As String
        Dim sArr() As String
        Dim dtt As DataTable
        Dim sItems As String = ""

        Try

            sSQL = "SELECT Fabricante,CASE WHEN Nombre IS NULL THEN Fabricante ELSE Nombre END as Nombre" & _
                " FROM Fabricantes" & _
                " ORDER BY Fabricante"

            dtt = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy

            If Not dtt Is Nothing AndAlso dtt.Rows.Count > 0 Then
                For i = 0 To dtt.Rows.Count - 1
                    sItems &= IIf(sItems.Length > 0, "," & Trim(dtt.Rows(i)("Fabricante")) & " - " & Trim(Replace(dtt.Rows(i)("Nombre"), ",", ";")), Trim(dtt.Rows(i)("Fabricante")) & " - " & Trim(Replace(dtt.Rows(i)("Nombre"), ",", ";")))
                Next
            End If

            sArr = Split(sItems, ",")

        Catch ex As Exception
            Aplicacion.GuardarError(ex.Message, ex.StackTrace)
            Aplicacion.blnDesactivadosWS = True
            XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("Generico", "msg_FalloConexionWeb", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If Aplicacion.blnSydeRel AndAlso Aplicacion.iSydeRelTipo = 1 Then
                End
            End If
            sArr = Nothing
        End Try

        Return sArr
    End Function
    ''' <summary>
    ''' Same pattern, for the `Marcas` table.
    ''' </summary>
    Private Function ObtenerMarcas() As String()
        Dim i As Integer
        Dim sSQL As String
        Dim sArr() As String
        Dim dtt As DataTable
        Dim sItems As String = ""

        Try

            sSQL = "SELECT Marca,CASE WHEN Descripcion IS NULL THEN Marca ELSE Descripcion END as Descripcion" & _
                " FROM Marcas" & _
                " ORDER BY Marca"

            dtt = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy

            If Not dtt Is Nothing AndAlso dtt.Rows.Count > 0 Then
                For i = 0 To dtt.Rows.Count - 1
                    sItems &= IIf(sItems.Length > 0, "," & Trim(dtt.Rows(i)("Marca")) & " - " & Trim(Replace(dtt.Rows(i)("Descripcion"), ",", ";")), Trim(dtt.Rows(i)("Marca")) & " - " & Trim(Replace(dtt.Rows(i)("Descripcion"), ",", ";")))
                Next
            End If

            sArr = Split(sItems, ",")

        Catch ex As Exception
            Aplicacion.GuardarError(ex.Message, ex.StackTrace)
            Aplicacion.blnDesactivadosWS = True
            XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("Generico", "msg_FalloConexionWeb", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If Aplicacion.blnSydeRel AndAlso Aplicacion.iSydeRelTipo = 1 Then
                End
            End If
            sArr = Nothing
        End Try

        Return sArr

    End Function
    ''' <summary>
    ''' Same pattern, but seasons with `Obsoleta` ≠ 0 are left out, so an article stored with an
    ''' obsolete season is shown with text that is not in the list.
    ''' </summary>
    Private Function ObtenerTemporadas() As String()
        Dim i As Integer
        Dim sSQL As String
        Dim sArr() As String
        Dim dtt As DataTable
        Dim sItems As String = ""

        Try

            sSQL = "SELECT Temporada,CASE WHEN Descripcion IS NULL THEN Temporada ELSE Descripcion END as Descripcion" & _
                " FROM Temporadas WHERE Obsoleta=0" & _
                " ORDER BY Temporada"

            dtt = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy

            If Not dtt Is Nothing AndAlso dtt.Rows.Count > 0 Then
                For i = 0 To dtt.Rows.Count - 1
                    sItems &= IIf(sItems.Length > 0, "," & Trim(dtt.Rows(i)("Temporada")) & " - " & Trim(Replace(dtt.Rows(i)("Descripcion"), ",", ";")), Trim(dtt.Rows(i)("Temporada")) & " - " & Trim(Replace(dtt.Rows(i)("Descripcion"), ",", ";")))
                Next
            End If

            sArr = Split(sItems, ",")

        Catch ex As Exception
            Aplicacion.GuardarError(ex.Message, ex.StackTrace)
            Aplicacion.blnDesactivadosWS = True
            XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("Generico", "msg_FalloConexionWeb", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If Aplicacion.blnSydeRel AndAlso Aplicacion.iSydeRelTipo = 1 Then
                End
            End If
            sArr = Nothing
        End Try

        Return sArr
    End Function

    ''' <summary>
    ''' Builds "Tipo - Valor%" entries joined with semicolons, because a tax value can itself
    ''' contain a comma. The comma is changed to a point. For example, type "N" with value 21,5
    ''' gives "N - 21.5%".
    ''' </summary>
    Private Function ObtenerIvas() As String()
        Dim i As Integer
        Dim sSQL As String
        Dim sArr() As String
        Dim dtt As DataTable
        Dim sItems As String = ""

        Try

            sSQL = "SELECT Tipo,Valor FROM IvaEmpresa ORDER BY Tipo"

            dtt = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy

            If Not dtt Is Nothing AndAlso dtt.Rows.Count > 0 Then
                For i = 0 To dtt.Rows.Count - 1
                    sItems &= IIf(sItems.Length > 0, ";" & Trim(dtt.Rows(i)("Tipo") & " - " & Trim(Replace(dtt.Rows(i)("Valor").ToString, ",", ".")) & "%"), Trim(dtt.Rows(i)("Tipo") & " - " & Trim(Replace(dtt.Rows(i)("Valor").ToString, ",", ".")) & "%"))
                Next
            End If

            sArr = Split(sItems, ";")

        Catch ex As Exception
            Aplicacion.GuardarError(ex.Message, ex.StackTrace)
            Aplicacion.blnDesactivadosWS = True
            XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("Generico", "msg_FalloConexionWeb", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            If Aplicacion.blnSydeRel AndAlso Aplicacion.iSydeRelTipo = 1 Then
                End
            End If
            sArr = Nothing
        End Try

        Return sArr
    End Function
    ''' <summary>
    ''' Fails only on an empty code. In new mode a code already present in `Articulos`, as checked
    ''' through `WS`, is silently replaced with a newly generated one and validation still passes,
    ''' so the article is saved under that new code.
    ''' </summary>
    Private Function ValidarCampos() As Boolean
        Dim bRet As Boolean = True

        If Me.txtId.Text = "" Then
            bRet = False
        Else
            If Me.Nuevo Then
                Dim sCod As String = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Me.txtId.Text, "'", "''") & "'")
                ' `ObtenerValor` may return `Nothing`, `DBNull` or an empty string when no row
                ' matches. All three mean the code is free.
                If Not sCod Is Nothing AndAlso sCod IsNot DBNull.Value AndAlso sCod <> "" Then
                    Me.txtId.Text = Helpers.DAL.Rutinas.NuevoCodigoDeArticulo
                End If
            End If
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Shared by the code and description boxes. On touch screens it opens the popup keyboard with
    ''' the current text, sized from `frmVentas`, titled with the control's `Tag` and limited to its
    ''' `MaxLength`. The text is replaced only on OK.
    ''' </summary>
    Private Sub txtId_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtId.Click, txtDesc.Click
        Dim myControl As TelviZa.Win.Controls.WiCTextEdit = sender
        If Parametros.General.Configuracion.blnPantallaTactil Then
            Dim F As New CynoRex.TPV.Net.frmTecladoEmergente(myControl.Text)
            With F
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                .Text = myControl.Tag
                .NumeroCaracteresMax = myControl.Properties.MaxLength
                If .ShowDialog(Me) = DialogResult.OK Then
                    myControl.Text = .Buffer
                End If
                ' The popup is disposed explicitly, since a dialog shown with `ShowDialog` is not
                ' disposed when it closes.
                .Dispose()
            End With
        End If
    End Sub
    ''' <summary>
    ''' Same popup keyboard for the notes memo, but no `NumeroCaracteresMax` is passed, so no length
    ''' limit reaches the popup.
    ''' </summary>
    Private Sub txtDescTec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescTec.Click
        Dim myControl As TelviZa.Win.Controls.WiCMemoEdit = sender
        If Parametros.General.Configuracion.blnPantallaTactil Then
            Dim F As New CynoRex.TPV.Net.frmTecladoEmergente(myControl.Text)
            With F
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                .Text = myControl.Tag
                If .ShowDialog(Me) = DialogResult.OK Then
                    myControl.Text = .Buffer
                End If
                .Dispose()
            End With
        End If
    End Sub

End Class
