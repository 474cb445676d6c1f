' Configures the keys that trigger the form's tasks. CargarCombosTeclas fills eight rows of combos
' across four columns: plain function keys in the _1 column, and Shift, Ctrl and Alt combinations
' in the _2, _3 and _4 columns. ProcesaTecla reacts only to the navigation exit key, which cancels
' the dialog. ObtenerTeclaRapida and ObtenerTeclaRapidaShiftCtrlAlt each run the same query for
' task keys in effect at the current shop and till. Each then walks a fixed candidate list in
' order and returns the first key that no visible, positioned task already uses.
Partial Public Class frmConfTareas
  Inherits DevExpress.XtraEditors.XtraForm

  Private Sub CargarCombosTeclas()
    Dim i As Integer

    ' F13 appears only here, so it can be chosen as a plain key but is never offered with a
    ' modifier or proposed by ObtenerTeclaRapida.
    Dim lTeclas() As String = New String() {"F1", "F2", "F3", "F4", "F5", "F6", "F7", _
                                            "F8", "F9", "F10", "F11", "F12", "F13"}
    ' Letters are offered only with a modifier. List order is the order the entries appear in the
    ' _2, _3 and _4 dropdowns.
    Dim lTeclasCompuestas() As String = New String() {"F1", "F2", "F3", "F4", "F5", "F6", "F7", _
                                            "F8", "F9", "F10", "F11", "F12", "A", "B", "C", "D", "E", _
                                            "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", _
                                            "Q", "E", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}


    ' Every combo is cleared first, so calling this method again rebuilds the lists instead of
    ' appending a second copy of each entry.
    cbTecla1_1.Properties.Items.Clear()
    cbTecla2_1.Properties.Items.Clear()
    cbTecla3_1.Properties.Items.Clear()
    cbTecla4_1.Properties.Items.Clear()
    cbTecla5_1.Properties.Items.Clear()
    cbTecla6_1.Properties.Items.Clear()
    cbTecla7_1.Properties.Items.Clear()
    cbTecla8_1.Properties.Items.Clear()

    cbTecla1_2.Properties.Items.Clear()
    cbTecla2_2.Properties.Items.Clear()
    cbTecla3_2.Properties.Items.Clear()
    cbTecla4_2.Properties.Items.Clear()
    cbTecla5_2.Properties.Items.Clear()
    cbTecla6_2.Properties.Items.Clear()
    cbTecla7_2.Properties.Items.Clear()
    cbTecla8_2.Properties.Items.Clear()

    cbTecla1_3.Properties.Items.Clear()
    cbTecla2_3.Properties.Items.Clear()
    cbTecla3_3.Properties.Items.Clear()
    cbTecla4_3.Properties.Items.Clear()
    cbTecla5_3.Properties.Items.Clear()
    cbTecla6_3.Properties.Items.Clear()
    cbTecla7_3.Properties.Items.Clear()
    cbTecla8_3.Properties.Items.Clear()

    cbTecla1_4.Properties.Items.Clear()
    cbTecla2_4.Properties.Items.Clear()
    cbTecla3_4.Properties.Items.Clear()
    cbTecla4_4.Properties.Items.Clear()
    cbTecla5_4.Properties.Items.Clear()
    cbTecla6_4.Properties.Items.Clear()
    cbTecla7_4.Properties.Items.Clear()
    cbTecla8_4.Properties.Items.Clear()

    ' Each item's description and value are the same string, so the value a combo holds is the
    ' literal key text, such as "F5".
    For i = 0 To lTeclas.Length - 1
      cbTecla1_1.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(lTeclas(i), CObj(lTeclas(i))))
      cbTecla2_1.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(lTeclas(i), CObj(lTeclas(i))))
      cbTecla3_1.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(lTeclas(i), CObj(lTeclas(i))))
      cbTecla4_1.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(lTeclas(i), CObj(lTeclas(i))))
      cbTecla5_1.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(lTeclas(i), CObj(lTeclas(i))))
      cbTecla6_1.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(lTeclas(i), CObj(lTeclas(i))))
      cbTecla7_1.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(lTeclas(i), CObj(lTeclas(i))))
      cbTecla8_1.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(lTeclas(i), CObj(lTeclas(i))))
    Next

    ' One pass fills all three modifier columns from the same list. Each value is built as prefix,
    ' "+", key, such as "Ctrl+B", which is the same shape ObtenerTeclaRapidaShiftCtrlAlt builds
    ' from sBarra.
    For i = 0 To lTeclasCompuestas.Length - 1
        cbTecla1_2.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Shift+" & lTeclasCompuestas(i), CObj("Shift+" & lTeclasCompuestas(i))))
        cbTecla2_2.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Shift+" & lTeclasCompuestas(i), CObj("Shift+" & lTeclasCompuestas(i))))
        cbTecla3_2.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Shift+" & lTeclasCompuestas(i), CObj("Shift+" & lTeclasCompuestas(i))))
        cbTecla4_2.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Shift+" & lTeclasCompuestas(i), CObj("Shift+" & lTeclasCompuestas(i))))
        cbTecla5_2.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Shift+" & lTeclasCompuestas(i), CObj("Shift+" & lTeclasCompuestas(i))))
        cbTecla6_2.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Shift+" & lTeclasCompuestas(i), CObj("Shift+" & lTeclasCompuestas(i))))
        cbTecla7_2.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Shift+" & lTeclasCompuestas(i), CObj("Shift+" & lTeclasCompuestas(i))))
        cbTecla8_2.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Shift+" & lTeclasCompuestas(i), CObj("Shift+" & lTeclasCompuestas(i))))

        cbTecla1_3.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Ctrl+" & lTeclasCompuestas(i), CObj("Ctrl+" & lTeclasCompuestas(i))))
        cbTecla2_3.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Ctrl+" & lTeclasCompuestas(i), CObj("Ctrl+" & lTeclasCompuestas(i))))
        cbTecla3_3.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Ctrl+" & lTeclasCompuestas(i), CObj("Ctrl+" & lTeclasCompuestas(i))))
        cbTecla4_3.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Ctrl+" & lTeclasCompuestas(i), CObj("Ctrl+" & lTeclasCompuestas(i))))
        cbTecla5_3.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Ctrl+" & lTeclasCompuestas(i), CObj("Ctrl+" & lTeclasCompuestas(i))))
        cbTecla6_3.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Ctrl+" & lTeclasCompuestas(i), CObj("Ctrl+" & lTeclasCompuestas(i))))
        cbTecla7_3.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Ctrl+" & lTeclasCompuestas(i), CObj("Ctrl+" & lTeclasCompuestas(i))))
        cbTecla8_3.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Ctrl+" & lTeclasCompuestas(i), CObj("Ctrl+" & lTeclasCompuestas(i))))

        cbTecla1_4.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Alt+" & lTeclasCompuestas(i), CObj("Alt+" & lTeclasCompuestas(i))))
        cbTecla2_4.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Alt+" & lTeclasCompuestas(i), CObj("Alt+" & lTeclasCompuestas(i))))
        cbTecla3_4.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Alt+" & lTeclasCompuestas(i), CObj("Alt+" & lTeclasCompuestas(i))))
        cbTecla4_4.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Alt+" & lTeclasCompuestas(i), CObj("Alt+" & lTeclasCompuestas(i))))
        cbTecla5_4.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Alt+" & lTeclasCompuestas(i), CObj("Alt+" & lTeclasCompuestas(i))))
        cbTecla6_4.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Alt+" & lTeclasCompuestas(i), CObj("Alt+" & lTeclasCompuestas(i))))
        cbTecla7_4.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Alt+" & lTeclasCompuestas(i), CObj("Alt+" & lTeclasCompuestas(i))))
        cbTecla8_4.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem("Alt+" & lTeclasCompuestas(i), CObj("Alt+" & lTeclasCompuestas(i))))
    Next

  End Sub

  ''' <summary>
  ''' Returns True only when the key was handled here. For any other key it returns False and
  ''' changes nothing.
  ''' </summary>
  Private Function ProcesaTecla(sender As Object, Key As Keys) As Boolean
    Dim bResultado As Boolean = True

    Select Case Key

      ' Setting DialogResult on a form shown modally closes it, so the exit key dismisses the form
      ' as a cancel.
      Case Parametros.Navegacion.keySalir
        DialogResult = System.Windows.Forms.DialogResult.Cancel
      Case Else
        bResultado = False
    End Select

    Return bResultado
  End Function

  ''' <summary>
  ''' sBarra is the modifier prefix, such as "Shift", "Ctrl" or "Alt". The result is the first
  ''' prefix+key combination not taken by a visible, positioned task, or an empty string when every
  ''' candidate is taken.
  ''' </summary>
  Private Function ObtenerTeclaRapidaShiftCtrlAlt(sBarra As String)
    Dim bLibre As Boolean
    Dim sSQL As String
    Dim oDT As DataTable
    Dim i As Integer
    Dim x As Integer
    ' Candidates are tried in this order: function keys F1 to F12 first, then letters.
    Dim lTeclasCompuestas() As String = New String() {"F1", "F2", "F3", "F4", "F5", "F6", "F7", _
                                            "F8", "F9", "F10", "F11", "F12", "A", "B", "C", "D", "E", _
                                            "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", _
                                            "Q", "E", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
    Dim sTecla As String


    ' This empty string is returned when the loop below finds no free candidate.
    sTecla = ""

    ' T pools every task row, with base tasks reported as shop 0 and till 0 so they can be
    ' compared with the per-shop, per-till alternatives.
    sSQL = "SELECT Tecla FROM "
    sSQL &= " (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Tecla,Posicion,VisibleEnBarraAcciones FROM TPVTareas "
    sSQL &= " UNION SELECT NumeroDeTienda, NumeroDeCaja, IdMenu,  Tecla,Posicion,VisibleEnBarraAcciones FROM TPVTareasAlternativos) AS T "

    ' The join keeps, from T, only the row whose shop, till and menu match the resolved triple for
    ' that menu. Overridden rows therefore do not count as occupying a key.
    sSQL &= " INNER JOIN"
    ' Each menu keeps only its most specific row. Base tasks count as shop 0 and till 0, and rows
    ' for another shop or till are filtered out, so MAX picks the current shop or till over 0.
    ' The till is maximised among the rows of the chosen shop, so the pair is always a real
    ' row.
    sSQL &= " ( " & vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu" &
                " FROM" &
                " (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu,  Tecla,Posicion,VisibleEnBarraAcciones FROM TPVTareas" &
                " UNION" &
                " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu,  Tecla,Posicion,VisibleEnBarraAcciones FROM TPVTareasAlternativos) AS B " &
                " WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND (B.NumeroDeCaja ={1} OR B.NumeroDeCaja = 0) " & vbTab & vbTab &
                " GROUP BY B.IdMenu " & vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "

    ' Only tasks with a position that are visible in the actions bar count as occupied. The LIKE
    ' prefix narrows the rows to keys starting with sBarra, and doubled quotes keep the text
    ' inside the string literal.
    sSQL &= " WHERE Posicion IS NOT NULL AND Tecla like '" & Replace(sBarra, "'", "''") & "%' " & " AND VisibleEnBarraAcciones=1 "

    ' String.Format fills {0} with the current shop and {1} with the current till, in every place
    ' they appear.
    sSQL = String.Format(sSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)

    Debug.Print(sSQL)

    oDT = VGSQL.ExecuteSQL2DT(sSQL, False, True)

    For i = 0 To lTeclasCompuestas.Length - 1

      ' bLibre is reset for each candidate. It becomes True as soon as a returned row already
      ' holds that combination, so a candidate is chosen only when it stays False.
      bLibre = False

      For x = 0 To oDT.Rows.Count - 1
        ' Worked example: sBarra "Ctrl" with rows "Ctrl+F1" and "Ctrl+F2". The first two
        ' candidates match rows, and "Ctrl+F3" matches none, so "Ctrl+F3" is returned.
        If oDT.Rows(x).Item("Tecla") = sBarra & "+" & lTeclasCompuestas(i) Then
          bLibre = True
          Exit For
        End If
      Next

      If Not bLibre Then
        sTecla = sBarra & "+" & lTeclasCompuestas(i)
        ' Leaving the loop here keeps the earliest free candidate rather than the last one.
        Exit For
      End If

    Next

    Return sTecla

  End Function
  ''' <summary>
  ''' Returns the first of F1 to F12 not used as a plain key by a visible, positioned task, or an
  ''' empty string when all twelve are taken.
  ''' </summary>
  Private Function ObtenerTeclaRapida()
    Dim bLibre As Boolean
    Dim sSQL As String
    Dim oDT As DataTable
    Dim i As Integer
    Dim x As Integer
    Dim lTeclasCompuestas() As String = New String() {"F1", "F2", "F3", "F4", "F5", "F6", "F7", _
                                            "F8", "F9", "F10", "F11", "F12"}

    Dim sTecla As String


    sTecla = ""

    sSQL = "SELECT Tecla FROM "
    sSQL &= " (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu, Tecla,Posicion,VisibleEnBarraAcciones FROM TPVTareas "
    sSQL &= " UNION SELECT NumeroDeTienda, NumeroDeCaja, IdMenu,  Tecla,Posicion,VisibleEnBarraAcciones FROM TPVTareasAlternativos) AS T "

    sSQL &= " INNER JOIN"
    ' The per-menu resolution of shop and till is the same as in ObtenerTeclaRapidaShiftCtrlAlt,
    ' so both functions judge occupancy against the same effective rows.
    sSQL &= " ( " & vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, COALESCE(MAX(CASE WHEN B.NumeroDeTienda = {0} THEN B.NumeroDeCaja END), MAX(B.NumeroDeCaja)) AS Caja, IdMenu AS Menu" &
                " FROM" &
                " (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, IdMenu,  Tecla,Posicion,VisibleEnBarraAcciones FROM TPVTareas" &
                " UNION" &
                " SELECT NumeroDeTienda, NumeroDeCaja, IdMenu,  Tecla,Posicion,VisibleEnBarraAcciones FROM TPVTareasAlternativos) AS B " &
                " WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND (B.NumeroDeCaja ={1} OR B.NumeroDeCaja = 0) " & vbTab & vbTab &
                " GROUP BY B.IdMenu " & vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND A.Menu = T.IdMenu "

    ' 'F%' also matches other keys starting with F, but the exact comparison below ignores any
    ' value that is not one of the candidates.
    sSQL &= " WHERE Posicion IS NOT NULL AND Tecla like 'F%' " & " AND VisibleEnBarraAcciones=1 "

    sSQL = String.Format(sSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)

    Debug.Print(sSQL)

    oDT = VGSQL.ExecuteSQL2DT(sSQL, False, True)

    For i = 0 To lTeclasCompuestas.Length - 1

      bLibre = False

      For x = 0 To oDT.Rows.Count - 1
        ' Worked example: rows "F1", "F3" and "F10". F1 is matched, F2 finds no row, so the
        ' function returns "F2".
        If oDT.Rows(x).Item("Tecla") = lTeclasCompuestas(i) Then
          bLibre = True
          Exit For
        End If
      Next

      If Not bLibre Then
        sTecla = lTeclasCompuestas(i)
        Exit For
      End If

    Next

    ' The caller receives an empty string when every function key from F1 to F12 is already
    ' assigned.
    Return sTecla

  End Function

End Class
