' Lets the user pick which database tables to mark as "NO COPIAR". The list and its dependencies
' are read from the Garsadex_Tablas table. The caller sets Conexion and Tablas, a ";"-separated
' list of tables to pre-mark, before the form loads. After OK, the caller reads Tablas back. All
' handlers share the dttTablas table. MarcarTablas changes its Eliminar column, cascading through
' the Dependencias lists, and CargarGrid rebinds the grid after every change.
Imports System.Data.SqlClient

Public Class frmSeleccionTablas

    Private sTablas As String
    Private sConexion As String
    ''' <summary>
    ''' Holds the query rows plus the added Boolean "Eliminar" column. It stays Nothing until
    ''' CargarTabla fills it.
    ''' </summary>
    Private dttTablas As DataTable

    Public Property Tablas() As String
        Get
            Return sTablas
        End Get
        Set(ByVal value As String)
            sTablas = value
        End Set
    End Property

    Public Property Conexion() As String
        Get
            Return sConexion
        End Get
        Set(ByVal value As String)
            sConexion = value
        End Set
    End Property


    Private Sub frmSeleccionTablas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F12 acts as Accept and Escape as Cancel, running the same code as the buttons.
        Select Case e.KeyData
            Case Keys.F12
                BtAceptar_Click(sender, e)
            Case Keys.Escape
                BtCancelar_Click(sender, e)
        End Select
    End Sub

    Private Sub frmSeleccionTablas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim sTbl() As String
        Dim n As Integer

        sTbl = Split(Tablas, ";")

        ' If the load fails or returns no rows, the form sets DialogResult to Cancel, so a modal
        ' caller sees Cancel without the user doing anything.
        If CargarTabla() Then
            ' Every non-empty element of Split is marked, with or without a trailing ";". For
            ' example, "A;B" and "A;B;" both mark A and B.
            For n = 0 To UBound(sTbl)
                If sTbl(n) <> "" Then MarcarTablas(sTbl(n), True)
            Next
            CargarGrid()
        Else
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        Dim dtr() As DataRow
        Dim n As Integer

        ' Devolverá nombres de tablas separadas por punto y coma.
        Tablas = ""
        ' Marked names are emitted in descending Nivel order. For example, B with Nivel 2 and A
        ' with Nivel 1, both marked, give "B;A", whatever their alphabetical order.
        dtr = dttTablas.Select("", "Nivel DESC")
        For n = 0 To dtr.GetUpperBound(0)
            If CBool(dtr(n).Item("Eliminar")) Then
                ' The ";" separator is only added once Tablas already has a name, so there is no
                ' leading or trailing separator.
                Tablas &= IIf(Tablas.Length > 0, ";", "") & dtr(n).Item("Tabla")
            End If
        Next
        DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub ckDoc_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckDoc.CheckedChanged

        ' Each call cascades through MarcarTablas, so tables that depend on these document tables
        ' change along with them.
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

    Private Sub CkEliminarImagenes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CkEliminarImagenes.CheckedChanged
    End Sub

    ''' <summary>
    ''' Sets Eliminar on the row named sTbl. When marking, it then recursively marks every other
    ''' table whose Dependencias list contains sTbl. When unmarking, it recursively unmarks the
    ''' tables listed in sTbl's own Dependencias.
    ''' </summary>
    Private Sub MarcarTablas(ByVal sTbl As String, ByVal bValor As Boolean)
        Dim n As Integer
        Dim nPos As Long
        Dim sSeleccion, sTabla As String

        For n = 0 To dttTablas.Rows.Count - 1
            If dttTablas.Rows(n).Item("Tabla") = sTbl Then
                dttTablas.Rows(n).Item("Eliminar") = bValor
                Exit For
            End If
        Next

        ' Poner a true las tablas dependientes.
        ' Comenzar con las tablas dependientes de esta. Para ello, buscar en la lista de dependientes (campo Dependencias)
        ' si aparece esta.
        sSeleccion = ""
        ' Example: if row X has Dependencias "A;B" and A is marked, X gets marked too, and so does
        ' anything listing X, through recursion.
        If bValor Then
            For n = 0 To dttTablas.Rows.Count - 1

                ' Whole names are matched in the ";" list of Dependencias.
                nPos = InStr(1, ";" & dttTablas.Rows(n).Item("Dependencias") & ";", ";" & sTbl & ";")

                If dttTablas.Rows(n).Item("Tabla") <> sTbl AndAlso nPos > 0 Then
                    sSeleccion = IIf(sSeleccion.Length > 0, sSeleccion & ";", "") & dttTablas.Rows(n).Item("Tabla")
                End If
            Next
        Else
            ' n still holds the index where the search above stopped, so unmarking follows that
            ' row's own Dependencias list; a name not found leaves n at the row count.
            If n < dttTablas.Rows.Count Then sSeleccion = dttTablas.Rows(n).Item("Dependencias")
        End If


        ' Each pass takes the text before the first ";" as one table name and drops it with its
        ' separator. A last name without ";" is taken whole by treating the position as Length +
        ' 1.
        Do While sSeleccion <> ""
            ' Sacar primer valor
            nPos = InStr(1, sSeleccion, ";")
            If nPos = 0 Then
                nPos = sSeleccion.Length + 1
            End If
            sTabla = Mid(sSeleccion, 1, nPos - 1)
            ' Quitar primer ";"
            sSeleccion = Mid(sSeleccion, nPos + 1)

            MarcarTablas(sTabla, bValor)
        Loop

    End Sub

    Private Sub CargarGrid()
        ' Re-assigning the same table refreshes the grid. The column settings below are then
        ' applied again.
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
        Dim bConex As Boolean

        Dim cmd As New SqlCommand
        Dim dap As SqlDataAdapter
        Dim dts As DataSet
        Dim cnn As SqlConnection = New SqlConnection(Me.Conexion)
        dts = New DataSet

        Try
            ' The open is attempted twice. Only a second failure shows the error and jumps to
            ' Salir, which returns False.
            cnn.Open()
        Catch ex As Exception
            Try
                cnn.Open()
            Catch ex2 As Exception
                MsgBox("Error accediendo a base de datos: " & ex2.Message)
                bConex = False
                GoTo Salir
            End Try
        End Try

        cmd.Connection = cnn

        Try

            ' ISNULL makes sure Dependencias is never DBNull, so MarcarTablas can concatenate and
            ' search it as a string.
            cmd.CommandText = "SELECT Tabla,nivel,ISNULL(Dependencias,'') as Dependencias FROM Garsadex_Tablas ORDER BY Tabla"

            dap = New SqlDataAdapter(cmd)
            dts.Clear()
            dap.Fill(dts)

            ' Copy detaches the table from the DataSet before the extra column is added.
            dttTablas = dts.Tables(0).Copy

            ' Añadir columna marcada para eliminar.
            Dim dcl As New DataColumn()
            dcl.DataType = Type.GetType("System.Boolean")
            dcl.ColumnName = "Eliminar"
            ' With DefaultValue False, the rows already loaded also get False, so every table
            ' starts unmarked.
            dcl.DefaultValue = False
            dttTablas.Columns.Add(dcl)

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


        cnn.Close()

        ' If the query failed on first load, dttTablas is still Nothing. Both that and an empty
        ' result return False.
        If dttTablas Is Nothing OrElse dttTablas.Rows.Count <= 0 Then
            Return False
        End If

        Return True

Salir:

        CargarTabla = bConex
    End Function

    Private Sub GVTablas_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GVTablas.CellClick

        If e.RowIndex >= 0 AndAlso GVTablas.Columns.Item(e.ColumnIndex).Name = "Eliminar" Then
            ' Toggles the clicked cell first, then cascades the new value to related tables before
            ' rebinding the grid.
            GVTablas.Item("Eliminar", e.RowIndex).Value = Not GVTablas.Item("Eliminar", e.RowIndex).Value

            MarcarTablas(GVTablas.Item("Tabla", e.RowIndex).Value, GVTablas.Item("Eliminar", e.RowIndex).Value)
            CargarGrid()
        End If
    End Sub
End Class
