' Reads a file of scanned lines, turns each line into an article code and a quantity, resolves
' barcodes to article codes, and appends each recognised line to the inventory selected in
' cbInventarios. Lines go either to a local table or through a web service, depending on the
' store's ModoConexion. Lines that cannot be parsed or matched are written to a text log, which is
' opened at the end. The file also loads an inventory into the grid, then calls
' ActualizarPantalla, which reads header values from the first row of the shared dttInventario and
' locks or unlocks editing. It also lays out the form and tells whether a grid row is still a new,
' unsaved line.
#Region " Importaciones "
Imports System.IO
Imports System.IO.FileStream
Imports System.Data
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports TelviZa.DataAccessCapaNegocio
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas

#End Region

Partial Public Class frmInventarios : Inherits DevExpress.XtraEditors.XtraForm

#Region " Variables Privadas "
#End Region

#Region " Controles "
#End Region

#Region " Procedimientos Públicos "
    ''' <summary>
    ''' Returns True after a full pass over the file. It returns False when the file stays empty
    ''' after four reads. A function exit without Return also yields False, so a missing file or a
    ''' caught exception gives False as well.
    ''' </summary>
    Private Function DescargarFicheroLectora() As Boolean
        Dim lTotalLecturas As Double
        Dim i As Integer
        Dim Lineas As ArrayList
        Dim blnPasoPorDescripcion As Boolean
        Dim blnEsUnCBEspecial As Boolean
        Dim blnEsUnCBConTotal As Boolean
        Dim lCantidadAInsertar As Double
        Dim dtt As DataTable
        Dim msgError As String
        Dim newLineIndex As Integer
        Dim newCodArticulo As String
        Dim lineaDet As String
        Dim path As String
        Dim linealecturas As Integer
        Dim cod As String
        Dim fich As String

        ' The day, month, year, hour and minute are joined with no separators or zero padding.
        ' Every run in the same minute therefore builds the same log name.
        fich = Aplicacion.strDirectorioAplicacion + "ErroresLectoraTpvNet_" + Date.Now.Day.ToString + Date.Now.Month.ToString + Date.Now.Year.ToString + Date.Now.Hour.ToString + Date.Now.Minute.ToString + ".txt"

        'Leemos el fichero Descarga.txt generado por la cintaLectora
        Lineas = New ArrayList

        blnEsUnCBEspecial = False
        blnEsUnCBConTotal = False
        linealecturas = 0
        blnPasoPorDescripcion = False
        newCodArticulo = ""

        Try
            Application.DoEvents()
            cursor.Current = Cursors.WaitCursor

            ' Keeps StartupPath up to and including its last backslash, so the Terminal folder
            ' sits beside the startup folder: X:\A\B gives X:\A\Terminal\Descarga.txt.
            path = Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "Terminal\Descarga.txt"

            'Primera condicion, el fichero existe
            Dim numEspera As Integer
            ' Checks up to three times, sleeping 3 seconds after each miss, so it waits about 9
            ' seconds at most.
            For numEspera = 0 To 2
                If File.Exists(path) Then
                    Exit For
                Else
                    System.Threading.Thread.Sleep(3000)
                End If
            Next

            ' The loop exits silently after its last miss, so this final check is the one that
            ' decides.
            If Not File.Exists(path) Then
                MsgBox(path & " no se ha terminado de procesar, espere unos instantes")
                Exit Function
            End If

            Lineas = LeeDeFichero(path)
            ' An empty read is retried up to three more times, 3 seconds apart. This covers a file
            ' that exists but has not been filled yet.
            If Lineas.Count = 0 Then
                System.Threading.Thread.Sleep(3000)
                Lineas = LeeDeFichero(path)
                If Lineas.Count = 0 Then
                    System.Threading.Thread.Sleep(3000)
                    Lineas = LeeDeFichero(path)
                    If Lineas.Count = 0 Then
                        System.Threading.Thread.Sleep(3000)
                        Lineas = LeeDeFichero(path)
                        If Lineas.Count = 0 Then
                            XtraMessageBox.Show("Quite la lectora de la cuna y vuelva a seleccionar Lectora", Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Return False
                        End If
                    End If
                End If
            End If

            ' The header is written before any line is parsed, so the log always starts with it.
            ' Lines without the asterisk markers were inserted.
            CintaDeControl.EscribeAFichero(fich, "¡SÓLO LOS ARTÍCULOS MARCADOS CON *************** SON ARTÍCULOS NO LEÍDOS!")
            For i = 0 To Lineas.Count - 1
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                System.Windows.Forms.Application.DoEvents()
                ' Only this flag is reset for each line. blnEsUnCBEspecial and blnEsUnCBConTotal
                ' keep whatever EsCodigoDeBarrasEspecial last left in them.
                blnPasoPorDescripcion = False

                ' Tabs become spaces, so a line in the form code, tab, quantity is split by the
                ' space rule below.
                Lineas.Item(i) = Replace(Lineas.Item(i), Chr(9), " ")
                lineaDet = Lineas.Item(i)

                ' The code is the text before the first space, and the rest is the quantity, so
                ' "ABC 3" gives code ABC and 3. With no space, InStr is 0, the code comes out
                ' empty and the line is read as "code,quantity". With neither a space nor a comma,
                ' Mid gets length -1 and throws, and the line is logged as unread and skipped.
                Try
                    cod = Trim(Mid(Lineas.Item(i), 1, InStr(Lineas.Item(i), " ")))
                    If cod = "" Then
                        cod = Trim(Mid(Lineas.Item(i), 1, InStr(Lineas.Item(i), ",") - 1))
                        ' The quantity is converted implicitly to Double. A non-numeric value throws,
                        ' and the line is then logged as unread and skipped.
                        lCantidadAInsertar = Trim(Mid(Lineas.Item(i), InStr(Lineas.Item(i), ",") + 1))
                    Else
                        ' Mid starts at the space itself, so with "ABC 3" InStr gives 4, Mid gives
                        ' " 3", and Trim leaves "3", which becomes 3.
                        lCantidadAInsertar = Trim(Mid(Lineas.Item(i), InStr(Lineas.Item(i), " ")))
                    End If
                Catch exLinea As Exception
                    ' Parse failures are counted in linealecturas, which decides at the end
                    ' whether Notepad shows the log.
                    linealecturas = linealecturas + 1
                    CintaDeControl.EscribeAFichero(fich, "*************** " & lineaDet & " ***************")
                    Continue For
                End Try

                ' The barcode is looked up in CodigosDeBarras first and then in
                ' Articulos.CodigoBarras_ean13. If neither matches, cod stays as it was read.
                If Parametros.General.Configuracion.blnAccesoPorCodigoDeBarras Then
                    dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras=N'" & Replace(cod, "'", "''") & "'", False, True)

                    If dtt Is Nothing OrElse dtt.Rows.Count = 0 Then
                        Dim sqlCfg As String
                        ' When intLongitudMaxCodigoBarras is above 0, the code is cut to that many
                        ' characters, or kept whole if it is shorter. With a limit of 13, a
                        ' 15-character code keeps its first 13 and an 8-character code stays at 8.
                        sqlCfg = "CodigoBarras_ean13='" & Replace(IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, _
                                                                     cod.Substring(0, IIf(Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > cod.Length, cod.Length, Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras)), cod), "'", "''") & "'"

                        dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & sqlCfg, False, True)
                        If Not dtt Is Nothing AndAlso dtt.Rows.Count > 0 Then
                            cod = dtt.Rows(0).Item("CodigoDeArticulo")
                        End If
                    Else
                        cod = dtt.Rows(0).Item("CodigoDeArticulo")
                    End If
                End If

                ' Every line, barcode-resolved or not, must finally match an Articulos row by
                ' CodigoDeArticulo.
                dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(cod, "'", "''") & "'", False, True)

                If dtt Is Nothing OrElse dtt.Rows.Count = 0 Then
                    ' A code missing from Articulos is counted as unread only when
                    ' EsCodigoDeBarrasEspecial also returns False.
                    If Not EsCodigoDeBarrasEspecial(cod, lTotalLecturas, dtt, blnEsUnCBEspecial, blnEsUnCBConTotal) Then
                        linealecturas = linealecturas + 1
                        blnPasoPorDescripcion = True
                    End If
                End If

                If Not blnPasoPorDescripcion Then
                    ' ModoConexion 1 inserts directly. Any other value sends the line to the web
                    ' service with "T" when ckTotal is checked and "R" otherwise, plus the date as
                    ' dd/MM/yyyy.
                    If Aplicacion.dttTienda.Rows(0).Item("ModoConexion") = 1 Then
                        InsertaLinea(cod, lCantidadAInsertar)
                    Else
                        msgError = ""
                        ' newLineIndex, newCodArticulo and msgError come back from the service
                        ' call. InsertaLineaWSDT receives them only when msgError is empty.
                        Aplicacion.WS.InsertarLineaInventario(Aplicacion.iOfficeClienteID, cbInventarios.Text, cod, Aplicacion.intNumeroDeTienda, IIf(ckTotal.Checked, "T", "R"), Format(DTFecha.EditValue, "dd/MM/yyyy"), txtRef.Text, lCantidadAInsertar, newLineIndex, newCodArticulo, msgError)
                        If msgError <> "" Then
                            XtraMessageBox.Show(msgError, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            InsertaLineaWSDT(cod, newLineIndex, newCodArticulo, lCantidadAInsertar)
                        End If
                    End If
                    ' Sits after both insert branches, so every matched line is logged with its
                    ' quantity, including one the service rejected.
                    CintaDeControl.EscribeAFichero(fich, cod & Chr(9) & lCantidadAInsertar.ToString)
                Else
                    CintaDeControl.EscribeAFichero(fich, "*************** " & cod & " ***************" & Chr(9) & lCantidadAInsertar.ToString)
                    ' Clearing cod leaves nothing from an unmatched line for the next steps.
                    cod = ""
                End If
            Next
            System.Windows.Forms.Application.DoEvents()
            ' Replaces the last three characters with "bak", so Descarga.txt becomes Descarga.bak,
            ' overwriting any earlier copy. Deleting the original makes the next download wait for
            ' a new file instead of reprocessing this one.
            File.Copy(path, Mid(path, 1, path.Length - 3) & "bak", True)
            File.Delete(path)

            cursor.Current = System.Windows.Forms.Cursors.Default

            XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_DescargaInventarioOK", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' Notepad opens only when at least one line failed to parse or match. A clean run
            ' shows the success message alone.
            If (linealecturas > 0) Then
                Process.Start("notepad.exe", fich)
            End If
            Return True

        Catch ex As Exception
            ' On any exception the message is shown and the file is neither backed up nor deleted,
            ' so the next attempt reads it again.
            System.Windows.Forms.Application.DoEvents()
            cursor.Current = System.Windows.Forms.Cursors.Default
            XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Function

    ''' <summary>
    ''' Opens the article picker in multi-select mode and adds each chosen code with quantity 0,
    ''' locally or through the web service, as DescargarFicheroLectora does.
    ''' </summary>
    Private Sub MostrarArticulos()
        Dim rowFocus As Long
        Dim frmBuscaArticulo As frmArticulos
        Dim iPos As Integer
        Dim aCodigosAAnadir() As String
        Dim strCodigosAAnadirWS() As String
        Dim newCodArticulo As String, msgError As String
        Dim newLineIndex As Integer

        rowFocus = GCabecera.FocusedRowHandle
        ' Closing the editor posts the value being typed before new lines are added. Focus then
        ' moves past the last row.
        If GCabecera.IsEditing Then
            GCabecera.CloseEditor()
            GCabecera.MoveLast()
            GCabecera.MoveNext()
        End If

        Try
            frmBuscaArticulo = New frmArticulos
            With frmBuscaArticulo
                .Buffer = ""
                .ArticuloFoco = ""
                .SeleccionMultiple = True
                .TratarStock = True
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    If Aplicacion.dttTienda.Rows(0).Item("ModoConexion") = 1 Then
                        ' Split uses the whole "[,]" string as the separator, so "A1[,]B2" gives
                        ' A1 and B2. An empty Buffer gives a single empty code.
                        aCodigosAAnadir = Split(.Buffer, "[,]")
                        For iPos = 0 To aCodigosAAnadir.Length - 1
                            InsertaLinea(aCodigosAAnadir(iPos), 0)
                        Next
                    Else
                        msgError = ""
                        newCodArticulo = ""
                        strCodigosAAnadirWS = Split(.Buffer, "[,]")
                        For iPos = 0 To strCodigosAAnadirWS.Length - 1
                            'Insertamos línea
                            Aplicacion.WS.InsertarLineaInventario(Aplicacion.iOfficeClienteID, cbInventarios.Text, strCodigosAAnadirWS(iPos), Aplicacion.intNumeroDeTienda, IIf(ckTotal.Checked, "T", "R"), Format(DTFecha.EditValue, "dd/MM/yyyy"), txtRef.Text, 0, newLineIndex, newCodArticulo, msgError)
                            If msgError <> "" Then
                                XtraMessageBox.Show(msgError, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Else
                                InsertaLineaWSDT(strCodigosAAnadirWS(iPos), newLineIndex, newCodArticulo, 0)
                            End If
                        Next
                    End If

                    .Close()
                    .Dispose()
                    GCabecera.FocusedColumn = GCabecera.Columns("Cantidad")
                Else
                    .Dispose()
                End If
            End With

        Catch ex As Exception
            Aplicacion.GuardarError(ex.Message, ex.StackTrace)
            XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            ' Runs on every path, including an exception raised while inserting, so the picker is
            ' always disposed.
            If frmBuscaArticulo IsNot Nothing Then
                frmBuscaArticulo.Dispose()
            End If
        End Try

    End Sub
#End Region

#Region " Procedimientos Privados "
    ''' <summary>
    ''' Left joins keep every InventarioFisico line even when its article or price is missing, with
    ''' those columns null. Only the price of the usual tariff is joined, and lines are ordered by
    ''' date, then position.
    ''' </summary>
    Private Sub CargarInventario()
        Dim strSQL As String

        strSQL = "SELECT InventarioFisico.Posicion as Posicion,IdInventario,Incorporado,Fecha,Almacen,Referencia,Articulo AS CodigoDeArticulo,Cantidad,EsRotativo,"
        strSQL = strSQL & " Descripcion, Articulos.Familia,Articulos.SubFamilia,Articulos.Temporada,Articulos.Marca,Articulos.Fabricante, Tarifas.Precio"
        strSQL = strSQL & " FROM InventarioFisico LEFT JOIN Articulos ON InventarioFisico.Articulo=Articulos.CodigoDeArticulo "
        strSQL = strSQL & " LEFT JOIN Tarifas ON Tarifas.CodigoDeArticulo=Articulos.CodigoDeArticulo AND Tarifa='" & Replace(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("Tarifa").ToString, "'", "''") & "'"
        strSQL = strSQL & " WHERE IdInventario='{0}'"
        strSQL = strSQL & " ORDER BY CAST(Fecha AS Datetime),InventarioFisico.Posicion ASC"

        ' The {0} placeholder receives the inventory name with its quotes doubled.
        strSQL = String.Format(strSQL, Replace(cbInventarios.Text, "'", "''"))

        Try
            Me.Cursor = Cursors.WaitCursor
            If Aplicacion.dttTienda.Rows(0).Item("ModoConexion") = 1 Then
                ' Local mode reads straight from SQL. Other modes fetch through the web service,
                ' copy the first table and adjust its date values with AdjustDSTimeZone.
                dttInventario = VGSQL.ExecuteSQL2DT(strSQL, False, True)
            Else
                Me.Cursor = CargarCursorWS(True)
                dttInventario = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
                AdjustDSTimeZone(dttInventario)
            End If
        Catch ex As Exception
            ' On failure the grid keeps its previous data source and ActualizarPantalla does not
            ' run.
            Me.Cursor = Cursors.Default
            Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Informacion)
            Exit Sub
        End Try

        GridListado.DataSource = dttInventario

        ' blnCargando is True only while ActualizarPantalla changes the date, reference and total
        ' check box.
        blnCargando = True
        ActualizarPantalla()
        Me.Cursor = Cursors.Default
        blnCargando = False

    End Sub

    ''' <summary>
    ''' Header values come from the first row alone, since every row shares one IdInventario. When
    ''' Incorporado is True, the fields, buttons and editable grid columns are all locked.
    ''' </summary>
    Private Sub ActualizarPantalla()
        If Not dttInventario Is Nothing AndAlso dttInventario.Rows.Count > 0 Then
            ' Comparing as dd/MM/yyyy text ignores the time part, so the date editor is reset only
            ' when the day differs.
            If Format(dttInventario.Rows(0).Item("Fecha"), "dd/MM/yyyy") <> Format(DTFecha.EditValue, "dd/MM/yyyy") Then
                DTFecha.EditValue = CDate(Format(dttInventario.Rows(0).Item("Fecha"), "dd/MM/yyyy"))
            End If
            If dttInventario.Rows(0).Item("Referencia") Is DBNull.Value Then
                txtRef.Text = ""
            Else
                txtRef.Text = dttInventario.Rows(0).Item("Referencia")
            End If

            ' A rotating inventory unchecks ckTotal. This matches the "T" or "R" flag sent with
            ' each inserted line.
            ckTotal.Checked = Not dttInventario.Rows(0).Item("EsRotativo")

            DTFecha.Enabled = Not dttInventario.Rows(0).Item("Incorporado")
            txtRef.Enabled = Not dttInventario.Rows(0).Item("Incorporado")
            ckTotal.Enabled = Not dttInventario.Rows(0).Item("Incorporado")
            If dttInventario.Rows(0).Item("Incorporado") Then
                GridListado.BackColor = Color.LightGray
            Else
                GridListado.BackColor = Color.White
            End If
            GCabecera.OptionsBehavior.Editable = Not dttInventario.Rows(0).Item("Incorporado")
            GCabecera.OptionsBehavior.AllowAddRows = Not dttInventario.Rows(0).Item("Incorporado")
            BtArticulos.Enabled = Not dttInventario.Rows(0).Item("Incorporado")
            BtBorrarLinea.Enabled = Not dttInventario.Rows(0).Item("Incorporado")
            BtActualizar.Enabled = Not dttInventario.Rows(0).Item("Incorporado")
            BtOptimizar.Enabled = Not dttInventario.Rows(0).Item("Incorporado")
            CCantidad.OptionsColumn.AllowEdit = Not dttInventario.Rows(0).Item("Incorporado")
            CCodigoDeArticulo.OptionsColumn.AllowEdit = Not dttInventario.Rows(0).Item("Incorporado")
            ' Drops any pending edit on the focused row, so nothing half-typed survives after the
            ' lock is applied.
            GCabecera.CancelUpdateCurrentRow()
        Else
            ' With no rows, only the reference is cleared. The date and total check box keep their
            ' values and everything is unlocked.
            txtRef.Text = ""
            DTFecha.Enabled = True
            txtRef.Enabled = True
            ckTotal.Enabled = True
            GridListado.BackColor = Color.White
            GCabecera.OptionsBehavior.Editable = True
            GCabecera.OptionsBehavior.AllowAddRows = True
            BtArticulos.Enabled = True
            BtBorrarLinea.Enabled = True
            BtActualizar.Enabled = True
            BtOptimizar.Enabled = True
            CCantidad.OptionsColumn.AllowEdit = True
            CCodigoDeArticulo.OptionsColumn.AllowEdit = True
        End If
    End Sub

    Private Sub PosicionaControles()
        Dim cTemp As Control

        Me.Width = lAnchoMaximizado
        Me.Height = lAltoMaximizado
        Me.Top = 0
        Me.Left = 0

        With GridListado
            .Top = 80
            .Left = 4
            ' With a form 930 wide, the grid gets (900 / 9) * 8 = 800 and each panel button gets
            ' 100, placed at 930 - 100 - 20 = 810, which leaves a 6-pixel gap after the grid's
            ' right edge at 804.
            .Width = Int((Me.Width - 30) / 9 * 8)
            .Height = Me.Height - .Top - 40
        End With

        For Each cTemp In Me.Controls
            ' Panel buttons are recognised by comparing the full type name as a string. Only
            ' pnbSalir is also moved vertically, to the bottom.
            If cTemp.GetType.ToString = "TelviZa.Win.Controls.WiCPanelButton" Then
                cTemp.Width = Int((Me.Width - 30) / 9)
                cTemp.Left = Me.Width - cTemp.Width - 20
                If cTemp.Name = "pnbSalir" Then
                    cTemp.Top = Me.Height - pnbSalir.Height - 40
                End If
            End If
        Next

    End Sub
    Private Function EsLineaInsercion(ByVal RowHandle As Integer) As Boolean
        'Devuelve si la líne está en modo Insercion
        Dim blnOk As Boolean
        blnOk = GCabecera.GetRowCellValue(RowHandle, "Posicion") Is DBNull.Value
        ' Or, unlike OrElse, evaluates both sides, so each test runs even after an earlier one is
        ' True.
        blnOk = blnOk Or (GCabecera.GetRowCellValue(RowHandle, "Posicion") Is Nothing)
        Try
            ' A DBNull value makes this comparison throw. The empty Catch then keeps the True
            ' already set, while Nothing compares as 0 and gives True.
            blnOk = blnOk Or (GCabecera.GetRowCellValue(RowHandle, "Posicion") = 0)
        Catch ex As Exception
            'Si no hay registro posicion no existe
        End Try

        EsLineaInsercion = blnOk
    End Function

#End Region

End Class
