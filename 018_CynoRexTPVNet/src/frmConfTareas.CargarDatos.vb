' Loads the function-key task layout for the current store and till into the form's combo boxes.
' One method runs four near-identical queries, one for each key group: plain F keys, then Shift,
' Ctrl and Alt combinations. Each query merges general tasks with store- and till-specific
' overrides and keeps only the most specific row for each menu. It then keeps the rows that have a
' position, a key in the group and are visible in the action bar. Each row's Posicion, from 1 to
' 8, picks the task and key combo pair that receives its Accion and Tecla, and the group sets the
' suffix _1 to _4 on those controls.
Imports System.ServiceProcess
Imports CynoRex.Helpers
Imports CynoRex.Helpers.VGSQL
Imports TelviZa.Win.Controls

Partial Public Class frmConfTareas
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Reads Aplicacion.intNumeroDeTienda and Aplicacion.intNumeroDeCaja, so both must be set
    ''' before this runs. It only writes EditValue on controls that get a matching row. Combos for
    ''' positions with no row keep whatever value they already held, because nothing here clears
    ''' them first.
    ''' </summary>
    Private Sub CargarDatos()
        Dim dt As DataTable
        Dim i As Integer
        ' strColumnaCampo and strTecla are reused by all four loops and overwritten for each row,
        ' so they never carry state from one group to the next that matters.
        Dim strColumnaCampo As String = ""
        Dim strColumnaTecla As String = ""
        Dim strSQL As String
        Dim strTecla As String = ""

        'F1 F2 y F3
        strSQL = "SELECT * "
        ' General tasks in TPVTareas have no store or till columns, so they are tagged 0 and 0 to
        ' line up with the override table in the UNION. UNION also drops rows that are identical
        ' in every selected column.
        strSQL = strSQL & "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
        strSQL = strSQL & " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
        strSQL = strSQL & " UNION"
        strSQL = strSQL & " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
        ' The derived table T holds every candidate row. The inner join that follows keeps only
        ' the rows whose store, till and menu match the winning combination for that menu.
        strSQL = strSQL & "FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS T INNER JOIN ( "
        ' For each IdMenu this takes the highest store number and that store's highest till number among
        ' the rows allowed by the WHERE below. General tasks carry 0 for both, so any override
        ' outranks them. Example for store 3, till 2: a menu with rows (0,0), (3,0) and (3,2)
        ' resolves to (3,2). With only (0,0) and (3,0) it resolves to (3,0).
        strSQL = strSQL & vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
        ' B repeats the same union as T, so the grouping ranks exactly the candidates that the
        ' join will later filter.
        strSQL = strSQL & vbTab & vbTab & "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
        strSQL = strSQL & "        VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
        strSQL = strSQL & "        UNION"
        strSQL = strSQL & "        SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
        strSQL = strSQL & "        FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
        ' Only rows for this store or store 0, and for this till or till 0, are candidates.
        ' Overrides for other stores or tills never take part in the ranking.
        strSQL = strSQL & vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
        strSQL = strSQL & vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
        strSQL = strSQL & vbTab & vbTab & "GROUP BY B.IdMenu "
        ' Matching on the winning store and till discards the rows that lost for a menu. If
        ' several rows share the winning store, till and menu, all of them pass the join.
        strSQL = strSQL & vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
        ' These filters run after the winner is chosen. A menu whose most specific row is hidden
        ' from the action bar or has no Posicion therefore drops out entirely and does not fall
        ' back to the general row. 'F%' matches keys whose text starts with F, which leaves out
        ' the Shift, Ctrl and Alt groups read later.
        strSQL = strSQL & "WHERE Posicion IS NOT NULL AND Tecla LIKE 'F%' AND VisibleEnBarraAcciones=1 ORDER BY Posicion"

        ' {0} appears twice in the text and both places take the store number, while {1} takes the
        ' till number. Any literal brace added to this SQL would have to be doubled for
        ' String.Format.
        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)


        ' An empty result gives the loop below no iterations, so this row of combos keeps its
        ' earlier values.
        dt = ExecuteSQL2DT(strSQL, False, True)
        For i = 0 To dt.Rows.Count - 1
            ' Row values are converted to String implicitly. Tecla and Accion are expected to hold
            ' values for every returned row.
            strTecla = dt.Rows(i)("Tecla")
            strColumnaCampo = dt.Rows(i)("Accion")
            ' Posicion picks the column within this row of controls. Values outside 1 to 8 match
            ' no case and are ignored. When two rows share a position, the one read later
            ' overwrites the earlier one, and ORDER BY Posicion does not decide which of the tied
            ' rows comes later.
            Select Case dt.Rows(i)("Posicion")
                Case 1
                    ' Suffix _1 marks the plain F-key row of controls. The later blocks use _2, _3
                    ' and _4 for Shift, Ctrl and Alt.
                    Me.cbTarea1_1.EditValue = strColumnaCampo
                    Me.cbTecla1_1.EditValue = strTecla
                Case 2
                    Me.cbTarea2_1.EditValue = strColumnaCampo
                    Me.cbTecla2_1.EditValue = strTecla
                Case 3
                    Me.cbTarea3_1.EditValue = strColumnaCampo
                    Me.cbTecla3_1.EditValue = strTecla
                Case 4
                    Me.cbTarea4_1.EditValue = strColumnaCampo
                    Me.cbTecla4_1.EditValue = strTecla
                Case 5
                    Me.cbTarea5_1.EditValue = strColumnaCampo
                    Me.cbTecla5_1.EditValue = strTecla
                Case 6
                    Me.cbTarea6_1.EditValue = strColumnaCampo
                    Me.cbTecla6_1.EditValue = strTecla
                Case 7
                    Me.cbTarea7_1.EditValue = strColumnaCampo
                    Me.cbTecla7_1.EditValue = strTecla
                Case 8
                    Me.cbTarea8_1.EditValue = strColumnaCampo
                    Me.cbTecla8_1.EditValue = strTecla
            End Select
        Next


        'Shift F1 F2 Y F3 
        strSQL = "SELECT * "
        ' Same query as the F-key block except for the key filter at the end. Any change to the
        ' override rules has to be made in all four copies to keep the groups consistent.
        strSQL = strSQL & "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
        strSQL = strSQL & " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
        strSQL = strSQL & " UNION"
        strSQL = strSQL & " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
        strSQL = strSQL & "FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS T INNER JOIN ( "
        strSQL = strSQL & vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
        strSQL = strSQL & vbTab & vbTab & "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
        strSQL = strSQL & "        VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
        strSQL = strSQL & "        UNION"
        strSQL = strSQL & "        SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
        strSQL = strSQL & "        FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
        strSQL = strSQL & vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
        strSQL = strSQL & vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
        strSQL = strSQL & vbTab & vbTab & "GROUP BY B.IdMenu "
        strSQL = strSQL & vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
        ' 'Shift%' selects keys whose text begins with Shift. A key whose text starts with none of
        ' F, Shift, Ctrl or Alt appears in no group on this form.
        strSQL = strSQL & "WHERE Posicion IS NOT NULL AND Tecla LIKE 'Shift%' AND VisibleEnBarraAcciones=1 ORDER BY Posicion"

        ' Same substitution as before: store number for both {0} places, till number for {1}.
        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)

        ' Reuses dt, because the F-key table is no longer needed once its loop has run.
        dt = ExecuteSQL2DT(strSQL, False, True)
        For i = 0 To dt.Rows.Count - 1
            strTecla = dt.Rows(i)("Tecla")
            strColumnaCampo = dt.Rows(i)("Accion")
            ' Shift keys fill the _2 controls by the same position rule, with the same handling of
            ' missing, out-of-range and tied positions.
            Select Case dt.Rows(i)("Posicion")
                Case 1
                    Me.cbTarea1_2.EditValue = strColumnaCampo
                    Me.cbTecla1_2.EditValue = strTecla
                Case 2
                    Me.cbTarea2_2.EditValue = strColumnaCampo
                    Me.cbTecla2_2.EditValue = strTecla
                Case 3
                    Me.cbTarea3_2.EditValue = strColumnaCampo
                    Me.cbTecla3_2.EditValue = strTecla
                Case 4
                    Me.cbTarea4_2.EditValue = strColumnaCampo
                    Me.cbTecla4_2.EditValue = strTecla
                Case 5
                    Me.cbTarea5_2.EditValue = strColumnaCampo
                    Me.cbTecla5_2.EditValue = strTecla
                Case 6
                    Me.cbTarea6_2.EditValue = strColumnaCampo
                    Me.cbTecla6_2.EditValue = strTecla
                Case 7
                    Me.cbTarea7_2.EditValue = strColumnaCampo
                    Me.cbTecla7_2.EditValue = strTecla
                Case 8
                    Me.cbTarea8_2.EditValue = strColumnaCampo
                    Me.cbTecla8_2.EditValue = strTecla
            End Select
        Next

        'Ctrl F1 F2 Y F3
        strSQL = "SELECT * "
        ' Third copy of the ranked union, this time for Ctrl combinations.
        strSQL = strSQL & "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
        strSQL = strSQL & " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
        strSQL = strSQL & " UNION"
        strSQL = strSQL & " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
        strSQL = strSQL & "FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS T INNER JOIN ( "
        strSQL = strSQL & vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
        strSQL = strSQL & vbTab & vbTab & "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
        strSQL = strSQL & "        VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
        strSQL = strSQL & "        UNION"
        strSQL = strSQL & "        SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
        strSQL = strSQL & "        FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
        strSQL = strSQL & vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
        strSQL = strSQL & vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
        strSQL = strSQL & vbTab & vbTab & "GROUP BY B.IdMenu "
        strSQL = strSQL & vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
        ' 'Ctrl%' also matches any combined key whose text begins with Ctrl, so such a key lands
        ' in this group and not in Shift or Alt.
        strSQL = strSQL & "WHERE Posicion IS NOT NULL AND Tecla LIKE 'Ctrl%' AND VisibleEnBarraAcciones=1 ORDER BY Posicion"

        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)

        dt = ExecuteSQL2DT(strSQL, False, True)
        For i = 0 To dt.Rows.Count - 1
            strTecla = dt.Rows(i)("Tecla")
            strColumnaCampo = dt.Rows(i)("Accion")
            ' Ctrl keys fill the _3 controls, with the same position rule as the earlier groups.
            Select Case dt.Rows(i)("Posicion")
                Case 1
                    Me.cbTarea1_3.EditValue = strColumnaCampo
                    Me.cbTecla1_3.EditValue = strTecla
                Case 2
                    Me.cbTarea2_3.EditValue = strColumnaCampo
                    Me.cbTecla2_3.EditValue = strTecla
                Case 3
                    Me.cbTarea3_3.EditValue = strColumnaCampo
                    Me.cbTecla3_3.EditValue = strTecla
                Case 4
                    Me.cbTarea4_3.EditValue = strColumnaCampo
                    Me.cbTecla4_3.EditValue = strTecla
                Case 5
                    Me.cbTarea5_3.EditValue = strColumnaCampo
                    Me.cbTecla5_3.EditValue = strTecla
                Case 6
                    Me.cbTarea6_3.EditValue = strColumnaCampo
                    Me.cbTecla6_3.EditValue = strTecla
                Case 7
                    Me.cbTarea7_3.EditValue = strColumnaCampo
                    Me.cbTecla7_3.EditValue = strTecla
                Case 8
                    Me.cbTarea8_3.EditValue = strColumnaCampo
                    Me.cbTecla8_3.EditValue = strTecla
            End Select
        Next

        'Alt F1 F2 y F3
        strSQL = "SELECT * "
        ' Fourth and last copy of the ranked union, for Alt combinations. With it the method has
        ' made four database reads, one for each group.
        strSQL = strSQL & "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
        strSQL = strSQL & " VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
        strSQL = strSQL & " UNION"
        strSQL = strSQL & " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
        strSQL = strSQL & "FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS T INNER JOIN ( "
        strSQL = strSQL & vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu "
        strSQL = strSQL & vbTab & vbTab & "FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, "
        strSQL = strSQL & "        VisibleEnBarraAcciones, FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareas"
        strSQL = strSQL & "        UNION"
        strSQL = strSQL & "        SELECT NumeroDeTienda, NumeroDeCaja, IdMenu, Accion, Tecla, Posicion, DeSector, Color, Imagen, VisibleEnMenu, VisibleEnBarraAcciones, "
        strSQL = strSQL & "        FechaUltimaModificacion, lUnico, Fuente, Literal FROM TPVTareasAlternativos) AS B "
        strSQL = strSQL & vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
        strSQL = strSQL & vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
        strSQL = strSQL & vbTab & vbTab & "GROUP BY B.IdMenu "
        strSQL = strSQL & vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "
        ' 'Alt%' selects keys whose text begins with Alt. Together the four prefixes decide which
        ' of the four control rows a key can appear in.
        strSQL = strSQL & "WHERE Posicion IS NOT NULL AND Tecla LIKE 'Alt%' AND VisibleEnBarraAcciones=1 ORDER BY Posicion"

        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)

        dt = ExecuteSQL2DT(strSQL, False, True)
        For i = 0 To dt.Rows.Count - 1
            strTecla = dt.Rows(i)("Tecla")
            strColumnaCampo = dt.Rows(i)("Accion")
            ' Alt keys fill the _4 controls, which completes the grid of four groups by eight
            ' positions.
            Select Case dt.Rows(i)("Posicion")
                Case 1
                    Me.cbTarea1_4.EditValue = strColumnaCampo
                    Me.cbTecla1_4.EditValue = strTecla
                Case 2
                    Me.cbTarea2_4.EditValue = strColumnaCampo
                    Me.cbTecla2_4.EditValue = strTecla
                Case 3
                    Me.cbTarea3_4.EditValue = strColumnaCampo
                    Me.cbTecla3_4.EditValue = strTecla
                Case 4
                    Me.cbTarea4_4.EditValue = strColumnaCampo
                    Me.cbTecla4_4.EditValue = strTecla
                Case 5
                    Me.cbTarea5_4.EditValue = strColumnaCampo
                    Me.cbTecla5_4.EditValue = strTecla
                Case 6
                    Me.cbTarea6_4.EditValue = strColumnaCampo
                    Me.cbTecla6_4.EditValue = strTecla
                Case 7
                    Me.cbTarea7_4.EditValue = strColumnaCampo
                    Me.cbTecla7_4.EditValue = strTecla
                Case 8
                    Me.cbTarea8_4.EditValue = strColumnaCampo
                    Me.cbTecla8_4.EditValue = strTecla
            End Select
        Next


    End Sub

End Class
