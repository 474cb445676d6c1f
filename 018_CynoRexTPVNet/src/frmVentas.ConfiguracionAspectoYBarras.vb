' Handles the sales form's settings panel. It chooses a visual skin, launches the external section
' configuration program, restores the screen layout to its defaults, edits the family colour list
' and toggles which main-screen bars are shown. Every settings handler first checks blnCargando,
' so setting control values programmatically writes nothing back. Each change goes into
' General.Configuracion or PantallaPrincipal and is persisted through
' Aplicacion.TPVParametrosAlternativosGuarda or TPVTareasGuarda. The screen is then rebuilt from
' that state by RefrescarPantalla or by the bars' Reinicializar calls. Applying a skin takes two
' steps: the selected description is turned into a stored key, and that key is then mapped to a
' DevExpress look-and-feel.
Imports System.ComponentModel
Imports System.Data
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Entidades
Imports System.IO

''' <summary>
''' Ventana principal para gestionar las ventas
''' </summary>
''' <remarks></remarks>
Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Configuración"

#Region "Aspecto general"
    ''' <summary>
    ''' Aplica el aspecto seleccionado
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RGAspecto_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RGAspecto.SelectedIndexChanged
        ' When blnCargando is true nothing is saved or applied, so changing the radio group's
        ' selection from code has no side effects.
        If Not blnCargando Then
            Dim skin As String = ""
            ' Converts the selected item's Description into a stored key. Localized options are
            ' compared with the current translation returned by CadenaTraducida, so those Case
            ' labels depend on the active language. Select Case takes the first matching label, so
            ' if two texts coincide the earlier Case wins. Any description not listed is stored
            ' unchanged; this is how keys such as "Flat", "Mac" or "Celeste1" reach the second
            ' Select.
            Select Case RGAspecto.Properties.Items.Item(RGAspecto.SelectedIndex).Description
                ' Stock skin names only gain a prefix: "Coffee" is stored as "Skin Coffee", which
                ' the second Select turns back into SetSkinStyle("Coffee").
                Case "Caramel", "Coffee", "Stardust", "Glass Oceans", "Money Twins"
                    skin = "Skin " & RGAspecto.Properties.Items.Item(RGAspecto.SelectedIndex).Description
                Case "Asphalt"
                    skin = "Skin The Asphalt World"
                Case "Sky"
                    skin = "Skin Liquid Sky"
                ' The literal "San Valentin" and its translated text both produce the key
                ' "Valentin", so either description selects the same skin.
                Case "San Valentin", aplicacion.CadenaTraducida("Diseño", "Valentin", False)
                    skin = "Valentin"
                Case aplicacion.CadenaTraducida("Diseño", "Metalico", False)
                    skin = "Metalico"
                Case aplicacion.CadenaTraducida("Diseño", "Azul", False)
                    skin = "Blue"
                Case aplicacion.CadenaTraducida("Diseño", "Navidad", False)
                    skin = "Navidad"
                Case aplicacion.CadenaTraducida("Diseño", "Verano", False)
                    skin = "Verano"
                Case aplicacion.CadenaTraducida("Diseño", "AzulClaro", False)
                    skin = "Azul Claro"
                Case aplicacion.CadenaTraducida("Diseño", "Plata", False)
                    skin = "Plata"
                Case aplicacion.CadenaTraducida("Diseño", "Verde", False)
                    skin = "TpvNet Verde"
                Case aplicacion.CadenaTraducida("Diseño", "Rosa", False)
                    skin = "Rosa"
                Case Else
                    skin = RGAspecto.Properties.Items.Item(RGAspecto.SelectedIndex).Description
            End Select

            ' The key is persisted, not the DevExpress skin name. Every key this Select can
            ' produce should therefore have a matching Case below, or it falls back to the Blue
            ' skin.
            General.Configuracion.strAspectoPantalla = skin
            Aplicacion.TPVParametrosAlternativosGuarda("General", "Configuracion", "AspectoPantalla", General.Configuracion.strAspectoPantalla)

            With Aplicacion.Aspecto
                'Añadir los demás aspectos
                ' Paquetes de skins adicionales de DevExpress
                DevExpress.UserSkins.BonusSkins.Register()

                DevExpress.UserSkins.OfficeSkins.Register()

                ' Maps the stored key to a look-and-feel. The first five keys select plain styles
                ' and the rest name a skin. For example, "Skin Liquid Sky" becomes
                ' SetSkinStyle("Liquid Sky"). A key with no Case, such as "Blue", produced for the
                ' translated Azul option, falls to Case Else and also ends on the Blue skin.
                Select Case General.Configuracion.strAspectoPantalla
                    Case "Flat"
                        .SetFlatStyle()
                    Case "UltraFlat"
                        .SetUltraFlatStyle()
                    Case "Style3D"
                        .SetStyle3D()
                    Case "Office2003"
                        .SetOffice2003Style()
                    Case "XP"
                        .SetWindowsXPStyle()
                    Case "Skin Caramel"
                        .SetSkinStyle("Caramel")
                    Case "Skin The Asphalt World"
                        .SetSkinStyle("The Asphalt World")
                    Case "Skin Liquid Sky"
                        .SetSkinStyle("Liquid Sky")
                    Case "Skin Coffee"
                        .SetSkinStyle("Coffee")
                    Case "Skin Stardust"
                        .SetSkinStyle("Stardust")
                    Case "Skin Glass Oceans"
                        .SetSkinStyle("Glass Oceans")
                    Case "Skin Money Twins"
                        .SetSkinStyle("Money Twins")
                    Case "Celeste1"
                        .SetSkinStyle("Lilian")
                    Case "Celeste2"
                        .SetSkinStyle("iMaginary")
                    Case "Metalico"
                        .SetSkinStyle("Black")
                    Case "Azul"
                        .SetSkinStyle("Blue")
                    Case "Gris"
                        .SetSkinStyle("London Liquid Sky")
                    Case "Navidad"
                        .SetSkinStyle("Xmas 2008 Blue")
                    Case "Valentin"
                        .SetSkinStyle("Valentine")
                    Case "Gris Claro"
                        .SetSkinStyle("McSkin")
                    Case "Verano"
                        .SetSkinStyle("Summer 2008")
                    Case "Azul Claro"
                        .SetSkinStyle("Office 2007 Blue")
                    Case "Gris Oscuro"
                        .SetSkinStyle("Office 2007 Black")
                    Case "Plata"
                        .SetSkinStyle("Office 2007 Silver")
                    Case "Verde"
                        .SetSkinStyle("Office 2007 Green")
                    Case "Rosa"
                        .SetSkinStyle("Office 2007 Pink")
                    Case "Mac"
                        .SetSkinStyle("McSkin")
                    Case "TpvNet Verde"
                        ' Tema propio
                        DevExpress.Skins.SkinManager.Default.RegisterAssembly(GetType(DevExpress.UserSkins.SkinVerdeNET).Assembly)

                        .SetSkinStyle("TelviZa TpvNet Verde")

                    Case Else
                        .SetSkinStyle("Blue")
                End Select
            End With
            ' SkinActual is read only after the style has been applied. The bars and panels below
            ' therefore take their colours from the new skin rather than the previous one.
            SkinActual = DevExpress.Skins.CommonSkins.GetSkin(Aplicacion.Aspecto.ActiveLookAndFeel)

            ' Refresco de iconos y de colores
            Visor.Refrescar()
            ' Each bar rebuilds its buttons so its icons and colours follow the new skin.
            BarraTeclado1.Reinicializar()
            BarraFamilias1.Reinicializar()
            BarraArticulos1.Reinicializar()
            ' Runs after the family bar has been reinitialized. The article bar is pointed again
            ' at the family selected there, using that family button's colour.
            BarraArticulos1.SetFamilia(BarraFamilias1.PKBotonSeleccionado, BarraFamilias1.ColorBotonSeleccionado)
            BarraArticulosHabituales1.Reinicializar()
            BarraSuplementos1.Reinicializar()
            BarraAlternativos1.Reinicializar()
            BarraAcciones1.Reinicializar()
            ' Cambiamos el color inferior izquierdo
            PiLogo.BackColor = SkinActual.TranslateColor(System.Drawing.SystemColors.Control)
            CLPerifericos.Appearance.BackColor = SkinActual.TranslateColor(System.Drawing.SystemColors.Control)

            ' Refresco el fondo
            CargarFondo()

        End If

    End Sub


