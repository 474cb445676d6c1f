Imports CynoRex.DatosApplication.Helpers
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Grid
Imports CynoRex.Win.Helpers
Imports DevExpress.XtraEditors.Controls
Imports TelviZa.Win.Controls

Partial Public Class frmConfTareas
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Fills every task list with the tasks resolved for this store and register, then appends the
    ''' blank choice used to clear a position.
    ''' </summary>
    Private Sub CargarCombosTareas()
        Dim dtTareas As DataTable
        Dim intFila As Integer
        Dim strTeclaTarea As String
        Dim strLiteralTecla As String = ""

        Dim strNombreDeTarea As String = ""
        Dim strTeclaDeTarea As String = ""
        Dim strSQL As String

        ' Tasks come from TPVTareas, whose rows count as store 0 and register 0, joined with
        ' TPVTareasAlternativos. For each IdMenu the inner query keeps the highest store, and
        ' that store's highest register, among rows for this store or 0 and this register or 0.
        ' The join then keeps the row carrying both. Example: a base row (0,0) and an alternative row (4,2) give
        ' (4,2) on store 4, register 2. On store 4, register 3 only (0,0) matches, so the base row
        ' is used. LEN(Accion)>1 also drops rows with a null Accion, so the String assignment
        ' below never meets DBNull.
        strSQL = "SELECT * " & _
        "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, " & _
        " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas" & _
        " UNION" & _
        " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, " & _
        "FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS T INNER JOIN ( " & _
        "		SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu " & _
        "		FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, " & _
        "        VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas" & _
        "        UNION" & _
        "        SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, " & _
        "        FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B " & _
        "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND " & _
        "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) " & _
        "		GROUP BY B.IdMenu " & _
        "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu " & _
        "WHERE Tecla IS NOT NULL AND LEN(Accion)>1 "

        ' {0} gets the store number and {1} the register number. Any other single brace added to
        ' this text would make String.Format throw a FormatException.
        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)

        dtTareas = VGSQL.ExecuteSQL2DT(strSQL, False, True)

        ' Clearing first keeps a repeated call from doubling the entries. The 32 lists are
        ' cleared, filled and given a blank item in three separate blocks, so a list added to the
        ' form must go in all three.
        cbTarea1_1.Properties.Items.Clear()
        cbTarea2_1.Properties.Items.Clear()
        cbTarea3_1.Properties.Items.Clear()
        cbTarea4_1.Properties.Items.Clear()
        cbTarea5_1.Properties.Items.Clear()
        cbTarea6_1.Properties.Items.Clear()
        cbTarea7_1.Properties.Items.Clear()
        cbTarea8_1.Properties.Items.Clear()

        cbTarea1_2.Properties.Items.Clear()
        cbTarea2_2.Properties.Items.Clear()
        cbTarea3_2.Properties.Items.Clear()
        cbTarea4_2.Properties.Items.Clear()
        cbTarea5_2.Properties.Items.Clear()
        cbTarea6_2.Properties.Items.Clear()
        cbTarea7_2.Properties.Items.Clear()
        cbTarea8_2.Properties.Items.Clear()

        cbTarea1_3.Properties.Items.Clear()
        cbTarea2_3.Properties.Items.Clear()
        cbTarea3_3.Properties.Items.Clear()
        cbTarea4_3.Properties.Items.Clear()
        cbTarea5_3.Properties.Items.Clear()
        cbTarea6_3.Properties.Items.Clear()
        cbTarea7_3.Properties.Items.Clear()
        cbTarea8_3.Properties.Items.Clear()

        cbTarea1_4.Properties.Items.Clear()
        cbTarea2_4.Properties.Items.Clear()
        cbTarea3_4.Properties.Items.Clear()
        cbTarea4_4.Properties.Items.Clear()
        cbTarea5_4.Properties.Items.Clear()
        cbTarea6_4.Properties.Items.Clear()
        cbTarea7_4.Properties.Items.Clear()
        cbTarea8_4.Properties.Items.Clear()

        ' Each row becomes one item in all 32 lists, shown with the cleaned name and holding
        ' Accion as its value. The query has no ORDER BY, so list order is the order rows come
        ' back. With no rows, each list ends up holding only the blank item added after the loop.
        For intFila = 0 To dtTareas.Rows.Count - 1
            strTeclaDeTarea = dtTareas.Rows(intFila).Item("Accion")
            strTeclaTarea = dtTareas.Rows(intFila).Item("Tecla")
            ' The DBNull test comes first under OrElse, so a null Literal is never compared with
            ' "". A null or empty Literal leaves strLiteralTecla empty, which selects the
            ' translated name below.
            strLiteralTecla = IIf(dtTareas.Rows(intFila).Item("Literal") Is DBNull.Value OrElse dtTareas.Rows(intFila).Item("Literal") = "", "", dtTareas.Rows(intFila).Item("Literal"))
            ' IIf evaluates both branches, so TextoBoton and CadenaTraducida are both called for
            ' every row even though only one result is kept.
            strNombreDeTarea = IIf(strLiteralTecla <> "", _
                                   TextoBoton(strLiteralTecla, strTeclaTarea, True, True), _
                                   CadenaTraducida("Accion", _
                                                    strTeclaDeTarea, _
                                                    strTeclaTarea, True, True, dtTareas.Rows(intFila).Item("DeSector")))
            ' The first occurrence of the Tecla text, where TextoBoton puts the key, is removed,
            ' then all line feeds and carriage returns, so each list entry is one line without its
            ' key.
            Dim intPosTecla As Integer = InStr(strNombreDeTarea, strTeclaTarea)
            If intPosTecla > 0 Then strNombreDeTarea = strNombreDeTarea.Remove(intPosTecla - 1, strTeclaTarea.Length)
            strNombreDeTarea = Replace(strNombreDeTarea, Chr(10), "")
            strNombreDeTarea = Replace(strNombreDeTarea, Chr(13), "")

            ' Si tenemos que re-configurar nuestros botones preconfigurados en el script de actualización
            ' y los DEPENDIENTES y/o DESTRUCTORES han sido deshabilitados, debemos asegurarnos de que no se
            ' muestren en esta ventana ya que si se lanza el diálogo de configuración del cliente desde
            ' dentro de SydeRel, también se tienen que ver los botones nuevos cuyas dependencias
            ' se hayan pre-configurado, para que se eviten las molestias que surgían cuando se añadían botones 
            ' preconfigurados tales como ImprimirTicket, SeleccionarMesa, etc.
            If strTeclaDeTarea = "OcultoImprimirTicket" AndAlso _
                Not Parametros.General.Configuracion.blnDeshabilitarBotonImprimir _
            AndAlso strLiteralTecla = "" Then
                ' This runs after the stripping above, with an empty key, and only vbCrLf pairs
                ' are removed; a lone CR or LF in this text would stay.
                strNombreDeTarea = Replace(CadenaTraducida("Accion", strTeclaDeTarea & "_Deshabilitar", "", True, True, dtTareas.Rows(intFila).Item("DeSector")), vbCrLf, "")
            End If

            ' These overrides replace the name outright, so the Tecla and line-break stripping
            ' above does not apply to them; only the ampersand removal below does.
            If strTeclaDeTarea = "UtilidadesShell" Then
                If Parametros.General.Configuracion.sLanzarUtilidadesShell = "" AndAlso (blnSydeRel OrElse blnCloud) Then
                    strNombreDeTarea = CadenaTraducida("frmAbout", "Actualizar", False)
                Else
                    strNombreDeTarea = Parametros.General.Configuracion.sNombreUtilidadesShell
                End If
            End If
            If strTeclaDeTarea = "UtilidadesTareaVGE" Then
                ' SydeRel is tested first, so with both flags set the MiTienda caption wins.
                If blnSydeRel Then
                    strNombreDeTarea = CadenaTraducida("Generico", "MiTienda", False)
                ElseIf blnCloud AndAlso Not IO.File.Exists(Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "\VGE.exe") Then
                    strNombreDeTarea = CadenaTraducida("Generico", "pnbRefrescar", False)
                Else
                    strNombreDeTarea = Parametros.General.Configuracion.sNombreUtilidadesTareaVGE
                End If
            End If
            '************************************************************************************************************************************
            '* 24.10.2011 Compatibilidad con la función RECUPERAR VENTA
            '************************************************************************************************************************************
            ' Comprobar el Sector del SydeRel, en el caso de HOTEL o BAR TAPA y TAPA los botones se mantienen igual
            If strTeclaDeTarea = "OcultoSeleccionarMesa" AndAlso Parametros.General.Configuracion.strSector = "RES" Then
                strNombreDeTarea = CadenaTraducida("Accion", "OcultoMesa", False)
            ElseIf strTeclaDeTarea = "OcultoSeleccionarMesa" Then
                strNombreDeTarea = CadenaTraducida("Accion", "OcultoSeleccionarMesa_RetenerVenta", strTeclaTarea, False, True, dtTareas.Rows(intFila).Item("DeSector"))
                ' Quitar la coletilla y la TECLA creada automáticamente ( (S), (c), (t)), etc. 
                strNombreDeTarea = Replace(strNombreDeTarea, "({0})", "")
                strNombreDeTarea = Replace(strNombreDeTarea, strTeclaTarea, "")
                ' Quitar el guión creado por la descripción de SELECCIONAR-MESA y la TECLA restante (espacios que se encuentren 
                ' al comienzo o al final del literal, mediante la función TRIM()
                strNombreDeTarea = Trim(Replace(strNombreDeTarea, "-", ""))
            End If
            '************************************************************************************************************************************
            ' Evitamos temas que puedan hacer referencia a un carácter en concreto en alguno de los idiomas que reconfiguramos
            strNombreDeTarea = Replace(strNombreDeTarea, "&", "")
            cbTarea1_1.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea2_1.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea3_1.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea4_1.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea5_1.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea6_1.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea7_1.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea8_1.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))

            cbTarea1_2.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea2_2.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea3_2.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea4_2.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea5_2.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea6_2.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea7_2.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea8_2.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))

            cbTarea1_3.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea2_3.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea3_3.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea4_3.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea5_3.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea6_3.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea7_3.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea8_3.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))

            cbTarea1_4.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea2_4.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea3_4.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea4_4.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea5_4.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea6_4.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea7_4.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
            cbTarea8_4.Properties.Items.Add(New ImageComboBoxItem(strNombreDeTarea, strTeclaDeTarea))
        Next

        ' Se añade una opcion en blanco para PODER QUITAR PUNTOS DE PANTALLA
        cbTarea1_1.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea2_1.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea3_1.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea4_1.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea5_1.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea6_1.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea7_1.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea8_1.Properties.Items.Add(New ImageComboBoxItem("", ""))

        cbTarea1_2.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea2_2.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea3_2.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea4_2.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea5_2.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea6_2.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea7_2.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea8_2.Properties.Items.Add(New ImageComboBoxItem("", ""))

        cbTarea1_3.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea2_3.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea3_3.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea4_3.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea5_3.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea6_3.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea7_3.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea8_3.Properties.Items.Add(New ImageComboBoxItem("", ""))

        cbTarea1_4.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea2_4.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea3_4.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea4_4.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea5_4.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea6_4.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea7_4.Properties.Items.Add(New ImageComboBoxItem("", ""))
        cbTarea8_4.Properties.Items.Add(New ImageComboBoxItem("", ""))
    End Sub

    ''' <summary>
    ''' Collects the tasks placed on the action bar into disabledItems. Names here keep the Tecla
    ''' text and line breaks that CargarCombosTareas strips, so they need not equal the list
    ''' descriptions.
    ''' </summary>
    Private Sub BloquearTareas()
        Dim dtTareas As DataTable
        Dim intFila As Integer
        Dim strTeclaTarea As String
        Dim strLiteralTecla As String = ""

        Dim strNombreDeTarea As String = ""
        Dim strTeclaDeTarea As String = ""
        Dim strSQL As String

        ' Same store and register resolution as in CargarCombosTareas, further limited to rows
        ' with a Posicion, VisibleEnBarraAcciones = 1 and a Tecla longer than one character. A
        ' task with a one-character key can appear in the lists but is never collected here.
        strSQL = "SELECT * " & _
        "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, " & _
        " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas" & _
        " UNION" & _
        " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, " & _
        "FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS T INNER JOIN ( " & _
        "		SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu " & _
        "		FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, " & _
        "        VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas" & _
        "        UNION" & _
        "        SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, " & _
        "        FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B " & _
        "		WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND " & _
        "		      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) " & _
        "		GROUP BY B.IdMenu " & _
        "		) AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu " & _
        "WHERE Posicion IS NOT NULL AND Tecla IS NOT NULL AND VisibleEnBarraAcciones=1 AND LEN(Accion)>1 AND LEN(Tecla)>1 "

        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)

        dtTareas = VGSQL.ExecuteSQL2DT(strSQL, False, True)

        ' Cleared first so a repeated call rebuilds the collection instead of appending to it.
        disabledItems.Clear()

        For intFila = 0 To dtTareas.Rows.Count - 1
            strTeclaDeTarea = dtTareas.Rows(intFila).Item("Accion")
            strTeclaTarea = dtTareas.Rows(intFila).Item("Tecla")
            strLiteralTecla = IIf(dtTareas.Rows(intFila).Item("Literal") Is DBNull.Value OrElse dtTareas.Rows(intFila).Item("Literal") = "", "", dtTareas.Rows(intFila).Item("Literal"))
            ' As in CargarCombosTareas, both branches of IIf are evaluated for every row.
            strNombreDeTarea = IIf(strLiteralTecla <> "", _
                                    TextoBoton(strLiteralTecla, strTeclaTarea, True, True), _
                                    CadenaTraducida("Accion", _
                                                    strTeclaDeTarea, _
                                                    strTeclaTarea, True, True, dtTareas.Rows(intFila).Item("DeSector")))

            ' Si tenemos que re-configurar nuestros botones preconfigurados en el script de actualización
            ' y los DEPENDIENTES y/o DESTRUCTORES han sido deshabilitados, debemos asegurarnos de que no se
            ' muestren en esta ventana ya que si se lanza el diálogo de configuración del cliente desde
            ' dentro de SydeRel, también se tienen que ver los botones nuevos cuyas dependencias
            ' se hayan pre-configurado, para que se eviten las molestias que surgían cuando se añadían botones 
            ' preconfigurados tales como ImprimirTicket, SeleccionarMesa, etc.
            If strTeclaDeTarea = "OcultoImprimirTicket" AndAlso _
                Not Parametros.General.Configuracion.blnDeshabilitarBotonImprimir _
            AndAlso strLiteralTecla = "" Then
                ' Unlike the list version, the key is passed here, and nothing removes it
                ' afterwards.
                strNombreDeTarea = CadenaTraducida("Accion", strTeclaDeTarea & "_Deshabilitar", strTeclaTarea, True, True, dtTareas.Rows(intFila).Item("DeSector"))
            End If
            If strTeclaDeTarea = "UtilidadesShell" Then
                If Parametros.General.Configuracion.sLanzarUtilidadesShell = "" AndAlso (blnSydeRel OrElse blnCloud) Then
                    strNombreDeTarea = CadenaTraducida("frmAbout", "Actualizar", False)
                Else
                    strNombreDeTarea = Parametros.General.Configuracion.sNombreUtilidadesShell
                End If
            End If
            If strTeclaDeTarea = "UtilidadesTareaVGE" Then
                If blnSydeRel Then
                    strNombreDeTarea = CadenaTraducida("Generico", "MiTienda", False)
                ElseIf blnCloud AndAlso Not IO.File.Exists(Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "\VGE.exe") Then
                    strNombreDeTarea = CadenaTraducida("Generico", "pnbRefrescar", False)
                Else
                    strNombreDeTarea = Parametros.General.Configuracion.sNombreUtilidadesTareaVGE
                End If
            End If

            ' Only "({0})" is removed here; the key text and hyphens that the list version also
            ' strips stay in the name.
            If strTeclaDeTarea = "OcultoSeleccionarMesa" Then
                ' Comprobar el Sector del SydeRel, en el caso de HOTEL o BAR TAPA y TAPA los botones se mantienen igual
                If Parametros.General.Configuracion.strSector = "RES" Then
                    strNombreDeTarea = CadenaTraducida("Accion", "OcultoMesa", False)
                Else
                    strNombreDeTarea = CadenaTraducida("Accion", "OcultoSeleccionarMesa_RetenerVenta", strTeclaTarea, False, True, dtTareas.Rows(intFila).Item("DeSector"))
                    ' Quitar la coletilla y la TECLA creada automáticamente ( (S), (c), (t)), etc. 
                    strNombreDeTarea = Replace(strNombreDeTarea, "({0})", "")
                End If
            End If

            ' Evitamos temas que puedan hacer referencia a un carácter en concreto en alguno de los idiomas que reconfiguramos
            strNombreDeTarea = Replace(strNombreDeTarea, "&", "")
            ' Always two entries per task, name then Accion, so three action bar tasks give six
            ' entries.
            disabledItems.Add(strNombreDeTarea)
            disabledItems.Add(strTeclaDeTarea)
        Next
    End Sub
End Class
