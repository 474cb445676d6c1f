' Shows a table of featured promotions as a DevExpress card grid, one card per row. The caller
' must set Promociones before the form loads, because the Load handler binds that table and then
' calls PreparaLayout. PreparaLayout orders and hides fields, sets translated captions and shows
' the image with a picture editor. It also builds the header label from the first row's
' Observaciones. Two draw handlers take each card's title from Descripcion and suppress the image
' field's caption.
Option Strict Off
Public Class frmPromocionesDestacadas
    Private dttPromociones As DataTable

    Public Property Promociones() As DataTable
        Get
            Return dttPromociones
        End Get
        Set(ByVal Value As DataTable)
            dttPromociones = Value
        End Set
    End Property

    Private Sub GCabecera_CustomDrawCardCaption(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Card.CardCaptionCustomDrawEventArgs) Handles GCabecera.CustomDrawCardCaption
        ' The sender arrives as Object and is assigned to a CardView without a cast, which
        ' compiles because Option Strict is Off.
        Dim Vista As DevExpress.XtraGrid.Views.Card.CardView = sender

        ' Descripcion is hidden as a field in PreparaLayout, so it appears only here, as the
        ' card's title.
        e.CardCaption = Vista.GetRowCellDisplayText(e.RowHandle, Vista.Columns("Descripcion"))
    End Sub

    Private Sub GCabecera_CustomDrawCardFieldCaption(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GCabecera.CustomDrawCardFieldCaption
        If e.Column.FieldName = "Imagen" Then
            ' Marking the event handled skips the default caption drawing, so the picture shows
            ' with no label beside it.
            e.Handled = True
        End If
    End Sub

    Private Sub frmPromocionesDestacadas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Binding comes first because PreparaLayout looks up grid columns by name, and those
            ' columns come from the bound table.
            GridPrincipal.DataSource = Promociones
            PreparaLayout()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OkOnly)
        End Try
    End Sub

    Private Sub PreparaLayout()
        With Me
            GCabecera.CardWidth = 375
            GCabecera.OptionsBehavior.FieldAutoHeight = True
            GCabecera.OptionsView.ShowEmptyFields = True
            .Text = ""
            GCabecera.Columns("Imagen").VisibleIndex = 0
            ' NullText of a single space leaves rows without an image blank, and CustomHeight
            ' reserves 130 pixels for each picture.
            Dim rpt_Imagen As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit = TryCast(GridPrincipal.RepositoryItems.Add("PictureEdit"), DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit)
            With rpt_Imagen
                .SizeMode = DevExpress.XtraEditors.Controls.PictureSizeMode.Zoom
                .NullText = " "
                .CustomHeight = 130
            End With
            GCabecera.Columns("Imagen").ColumnEdit = rpt_Imagen

            GCabecera.Columns("CodigoDeArticulo").VisibleIndex = 1
            GCabecera.Columns("Descripcion").VisibleIndex = 2
            GCabecera.Columns("Precio").VisibleIndex = 3
            GCabecera.Columns("Cantidad").VisibleIndex = 4
            GCabecera.Columns("Oferta").VisibleIndex = 5

            GCabecera.Columns("EnOferta").Visible = False
            GCabecera.Columns("DestacadoEnTpv").Visible = False
            GCabecera.Columns("CodigoDeArticulo").Visible = False
            GCabecera.Columns("Descripcion").Visible = False
            GCabecera.Columns("Observaciones").Visible = False
            lbPromocion.Text = Aplicacion.CadenaTraducida("Generico", "PromocionesDestacadas", False)
            ' An empty table makes Rows(0) throw. The Load handler catches this, shows it in a
            ' message box, and skips the remaining layout steps.
            If dttPromociones.Rows(0)("Observaciones") IsNot System.DBNull.Value AndAlso dttPromociones.Rows(0)("Observaciones") <> "" Then
                lbPromocion.Text &= ":" & vbCrLf & dttPromociones.Rows(0)("Observaciones").ToString.ToUpper
            End If

            GCabecera.Columns("CodigoDeArticulo").Caption = Aplicacion.CadenaTraducida("Generico", "CodigoDeArticulo", False)
            GCabecera.Columns("Descripcion").Caption = Aplicacion.CadenaTraducida("Generico", "Descripcion", False)
            GCabecera.Columns("Precio").Caption = Aplicacion.CadenaTraducida("frmVentas", "Grid_Col_PrecioVenta", False)
            GCabecera.Columns("Cantidad").Caption = Aplicacion.CadenaTraducida("Generico", "Cantidad", False)
            GCabecera.Columns("Oferta").Caption = Aplicacion.CadenaTraducida("frmEtiquetasImprimir", "EnOfertaPrecioDto", False)

            ' Oferta is drawn in bold green 14pt text, right-aligned, so the offer price stands
            ' out on each card.
            GCabecera.Columns("Oferta").AppearanceCell.ForeColor = Color.Green
            GCabecera.Columns("Oferta").AppearanceCell.Font = New Font("Tahoma", 14, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
            GCabecera.Columns("Imagen").AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
            GCabecera.Columns("Oferta").AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        End With
    End Sub
End Class
