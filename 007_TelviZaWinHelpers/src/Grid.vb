Imports System.Runtime.CompilerServices
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns

''' <summary>
''' Zonas de una vista de rejilla a las que se aplica una fuente (0 cabecera, 1 filas)
''' </summary>
Public Enum GridSection
    Header
    Rows
    HeaderPanel
    HeaderColumn
    Columns
    Cabecera
    GvDataHdr
    GridHeader
    Row
    Body
    Lineas
    Lines
    GridLines
    Filas
    Contenido
    Data
    ColumnCell
    GvDataEvenRow
    Footer
    Pie
    GroupRow
    GroupCell
    FilterRow
    FilterPanel
    Vista
End Enum

''' <summary>
''' Utilidades de las rejillas (también como métodos de las vistas y columnas)
''' </summary>
Public Module Grid

    ''' <summary>
    ''' Aplica la fuente a la zona indicada de la vista
    ''' </summary>
    <Extension()> _
    Public Sub SetFont(ByVal View As GridView, ByVal Section As GridSection, ByVal Fuente As Font)
        If View Is Nothing OrElse Fuente Is Nothing Then Return
        Select Case Section
            Case GridSection.Header, GridSection.HeaderPanel, GridSection.HeaderColumn, GridSection.Columns, _
                 GridSection.Cabecera, GridSection.GvDataHdr, GridSection.GridHeader
                View.Appearance.HeaderPanel.Font = Fuente
            Case GridSection.Rows, GridSection.Row, GridSection.Body, GridSection.Lineas, GridSection.Lines, _
                 GridSection.GridLines, GridSection.Filas, GridSection.Contenido, GridSection.Data, GridSection.ColumnCell
                View.Appearance.Row.Font = Fuente
            Case GridSection.GvDataEvenRow
                View.Appearance.EvenRow.Font = Fuente
            Case GridSection.Footer, GridSection.Pie
                View.Appearance.FooterPanel.Font = Fuente
            Case GridSection.GroupRow, GridSection.GroupCell
                View.Appearance.GroupRow.Font = Fuente
            Case GridSection.FilterRow, GridSection.FilterPanel
                View.Appearance.FilterPanel.Font = Fuente
            Case GridSection.Vista
                View.Appearance.HeaderPanel.Font = Fuente
                View.Appearance.Row.Font = Fuente
                View.Appearance.FooterPanel.Font = Fuente
                View.Appearance.GroupRow.Font = Fuente
        End Select
        View.LayoutChanged()
    End Sub

    ''' <summary>
    ''' Abre el editor de la celda activa y selecciona su contenido
    ''' </summary>
    <Extension()> _
    Public Sub ShowAndSelectEditor(ByVal View As GridView)
        If View Is Nothing Then Return
        View.ShowEditor()
        If View.ActiveEditor IsNot Nothing Then View.ActiveEditor.SelectAll()
    End Sub

    ''' <summary>
    ''' Alinea horizontalmente las celdas y la cabecera de la columna
    ''' </summary>
    <Extension()> _
    Public Sub SetColumnHAlignment(ByVal Column As GridColumn, ByVal Alignment As DevExpress.Utils.HorzAlignment)
        If Column Is Nothing Then Return
        Column.AppearanceCell.Options.UseTextOptions = True
        Column.AppearanceCell.TextOptions.HAlignment = Alignment
        Column.AppearanceHeader.Options.UseTextOptions = True
        Column.AppearanceHeader.TextOptions.HAlignment = Alignment
    End Sub

    ''' <summary>
    ''' Sitúa la fila activa en la primera cuyo campo tiene el valor dado
    ''' </summary>
    <Extension()> _
    Public Sub SetRowByValue(ByVal View As GridView, ByVal FieldName As String, ByVal Value As Object)
        If View Is Nothing Then Return
        Dim intFila As Integer = View.LocateByValue(0, FieldName, Value)
        If intFila <> GridControl.InvalidRowHandle Then View.FocusedRowHandle = intFila
    End Sub

End Module
