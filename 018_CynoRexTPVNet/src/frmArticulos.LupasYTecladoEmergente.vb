' Fills the article search boxes in two ways. The four lookup handlers each pass a SQL query and a
' display column to Helpers.DAL.Rutinas.Buscadora and write the string it returns into the
' matching search box. One shared click handler serves seven search boxes: on a touch-screen setup
' it opens an on-screen keyboard seeded with the box's text and placed using frmVentas geometry,
' and copies the result back only on OK.
Partial Public Class frmArticulos
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub PiLupaSubFamilia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PiLupaSubFamilia.Click

        ' GROUP BY on both columns collapses duplicate SubFamilia/Descripcion pairs, unlike the
        ' other lookups, which read their tables directly.
        Dim Sql As String = "SELECT SubFamilia,Descripcion FROM SubFamilias GROUP BY SubFamilia,Descripcion"
        Me.txtSubFamiliaBusqueda.Text = Helpers.DAL.Rutinas.Buscadora(Sql, "Descripcion", "Articulos", False)
    End Sub
    Private Sub PiLupaMarca_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PiLupaMarca.Click
        Dim Sql As String = "SELECT Marca,Descripcion FROM Marcas"
        Me.txtMarcaBusqueda.Text = Helpers.DAL.Rutinas.Buscadora(Sql, "Descripcion", "Articulos", False)
    End Sub
    Private Sub PiLupaFab_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PiLupaFab.Click
        Dim Sql As String = "SELECT Fabricante,Nombre FROM Fabricantes"
        ' Fabricantes exposes Nombre rather than Descripcion, so that column is passed instead.
        Me.txtFabricanteBusqueda.Text = Helpers.DAL.Rutinas.Buscadora(Sql, "Nombre", "Articulos", False)
    End Sub
    Private Sub PiLupaTemp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PiLupaTemp.Click
        Dim Sql As String = "SELECT Temporada,Descripcion FROM Temporadas"
        Me.txtTemporadaBusqueda.Text = Helpers.DAL.Rutinas.Buscadora(Sql, "Descripcion", "Articulos", False)
    End Sub
    Private Sub txtCodigoDeArticuloBusqueda_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                    Handles txtDescripcionBusqueda.Click,
                            txtCodigoDeArticuloBusqueda.Click,
                            txtFamiliaDescripcionBusqueda.Click,
                            txtTemporadaBusqueda.Click,
                            txtFabricanteBusqueda.Click,
                            txtMarcaBusqueda.Click,
                            txtSubFamiliaBusqueda.Click
        ' Every control listed in Handles must be a WiCTextEdit, or this cast throws.
        Dim Caja As TelviZa.Win.Controls.WiCTextEdit = CType(sender, TelviZa.Win.Controls.WiCTextEdit)
        ' With the touch-screen setting off, a click does nothing here and normal typing applies.
        If Parametros.General.Configuracion.blnPantallaTactil Then
            Dim Teclado As New frmTecladoEmergente(Caja.Text)
            With Teclado
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                ' The caption comes from the box's Tag, so each handled box needs its Tag set.
                .Text = CStr(Caja.Tag)
                ' Any result other than OK leaves the box's text unchanged.
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    Caja.Text = .Buffer
                End If
                ' Forms shown with ShowDialog are not disposed when closed, so it is released
                ' here.
                .Dispose()
            End With
        End If
    End Sub
End Class
