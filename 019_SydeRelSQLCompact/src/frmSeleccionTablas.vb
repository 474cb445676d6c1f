Imports System.Data.SqlClient
Public Class frmSeleccionTablas
    Private sTablas As String
    Private sConexion As String
    ''' <summary>
    ''' Holds one row per table with columns Tabla, Nivel and Dependencias from the query, plus the
    ''' added Boolean Eliminar. Every handler reads or writes this table, and it stays Nothing until
    ''' CargarTabla fills it.
    ''' </summary>
    Private dttTablas As DataTable
    ''' <summary>
    ''' On entry this holds table names, each followed by ";", which are pre-marked on load. After
    ''' Aceptar it is replaced by a comma-separated list of bracketed names such as "[B],[A]".
    ''' </summary>
    Property Tablas() As String
        Get
            Return sTablas
        End Get
        Set(ByVal value As String)
            sTablas = value
        End Set
    End Property

    ''' <summary>
    ''' This is the connection string handed to SqlConnection in CargarTabla, so it must be set
    ''' before the form loads.
    ''' </summary>
    Property Conexion() As String
        Get
            Return sConexion
        End Get
        Set(ByVal value As String)
            sConexion = value
        End Set
    End Property

    ''' <summary>
    ''' Escape behaves like Cancelar and F12 like Aceptar, by calling their click handlers directly.
    ''' </summary>
    Private Sub frmSeleccionTablas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyData
            Case Keys.Escape
                BtCancelar_Click(sender, e)
            Case Keys.F12
                BtAceptar_Click(sender, e)
        End Select
    End Sub

    Private Sub frmSeleccionTablas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim asTablas() As String
        Dim iCol As Integer
        asTablas = Split(Tablas, ";")
        If CargarTabla() Then
            ' The loop stops one short of the last element because the input ends with ";". For
            ' example, "A;B;" splits into "A", "B" and "", so UBound is 2 and only indexes 0 and 1
            ' are marked.
            For iCol = 0 To UBound(asTablas) - 1
                MarcarTablas(asTablas(iCol), True)
            Next
            CargarGrid()
        Else
            ' When no rows load, the form returns Cancel and the grid is never bound.
            DialogResult = DialogResult.Cancel
        End If
        Cursor = Cursors.Default
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        Dim dvr() As DataRow
        Dim iCol As Integer
        Tablas = ""
        'dvr ordenadas de mas dependientes a menos
        dvr = dttTablas.Select("", "Nivel DESC")
        ' If A has Nivel 1 and B has Nivel 3 and both are checked, the descending order gives
        ' "[B],[A]".
        For iCol = 0 To dvr.GetUpperBound(0)
            If CBool(dvr(iCol)("Eliminar")) Then
                Tablas &= IIf(Tablas.Length > 0, ",", "") & "[" & dvr(iCol)("Tabla") & "]"
            End If
        Next
        DialogResult = DialogResult.OK
    End Sub
    Private Sub ckDoc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckDoc.CheckedChanged
        MarcarTablas("FacturasClientes", ckDoc.Checked)
        MarcarTablas("AlbaranCliente", ckDoc.Checked)
        MarcarTablas("AlbaranTraspaso", ckDoc.Checked)
        MarcarTablas("PedidosAProveedor", ckDoc.Checked)
        MarcarTablas("AlbaranProveedor", ckDoc.Checked)
        MarcarTablas("FacturasProveedor", ckDoc.Checked)
        MarcarTablas("DetalleFacturaCliente", ckDoc.Checked)
        MarcarTablas("DetalleAlbaranCliente", ckDoc.Checked)
        MarcarTablas("DetalleAlbaranTraspaso", ckDoc.Checked)
        MarcarTablas("DetallePedidosProveedor", ckDoc.Checked)
        MarcarTablas("DetalleAlbaranProveedor", ckDoc.Checked)
        MarcarTablas("DetalleFacturaProveedor", ckDoc.Checked)
        CargarGrid()
    End Sub
    Private Sub ckHistoricos_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckHistoricos.CheckedChanged
        MarcarTablas("TablaTemporalParaInformes", ckHistoricos.Checked)
        MarcarTablas("TablaTemporalEstadisticas", ckHistoricos.Checked)
        MarcarTablas("Mensajes", ckHistoricos.Checked)
        MarcarTablas("TPVCintaDeControlCajas", ckHistoricos.Checked)
        MarcarTablas("Estadisticas", ckHistoricos.Checked)
        MarcarTablas("DiarioCaja", ckHistoricos.Checked)
        MarcarTablas("EstadisticasCompras", ckHistoricos.Checked)
        MarcarTablas("z_Eventos", ckHistoricos.Checked)
        MarcarTablas("MovimientosAlmacen", ckHistoricos.Checked)
        CargarGrid()
    End Sub
    Private Sub GVTablas_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GVTablas.CellClick
        ' A header click has RowIndex -1 and is ignored.
        If e.RowIndex >= 0 AndAlso GVTablas.Columns(e.ColumnIndex).Name = "Eliminar" Then
            ' The cell is toggled by hand, and the new value is then pushed through MarcarTablas
            ' so related tables follow it before the grid is rebound.
            GVTablas.Item("Eliminar", e.RowIndex).Value = Not GVTablas.Item("Eliminar", e.RowIndex).Value
            MarcarTablas(GVTablas.Item("Tabla", e.RowIndex).Value, GVTablas.Item("Eliminar", e.RowIndex).Value)
            CargarGrid()
        End If
    End Sub
    Private Sub MarcarTablas(ByVal sTbl As String, ByVal bValor As Boolean)
        Dim iInd As Integer
        Dim sTemp As String
        Dim lPos As Long
        Dim sTablaTemp As String

        For iInd = 0 To dttTablas.Rows.Count - 1
            ' Only the first row whose name matches is set. If no name matches, no row changes.
            If dttTablas.Rows(iInd)("Tabla") = sTbl Then
                dttTablas.Rows(iInd)("Eliminar") = bValor
                Exit For
            End If
        Next
        sTemp = ""

        'marcar hijos
        If bValor Then
            For iInd = 0 To dttTablas.Rows.Count - 1
                ' Both the list and the name are wrapped in ";" so that only whole names match.
                ' For example, ";Facturas;Articulos;" contains ";Facturas;" but not ";Factura;".
                lPos = InStr(1, ";" & dttTablas.Rows(iInd)("Dependencias") & ";", ";" & sTbl & ";")
                ' Checking a table also queues every other table that lists it in Dependencias. A
                ' table naming itself is skipped here.
                If dttTablas.Rows(iInd)("Tabla") <> sTbl AndAlso lPos > 0 Then
                    sTemp = IIf(sTemp.Length > 0, sTemp & ";", "") & dttTablas.Rows(iInd)("Tabla")
                End If
            Next
        Else
            ' iInd is still the row found above when Exit For left it there; a name not found leaves it at the row count.
            If iInd < dttTablas.Rows.Count Then sTemp = dttTablas.Rows(iInd)("Dependencias")
        End If

        'buscar hijos IOS HIJOS
        Do Until sTemp = ""
            ' This peels off the first name of the ";" list. For "A;B", lPos is 2, giving "A" with
            ' "B" left over. Next, lPos is 0 and is set to 2, giving "B" with "" left over, which
            ' ends the loop.
            lPos = InStr(1, sTemp, ";")
            If lPos = 0 Then lPos = sTemp.Length + 1
            sTablaTemp = Mid(sTemp, 1, lPos - 1)
            sTemp = Mid(sTemp, lPos + 1)
            ' Each queued name is marked recursively, so checking spreads down through dependents
            ' and unchecking spreads up through each table's Dependencias.
            MarcarTablas(sTablaTemp, bValor)
        Loop
    End Sub
    Private Sub CargarGrid()
        ' The grid is rebound after every change so that it shows the current Eliminar values. The
        ' layout settings below are reapplied each time.
        GVTablas.DataSource = dttTablas
        GVTablas.Columns("Nivel").Visible = False
        GVTablas.Columns("Dependencias").Visible = False
        GVTablas.Columns("Tabla").ReadOnly = True
        GVTablas.Columns("Tabla").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        GVTablas.Columns("Eliminar").AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        GVTablas.Columns("Eliminar").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        GVTablas.Columns("Eliminar").HeaderText = "NO COPIAR"
        GVTablas.Columns("Tabla").HeaderText = "TABLA"
        GVTablas.ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
    End Sub
    Private Function CargarTabla() As Boolean
        Dim SQLCommand As New System.Data.SqlClient.SqlCommand
        Dim SQLAdapter As SqlClient.SqlDataAdapter
        Dim dtsTablas As DataSet
        Dim SQL As String
        Dim sqlConn As New Data.SqlClient.SqlConnection(Conexion)
        Dim odc As DataColumn
        dtsTablas = New DataSet
        Try
            ' A failed open is retried once. Only a second failure shows the message and returns
            ' False.
            sqlConn.Open()
        Catch SqlEx As Exception
            Try
                sqlConn.Open()
            Catch SqlExSeg As Exception
                MsgBox("Error accediendo a base de datos: " & SqlExSeg.Message)
                Return False
            End Try
        End Try
        SQLCommand.Connection = sqlConn
        Try
            ' ISNULL turns a missing Dependencias into '', so the string concatenation in
            ' MarcarTablas always has a value to work with.
            SQL = "SELECT Tabla,nivel,ISNULL(Dependencias,'') as Dependencias FROM Vge_Tablas " & _
            "ORDER BY Tabla"
            'FacturasClientes TablaTemporalParaInformes TablaTemporalEstadisticas Mensajes TPVCintaDeControlCajas Estadisticas
            '             DiarioCaja EstadisticasCompras z_Eventos MovimientosAlmacen 
            SQLCommand.CommandText = SQL
            SQLAdapter = New Data.SqlClient.SqlDataAdapter(SQLCommand)
            dtsTablas.Clear()
            SQLAdapter.Fill(dtsTablas)
            ' The first result table is copied, and the Eliminar column is added with a default of
            ' False, so every table starts unmarked.
            dttTablas = dtsTablas.Tables(0).Copy
            odc = New DataColumn
            odc.DataType = System.Type.GetType("System.Boolean")
            odc.ColumnName = "Eliminar"
            odc.DefaultValue = False
            dttTablas.Columns.Add(odc)

        Catch Excep As Exception
            ' A query error is only shown. dttTablas then stays as it was, and the check below
            ' decides the result.
            MsgBox(Excep.Message)
        End Try
        sqlConn.Close()
        ' The function returns True only when the table exists and at least one row loaded.
        If Not dttTablas Is Nothing AndAlso dttTablas.Rows.Count > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
