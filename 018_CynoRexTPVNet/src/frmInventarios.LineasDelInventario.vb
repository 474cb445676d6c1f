Imports System.Globalization

Partial Public Class frmInventarios

#Region " Lineas del inventario "

    ''' <summary>
    ''' True when this shop keeps its counts in the local database (ModoConexion 1); otherwise
    ''' they live in the central database, reached through the web service.
    ''' </summary>
    Private Function InventarioLocal() As Boolean
        Return dttTienda.Rows(0).Item("ModoConexion") = 1
    End Function

    ''' <summary>
    ''' Runs a statement on the count's database: locally with its values as parameters @p0,
    ''' @p1...; through the service (which takes only SQL text) with the values written in.
    ''' </summary>
    Private Sub EjecutarInventario(ByVal strSQL As String, ByVal ParamArray aValores() As Object)
        If InventarioLocal() Then
            VGSQL.EjecutarConParametros(strSQL, aValores)
        Else
            For i As Integer = aValores.Length - 1 To 0 Step -1
                strSQL = strSQL.Replace("@p" & i, LiteralInventario(aValores(i)))
            Next
            WS.EjecutarQuery(iOfficeClienteID, strSQL)
        End If
    End Sub

    Private Shared Function LiteralInventario(ByVal oValor As Object) As String
        If oValor Is Nothing OrElse IsDBNull(oValor) Then Return "NULL"
        If TypeOf oValor Is Boolean Then Return IIf(oValor, "1", "0")
        If TypeOf oValor Is Date Then Return "CONVERT(Datetime,'" & CDate(oValor).ToString("dd/MM/yyyy HH:mm:ss") & "',103)"
        If TypeOf oValor Is String Then Return "N'" & Replace(oValor, "'", "''") & "'"
        Return Convert.ToDecimal(oValor).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Adds a counted line (article and quantity) to the count shown, in the local database,
    ''' and shows the count again with the new line.
    ''' </summary>
    Private Sub InsertaLinea(ByVal sCodigo As String, ByVal dCantidad As Double)
        If cbInventarios.Text = "" Then Exit Sub
        Try
            EjecutarInventario("INSERT INTO InventarioFisico (IdInventario, Fecha, Almacen, Referencia, Articulo, Cantidad, EsRotativo, Incorporado, FechaUltimaModificacion) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8)",
                               cbInventarios.Text, CDate(DTFecha.EditValue).Date, intNumeroDeTienda, txtRef.Text, sCodigo, dCantidad, Not ckTotal.Checked, False, Now)
            CargarInventario()
            GCabecera.MoveLast()
        Catch ex As Exception
            ErrorHandler(ex, SeveridadError.Informacion)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a line the central service has just stored (its position and date as the service
    ''' gave them) without reading the whole count again.
    ''' </summary>
    Private Sub InsertaLineaWSDT(ByVal sCodigo As String, ByVal lPosicion As Long, ByVal sFecha As String, ByVal dCantidad As Double)
        If dttInventario Is Nothing Then
            CargarInventario()
            Exit Sub
        End If
        Dim drw As DataRow = dttInventario.NewRow
        drw("Posicion") = lPosicion
        drw("IdInventario") = cbInventarios.Text
        drw("Incorporado") = False
        drw("Fecha") = IIf(IsDate(sFecha), sFecha, DTFecha.EditValue)
        drw("Almacen") = intNumeroDeTienda
        drw("Referencia") = txtRef.Text
        drw("CodigoDeArticulo") = sCodigo
        drw("Cantidad") = dCantidad
        drw("EsRotativo") = Not ckTotal.Checked
        Dim dttArticulo As DataTable = VGSQL.ExecuteSQL2DT("SELECT Descripcion, Familia, SubFamilia, Temporada, Marca, Fabricante FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sCodigo, "'", "''") & "'", False, True)
        If dttArticulo IsNot Nothing AndAlso dttArticulo.Rows.Count > 0 Then
            For Each strColumna As String In New String() {"Descripcion", "Familia", "SubFamilia", "Temporada", "Marca", "Fabricante"}
                If dttInventario.Columns.Contains(strColumna) Then drw(strColumna) = dttArticulo.Rows(0)(strColumna)
            Next
        End If
        dttInventario.Rows.Add(drw)
        dttInventario.AcceptChanges()
        GCabecera.MoveLast()
    End Sub

    ''' <summary>
    ''' Stores the new quantity of a counted line.
    ''' </summary>
    Private Sub ActualizaLinea(ByVal oPosicion As Object, ByVal oCantidad As Object)
        If oPosicion Is Nothing OrElse IsDBNull(oPosicion) OrElse Not IsNumeric(oCantidad) Then Exit Sub
        Try
            EjecutarInventario("UPDATE InventarioFisico SET Cantidad=@p0, FechaUltimaModificacion=@p1 WHERE Posicion=@p2 AND IdInventario=@p3",
                               CDbl(oCantidad), Now, CLng(oPosicion), cbInventarios.Text)
        Catch ex As Exception
            ErrorHandler(ex, SeveridadError.Informacion)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the focused line from the count.
    ''' </summary>
    Private Sub EliminarLinea()
        If GCabecera.FocusedRowHandle < 0 OrElse EsLineaInsercion(GCabecera.FocusedRowHandle) Then Exit Sub
        If dttInventario IsNot Nothing AndAlso dttInventario.Rows.Count > 0 AndAlso dttInventario.Rows(0).Item("Incorporado") Then Exit Sub
        Try
            EjecutarInventario("DELETE FROM InventarioFisico WHERE Posicion=@p0 AND IdInventario=@p1",
                               CLng(GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, "Posicion")), cbInventarios.Text)
            GCabecera.DeleteRow(GCabecera.FocusedRowHandle)
            dttInventario.AcceptChanges()
        Catch ex As Exception
            ErrorHandler(ex, SeveridadError.Informacion)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the whole count shown and shows the counts that remain.
    ''' </summary>
    Private Sub EliminarInventario()
        If cbInventarios.Text = "" Then Exit Sub
        Try
            EjecutarInventario("DELETE FROM InventarioFisico WHERE IdInventario=@p0", cbInventarios.Text)
            blnCargando = True
            cbInventarios.Properties.Items.Clear()
            cbInventarios.Text = ""
            CargarComboInventarios()
            blnCargando = False
        Catch ex As Exception
            ErrorHandler(ex, SeveridadError.Informacion)
        End Try
    End Sub

    ''' <summary>
    ''' Joins the lines of the same article into one line with their total quantity.
    ''' </summary>
    Private Sub OptimizarInventario()
        If dttInventario Is Nothing OrElse dttInventario.Rows.Count = 0 OrElse dttInventario.Rows(0).Item("Incorporado") Then Exit Sub
        Try
            Dim dicPrimera As New Dictionary(Of String, DataRow)
            For Each drw As DataRow In dttInventario.Rows
                Dim strCodigo As String = "" & drw("CodigoDeArticulo")
                If Not dicPrimera.ContainsKey(strCodigo) Then
                    dicPrimera.Add(strCodigo, drw)
                Else
                    Dim drwPrimera As DataRow = dicPrimera(strCodigo)
                    drwPrimera("Cantidad") = Val("" & drwPrimera("Cantidad")) + Val("" & drw("Cantidad"))
                    ActualizaLinea(drwPrimera("Posicion"), drwPrimera("Cantidad"))
                    EjecutarInventario("DELETE FROM InventarioFisico WHERE Posicion=@p0 AND IdInventario=@p1", CLng(drw("Posicion")), cbInventarios.Text)
                End If
            Next
            CargarInventario()
        Catch ex As Exception
            ErrorHandler(ex, SeveridadError.Informacion)
        End Try
    End Sub

    ''' <summary>
    ''' The count's date and kind (total or rotating) changed: every line of it takes them.
    ''' </summary>
    Private Sub CambiarDatosInventario()
        If blnCargando OrElse cbInventarios.Text = "" OrElse Not IsDate(DTFecha.EditValue) Then Exit Sub
        Try
            EjecutarInventario("UPDATE InventarioFisico SET Fecha=@p0, EsRotativo=@p1 WHERE IdInventario=@p2",
                               CDate(DTFecha.EditValue).Date, Not ckTotal.Checked, cbInventarios.Text)
        Catch ex As Exception
            ErrorHandler(ex, SeveridadError.Informacion)
        End Try
    End Sub

    ''' <summary>
    ''' Warns when this shop has other counts that are not yet posted to stock.
    ''' </summary>
    Private Sub ComprobarInventariosPendientes()
        Try
            Dim strSQL As String = "SELECT COUNT(DISTINCT IdInventario) FROM InventarioFisico WHERE Almacen=" & intNumeroDeTienda &
                                   " AND (Incorporado=0 OR Incorporado IS NULL) AND IdInventario<>N'" & Replace(cbInventarios.Text, "'", "''") & "'"
            Dim oPendientes As Object
            If InventarioLocal() Then
                oPendientes = VGSQL.ExecuteSQLScalar(strSQL, True)
            Else
                oPendientes = WS.ObtenerValor(iOfficeClienteID, strSQL)
            End If
            If Val("" & oPendientes) > 0 Then
                XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_Pendientes", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ErrorHandler(ex, SeveridadError.Informacion)
        End Try
    End Sub

    ''' <summary>
    ''' Touch screens: the on-screen keyboard edits the focused cell.
    ''' </summary>
    Private Sub EditaCelda()
        If GCabecera.FocusedColumn Is Nothing OrElse GCabecera.FocusedRowHandle < 0 Then Exit Sub
        If Not GCabecera.FocusedColumn.OptionsColumn.AllowEdit Then Exit Sub
        Dim oValor As Object = GCabecera.GetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.FocusedColumn.FieldName)
        Dim frmTeclado As New frmTecladoEmergente(IIf(oValor Is Nothing OrElse IsDBNull(oValor), "", "" & oValor))
        With frmTeclado
            .PadreTop = Me.Top
            .PadreHeight = Me.Height
            .PadreWight = Me.Width
            .HeightStatus = 0
            .LeftVenta = Me.Left
            .Text = GCabecera.FocusedColumn.Caption
            If .ShowDialog(Me) = DialogResult.OK Then
                GCabecera.SetRowCellValue(GCabecera.FocusedRowHandle, GCabecera.FocusedColumn, .Buffer)
            End If
            .Dispose()
        End With
    End Sub

#End Region

End Class
