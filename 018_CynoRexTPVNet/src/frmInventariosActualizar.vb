''' <summary>
''' Posts a physical count to stock. Through the central service for shops that keep their
''' counts there; locally, the counted quantities become the articles' real stock in the shop's
''' warehouse (for a total count, articles not counted go to 0), and the count is marked as
''' incorporated. Optionally the warehouse movements of the counted articles up to the count
''' date and the count itself are removed afterwards.
''' </summary>
Public Class frmInventariosActualizar
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Code of the count. A code starting with an uppercase "T" marks a total count, and any other
    ''' code is a partial one. With the empty default, EsTotal is false.
    ''' </summary>
    Public Property CodigoInventario As String = ""
    Public Property Referencia As String = ""
    ''' <summary>
    ''' Date of the count. When movements are removed, every movement before the following day is
    ''' deleted, so the whole count day is included.
    ''' </summary>
    Public Property Fecha As Date = Now.Date

    Private WithEvents ckEliminarMov As New DevExpress.XtraEditors.CheckEdit
    Private WithEvents ckEliminarInv As New DevExpress.XtraEditors.CheckEdit
    Private WithEvents btAceptar As New DevExpress.XtraEditors.SimpleButton
    Private WithEvents btCancelar As New DevExpress.XtraEditors.SimpleButton
    Private lbDatos As New DevExpress.XtraEditors.LabelControl
    Private lbAviso As New DevExpress.XtraEditors.LabelControl

    Public Sub New()
        MyBase.New()
        Me.Name = "frmInventariosActualizar"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.ClientSize = New Size(440, 210)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        lbDatos.SetBounds(15, 15, 410, 40)
        lbAviso.SetBounds(15, 60, 410, 40)
        ckEliminarMov.SetBounds(15, 105, 410, 22)
        ckEliminarInv.SetBounds(15, 130, 410, 22)
        btAceptar.SetBounds(230, 168, 95, 30)
        btCancelar.SetBounds(330, 168, 95, 30)
        Me.Controls.AddRange(New Control() {lbDatos, lbAviso, ckEliminarMov, ckEliminarInv, btAceptar, btCancelar})
        Me.AcceptButton = btAceptar
        Me.CancelButton = btCancelar
    End Sub

    Private ReadOnly Property EsTotal() As Boolean
        Get
            ' The check is case-sensitive. Its result also picks the "T" or "R" type sent to the
            ' service and whether uncounted stock is zeroed.
            Return CodigoInventario.StartsWith("T")
        End Get
    End Property

    Private Sub frmInventariosActualizar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = CadenaTraducida("Accion", "StocksEntradaDeInventarioFisico", False)
        lbDatos.Text = CodigoInventario & "   " & Fecha.ToString("dd/MM/yyyy") & IIf(Referencia = "", "", "   " & Referencia)
        lbAviso.Text = IIf(EsTotal, CadenaTraducida(Me.Name, "AvisoTotal", False), "")
        ckEliminarMov.Text = CadenaTraducida(Me.Name, "EliminarMov", False)
        ckEliminarInv.Text = CadenaTraducida(Me.Name, "EliminarInv", False)
        btAceptar.Text = CadenaTraducida("Generico", "pnbAceptar", False)
        btCancelar.Text = CadenaTraducida("Generico", "pnbCancelar", False)
    End Sub

    Private Sub btCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCancelar.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btAceptar.Click
        Dim sMensaje As String = ""
        Try
            Me.Cursor = Cursors.WaitCursor
            ' ModoConexion = 1 posts in the local database. Any other value sends the whole job,
            ' with both check boxes, to the central service.
            If dttTienda.Rows(0).Item("ModoConexion") = 1 Then
                IncorporarLocal()
            ElseIf Not WS.ActualizarInventario(iOfficeClienteID, CodigoInventario, IIf(EsTotal, "T", "R"), Fecha.ToString("dd/MM/yyyy"), ckEliminarMov.Checked, ckEliminarInv.Checked, intNumeroDeTienda, sMensaje) Then
                ' A service failure with no text gets a generic message, so the check below still
                ' keeps the dialog open.
                If sMensaje = "" Then sMensaje = CadenaTraducida("Generico", "msg_ErrorWS", False)
            End If
        Catch ex As Exception
            sMensaje = ex.Message
            GuardarError("frmInventariosActualizar: " & ex.Message, ex.StackTrace)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        ' A message from the service or from an exception leaves the form open and DialogResult
        ' unset. Only a clean run closes it with OK.
        If sMensaje <> "" Then
            XtraMessageBox.Show(sMensaje, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Me.DialogResult = DialogResult.OK
    End Sub


    ''' <summary>
    ''' Local posting, in one transaction.
    ''' </summary>
    Private Sub IncorporarLocal()
        ' Quantities are summed per article, so several count lines for one article add up. For
        ' example, 3 and 2 give a stock of 5. The read happens before the transaction opens.
        Dim dttContado As DataTable = VGSQL.ExecuteSQL2DT("SELECT Articulo, SUM(Cantidad) AS Cantidad FROM InventarioFisico WHERE IdInventario=N'" & Replace(CodigoInventario, "'", "''") & "' GROUP BY Articulo", False, True)
        ' The same transaction the sales use, so every statement below goes into it.
        If blnSQLCompac Then
            TransactionCobrarCOMPACT = VGSQL.VGCnn().BeginTransaction()
        Else
            TransactionCobrarSQL = VGSQL.VGCnn().BeginTransaction()
        End If
        Try
            If EsTotal Then
                ' For a total count, every stock row of the warehouse is zeroed first. The loop
                ' then overwrites only the counted articles, so the rest stay at 0.
                VGSQL.EjecutarConParametros("UPDATE Stocks SET StockReal=0 WHERE Almacen=@p0", intNumeroDeTienda)
            End If
            For Each drw As DataRow In dttContado.Rows
                If ckEliminarMov.Checked Then
                    ' The upper bound is the day after the count date with "<". A count dated on
                    ' the 10th removes movements up to the end of the 10th.
                    VGSQL.EjecutarConParametros("DELETE FROM MovimientosAlmacen WHERE Almacen=@p0 AND CodigoDeArticulo=@p1 AND FechaMovimiento<@p2", intNumeroDeTienda, drw("Articulo"), Fecha.Date.AddDays(1))
                End If
                ' The row is deleted and inserted again rather than updated. This also creates the
                ' row when none existed, and it resets the reserved and pending quantities to 0.
                VGSQL.EjecutarConParametros("DELETE FROM Stocks WHERE Almacen=@p0 AND CodigoDeArticulo=@p1", intNumeroDeTienda, drw("Articulo"))
                VGSQL.EjecutarConParametros("INSERT INTO Stocks (Almacen, CodigoDeArticulo, StockReal, StockReservado, PendienteRecibir, PendienteServir) VALUES (@p0, @p1, @p2, 0, 0, 0)", intNumeroDeTienda, drw("Articulo"), drw("Cantidad"))
            Next
            If ckEliminarInv.Checked Then
                VGSQL.EjecutarConParametros("DELETE FROM InventarioFisico WHERE IdInventario=@p0", CodigoInventario)
            Else
                VGSQL.EjecutarConParametros("UPDATE InventarioFisico SET Incorporado=1, FechaUltimaModificacion=@p0 WHERE IdInventario=@p1", Now, CodigoInventario)
            End If
            ' The commit happens only after every article and the count itself are written, so a
            ' failure leaves stock untouched.
            If blnSQLCompac Then TransactionCobrarCOMPACT.Commit() Else TransactionCobrarSQL.Commit()
        Catch
            If blnSQLCompac Then TransactionCobrarCOMPACT.Rollback() Else TransactionCobrarSQL.Rollback()
            ' The exception is rethrown after rollback so that btAceptar_Click logs it and shows
            ' its message.
            Throw
        Finally
            ' Both shared transaction fields are cleared on success and on failure.
            TransactionCobrarCOMPACT = Nothing
            TransactionCobrarSQL = Nothing
        End Try
    End Sub

End Class
