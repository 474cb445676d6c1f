' Lets the user pick articles from a table read from either a SQL Server or a SQL Server Compact
' database, and reports the choice through CodigoArticulo, plus Imagen on double-click. Callers
' set CadenaConexion, SQLCompact and TallasYColores, then call CargarTabla, which reads code,
' description and image from ArticulosModelo or Articulos and binds the table to GC. Load and
' CargarTabla both clear CodigoArticulo. Aceptar then joins the selected codes with commas, while
' a qualifying double-click takes the focused row's code and decodes its image bytes before
' closing with OK.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Public Class frmBuscadoraArticulos
    Dim strConexion As String
    Dim strCodigoArticulo As String
    Dim blnTallasYColores As Boolean
    ''' <summary>
    ''' Typed as Object so it can hold either provider's connection; Open and Close are late-bound
    ''' and resolve at run time.
    ''' </summary>
    Dim oConexion As Object
    Dim oCommand As Object
    Dim dttArticulos As DataTable
    Dim oImagen As Image
    Dim blnSQLCompact As Boolean

#Region " Propiedades "

    Public Property CadenaConexion() As String
        Get
            Return strConexion
        End Get
        Set(ByVal value As String)
            strConexion = value
        End Set
    End Property

    Public Property CodigoArticulo() As String
        Get
            Return strCodigoArticulo
        End Get
        Set(ByVal value As String)
            strCodigoArticulo = value
        End Set
    End Property

    Public Property TallasYColores() As Boolean
        Get
            Return blnTallasYColores
        End Get
        Set(ByVal value As Boolean)
            blnTallasYColores = value
        End Set
    End Property

    Public Property Datos() As DataTable
        Get
            Return dttArticulos
        End Get
        Set(ByVal value As DataTable)
            dttArticulos = value
        End Set
    End Property

    Public Property Imagen() As Image
        Get
            Return oImagen
        End Get
        Set(ByVal value As Image)
            oImagen = value
        End Set
    End Property

    Public Property SQLCompact() As Boolean
        Get
            Return blnSQLCompact
        End Get
        Set(ByVal value As Boolean)
            blnSQLCompact = value
        End Set
    End Property

#End Region

#Region " Eventos "


    Private Sub frmBuscadoraArticulos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If TallasYColores = True Then
            Me.Text = "Seleccione un modelo"
        Else
            Me.Text = "Selecciones un artículo"
        End If
        ' Clears a code left from an earlier use, so closing without choosing returns an empty
        ' string.
        CodigoArticulo = ""
    End Sub

    Private Sub btnAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAceptar.Click
        Dim intA As Integer
        Dim strAux As String = ""
        Dim oRows() As Integer = GV.GetSelectedRows

        ' With no selected rows the loop never runs and the code stays empty.
        CodigoArticulo = ""
        For intA = 0 To oRows.Length - 1
            ' strAux is empty only before the first code, so selected codes A1 and B2 give "A1,B2"
            ' with no leading comma.
            CodigoArticulo &= strAux & GV.GetRowCellValue(oRows(intA), "CodigoDeArticulo")
            strAux = ","
        Next
    End Sub

    Private Sub GC_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GC.DoubleClick
        CodigoArticulo = ""
        ' MousePosition is in screen coordinates and is converted to GC's client coordinates
        ' before the hit test.
        Dim oPoint As Point = New Point(MousePosition.X, MousePosition.Y)
        oPoint = GC.PointToClient(oPoint)
        Dim oHitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = GV.CalcHitInfo(oPoint)
        If oHitInfo.HitTest = CType(6, DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitTest) Then
            CodigoArticulo = GV.GetRow(GV.FocusedRowHandle)("CodigoDeArticulo")
            ' A DBNull image leaves Imagen holding whatever value it had before.
            If GV.GetRow(GV.FocusedRowHandle)("Imagen") IsNot DBNull.Value Then
                Try
                    Dim MyData() As Byte = GV.GetRow(GV.FocusedRowHandle)("Imagen")
                    Dim stream As New System.IO.MemoryStream(MyData)
                    Imagen = New Bitmap(stream)
                Catch ex As Exception
                    ' Bytes that fail to decode as a bitmap yield Nothing instead of an exception.
                    Imagen = Nothing
                End Try
            End If
            ' Setting DialogResult on a modal form closes it and returns OK to the caller.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

#End Region

#Region " Funciones "

    Public Sub CargarTabla()
        Dim strSQL As String
        Dim oDataAdapter As Object

        strSQL = "SELECT CodigoDeArticulo,Descripcion,Imagen"
        If TallasYColores = True Then
            strSQL &= " FROM ArticulosModelo"

        Else
            strSQL &= " FROM Articulos"
        End If

        ' Both branches open the connection before building the command and adapter for the chosen
        ' provider.
        If SQLCompact = True Then
            oConexion = New SqlCeConnection(CadenaConexion)
            oConexion.Open()
            oCommand = New SqlCeCommand(strSQL, oConexion)
            oDataAdapter = New SqlCeDataAdapter(oCommand)
        Else
            oConexion = New SqlConnection(CadenaConexion)
            oConexion.Open()
            oCommand = New SqlCommand(strSQL, oConexion)
            oDataAdapter = New SqlDataAdapter(oCommand)
        End If
        ' Each call replaces the table, so Datos returns only the latest load.
        dttArticulos = New DataTable
        Try
            oDataAdapter.Fill(dttArticulos)
            GC.DataSource = dttArticulos
        Finally
            oDataAdapter.Dispose()
            oCommand.Dispose()
            oConexion.Close()
        End Try
        CodigoArticulo = ""
    End Sub

#End Region

End Class
