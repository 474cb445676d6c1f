' Builds a DevExpress bar menu from the task table and turns each click on a final entry into a
' MenuClick event carrying that entry's action name. For each menu entry, the queries pick the row
' that applies to the current store and till. Menu identifiers are strings whose length is the
' depth and whose prefix is the parent's identifier. CargaMenu loads the one-character entries,
' and BuildMenu uses GetMenu to recurse into every entry that IsMenuLink finds to have children.
' AsignaTexto and AsignaShortCut fill captions and shortcuts, and hidden items' shortcuts are
' recorded in an application-wide collection. ConfigurarPermisos then disables or hides items by
' name, and the builders name each item after its row's Accion.
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraTab

Public Class MenuAplicacion

    ''' <summary>
    ''' Scratch state used only by AsignaShortCut. The converter parses key names such as "F5" or
    ''' "Alt+V" into Keys, and key, strKey and strText are overwritten on each call, so they carry
    ''' nothing from one item to the next.
    ''' </summary>
    Dim keyConverter As New KeysConverter
    Dim key As New Keys
    Dim strKey As String
    Dim strText As String

    ''' <summary>
    ''' Reads only the first row of the permissions table, so that table needs at least one row, and
    ''' each flag is used directly as a Boolean. Items are found by name, which CargaMenu and
    ''' BuildMenu set to each row's Accion, so the menu must be loaded before this runs.
    ''' </summary>
    Public Sub ConfigurarPermisos(ByVal mnuMainMenu As Bar)

        ' Without stock permission, each stock entry is disabled, which leaves it in the menu but
        ' unclickable.
        If Not Aplicacion.dttPermisosUsuarioSydeRel.Rows(0).Item("PermisoStocks") Then
            mnuMainMenu.Manager.Items("StocksRecepcionDeMercancias").Enabled = False
            mnuMainMenu.Manager.Items("StocksTraspasoAOtraTienda").Enabled = False
            mnuMainMenu.Manager.Items("StocksArticulosExtendido").Enabled = False
            mnuMainMenu.Manager.Items("StocksExistencias").Enabled = False
            mnuMainMenu.Manager.Items("StocksPropuestaDePedidoAutomatico").Enabled = False
            mnuMainMenu.Manager.Items("StocksPedidosACentral").Enabled = False
            mnuMainMenu.Manager.Items("StocksInventario").Enabled = False
        End If

        ' Without report permission, only the sales-by-article entry is disabled.
        If Not Aplicacion.dttPermisosUsuarioSydeRel.Rows(0).Item("PermisoInformes") Then
            mnuMainMenu.Manager.Items("VentasVentasPorArticulo").Enabled = False
        End If

        ' Hidden for every user, whatever the stock permission above.
        mnuMainMenu.Manager.Items("StocksPropuestaDePedidoAutomatico").Visibility = BarItemVisibility.Never

        ' Setting Always here also overrides a Never that the row's VisibleEnMenu may have set
        ' during loading.
        mnuMainMenu.Manager.Items("VentasAlbaranesDeCliente").Visibility = If(Aplicacion.blnVgeonCloud, BarItemVisibility.Never, BarItemVisibility.Always)

    End Sub

    ''' <summary>
    ''' Adds one item per top-level entry to mnuMainMenu and fills submenus recursively. Ordering by
    ''' IdMenu fixes the order in which items are linked into the bar.
    ''' </summary>
    Public Sub CargaMenu(ByVal mnuMainMenu As Bar)
        Dim strSQL As String
        Dim dts As DataTable
        Dim blnMenuNodo As Boolean
        Dim intnum As Integer
        Dim objNuevoMenu As Object

        ' With blnSQLCompac unset, the merged task list is read from the vTPVTareas view;
        ' otherwise the same merge is written inline.
        If Not Aplicacion.blnSQLCompac Then
            strSQL = "SELECT * "
            strSQL = strSQL & "FROM vTPVTareas AS T INNER JOIN ( "
            strSQL = strSQL & "		SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSQL = strSQL & "		FROM vTPVTareas AS B "
            strSQL = strSQL & "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSQL = strSQL & "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSQL = strSQL & "		GROUP BY B.IdMenu "
            ' For each IdMenu, the highest store and till numbers among rows for this store or
            ' till, or for 0, are taken. A store- or till-specific row therefore replaces the 0
            ' default. Example: rows (0,0) and (5,0) at store 5, till 2 give (5,0). The till is the
            ' highest among the rows of the chosen store, so the pair is always a real row.
            strSQL = strSQL & "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            ' One character means top level, and each extra character is one level deeper: "2" is
            ' a top-level entry and "2A" is one of its children.
            strSQL = strSQL & "WHERE LEN(IdMenu)=1 "
            strSQL = strSQL & "ORDER BY IdMenu"
        Else
            strSQL = "SELECT * "
            ' Base tasks get store 0 and till 0, the default that store- or till-specific rows
            ' from TPVTareasAlternativos replace through the grouped subquery. UNION also drops
            ' rows that are identical in every column.
            strSQL = strSQL & "FROM (SELECT  0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
            strSQL = strSQL & " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
            strSQL = strSQL & " UNION"
            strSQL = strSQL & " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSQL = strSQL & "FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos"
            strSQL = strSQL & ") AS T INNER JOIN ( "
            strSQL = strSQL & "		SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSQL = strSQL & "		FROM (SELECT  0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
            strSQL = strSQL & " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
            strSQL = strSQL & " UNION"
            strSQL = strSQL & " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSQL = strSQL & " FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
            strSQL = strSQL & "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSQL = strSQL & "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSQL = strSQL & "		GROUP BY B.IdMenu "
            strSQL = strSQL & "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            strSQL = strSQL & "WHERE LEN(IdMenu)=1 "
            strSQL = strSQL & "ORDER BY IdMenu"
        End If

        ' {0} is the store and {1} the till. Both are integers, so they go in unquoted.
        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)

        dts = VGSQL.ExecuteSQL2DT(strSQL, False, True)
        ' An entry becomes a submenu node when IsMenuLink finds at least one row one character
        ' longer that has this IdMenu as prefix; otherwise it becomes a clickable leaf. Example:
        ' top-level "3" with rows "31" and "32" becomes a node.
        For intnum = 0 To dts.Rows.Count - 1

            'Calculamos la longitud del menu
            If IsMenuLink(Len(dts.Rows(intnum).Item("IdMenu")) + 1, CStr(dts.Rows(intnum).Item("IdMenu"))) Then
                objNuevoMenu = New MenuItemAccionNodo
                blnMenuNodo = True
            Else
                objNuevoMenu = New MenuItemAccionFinalNodo
                ' Only leaves get an id from the manager here; node items are left without one.
                objNuevoMenu.Id = mnuMainMenu.Manager.GetNewItemId()
                ' objNuevoMenu is declared as Object, so a typed reference is needed for
                ' AddHandler to bind ItemClick.
                Dim objNuevoNodoFinal As MenuItemAccionFinalNodo = objNuevoMenu
                AddHandler objNuevoNodoFinal.ItemClick, AddressOf MnuClick
                blnMenuNodo = False
            End If

            ' Members are set late-bound through Object, so a member that one of the two item
            ' types lacks fails only at run time.
            With objNuevoMenu

                ' A failure anywhere in this block skips the remaining assignments for this item,
                ' but the item is still added below.
                Try
                    If CBool(dts.Rows(intnum).Item("VisibleEnMenu")) Then
                        .Visibility = BarItemVisibility.Always
                    Else
                        .Visibility = BarItemVisibility.Never
                    End If

                    .Caption = dts.Rows(intnum).Item("Accion")
                    .Accion = dts.Rows(intnum).Item("Accion")
                    .Nivel = 1
                    .Name = dts.Rows(intnum).Item("Accion")
                    ' AsignaTexto replaces the raw Accion caption and may hide the item.
                    ' AsignaShortCut comes after it so that an Alt shortcut reads the final
                    ' caption and the hidden-item check sees the final visibility.
                    AsignaTexto(objNuevoMenu, dts.Rows(intnum))
                    AsignaShortCut(objNuevoMenu, dts.Rows(intnum), CType(objNuevoMenu.Visibility, BarItemVisibility))

                Catch ex As Exception

                End Try
                ' Kept in its own Try so that an item with no matching image resource still gets
                ' added.
                Try
                    .Glyph = Aplicacion.resImagenes.GetResource("TPVTareas." & .Accion & ".png")
                Catch

                End Try
            End With

            ' The item is registered in the manager's collection and then linked into the bar, so
            ' links appear in loop order.
            mnuMainMenu.Manager.Items.Add(objNuevoMenu)
            mnuMainMenu.AddItem(objNuevoMenu)

            ' Children have an IdMenu one character longer than this entry, so the level passed is
            ' its length plus one.
            If blnMenuNodo Then
                BuildMenu(Len(dts.Rows(intnum).Item("IdMenu")) + 1, CStr(dts.Rows(intnum).Item("IdMenu")), objNuevoMenu)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Fills oMenu with the direct children of strMenu at depth intNivel and recurses into each
    ''' child that has children of its own. A row whose Accion is "-" adds no item; it only marks
    ''' the next added item as the start of a group.
    ''' </summary>
    Private Sub BuildMenu(ByVal intNivel As Integer, ByVal strMenu As String, ByVal oMenu As MenuItemAccionNodo)
        Dim dts As DataTable
        Dim intnum As Integer
        Dim blnBeginGroup As Boolean
        Dim blnMenuNodo As Boolean
        Dim objnewMenu As Object

        dts = GetMenu(intNivel, strMenu)

        If dts.Rows.Count > 0 Then
            For intnum = 0 To dts.Rows.Count - 1

                ' A separator only sets the flag for the next real item. Several separators in a
                ' row give a single group break, and a trailing one has no effect because the flag
                ' is local to this call.
                If dts.Rows(intnum).Item("Accion") = "-" Then
                    blnBeginGroup = True
                    blnMenuNodo = False
                Else

                    'Calculamos la longitud del menu
                    If IsMenuLink(Len(dts.Rows(intnum).Item("IdMenu")) + 1, CStr(dts.Rows(intnum).Item("IdMenu"))) Then
                        ' Submenu nodes at this depth get only a caption, an action and a name.
                        ' Their visibility is not taken from VisibleEnMenu, and no click handler
                        ' is attached.
                        objnewMenu = New MenuItemAccionNodo
                        With objnewMenu
                            .Caption = dts.Rows(intnum).Item("Accion")
                            .Accion = dts.Rows(intnum).Item("Accion")
                            .Name = dts.Rows(intnum).Item("Accion")
                        End With
                        blnMenuNodo = True
                    Else
                        objnewMenu = New MenuItemAccionFinalNodo
                        With objnewMenu
                            .Caption = dts.Rows(intnum).Item("Accion")
                            .Accion = dts.Rows(intnum).Item("Accion")
                            .Name = dts.Rows(intnum).Item("Accion")
                            .Nivel = 1
                            .Id = oMenu.Manager.GetNewItemId()
                            If CBool(dts.Rows(intnum).Item("VisibleEnMenu")) Then
                                .Visibility = BarItemVisibility.Always
                            Else
                                .Visibility = BarItemVisibility.Never
                            End If
                        End With

                        ' First shortcut pass, made on the raw Accion caption. It runs again after
                        ' AsignaTexto below.
                        AsignaShortCut(objnewMenu, dts.Rows(intnum), CType(objnewMenu.Visibility, BarItemVisibility))

                        Dim objNewNodoMenu As New MenuItemAccionFinalNodo
                        ' Going through a typed variable lets AddHandler reach ItemClick on the
                        ' Object-typed item.
                        objNewNodoMenu = objnewMenu

                        AddHandler objNewNodoMenu.ItemClick, AddressOf MnuClick

                        blnMenuNodo = False

                    End If
                    With objnewMenu
                        Try

                            ' The default image name is built from the action, for example
                            ' TPVTareas.ArchivoSalir.png. The checks below may replace it.
                            .Glyph = Aplicacion.resImagenes.GetResource("TPVTareas." & .Accion & ".png")
                            ' These checks run in order, and a later match replaces the glyph set
                            ' earlier. Under SydeRel with VgeonCloud the VGEonCloud logo wins,
                            ' and blnCloud overrides both.
                            If .Accion = "AyudaAcercaDe" AndAlso Aplicacion.blnSydeRel Then
                                .Glyph = Aplicacion.resImagenes.GetResource("AcercaDeSydeRel")
                            End If
                            If .Accion = "AyudaAcercaDe" AndAlso Aplicacion.blnSydeRel AndAlso Aplicacion.blnVgeonCloud Then
                                .Glyph = Aplicacion.resImagenes.GetResource("LogoVGEonCloud")
                            End If
                            If .Accion = "AyudaAcercaDe" AndAlso Aplicacion.blnCloud Then
                                .Glyph = Aplicacion.resImagenes.GetResource("LogoCloud32")
                            End If
                            ' With CashLogy integration on, the drawer entry gets its own image,
                            ' and AsignaTexto gives it a matching caption.
                            If .Accion = "UtilidadesAperturaDeCajon" AndAlso Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS Then
                                .Glyph = Aplicacion.resImagenes.GetResource("CashLogy")
                            End If
                            If .Accion = "ArchivoSalir" Then
                                .Glyph = Aplicacion.resImagenes.GetResource("OnOff32")
                            End If
                            ' Same precedence as in AsignaTexto: the Cloud check runs last, so on
                            ' a Cloud install without VGE.exe the refresh image replaces the
                            ' SydeRel one.
                            If .Accion = "UtilidadesTareaVGE" Then
                                If Aplicacion.blnSydeRel Then
                                    .Glyph = Aplicacion.resImagenes.GetResource("Tienda")
                                End If
                                If Aplicacion.blnCloud Then
                                    ' VGE.exe is looked for in the folder above the startup
                                    ' folder. Mid keeps the path up to its last backslash, so a
                                    ' startup path of C:\Tpv\Bin gives C:\Tpv\ before the file
                                    ' name is appended.
                                    If Not System.IO.File.Exists(Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "\VGE.exe") Then
                                        .Glyph = Aplicacion.resImagenes.GetResource("General.Refrescar.png")
                                    End If
                                End If
                            End If

                        Catch ex As Exception

                        End Try
                    End With

                    ' Captions are replaced only now, after the glyph checks, which read .Accion
                    ' rather than the caption.
                    AsignaTexto(objnewMenu, dts.Rows(intnum))
                    ' Second shortcut pass. For Alt shortcuts it takes the letter after & in the
                    ' translated caption, and it sees any hiding done by AsignaTexto.
                    AsignaShortCut(objnewMenu, dts.Rows(intnum), CType(objnewMenu.Visibility, BarItemVisibility))

                    oMenu.Manager.Items.Add(objnewMenu)
                    oMenu.AddItem(objnewMenu)
                    If blnBeginGroup Then
                        ' AddItem has just appended this item's link, so the last entry of
                        ' LinksPersistInfo is the one that gets the group break.
                        oMenu.LinksPersistInfo(oMenu.LinksPersistInfo.Count - 1).BeginGroup = True
                    End If

                    ' Cleared after each real item, so a separator affects only the item right
                    ' after it.
                    blnBeginGroup = False

                End If

                ' Stays False after a separator row, so separators never trigger recursion.
                If blnMenuNodo Then
                    BuildMenu(Len(dts.Rows(intnum).Item("IdMenu")) + 1, CStr(dts.Rows(intnum).Item("IdMenu")), objnewMenu)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the rows one level below strMenu, in IdMenu order, resolved to the current store and
    ''' till as in CargaMenu. Example: strMenu "3" with intNivel 2 selects IdMenu values of length 2
    ''' that start with 3, such as 31 and 32.
    ''' </summary>
    Private Function GetMenu(ByVal intNivel As Integer, ByVal strMenu As String) As DataTable
        Dim strSQL As String
        Dim dts As DataTable

        strSQL = ""

        If Not Aplicacion.blnSQLCompac Then
            strSQL = strSQL & "SELECT * "
            strSQL = strSQL & "FROM vTPVTareas AS T INNER JOIN ( "
            strSQL = strSQL & "		SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSQL = strSQL & "		FROM vTPVTareas AS B "
            strSQL = strSQL & "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSQL = strSQL & "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSQL = strSQL & "		GROUP BY B.IdMenu "
            strSQL = strSQL & "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            ' strMenu.Length is concatenated directly, while the level and the prefix are filled
            ' in later by String.Format as {2} and {3}.
            strSQL = strSQL & "WHERE LEN(IdMenu)={2} AND  SUBSTRING(IdMenu,1," & strMenu.Length & ")='{3}' "
            strSQL = strSQL & "ORDER BY IdMenu "
        Else
            strSQL = strSQL & "SELECT * "
            strSQL = strSQL & " FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
            strSQL = strSQL & " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
            strSQL = strSQL & " UNION"
            strSQL = strSQL & " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSQL = strSQL & "FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos"
            strSQL = strSQL & " ) AS T INNER JOIN ( "
            strSQL = strSQL & "		SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSQL = strSQL & "		FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
            strSQL = strSQL & " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
            strSQL = strSQL & " UNION"
            strSQL = strSQL & " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSQL = strSQL & "FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
            strSQL = strSQL & "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSQL = strSQL & "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSQL = strSQL & "		GROUP BY B.IdMenu "
            strSQL = strSQL & "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            strSQL = strSQL & "WHERE LEN(IdMenu)={2} AND  SUBSTRING(IdMenu,1," & strMenu.Length & ")='{3}' "
            strSQL = strSQL & "ORDER BY IdMenu "
        End If

        ' Single quotes in the prefix are doubled so that it stays inside the SQL string literal.
        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja, intNivel, strMenu.Replace("'", "''"))

        dts = VGSQL.ExecuteSQL2DT(strSQL, False, True)

        Return dts

    End Function

    ''' <summary>
    ''' Chooses the caption from Accion. Except for a few utility and drawer actions, every caption
    ''' goes through CadenaTraducida with the row's DeSector.
    ''' </summary>
    Private Sub AsignaTexto(ByRef oMenu As Object, ByVal dtr As DataRow)

        If dtr("Accion") <> "-" Then
            If dtr("Accion") = "UtilidadesTareaVGE" Then

                ' SydeRel takes precedence over Cloud. A Cloud install without VGE.exe shows the
                ' refresh caption. Otherwise the configured name is used, and the item is hidden
                ' when that name is empty.
                If Aplicacion.blnSydeRel Then
                    ' Exit Sub leaves the SydeRel caption and the item's current visibility as
                    ' they are.
                    oMenu.Caption = CadenaTraducida("Generico", "MiTienda", False)
                    Exit Sub
                End If
                If Aplicacion.blnCloud Then
                    If Not System.IO.File.Exists(Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "\VGE.exe") Then
                        oMenu.Caption = CadenaTraducida("Generico", "pnbRefrescar", False)
                        Exit Sub
                    End If
                End If

                oMenu.Caption = Parametros.General.Configuracion.sNombreUtilidadesTareaVGE

                If Parametros.General.Configuracion.sNombreUtilidadesTareaVGE = "" Then
                    oMenu.Visibility = BarItemVisibility.Never
                End If

            ElseIf dtr("Accion") = "UtilidadesShell" Then

                oMenu.Caption = Parametros.General.Configuracion.sNombreUtilidadesShell

                ' With no shell command configured, SydeRel and Cloud installs show the
                ' "Actualizar" caption. Other installs keep the configured name, and the item is
                ' hidden if that name is empty.
                If Parametros.General.Configuracion.sLanzarUtilidadesShell = "" Then
                    If Aplicacion.blnSydeRel OrElse Aplicacion.blnCloud Then oMenu.Caption = CadenaTraducida("frmAbout", "Actualizar", False)
                End If

                ' Checked after the override, so a SydeRel or Cloud install keeps the item visible
                ' with no configured name, as long as the translated text is not empty.
                If oMenu.Caption = "" Then oMenu.Visibility = BarItemVisibility.Never

            ElseIf dtr("Accion") = "UtilidadesAperturaDeCajon" AndAlso Parametros.Cajon.Configuracion.blnIntegracionCashLogyPOS Then
                ' Fixed, untranslated caption for the drawer entry when CashLogy integration is
                ' on.
                oMenu.Caption = "CASHLOGY"
            Else
                oMenu.Caption = CadenaTraducida("Accion", dtr("Accion"), dtr("DeSector"))
            End If
        Else
            ' Reached only from CargaMenu, since BuildMenu never passes separator rows here.
            oMenu.Caption = "-"
        End If
    End Sub

    ''' <summary>
    ''' Attached only to leaf items, so e.Item here is a MenuItemAccionFinalNodo. Only its Accion
    ''' string is passed on.
    ''' </summary>
    Private Sub MnuClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Dim objitm As MenuItemAccionFinalNodo

        objitm = e.Item
        RaiseEvent MenuClick(sender, objitm.Accion)

    End Sub

    ''' <summary>
    ''' Tells whether strMenu has any child rows at depth intNivel by running the same resolved
    ''' query as GetMenu and checking only whether any rows come back. Callers pass the length of
    ''' strMenu plus one, so Left(IdMenu, intNivel - 1) in the server branch matches the SUBSTRING
    ''' prefix test in the compact branch.
    ''' </summary>
    Private Shared Function IsMenuLink(ByVal intNivel As Integer, ByVal strMenu As String) As Boolean

        Dim strSQL As String
        Dim dts As DataTable

        If Not Aplicacion.blnSQLCompac Then
            strSQL = "SELECT * "
            strSQL = strSQL & "FROM vTPVTareas AS T INNER JOIN ( "
            strSQL = strSQL & "		SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSQL = strSQL & "		FROM vTPVTareas AS B "
            strSQL = strSQL & "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSQL = strSQL & "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSQL = strSQL & "		GROUP BY B.IdMenu "
            strSQL = strSQL & "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            strSQL = strSQL & " WHERE LEN(IdMenu)=" & intNivel.ToString
            strSQL = strSQL & " and Left(IdMenu," & (intNivel - 1).ToString & ")='" & strMenu.Replace("'", "''") & "'"
            strSQL = strSQL & " ORDER BY IdMenu"
        Else
            strSQL = "SELECT * "
            strSQL = strSQL & "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
            strSQL = strSQL & " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
            strSQL = strSQL & " UNION"
            strSQL = strSQL & " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSQL = strSQL & " FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS T INNER JOIN ( "
            strSQL = strSQL & "		SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
            strSQL = strSQL & "		FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
            strSQL = strSQL & " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
            strSQL = strSQL & " UNION"
            strSQL = strSQL & " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
            strSQL = strSQL & " FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
            strSQL = strSQL & "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
            strSQL = strSQL & "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
            strSQL = strSQL & "		GROUP BY B.IdMenu "
            strSQL = strSQL & "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
            strSQL = strSQL & " WHERE LEN(IdMenu)=" & intNivel.ToString
            strSQL = strSQL & " and SUBSTRING(IdMenu,1," & strMenu.Length & ")='" & strMenu.Replace("'", "''") & "'"
            strSQL = strSQL & " ORDER BY IdMenu"
        End If

        ' Only {0} and {1} are left to fill, since the level and prefix were concatenated in
        ' directly.
        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)

        dts = VGSQL.ExecuteSQL2DT(strSQL, False, True)

        If dts.Rows.Count > 0 Then Return True
        Return False

    End Function

    ''' <summary>
    ''' Sets the item's shortcut from the Tecla column. For hidden items it also records the
    ''' shortcut and action in Aplicacion.arlMenusOcultos.
    ''' </summary>
    Private Sub AsignaShortCut(ByRef oMenu As Object, ByVal dtr As DataRow, ByVal blnVisibility As BarItemVisibility)

        ' A NULL Tecla leaves the shortcut untouched and skips the hidden-item record as well.
        If dtr("Tecla") Is DBNull.Value Then Exit Sub
        ' An Alt value only says that the shortcut follows the caption's & marker; the rest of the
        ' Tecla text is not read.
        If CStr(dtr("Tecla")).StartsWith("Alt") Then
            strText = oMenu.Caption
            If strText.IndexOf("&") > -1 Then
                ' IndexOf is zero-based and Mid is one-based, so adding 2 lands on the character
                ' after &. Caption "&Ventas" gives index 0, Mid position 2, letter "V" and key
                ' Alt+V.
                strKey = Mid(strText, strText.IndexOf("&") + 2, 1)
                key = keyConverter.ConvertFromString("Alt+" & UCase(strKey))
                Try
                    oMenu.Shortcut.Key = key
                Catch ex As Exception
                    ' A key that cannot be assigned leaves the item with no shortcut instead of
                    ' failing the menu load.
                    oMenu.Shortcut = Shortcut.None
                End Try
            Else
                oMenu.Shortcut = Shortcut.None
            End If
        Else
            Try
                'Mirar tecla
                key = keyConverter.ConvertFromString(dtr("Tecla"))
                oMenu.shortcut = key
            Catch ex As Exception
                oMenu.Shortcut = Shortcut.None
            End Try
        End If

        ' Only items hidden at this point are recorded. The first action registered for a shortcut
        ' is kept, later ones with the same shortcut are ignored, and any error here is swallowed.
        If blnVisibility = BarItemVisibility.Never Then
            Try
                If Not Aplicacion.arlMenusOcultos.ContainsKey(oMenu.Shortcut) Then
                    Aplicacion.arlMenusOcultos.Add(oMenu.Shortcut, oMenu.accion)
                End If
            Catch ex As Exception

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Raised once per leaf click with the row's Accion; what the action does is left to
    ''' subscribers.
    ''' </summary>
    Public Event MenuClick(ByVal sender As Object, ByVal Accion As String)

End Class
