' Handles the Ctrl and Alt rows of task slots on the task setup form. Each row has eight task
' combos (cbTareaN_3 for Ctrl, cbTareaN_4 for Alt) paired by Tag with eight key combos
' (cbTeclaN_3, cbTeclaN_4). Choosing a task first frees the slot in the database and then saves
' the new task's position, visibility and key. The table and filter for freeing the slot depend on
' OrigenTareas(). Choosing a key saves only the key for the task in the same slot. Every combo
' handler returns at once while blnCargando is True.
Imports DevExpress.XtraBars
Imports CynoRex.TPV.Net.Parametros
Imports System.Drawing.Printing
Imports System.Xml.Serialization
Imports CynoRex.Win.Helpers

Partial Public Class frmConfTareas
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Shared by all eight Ctrl task combos; objCB.Tag ("1" to "8") is both the Posicion written to
    ''' the database and the selector for the paired cbTeclaN_3 combo.
    ''' </summary>
    Private Sub cbTarea1_3_SelectedIndexChanged(ByVal sender As Object, _
      ByVal e As System.EventArgs) Handles cbTarea1_3.SelectedIndexChanged, _
      cbTarea2_3.SelectedIndexChanged, cbTarea3_3.SelectedIndexChanged, _
      cbTarea4_3.SelectedIndexChanged, cbTarea5_3.SelectedIndexChanged, _
      cbTarea6_3.SelectedIndexChanged, cbTarea7_3.SelectedIndexChanged, _
      cbTarea8_3.SelectedIndexChanged

        ' While blnCargando is True, combo changes are not written back to the database.
        If blnCargando Then Exit Sub
        ' The cast throws if a handler is wired to a control that is not an ImageComboBoxEdit.
        Dim objCB As DevExpress.XtraEditors.ImageComboBoxEdit = CType(sender, DevExpress.XtraEditors.ImageComboBoxEdit)

        Dim strSQL As String

        'Si hemos seleccionado una opción, hay que comprobar si estaba en tareas alternativas
        'para borrarla, porque no puede haber dos teclas asignadas a una misma acción
        Select Case OrigenTareas()
            ' "C" limits the clearing to rows of TpvTareasAlternativos for both the current store
            ' and the current till. For example, with Tag "3" the filter is Posicion=3 plus those
            ' two numbers plus Tecla like 'Ctrl%'.
            Case "C"
                strSQL = "UPDATE TpvTareasAlternativos SET "
                ' When blnSQLCompac is True, the update also stamps FechaUltimaModificacion with
                ' the server time. The trailing comma keeps the SET list valid before Posicion.
                If blnSQLCompac Then strSQL += " FechaUltimaModificacion=GetDate(), "
                strSQL += " " _
                    & " Posicion=null," _
                    & "VisibleEnBarraAcciones=0 " _
                    & "WHERE Posicion=" & objCB.Tag & " AND NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND Tecla like 'Ctrl%'"

            ' "T" filters TpvTareasAlternativos by store only, so every till of that store loses
            ' the task at this Ctrl position.
            Case "T"
                strSQL = "UPDATE TpvTareasAlternativos SET "
                If blnSQLCompac Then strSQL += " FechaUltimaModificacion=GetDate(), "
                strSQL += " Posicion=null," _
                    & "VisibleEnBarraAcciones=0 " _
                    & "WHERE Posicion=" & objCB.Tag & " AND NumeroDeTienda=" & intNumeroDeTienda & " AND Tecla like 'Ctrl%'"

            ' "G" clears TpvTareas itself, with no store or till filter.
            Case "G"
                strSQL = "UPDATE TpvTareas SET "
                If blnSQLCompac Then strSQL += " FechaUltimaModificacion=GetDate(), "
                strSQL += " Posicion=null," _
                    & "VisibleEnBarraAcciones=0 " _
                    & "WHERE Posicion=" & objCB.Tag & " AND Tecla like 'Ctrl%'"
        End Select
        ' The clearing must run before the new task is saved. If it ran afterwards, the WHERE
        ' (same Posicion, key starting with Ctrl) would also match the row just written and undo
        ' it.
        VGSQL.ExecuteSQL(strSQL, False, True)

        ' An empty selection only frees the slot: the position is cleared above and no task is
        ' saved in its place.
        If objCB.EditValue <> "" Then
            ' Position and visibility are saved with False as the last argument. Only the final
            ' Tecla save in each branch passes True.
            TPVTareasGuarda(objCB.EditValue, "Posicion", objCB.Tag, False)
            TPVTareasGuarda(objCB.EditValue, "VisibleEnBarraAcciones", True, False)

            'y ponemos la tecla rápida
            Select Case objCB.Tag
                Case "1"
                    ' If the slot has no key yet, one is obtained for the "Ctrl" modifier. The
                    ' combo's Text, not its EditValue, is what gets stored as Tecla. Assigning
                    ' EditValue here can also raise cbTecla1_3's own handler, which saves Tecla
                    ' too.
                    If cbTecla1_3.EditValue = "" Then cbTecla1_3.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Ctrl")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla1_3.Text, True)
                Case "2"
                    If cbTecla2_3.EditValue = "" Then cbTecla2_3.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Ctrl")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla2_3.Text, True)
                Case "3"
                    If cbTecla3_3.EditValue = "" Then cbTecla3_3.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Ctrl")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla3_3.Text, True)
                Case "4"
                    If cbTecla4_3.EditValue = "" Then cbTecla4_3.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Ctrl")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla4_3.Text, True)
                Case "5"
                    If cbTecla5_3.EditValue = "" Then cbTecla5_3.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Ctrl")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla5_3.Text, True)
                Case "6"
                    If cbTecla6_3.EditValue = "" Then cbTecla6_3.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Ctrl")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla6_3.Text, True)
                Case "7"
                    If cbTecla7_3.EditValue = "" Then cbTecla7_3.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Ctrl")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla7_3.Text, True)
                Case "8"
                    If cbTecla8_3.EditValue = "" Then cbTecla8_3.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Ctrl")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla8_3.Text, True)
            End Select
        End If

        ' Runs after every task change, including the one that only clears a slot.
        BloquearTareas()

    End Sub

    ''' <summary>
    ''' Saves the chosen key for the task shown in the task combo of the same slot. The key's Text
    ''' is written even if that task combo is empty, since no check is made here.
    ''' </summary>
    Private Sub cbTecla1_3_SelectedIndexChanged(ByVal sender As System.Object, _
      ByVal e As System.EventArgs) Handles cbTecla1_3.SelectedIndexChanged, _
      cbTecla2_3.SelectedIndexChanged, cbTecla3_3.SelectedIndexChanged, _
      cbTecla4_3.SelectedIndexChanged, cbTecla5_3.SelectedIndexChanged, _
      cbTecla6_3.SelectedIndexChanged, cbTecla7_3.SelectedIndexChanged, _
      cbTecla8_3.SelectedIndexChanged

        If blnCargando Then Exit Sub
        Dim objCB As DevExpress.XtraEditors.ImageComboBoxEdit = CType(sender, DevExpress.XtraEditors.ImageComboBoxEdit)

        ' A Tag outside "1" to "8" matches no case, so nothing is saved.
        Select Case objCB.Tag
            Case "1"
                TPVTareasGuarda(cbTarea1_3.EditValue, "Tecla", objCB.Text, True)
            Case "2"
                TPVTareasGuarda(cbTarea2_3.EditValue, "Tecla", objCB.Text, True)
            Case "3"
                TPVTareasGuarda(cbTarea3_3.EditValue, "Tecla", objCB.Text, True)
            Case "4"
                TPVTareasGuarda(cbTarea4_3.EditValue, "Tecla", objCB.Text, True)
            Case "5"
                TPVTareasGuarda(cbTarea5_3.EditValue, "Tecla", objCB.Text, True)
            Case "6"
                TPVTareasGuarda(cbTarea6_3.EditValue, "Tecla", objCB.Text, True)
            Case "7"
                TPVTareasGuarda(cbTarea7_3.EditValue, "Tecla", objCB.Text, True)
            Case "8"
                TPVTareasGuarda(cbTarea8_3.EditValue, "Tecla", objCB.Text, True)
        End Select

    End Sub


    ''' <summary>
    ''' Same flow as the Ctrl handler, applied to the Alt row. The filters and key generation use
    ''' 'Alt%' and "Alt", so the Ctrl and Alt rows can share a Posicion number without clearing each
    ''' other.
    ''' </summary>
    Private Sub cbTarea1_4_SelectedIndexChanged(ByVal sender As Object, _
          ByVal e As System.EventArgs) Handles cbTarea1_4.SelectedIndexChanged, _
          cbTarea2_4.SelectedIndexChanged, cbTarea3_4.SelectedIndexChanged, _
          cbTarea4_4.SelectedIndexChanged, cbTarea5_4.SelectedIndexChanged, _
          cbTarea6_4.SelectedIndexChanged, cbTarea7_4.SelectedIndexChanged, _
          cbTarea8_4.SelectedIndexChanged

        If blnCargando Then Exit Sub
        Dim objCB As DevExpress.XtraEditors.ImageComboBoxEdit = CType(sender, DevExpress.XtraEditors.ImageComboBoxEdit)

        Dim strSQL As String

        'Si hemos seleccionado una opción, hay que comprobar si estaba en tareas alternativas
        'para borrarla, porque no puede haber dos teclas asignadas a una misma acción
        Select Case OrigenTareas()
            ' Same store-and-till scope as the Ctrl case, but only rows whose Tecla starts with
            ' Alt are freed.
            Case "C"
                strSQL = "UPDATE TpvTareasAlternativos SET "
                If blnSQLCompac Then strSQL += " FechaUltimaModificacion=GetDate(), "
                strSQL += " Posicion=null," _
                    & "VisibleEnBarraAcciones=0 " _
                    & "WHERE Posicion=" & objCB.Tag & " AND NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND Tecla like 'Alt%'"

            Case "T"
                strSQL = "UPDATE TpvTareasAlternativos SET "
                If blnSQLCompac Then strSQL += " FechaUltimaModificacion=GetDate(), "
                strSQL += " Posicion=null," _
                    & "VisibleEnBarraAcciones=0 " _
                    & "WHERE Posicion=" & objCB.Tag & " AND NumeroDeTienda=" & intNumeroDeTienda & " AND Tecla like 'Alt%'"

            Case "G"
                strSQL = "UPDATE TpvTareas SET "
                If blnSQLCompac Then strSQL += " FechaUltimaModificacion=GetDate(), "
                strSQL += " Posicion=null," _
                    & "VisibleEnBarraAcciones=0 " _
                    & "WHERE Posicion=" & objCB.Tag & " AND Tecla like 'Alt%'"
        End Select
        ' As in the Ctrl handler, the clearing has to come before the saves below so that the
        ' newly saved task is not caught by the Alt filter.
        VGSQL.ExecuteSQL(strSQL, False, True)

        ' Empty selection only frees the Alt slot; no task, position or key is saved.
        If objCB.EditValue <> "" Then
            TPVTareasGuarda(objCB.EditValue, "Posicion", objCB.Tag, False)
            TPVTareasGuarda(objCB.EditValue, "VisibleEnBarraAcciones", True, False)

            'y ponemos la tecla rápida
            Select Case objCB.Tag
                Case "1"
                    ' An empty key combo gets an Alt shortcut from ObtenerTeclaRapidaShiftCtrlAlt
                    ' before Tecla is saved from its Text.
                    If cbTecla1_4.EditValue = "" Then cbTecla1_4.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Alt")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla1_4.Text, True)
                Case "2"
                    If cbTecla2_4.EditValue = "" Then cbTecla2_4.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Alt")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla2_4.Text, True)
                Case "3"
                    If cbTecla3_4.EditValue = "" Then cbTecla3_4.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Alt")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla3_4.Text, True)
                Case "4"
                    If cbTecla4_4.EditValue = "" Then cbTecla4_4.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Alt")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla4_4.Text, True)
                Case "5"
                    If cbTecla5_4.EditValue = "" Then cbTecla5_4.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Alt")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla5_4.Text, True)
                Case "6"
                    If cbTecla6_4.EditValue = "" Then cbTecla6_4.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Alt")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla6_4.Text, True)
                Case "7"
                    If cbTecla7_4.EditValue = "" Then cbTecla7_4.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Alt")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla7_4.Text, True)
                Case "8"
                    If cbTecla8_4.EditValue = "" Then cbTecla8_4.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Alt")
                    TPVTareasGuarda(objCB.EditValue, "Tecla", cbTecla8_4.Text, True)
            End Select
        End If

        BloquearTareas()

    End Sub

    ''' <summary>
    ''' Alt counterpart of the Ctrl key handler: it writes only Tecla, for the task in cbTareaN_4
    ''' with the same Tag.
    ''' </summary>
    Private Sub cbTecla1_4_SelectedIndexChanged(ByVal sender As System.Object, _
          ByVal e As System.EventArgs) Handles cbTecla1_4.SelectedIndexChanged, _
          cbTecla2_4.SelectedIndexChanged, cbTecla3_4.SelectedIndexChanged, _
          cbTecla4_4.SelectedIndexChanged, cbTecla5_4.SelectedIndexChanged, _
          cbTecla6_4.SelectedIndexChanged, cbTecla7_4.SelectedIndexChanged, _
          cbTecla8_4.SelectedIndexChanged

        If blnCargando Then Exit Sub
        Dim objCB As DevExpress.XtraEditors.ImageComboBoxEdit = CType(sender, DevExpress.XtraEditors.ImageComboBoxEdit)

        Select Case objCB.Tag
            Case "1"
                TPVTareasGuarda(cbTarea1_4.EditValue, "Tecla", objCB.Text, True)
            Case "2"
                TPVTareasGuarda(cbTarea2_4.EditValue, "Tecla", objCB.Text, True)
            Case "3"
                TPVTareasGuarda(cbTarea3_4.EditValue, "Tecla", objCB.Text, True)
            Case "4"
                TPVTareasGuarda(cbTarea4_4.EditValue, "Tecla", objCB.Text, True)
            Case "5"
                TPVTareasGuarda(cbTarea5_4.EditValue, "Tecla", objCB.Text, True)
            Case "6"
                TPVTareasGuarda(cbTarea6_4.EditValue, "Tecla", objCB.Text, True)
            Case "7"
                TPVTareasGuarda(cbTarea7_4.EditValue, "Tecla", objCB.Text, True)
            Case "8"
                TPVTareasGuarda(cbTarea8_4.EditValue, "Tecla", objCB.Text, True)
        End Select

    End Sub

    ''' <summary>
    ''' Does not close the form itself.
    ''' </summary>
    Private Sub BtSalir_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles BtSalir.Click
        ' Passes the click to ProcesaTecla with Navegacion.keySalir, so whatever ProcesaTecla does
        ' for keySalir also runs for the button.
        ProcesaTecla(sender, Navegacion.keySalir)
    End Sub

End Class