#End Region

#Region "Personalizar la aplicación"

    ''' <summary>
    '''  LInk para abrir el modulo de configuración de las secciones
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HiperConfSecciones_OpenLink(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles HiperConfSecciones.OpenLink
        ' If the executable is not in the startup folder the link does nothing and shows no
        ' message.
        If IO.File.Exists(Application.StartupPath & "\JalraNex.exe") Then
            Try
                ' Abrimos la aplicación
                Dim strParam As String

                ' Builds a comma-separated KEY=value list. Database and server names are wrapped
                ' in double quotes (ChrW(34)), followed by the SQL login values, shop and till
                ' numbers, and S or N for the compact engine. For example, shop 1, till 2 on the
                ' full engine gives ...,TIENDA=1,CAJA=2,SQLCOMPACT=N.
                strParam = "BD=" & ChrW(34) & ConnectionParams.Database _
                            & ChrW(34) & ",SQL=" & ChrW(34) & ConnectionParams.Server _
                            & ChrW(34) & ",USUARIOSQL=" & ConnectionParams.User _
                            & "," _
                            & "PWSQL=" & ConnectionParams.Pwd _
                            & ",TIENDA=" & intNumeroDeTienda _
                            & ",CAJA=" & intNumeroDeCaja _
                            & "," _
                            & "SQLCOMPACT=" & IIf(blnSQLCompac, "S", "N")

                ' The language is taken from the SydeRel or Cloud setting when either is active.
                ' Otherwise the application's own language code is used.
                If blnSydeRel Then strParam &= ",IDIOMA=" & strSydeRelIdioma.ToUpper
                ' The two language flags are checked independently. If both are set, IDIOMA
                ' appears twice, first with one code and then with the other. If neither is set,
                ' the application's own code is used.
                If blnCloud Then strParam &= ",IDIOMA=" & strCloudIdioma.ToUpper
                If Not blnSydeRel AndAlso Not blnCloud Then strParam &= ",IDIOMA=" & Aplicacion.strSiglasIdioma

                ' The program path and the parameter string are joined by a single space and
                ' passed as one command line, with the new window given focus.
                TelviZa.Win.Helpers.Shell.Shell(Application.StartupPath & "\JalraNex.exe " & strParam, AppWinStyle.NormalFocus)

            Catch ex As Exception
                ' A launch failure is reported with the full executable path appended to the
                ' exception message.
                XtraMessageBox.Show(Me, ex.Message & " : " & Application.StartupPath & "\JalraNex.exe", Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Restaura el diseño original de las pantallas 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HLRestaurar_OpenLink(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles HLRestaurar.OpenLink
        ' The restore runs only when the user answers Yes. The audit record is written before any
        ' data is changed.
        If XtraMessageBox.Show(Aplicacion.CadenaTraducida("Diseño", "msg_RestaurarDiseño", False), Aplicacion.CadenaTraducida("Generico", "Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
            Try
                DAL.Rutinas.GrabarAuditoria("RESTOREPOS", "Configuratin access", "TPVNET", "Sesión")

                ' Actualizamos los parámetros alternativos con los parámetros originales
                Dim strSql As String
                strSql = ""
                ' On SQL Server, two UPDATE ... FROM ... INNER JOIN statements copy the original
                ' values onto the alternative rows of this shop and till. The Else branch does the
                ' same copying row by row through the application's save routines.
                If Not blnSQLCompac Then
                    ' SQLServer
                    strSql = "UPDATE TPVParametrosAlternativos SET Valor=TPVParametros.Valor FROM " & _
                            " TPVParametros INNER JOIN TPVParametrosAlternativos ON "

                    ' Criterios de join
                    strSql += " TPVParametros.Ambito = TPVParametrosAlternativos.Ambito AND" & _
                                " TPVParametros.Seccion = TPVParametrosAlternativos.Seccion AND "
                    ' Rows are matched on Ambito, Seccion and Clave. An alternative row with no
                    ' matching original keeps its value, and an original with no alternative row
                    ' creates nothing, because this is an UPDATE and not an insert.
                    strSql += " TPVParametros.Clave = TPVParametrosAlternativos.Clave AND  "

                    ' Criterios de whre
                    strSql += " TPVParametrosAlternativos.NumeroDeTienda = " & Aplicacion.intNumeroDeTienda & _
                                " AND TPVParametrosAlternativos.NumeroDeCaja=" & Aplicacion.intNumeroDeCaja

                    Call VGSQL.ExecuteSQL(strSql, False, True)

                    ' Actualizamos las tareas alternativas con las tareas originales
                    strSql = "UPDATE TPVTareasAlternativos SET Tecla=TPVTareas.Tecla,Posicion=TPVTareas.Posicion,VisibleEnMenu=TPVTareas.VisibleEnMenu,"
                    strSql += "VisibleEnBarraAcciones=TPVTareas.VisibleEnBarraAcciones,Fuente=TPVTareas.Fuente,Literal=TPVTareas.Literal"
                    strSql += " FROM " & _
                            " TPVTareas INNER JOIN TPVTareasAlternativos ON "
                    ' Criterios de join
                    strSql += " TPVTareas.IdMenu = TPVTareasAlternativos.IdMenu AND" & _
                                " TPVTareas.Accion = TPVTareasAlternativos.Accion AND "

                    ' Criterios de whre
                    strSql += " TPVTareasAlternativos.NumeroDeTienda = " & Aplicacion.intNumeroDeTienda & _
                                " AND TPVTareasAlternativos.NumeroDeCaja=" & Aplicacion.intNumeroDeCaja

                    Call VGSQL.ExecuteSQL(strSql, False, True)
                Else
                    ' SQL Server Compact
                    Dim tblParam As DataTable
                    ' Each original parameter row is written back one at a time through
                    ' TPVParametrosAlternativosGuarda, the same routine the settings handlers use.
                    tblParam = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvParametros", False, True)
                    For i As Integer = 0 To tblParam.Rows.Count - 1
                        Aplicacion.TPVParametrosAlternativosGuarda(tblParam.Rows(i)("Ambito"), tblParam.Rows(i)("Seccion"), tblParam.Rows(i)("Clave"), tblParam.Rows(i)("Valor"))
                    Next i


                    Dim tblTareas As DataTable
                    tblTareas = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvTareas", False, True)
                    ' Each task row needs six save calls, one per column restored in the SQL
                    ' Server branch. The fourth argument is True for Tecla, Fuente and Literal and
                    ' False for the other three.
                    For i As Integer = 0 To tblTareas.Rows.Count - 1
                        Aplicacion.TPVTareasGuarda(tblTareas.Rows(i)("Accion"), "Tecla", tblTareas.Rows(i)("Tecla"), True)
                        Aplicacion.TPVTareasGuarda(tblTareas.Rows(i)("Accion"), "Posicion", tblTareas.Rows(i)("Posicion"), False)
                        Aplicacion.TPVTareasGuarda(tblTareas.Rows(i)("Accion"), "VisibleEnMenu", tblTareas.Rows(i)("VisibleEnMenu"), False)
                        Aplicacion.TPVTareasGuarda(tblTareas.Rows(i)("Accion"), "VisibleEnBarraAcciones", tblTareas.Rows(i)("VisibleEnBarraAcciones"), False)
                        Aplicacion.TPVTareasGuarda(tblTareas.Rows(i)("Accion"), "Fuente", tblTareas.Rows(i)("Fuente"), True)
                        Aplicacion.TPVTareasGuarda(tblTareas.Rows(i)("Accion"), "Literal", tblTareas.Rows(i)("Literal"), True)
                    Next i
                End If

                ' Refrescamos la pantalla 

                RefrescarPantalla()

            Catch ex As Exception
                ' Any failure is logged with its stack trace and shown in a plain message box.
                ' Because RefrescarPantalla sits inside the Try, the screen is not refreshed after
                ' an error.
                Aplicacion.GuardarError("Restauranto diseño: " & ex.Message, ex.StackTrace.ToString)
                MsgBox(ex.Message)
            End Try
        End If


    End Sub
#End Region

#Region "Diseño de colores"

    ''' <summary>
    ''' Pinta los colores de las familias
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GVColores_RowStyle(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GVColores.RowStyle
        Try
            ' The Colores cell holds the colour itself and is assigned straight to the row
            ' background, so each row previews its own colour. Any exception here is swallowed and
            ' the row keeps its default appearance.
            e.Appearance.BackColor = GVColores.GetRowCellValue(e.RowHandle, "Colores")
        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Añade un nuevo color a la lista 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btFamAddColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btFamAddColor.Click
        Dim drt As DataRow

        ' The new row takes the colour currently chosen in ColorEditFam. AcceptChanges then marks
        ' it Unchanged instead of Added, so it carries no pending-insert state.
        drt = dttFamColores.NewRow
        drt("Colores") = ColorEditFam.Color
        dttFamColores.Rows.Add(drt)
        drt.AcceptChanges()

    End Sub

    ''' <summary>
    ''' Elimina un color de la lista
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btFamDelColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btFamDelColor.Click
        Dim drt As DataRow
        For Each drt In dttFamColores.Rows
            ' Removes the first row that is not deleted and whose colour equals the focused row's
            ' value, then stops; when a colour appears twice only one copy goes. Rows already in
            ' Deleted state are skipped because their fields can no longer be read. Delete marks
            ' the row Deleted rather than removing it from the collection.
            If drt.RowState <> DataRowState.Deleted AndAlso drt("Colores") = GVColores.GetRowCellValue(GVColores.FocusedRowHandle, "Colores") Then
                drt.Delete()
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sale del control de colores
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtFamSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtFamSalir.Click
        ' Only closes the popup. Colour rows already added or deleted stay as they are in
        ' dttFamColores.
        PopupEditFamilia.ClosePopup()
    End Sub

#End Region

#Region "Pantalla principal"

#Region "Ver barras"
    ''' <summary>
    ''' Indica si se debe mostrar la barra de familias/subfamilias
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ckSubFamilias_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckSubFamilias.CheckedChanged
        ' Selección de subfamilias
        If Not blnCargando Then
            ' Pattern shared by the bar handlers below: the checkbox state becomes the in-memory
            ' flag, the flag is persisted under its own section and key, and RefrescarPantalla
            ' rebuilds the main screen from the new values.
            General.Configuracion.blnSeleccionSubfamilia = ckSubFamilias.CheckState = CheckState.Checked
            Aplicacion.TPVParametrosAlternativosGuarda("General", "Configuracion", "SeleccionSubFamilia", General.Configuracion.blnSeleccionSubfamilia)
            RefrescarPantalla()
        End If

    End Sub

    ''' <summary>
    ''' Indica si se debe mostrar la barra de artículos habituales
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ckBarraArtHab_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckBarraArtHab.CheckedChanged
        ' Visibilidad barra artículos habituales
        If Not blnCargando Then
            ' Checked means the frequent-articles bar is shown.
            PantallaPrincipal.ArticulosHabituales.blnBarraVisible = ckBarraArtHab.CheckState = CheckState.Checked
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "ArticulosHabituales", "BarraVisible", PantallaPrincipal.ArticulosHabituales.blnBarraVisible)
            RefrescarPantalla()
        End If

    End Sub

    ''' <summary>
    ''' Indica si se debe mostrar la barra de suplementos de un artículos
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ckBarraComp_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckBarraComp.CheckedChanged
        ' Visibilidad barra suplementos
        If Not blnCargando Then
            ' Checked means the supplements bar is shown.
            PantallaPrincipal.Suplementos.blnBarraVisible = ckBarraComp.CheckState = CheckState.Checked
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Suplementos", "BarraVisible", PantallaPrincipal.Suplementos.blnBarraVisible)
            RefrescarPantalla()
        End If

    End Sub

    ''' <summary>
    ''' Indica si se debe mostrar la barra de artículos alternativos
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ckBarraAlt_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckBarraAlt.CheckedChanged
        ' Visibilidad barra alternativos
        If Not blnCargando Then
            ' Checked means the alternative-articles bar is shown.
            PantallaPrincipal.Alternativos.blnBarraVisible = ckBarraAlt.CheckState = CheckState.Checked
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Alternativos", "BarraVisible", PantallaPrincipal.Alternativos.blnBarraVisible)
            RefrescarPantalla()
        End If

    End Sub


    ''' <summary>
    ''' Indica si se debe mostrar la barra de teclado
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ckBarraTec_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckBarraTec.CheckedChanged
        ' Visibilidad de la barra de teclado
        If Not blnCargando Then
            ' Visibilidad barra teclado
            PantallaPrincipal.Teclado.blnBarraVisible = ckBarraTec.CheckState = CheckState.Checked
            ' Persisted under PantallaPrincipal/Teclado like the other bars, before the screen is
            ' refreshed.
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Teclado", "BarraVisible", PantallaPrincipal.Teclado.blnBarraVisible)
            RefrescarPantalla()
        End If
    End Sub

    ''' <summary>
    ''' Indica si se debe mostrar la barra de vendedores de la pantalla principal
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ckBarraVen_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckBarraVen.CheckedChanged
        ' Visibilidad de la barra de vendedores
        If Not blnCargando Then
            PantallaPrincipal.Vendedores.blnBarraVisible = ckBarraVen.CheckState = CheckState.Checked
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Vendedores", "BarraVisible", PantallaPrincipal.Vendedores.blnBarraVisible)
            ' The task flag is the inverse of the checkbox. Showing the vendors bar hides the
            ' ArchivoVendedores action from the actions bar, and unchecking the box puts that
            ' action back.
            Aplicacion.TPVTareasGuarda("ArchivoVendedores", "VisibleEnBarraAcciones", ckBarraVen.CheckState = CheckState.Unchecked, False)
            RefrescarPantalla()
        End If

    End Sub

    ''' <summary>
    ''' Indica si se debe ocultar el menú de MASTER
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ckMenu_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckMenu.CheckedChanged
        ' Menu de MASTER
        If Not blnCargando Then
            ' Unlike the bar handlers, a checked box here means the menu is hidden.
            PantallaPrincipal.Menu.blnOcultar = ckMenu.CheckState = CheckState.Checked
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "Menu", "Ocultar", PantallaPrincipal.Menu.blnOcultar)
            RefrescarPantalla()
        End If

    End Sub

    ''' <summary>
    ''' Indica si se debe ocultar el borde de la pantalla
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ckBorde_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ckBorde.CheckedChanged
        ' Borde de la pantalla
        If Not blnCargando Then
            ' A checked box means the screen border is hidden. The value is stored under
            ' BordePantalla/Ocultar and applied by RefrescarPantalla.
            PantallaPrincipal.BordePantalla.bOcultar = ckBorde.CheckState = CheckState.Checked
            Aplicacion.TPVParametrosAlternativosGuarda("PantallaPrincipal", "BordePantalla", "Ocultar", PantallaPrincipal.BordePantalla.bOcultar)
            RefrescarPantalla()
        End If

    End Sub
#End Region

#End Region

#End Region
End Class
