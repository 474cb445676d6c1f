' Fills the form's filter text boxes from lookup lists. Each click handler builds a SQL query and
' passes it to Aplicacion.Buscadora, together with the server, database, user and password taken
' from the form's own controls. When the returned string is not empty, the handler writes it into
' one text box. Handlers come in pairs whose names end in D and H; each pair runs the same query
' and differs only in the box it fills. The article lookups first read a flag from Empresa through
' the shared MiConexion connection to decide which table to list. The cash-register lookup narrows
' its list using the shop codes already typed in txtVariosTiendaCC.
Imports System.Data.SqlClient

Partial Public Class frmEliminarDatos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lists registers, optionally limited to the shops typed in txtVariosTiendaCC, and puts the
    ''' chosen value into txtVariosCajaCC.
    ''' </summary>
    Private Sub PiLupaVariosCajaCC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupaVariosCajaCC.Click
        Dim Cadena As String
        ' The inner join keeps only registers that have rows in TPVCintaDeControlCajas; a register
        ' with no such rows never appears in the list.
        Dim Consulta As String = "SELECT Cajas.NumeroDeTienda as Tienda ,Cajas.NumeroDeCaja as Caja,NombreCaja as Nombre FROM Cajas INNER JOIN TPVCintaDeControlCajas ON "
        Consulta &= "TpvCintaDeControlCajas.NumeroDeCaja=Cajas.NumeroDeCaja "
        ' An empty shop box adds no WHERE, so registers of every shop are listed.
        If txtVariosTiendaCC.Text <> "" Then
            Dim Tiendas As New List(Of String)
            For Each Tienda As String In txtVariosTiendaCC.Text.Split(","c)
                ' Each comma-separated entry is trimmed, has its single quotes doubled and is
                ' wrapped in quotes to form a SQL string literal. For example, "1, 2" becomes
                ' '1','2'. Empty entries are kept, so "1,,2" yields '1','','2'.
                Tiendas.Add("'" & Tienda.Trim().Replace("'", "''") & "'")
            Next
            ' The WHERE must be appended before the GROUP BY added next, or the statement would
            ' not parse.
            Consulta &= " WHERE Cajas.NumeroDeTienda IN (" & String.Join(",", Tiendas) & ")"
        End If
        ' Grouping on all three selected columns collapses the repeated rows the join produces, so
        ' each register appears once however many TPVCintaDeControlCajas rows it has.
        Consulta &= " GROUP BY Cajas.NumeroDeCaja,NombreCaja,Cajas.NumeroDeTienda"
        ' This is the only lookup in the class that passes True as the seventh argument; every
        ' other handler passes False.
        Cadena = Aplicacion.Buscadora(Consulta, "Caja", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, True, "", "")
        ' A result of Nothing or an empty string leaves the text box unchanged, because VB string
        ' comparison treats Nothing as equal to "".
        If Cadena <> "" Then txtVariosCajaCC.Text = Cadena
    End Sub

    ''' <summary>
    ''' Picks the article table from the Empresa flag, then lets the user choose a code for
    ''' txtFiltroArtD.
    ''' </summary>
    Private Sub PiArticulosD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiArticulosD.Click
        Dim Modelo As Boolean
        Dim Cmd As New SqlCommand
        Dim Cadena As String
        Dim Consulta As String

        Consulta = "SELECT TallasColores FROM Empresa"
        ' MiConexion must already be open, because ExecuteScalar throws on a closed connection.
        ' This flag read goes through MiConexion, while the lookup itself uses the connection
        ' details taken from the form.
        Cmd.Connection = MiConexion
        Cmd.CommandText = Consulta
        ' ExecuteScalar returns the first column of the first row. If Empresa has no rows it
        ' returns Nothing, and CBool gives False. A NULL value makes CBool throw
        ' InvalidCastException.
        Modelo = CBool(Cmd.ExecuteScalar)
        ' When the flag is true the list comes from ArticulosModelo with its code labelled Modelo;
        ' otherwise it comes from Articulos labelled Articulo. The key column name passed to
        ' Buscadora matches that label.
        If Modelo Then
            Consulta = "SELECT CodigoDeArticulo as Modelo,Descripcion FROM ArticulosModelo"
            Cadena = Aplicacion.Buscadora(Consulta, "Modelo", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        Else
            Consulta = "SELECT CodigoDeArticulo as Articulo,Descripcion FROM Articulos"
            Cadena = Aplicacion.Buscadora(Consulta, "Articulo", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        End If
        If Cadena <> "" Then txtFiltroArtD.Text = Cadena
    End Sub

    ''' <summary>
    ''' Same steps as PiArticulosD_Click, but the result goes to txtFiltroArtH.
    ''' </summary>
    Private Sub PiArticulosH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiArticulosH.Click
        Dim Modelo As Boolean
        Dim Cmd As New SqlCommand
        Dim Cadena As String
        Dim Consulta As String

        Consulta = "SELECT TallasColores FROM Empresa"
        Cmd.Connection = MiConexion
        Cmd.CommandText = Consulta
        Modelo = CBool(Cmd.ExecuteScalar)
        If Modelo Then
            Consulta = "SELECT CodigoDeArticulo as Modelo,Descripcion FROM ArticulosModelo"
            Cadena = Aplicacion.Buscadora(Consulta, "Modelo", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        Else
            Consulta = "SELECT CodigoDeArticulo as Articulo,Descripcion FROM Articulos"
            Cadena = Aplicacion.Buscadora(Consulta, "Articulo", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        End If
        If Cadena <> "" Then txtFiltroArtH.Text = Cadena
    End Sub

    ''' <summary>
    ''' Lists only descriptions from Articulos, so the chosen value is description text rather than
    ''' a code. The Empresa flag is not consulted here, so ArticulosModelo is never used.
    ''' </summary>
    Private Sub PiDescripcionD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiDescripcionD.Click
        Dim Cadena As String
        Dim Consulta As String

        Consulta = "SELECT Descripcion FROM Articulos"
        Cadena = Aplicacion.Buscadora(Consulta, "Descripcion", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroDesD.Text = Cadena
    End Sub

    Private Sub PiDescripcionH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiDescripcionH.Click
        Dim Cadena As String
        Dim Consulta As String

        Consulta = "SELECT Descripcion FROM Articulos"
        Cadena = Aplicacion.Buscadora(Consulta, "Descripcion", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroDesH.Text = Cadena
    End Sub

    Private Sub PiFamiliaD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiFamiliaD.Click
        Dim Cadena As String
        Dim Consulta As String

        Consulta = "SELECT CodigoDeFamilia as Familia, Descripcion FROM FamiliasDeArticulos"
        ' Only this handler sorts families by code. PiFamiliaH_Click runs the same query without
        ' ORDER BY, so its list comes in whatever order the server returns.
        Consulta = Consulta & " ORDER BY CodigoDeFamilia"
        Cadena = Aplicacion.Buscadora(Consulta, "Familia", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroFamD.Text = Cadena
    End Sub

    Private Sub PiFamiliaH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiFamiliaH.Click
        Dim Cadena As String
        Dim Consulta As String

        Consulta = "SELECT CodigoDeFamilia as Familia, Descripcion FROM FamiliasDeArticulos"
        Cadena = Aplicacion.Buscadora(Consulta, "Familia", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroFamH.Text = Cadena
    End Sub

    Private Sub PiSubFamiliaD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiSubFamiliaD.Click
        Dim Cadena As String
        Dim Consulta As String

        Consulta = "SELECT Subfamilia, Descripcion FROM Subfamilias"
        Cadena = Aplicacion.Buscadora(Consulta, "Subfamilia", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroSubD.Text = Cadena
    End Sub

    Private Sub PiSubFamiliaH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiSubFamiliaH.Click
        Dim Cadena As String
        Dim Consulta As String

        Consulta = "SELECT Subfamilia, Descripcion FROM Subfamilias"
        Cadena = Aplicacion.Buscadora(Consulta, "Subfamilia", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroSubH.Text = Cadena
    End Sub

    Private Sub PiFabricanteD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiFabricanteD.Click
        Dim Cadena As String
        Dim Consulta As String

        ' The Fabricante column name doubles as the key column handed to Buscadora.
        Consulta = "SELECT Fabricante, Nombre FROM Fabricantes"
        Cadena = Aplicacion.Buscadora(Consulta, "Fabricante", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroFabD.Text = Cadena
    End Sub

    Private Sub PiFabricanteH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiFabricanteH.Click
        Dim Cadena As String
        Dim Consulta As String

        Consulta = "SELECT Fabricante, Nombre FROM Fabricantes"
        Cadena = Aplicacion.Buscadora(Consulta, "Fabricante", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroFabH.Text = Cadena
    End Sub

    Private Sub PiMarcaD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiMarcaD.Click
        Dim Cadena As String
        Dim Consulta As String

        Consulta = "SELECT Marca, Descripcion FROM Marcas"
        Cadena = Aplicacion.Buscadora(Consulta, "Marca", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroMarD.Text = Cadena
    End Sub

    Private Sub PiMarcaH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiMarcaH.Click
        Dim Cadena As String
        Dim Consulta As String

        Consulta = "SELECT Marca, Descripcion FROM Marcas"
        Cadena = Aplicacion.Buscadora(Consulta, "Marca", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroMarH.Text = Cadena
    End Sub

    Private Sub PiTemporadaD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiTemporadaD.Click
        Dim Cadena As String
        Dim Consulta As String

        ' Seasons whose Obsoleta is not 0 are left out, so an obsolete season cannot be picked
        ' from this list.
        Consulta = "SELECT Temporada, Descripcion FROM Temporadas WHERE Obsoleta=0"
        Cadena = Aplicacion.Buscadora(Consulta, "Temporada", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroTempD.Text = Cadena
    End Sub

    Private Sub PiTemporadaH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiTemporadaH.Click
        Dim Cadena As String
        Dim Consulta As String

        ' Same filter on Obsoleta as PiTemporadaD_Click, so both boxes offer the same seasons.
        Consulta = "SELECT Temporada, Descripcion FROM Temporadas WHERE Obsoleta=0"
        Cadena = Aplicacion.Buscadora(Consulta, "Temporada", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroTempH.Text = Cadena
    End Sub

    Private Sub PiProveedorD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiProveedorD.Click
        Dim Cadena As String
        Dim Consulta As String

        ' The code column is relabelled Proveedor, which is also the key column name given to
        ' Buscadora.
        Consulta = "SELECT CodigoDeProveedor as Proveedor, Nombre FROM Proveedores"
        Cadena = Aplicacion.Buscadora(Consulta, "Proveedor", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroProD.Text = Cadena
    End Sub

    Private Sub PiProveedorH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiProveedorH.Click
        Dim Cadena As String
        Dim Consulta As String

        Consulta = "SELECT CodigoDeProveedor as Proveedor, Nombre FROM Proveedores"
        Cadena = Aplicacion.Buscadora(Consulta, "Proveedor", cbServidor.Text, cbBases.Text, Me.txtUsuario.Text, Me.txtPwd.Text, False, "", "")
        If Cadena <> "" Then txtFiltroProH.Text = Cadena
    End Sub

    Private Sub cbBases_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbBases.SelectedIndexChanged
    End Sub

End Class
