' Shows a grid of tariff types, drops those that EsTarifaVigente rejects, and focuses the row that
' matches a default tariff. The default is the store's usual tariff when
' Configuracion.blnAplicarTarifaDeTienda is set, or else the tariff of the customer in Cliente, so
' Cliente must be set before the form loads. Pressing Enter, or clicking a row cell, copies that
' row's Tarifa into TipoTarifa and closes the form with OK.
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Parametros
Public Class frmSeleccionTarifas
    Private strTipoTarifa As String
    Private iCliente As Long

    Public Property TipoTarifa() As String
        Get
            Return strTipoTarifa
        End Get
        Set(ByVal Value As String)
            ' Each asterisk in the incoming value is stored as a percent sign.
            strTipoTarifa = Replace(Value, "*", "%")
        End Set
    End Property

    Public Property Cliente() As Long
        Get
            Return iCliente
        End Get
        Set(ByVal Value As Long)
            iCliente = Value

        End Set
    End Property

    Private Sub frmSeleccionTarifas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyData = Keys.Enter AndAlso Me.GridView.FocusedRowHandle <> Integer.MinValue And Me.GridView.FocusedRowHandle <> -999997 Then
            ' The chosen value is read from the Tarifa column of the focused row, and setting
            ' DialogResult closes the form.
            TipoTarifa = Me.GridView.GetRowCellValue(GridView.FocusedRowHandle, Me.GridView.Columns("Tarifa"))
            Me.DialogResult = DialogResult.OK
        End If
    End Sub

    Private Sub frmSeleccionTarifas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitData()
        GC.ForceInitialize()
        Me.Text = CadenaTraducida("Generico", "Tarifa", False)
    End Sub
    Private Sub GC_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GC.Click
        Dim ptGrid As New Point(System.Windows.Forms.Control.MousePosition.X, System.Windows.Forms.Control.MousePosition.Y)
        ' MousePosition is in screen coordinates, so it is converted to grid client coordinates
        ' before the hit test.
        ptGrid = Me.GC.PointToClient(ptGrid)
        Dim ghi As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = Me.GridView.CalcHitInfo(ptGrid)
        ' Only clicks that land on a row cell select a tariff.
        If ghi.HitTest = DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest.RowCell Then
            If Me.GridView.FocusedRowHandle <> Integer.MinValue And Me.GridView.FocusedRowHandle <> -999997 Then
                TipoTarifa = Me.GridView.GetRowCellValue(GridView.FocusedRowHandle, Me.GridView.Columns("Tarifa"))
                Me.DialogResult = DialogResult.OK
            End If
        End If
    End Sub

    Private Sub InitData()
        Dim ok As Boolean = True
        Dim sSQL As String
        Dim dtTiendas, dtClientes, dtTipoDeTarifa As DataTable
        Dim i As Integer
        sSQL = "SELECT Tarifa,Comentario FROM TiposDeTarifa ORDER BY Tarifa"
        dtTiendas = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        ' RemoveAt shifts the rows after the removed index, so the scan restarts after each
        ' removal and stops only when a full pass removes nothing.
        Do While ok
            ok = False
            For i = 0 To dtTiendas.Rows.Count - 1
                ' Single quotes are doubled so a tariff name can sit inside the SQL string
                ' literal.
                dtTipoDeTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(dtTiendas.Rows(i)("Tarifa").ToString(), "'", "''") & "'", False, True)
                If Not EsTarifaVigente(dtTipoDeTarifa) Then
                    dtTiendas.Rows.RemoveAt(i)
                    ok = True
                    Exit For
                Else
                    ok = False
                End If
            Next i
        Loop
        GC.DataSource = dtTiendas
        If Configuracion.blnAplicarTarifaDeTienda Then
            dtTipoDeTarifa = CargaTipoDeTarifa(Configuracion.dttTipoDeTarifaHabitual.Rows(0)("Tarifa"))
        Else
            dtClientes = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & Cliente, False, True)
            ' A null tariff and an empty tariff both pass Nothing to CargaTipoDeTarifa.
            If dtClientes.Rows(0)("Tarifa") Is DBNull.Value Then
                dtTipoDeTarifa = CargaTipoDeTarifa(Nothing)
            ElseIf dtClientes.Rows(0)("Tarifa") <> "" Then
                dtTipoDeTarifa = CargaTipoDeTarifa(dtClientes.Rows(0)("Tarifa"))
            Else
                dtTipoDeTarifa = CargaTipoDeTarifa(Nothing)
            End If
        End If

        ' If no row matches, the loop ends with i equal to RowCount (3 rows, no match gives i =
        ' 3), so the focused row is left as it was.
        For i = 0 To GridView.RowCount - 1
            If Me.GridView.GetRowCellValue(i, "Tarifa") = dtTipoDeTarifa.Rows(0)("Tarifa") Then
                Exit For
            End If
        Next
        If i < GridView.RowCount Then GridView.FocusedRowHandle = i

    End Sub

End Class
