' Shows the rows of a SQL query supplied by the caller in a grid, and returns the chosen value of
' one column through Resultado. The form closes with DialogResult OK or Cancel. The caller sets
' the connection properties, SqlQuery and Campo before the form loads. Load fills dtt and either
' binds it directly or, when there are more than 200 rows, copies only the first 200 into unbound
' grid rows. The Scroll handler then copies more rows from dtt as the user scrolls down. Accept,
' F12 and double-click all read the Campo cell of the current row or of the ticked rows.
Imports System.Data.SqlClient

Public Class frmBuscadora

    Private sServidor As String
    Private sBase As String
    Private sPwd As String
    Private sUsuario As String
    Private sSqlQuery As String
    Private blnSeleccionMultiple As Boolean
    Private sCampo As String
    Private sResultado As String
    ''' <summary>
    ''' Holds the full query result for the life of the form, so Scroll can keep copying rows from
    ''' it after the connection is gone.
    ''' </summary>
    Private dtt As New DataTable
    ''' <summary>
    ''' True only when the result has more than 200 rows; otherwise Scroll does nothing.
    ''' </summary>
    Private bPaginacion As Boolean
    ''' <summary>
    ''' Index of the next dtt row to copy into the grid in paged mode; starts at 200.
    ''' </summary>
    Private iUltimoValor As Integer
    Private iSalirScroll As Integer
    Private iTotalRegistros As Integer
    ''' <summary>
    ''' Raised while Scroll is inserting rows, so a Scroll event raised during DoEvents returns at
    ''' once.
    ''' </summary>
    Private bCargando As Boolean
    Private sMiConexionConta As String = ""

    ''' <summary>
    ''' Stored and returned as given; Load builds its own connection string from Servidor, Base,
    ''' Usuario and Pwd.
    ''' </summary>
    Public Property MiConexionConta() As String
        Get
            Return sMiConexionConta
        End Get
        Set(ByVal Value As String)
            sMiConexionConta = Value
        End Set
    End Property
    ''' <summary>
    ''' On accept this holds one Campo value, or in multi-select mode a comma-joined list such as
    ''' "10,30". It is set to an empty string when loading fails.
    ''' </summary>
    Public Property Resultado() As String
        Get
            Return sResultado
        End Get
        Set(ByVal Value As String)
            sResultado = Value
        End Set
    End Property
    ''' <summary>
    ''' Name of the column to return; it must match a grid column name, or the cell lookup throws.
    ''' </summary>
    Public Property Campo() As String
        Get
            Return sCampo
        End Get
        Set(ByVal Value As String)
            sCampo = Value
        End Set
    End Property
    Public Property Servidor() As String
        Get
            Return sServidor
        End Get
        Set(ByVal Value As String)
            sServidor = Value
        End Set
    End Property
    Public Property Base() As String
        Get
            Return sBase
        End Get
        Set(ByVal Value As String)
            sBase = Value
        End Set
    End Property
    Public Property Pwd() As String
        Get
            Return sPwd
        End Get
        Set(ByVal Value As String)
            sPwd = Value
        End Set
    End Property
    Public Property Usuario() As String
        Get
            Return sUsuario
        End Get
        Set(ByVal Value As String)
            sUsuario = Value
        End Set
    End Property
    Public Property SqlQuery() As String
        Get
            Return sSqlQuery
        End Get
        Set(ByVal Value As String)
            sSqlQuery = Value
        End Set
    End Property
    Public Property SeleccionMultiple() As Boolean
        Get
            Return blnSeleccionMultiple
        End Get
        Set(ByVal Value As Boolean)
            blnSeleccionMultiple = Value
        End Set
    End Property

    ''' <summary>
    ''' F12 acts as a shortcut for accept by running the same click handler.
    ''' </summary>
    Private Sub frmBuscadora_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F12 Then
            BtAceptar.PerformClick()
        End If
    End Sub

    Private Sub frmBuscadora_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dta As SqlDataAdapter = Nothing
        Dim dts As DataSet
        Dim i As Integer, r As Integer, c As Integer, iVeces As Integer
        Dim dtco As DataColumn
        Dim cmd As SqlCommand = Nothing
        Dim cn As SqlConnection = Nothing
        Dim s As String
        Dim ee As Exception
        Dim dc As DataColumn
        Dim o As DataGridViewCheckBoxColumn
        Dim dr As DataGridViewRow
        Dim ex As Exception

        Try
            dtco = New DataColumn
            ' Uses SQL Server authentication with a 120-second connect timeout.
            s = "Initial Catalog=" & Base & ";Data Source=" & Servidor & ";User Id=" & Usuario & ";Pwd=" & Pwd & " ;Connect Timeout=120"
            cn = New SqlConnection(s)
            cmd = New SqlClient.SqlCommand
            Cursor = Cursors.WaitCursor

            Try                 'Por si en la 1ª vez no se conecta
                cn.Open()
            Catch ee
                Try             'La 2ª vez debe funcionar
                    cn.Open()
                Catch ex
                    ' After the second failed open the form closes as cancelled; Finally still
                    ' runs and disposes cn and cmd.
                    Cursor = Cursors.Default
                    MsgBox(ex.Message)
                    DialogResult = DialogResult.Cancel
                    Exit Sub
                End Try
            End Try

            cmd.Connection = cn
            dts = New DataSet
            cmd.CommandText = SqlQuery
            dta = New SqlDataAdapter(cmd)
            dta.Fill(dts)
            ' DataTable.Copy gives a table separate from the DataSet, which goes out of scope at
            ' the end of Load.
            dtt = dts.Tables(0).Copy
            iTotalRegistros = dtt.Rows.Count
            ' 200 is both the threshold and the first page size. For example, 450 rows insert 200
            ' now and leave 250 for scrolling, while 150 rows are simply bound.
            iVeces = 200
            If iTotalRegistros > iVeces Then
                ' In paged mode DataSource is not set, so the columns must exist before
                ' CreateCells can build rows.
                For Each dc In dtt.Columns
                    GridView.Columns.Add(dc.ColumnName, dc.Caption)
                Next
            End If
            If SeleccionMultiple = True Then
                dtco.DataType = System.Type.GetType("System.Boolean")
                dtco.ColumnName = "Seleccionar"
                dtco.DefaultValue = False
                ' Adding the column to dtt makes a bound grid show it as a checkbox column, with
                ' every row starting at False.
                dtt.Columns.Add(dtco)
                If iTotalRegistros > iVeces Then
                    o = New DataGridViewCheckBoxColumn()
                    With o
                        .HeaderText = dtco.ColumnName
                        .Name = dtco.ColumnName
                    End With
                    ' Inserted at the position of the last dtt column, so grid columns keep dtt's
                    ' order and the positional copy below lines up.
                    GridView.Columns.Insert(dtt.Columns.Count - 1, o)
                End If
            End If
            bPaginacion = False
            If iTotalRegistros > iVeces Then
                bPaginacion = True
                For r = 0 To iVeces - 1
                    dr = New DataGridViewRow()
                    dr.CreateCells(GridView)
                    For c = 0 To dtt.Columns.Count - 1
                        dr.Cells(c).Value = dtt.Rows(r).Item(c)
                    Next
                    GridView.Rows.Insert(r, dr)
                Next
                iUltimoValor = iVeces
            Else
                GridView.DataSource = dtt
            End If
            ' Only Seleccionar stays editable, so rows can be ticked while the data cannot change.
            For i = 0 To GridView.Columns.Count - 1
                If GridView.Columns(i).Name <> "Seleccionar" Then
                    GridView.Columns(i).ReadOnly = True
                Else
                    GridView.Columns(i).ReadOnly = False
                End If
            Next
            Cursor = Cursors.Default
        Catch ex
            Cursor = Cursors.Default
            MsgBox(ex.Message)
            Resultado = ""
            DialogResult = DialogResult.Cancel
        Finally
            ' Runs on every path, including the early Exit Sub after a failed connection.
            If dta IsNot Nothing Then dta.Dispose()
            If cmd IsNot Nothing Then cmd.Dispose()
            If cn IsNot Nothing Then cn.Dispose()
        End Try

    End Sub

    Private Sub BtAceptar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        Dim j As Integer
        Dim sValor As String = ""

        ' With no current row nothing is returned and the form stays open.
        If GridView.CurrentRow Is Nothing Then
            Exit Sub
        End If
        With GridView
            If SeleccionMultiple = True Then
                ' Scans only the rows already in the grid, not rows still waiting in dtt.
                For j = 0 To .RowCount - 1
                    If CBool(.Rows(j).Cells("Seleccionar").Value) Then
                        sValor &= IIf(sValor = "", .Rows(j).Cells(Campo).Value, "," & .Rows(j).Cells(Campo).Value)
                    End If
                Next
                ' If nothing is ticked, falls back to the current row, so OK always carries a
                ' value.
                If sValor = "" Then
                    sValor = .Rows(GridView.CurrentRow.Index).Cells(Campo).Value
                End If
            Else
                sValor = .Rows(GridView.CurrentRow.Index).Cells(Campo).Value
            End If
            Resultado = sValor
            DialogResult = DialogResult.OK
        End With
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtCancelar.Click
        DialogResult = DialogResult.Cancel
    End Sub

    Private Sub GridView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView.DoubleClick
        If GridView.CurrentRow Is Nothing Then
            Exit Sub
        End If
        ' A double-click returns only the current row, even in multi-select mode where rows are
        ' ticked.
        Resultado = GridView.Rows(GridView.CurrentRow.Index).Cells(Campo).Value
        DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Maps the distance scrolled to a number of rows. For example, with iUltimoValor at 200 and a
    ''' scroll from 10 to 13, dtt rows 200 to 202 are appended and iUltimoValor becomes 203.
    ''' </summary>
    Private Sub GridView_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles GridView.Scroll
        Dim iAvance As Integer
        Dim dr As DataGridViewRow
        Dim j As Integer, i As Integer

        If bPaginacion Then
            ' Only downward vertical scrolling loads more rows.
            If e.ScrollOrientation = ScrollOrientation.HorizontalScroll OrElse e.NewValue < e.OldValue Then
                Exit Sub
            End If
            If iUltimoValor >= iTotalRegistros OrElse bCargando Then
                Exit Sub
            End If
            iAvance = e.NewValue - e.OldValue
            bCargando = True
            For i = iUltimoValor To iUltimoValor + iAvance - 1
                ' Stops at the end of dtt on the last partial page.
                If i >= iTotalRegistros Then
                    Exit For
                End If
                dr = New DataGridViewRow()
                dr.CreateCells(GridView)
                For j = 0 To dtt.Columns.Count - 1
                    dr.Cells(j).Value = dtt.Rows(i).Item(j)
                Next
                ' DoEvents lets the grid repaint while rows are added; bCargando keeps any Scroll
                ' raised meanwhile from loading rows at the same time.
                Application.DoEvents()
                GridView.Rows.Insert(i, dr)
            Next
            ' Advances by the whole scroll distance even if the loop stopped early. Once this
            ' reaches iTotalRegistros, the check above treats the data as fully loaded.
            iUltimoValor = iUltimoValor + iAvance
            bCargando = False
            iSalirScroll = e.NewValue
        End If
    End Sub

    Private Sub GridView_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridView.CellContentClick

    End Sub
End Class
