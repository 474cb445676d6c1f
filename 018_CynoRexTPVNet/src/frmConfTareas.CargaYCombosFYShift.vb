' Configures the keyboard task bar: on load it translates the captions, fills the task and key
' combos and shows the saved assignments, and then writes each later change straight to the tasks
' table. Task and key combos are laid out in panels of eight positions, and a task combo and a key
' combo in the same panel are linked through their Tag, "1" to "8". The blnCargando flag stays
' True while the combos are being filled so that the change handlers skip their database writes. A
' task change first clears that slot in the table chosen by OrigenTareas, then saves the new
' task's position, visibility and key, and calls BloquearTareas. Items listed in disabledItems are
' drawn grey and cannot be chosen.
Imports DevExpress.XtraEditors
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Drawing

Partial Public Class frmConfTareas
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Every key pressed on the form goes to ProcesaTecla, and its Boolean result becomes
    ''' e.Handled, so a True result marks the key as already processed.
    ''' </summary>
    Private Sub frmConfTareas_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub
#Region "Memorizar Tareas"
    Private Sub frmConfTareas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Raised before any combo is filled or given a value, because every SelectedIndexChanged
        ' handler below returns at once while it is True; without it, loading would run UPDATE
        ' statements and TPVTareasGuarda calls for each value being restored.
        blnCargando = True

        '-----------Dar valor a las traducciones
        With Me
            ' All captions come from CadenaTraducida under the "Diseño" section, and each key is
            ' reused for all four columns of labels.
            .Text = CadenaTraducida("Diseño", "BarraTareas", False)
            lbPos1.Text = CadenaTraducida("Diseño", "Posicion", False)
            lbPos2.Text = CadenaTraducida("Diseño", "Posicion", False)
            lbPos3.Text = CadenaTraducida("Diseño", "Posicion", False)
            lbPos4.Text = CadenaTraducida("Diseño", "Posicion", False)
            lbTarea1.Text = CadenaTraducida("Diseño", "Tarea", False)
            lbTarea2.Text = CadenaTraducida("Diseño", "Tarea", False)
            lbTarea3.Text = CadenaTraducida("Diseño", "Tarea", False)
            lbTarea4.Text = CadenaTraducida("Diseño", "Tarea", False)
            lbTecla1.Text = CadenaTraducida("Diseño", "Tecla", False)
            lbTecla2.Text = CadenaTraducida("Diseño", "Tecla", False)
            lbTecla3.Text = CadenaTraducida("Diseño", "Tecla", False)
            lbTecla4.Text = CadenaTraducida("Diseño", "Tecla", False)
            .BtSalir.Text = CynoRex.TPV.Net.Parametros.Navegacion.strSalir

            ' The exit button gets its image only when the action-bar image setting is on;
            ' otherwise it keeps just the translated text.
            If CynoRex.TPV.Net.Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
                .BtSalir.ImageButton = resImagenes.GetResource("General.Salir.png")
            End If

        End With

        ' Panel captions use one translated word plus the panel number, so with a translation of
        ' "Panel" the four read "Panel 1" to "Panel 4". The _1 task combos save keys matching 'F%'
        ' and the _2 combos keys matching 'Shift%'.
        BarraF.Text = CadenaTraducida("Diseño", "Panel", False) & " 1"
        BarraShift.Text = CadenaTraducida("Diseño", "Panel", False) & " 2"
        BarraCtrl.Text = CadenaTraducida("Diseño", "Panel", False) & " 3"
        BarraAlt.Text = CadenaTraducida("Diseño", "Panel", False) & " 4"

        ' The order matters: the combos get their item lists before CargarDatos gives them values,
        ' and BloquearTareas runs last, after the values are in place, just as it runs after each
        ' task change.
        CargarCombosTareas()
        CargarCombosTeclas()
        CargarDatos()
        BloquearTareas()
        ' Cleared only at the very end, so from here on every selection the user makes is saved
        ' immediately.
        blnCargando = False
    End Sub

#Region "Combos Tareas"
    ''' <summary>
    ''' One handler draws all 32 task combos: an item whose text is in disabledItems is painted
    ''' light grey, and every other item is set back to black so the two colours never mix.
    ''' </summary>
    Private Sub cbTarea1_1_DrawItem(sender As Object, e As DevExpress.XtraEditors.ListBoxDrawItemEventArgs) Handles cbTarea8_4.DrawItem, cbTarea7_4.DrawItem, cbTarea6_4.DrawItem, cbTarea5_4.DrawItem, cbTarea4_4.DrawItem, cbTarea3_4.DrawItem, cbTarea2_4.DrawItem, cbTarea1_4.DrawItem, cbTarea8_3.DrawItem, cbTarea7_3.DrawItem, cbTarea6_3.DrawItem, cbTarea5_3.DrawItem, cbTarea4_3.DrawItem, cbTarea3_3.DrawItem, cbTarea2_3.DrawItem, cbTarea1_3.DrawItem, cbTarea8_2.DrawItem, cbTarea7_2.DrawItem, cbTarea6_2.DrawItem, cbTarea5_2.DrawItem, cbTarea4_2.DrawItem, cbTarea3_2.DrawItem, cbTarea2_2.DrawItem, cbTarea1_2.DrawItem, cbTarea8_1.DrawItem, cbTarea7_1.DrawItem, cbTarea6_1.DrawItem, cbTarea5_1.DrawItem, cbTarea4_1.DrawItem, cbTarea3_1.DrawItem, cbTarea2_1.DrawItem, cbTarea1_1.DrawItem
        If disabledItems.Contains(e.Item.ToString()) = True Then
            e.Appearance.ForeColor = Color.LightGray
        Else
            e.Appearance.ForeColor = Color.Black
        End If
    End Sub
    ''' <summary>
    ''' Drawing in grey does not stop a selection, so the change is cancelled here when the new
    ''' value's text is in disabledItems. A Nothing value is let through, which allows a combo to be
    ''' emptied.
    ''' </summary>
    Private Sub cbTarea1_1_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles cbTarea8_4.EditValueChanging, cbTarea7_4.EditValueChanging, cbTarea6_4.EditValueChanging, cbTarea5_4.EditValueChanging, cbTarea4_4.EditValueChanging, cbTarea3_4.EditValueChanging, cbTarea2_4.EditValueChanging, cbTarea1_4.EditValueChanging, cbTarea8_3.EditValueChanging, cbTarea7_3.EditValueChanging, cbTarea6_3.EditValueChanging, cbTarea5_3.EditValueChanging, cbTarea4_3.EditValueChanging, cbTarea3_3.EditValueChanging, cbTarea2_3.EditValueChanging, cbTarea1_3.EditValueChanging, cbTarea8_2.EditValueChanging, cbTarea7_2.EditValueChanging, cbTarea6_2.EditValueChanging, cbTarea5_2.EditValueChanging, cbTarea4_2.EditValueChanging, cbTarea3_2.EditValueChanging, cbTarea2_2.EditValueChanging, cbTarea1_2.EditValueChanging, cbTarea8_1.EditValueChanging, cbTarea7_1.EditValueChanging, cbTarea6_1.EditValueChanging, cbTarea5_1.EditValueChanging, cbTarea4_1.EditValueChanging, cbTarea3_1.EditValueChanging, cbTarea2_1.EditValueChanging, cbTarea1_1.EditValueChanging
        If Not e.NewValue Is Nothing AndAlso disabledItems.Contains(e.NewValue.ToString()) = True Then
            e.Cancel = True
        End If
    End Sub


    ''' <summary>
    ''' Handles the eight task combos of the F-key panel. The slot's old task is released first,
    ''' then the new one is stored with its position, visibility and key.
    ''' </summary>
    Private Sub cbTarea1_1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTarea8_1.SelectedIndexChanged, cbTarea7_1.SelectedIndexChanged, cbTarea6_1.SelectedIndexChanged, cbTarea5_1.SelectedIndexChanged, cbTarea4_1.SelectedIndexChanged, cbTarea3_1.SelectedIndexChanged, cbTarea2_1.SelectedIndexChanged, cbTarea1_1.SelectedIndexChanged
        If blnCargando Then Exit Sub

        Dim cb As DevExpress.XtraEditors.ImageComboBoxEdit
        Dim strSQL As String

        ' The assignment relies on every control in the Handles list being an ImageComboBoxEdit;
        ' its Tag holds the position "1" to "8" that is used both in the SQL and in the Select
        ' Case.
        cb = sender 'convierte sender en el tipo de dato del control original

        ' The scope of the clearing UPDATE depends on OrigenTareas: "C" limits it to this store
        ' and till, "T" to this store, and "G" updates the shared TpvTareas table. For example,
        ' with Tag "3", origin "T" and store 5 it clears Posicion and VisibleEnBarraAcciones for
        ' every row with Posicion=3, NumeroDeTienda=5 and a Tecla starting with F. When
        ' blnSQLCompac is True, the modification date is also set in the same statement.
        Select Case OrigenTareas()
            Case "C"
                strSQL = "UPDATE TpvTareasAlternativos SET "
                If blnSQLCompac Then strSQL = strSQL & " FechaUltimaModificacion=GetDate(), "
                strSQL = strSQL & " Posicion=null,VisibleEnBarraAcciones=0 WHERE Posicion=" & cb.Tag & " AND NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND Tecla like 'F%'"
            Case "T"
                strSQL = "UPDATE TpvTareasAlternativos SET "
                If blnSQLCompac Then strSQL = strSQL & " FechaUltimaModificacion=GetDate(), "
                strSQL = strSQL & " Posicion=null,VisibleEnBarraAcciones=0 WHERE Posicion=" & cb.Tag & " AND NumeroDeTienda=" & intNumeroDeTienda & " AND Tecla like 'F%'"
            Case "G"
                strSQL = "UPDATE TpvTareas SET "
                If blnSQLCompac Then strSQL = strSQL & " FechaUltimaModificacion=GetDate(), "
                strSQL = strSQL & " Posicion=null,VisibleEnBarraAcciones=0 WHERE Posicion=" & cb.Tag & " AND Tecla like 'F%'"
        End Select

        ' The clearing runs before the new task is saved so that the position in this panel ends
        ' up held only by the chosen task; if the user picked the empty entry, nothing is saved
        ' afterwards and the slot simply stays empty.
        VGSQL.ExecuteSQL(strSQL, False, True)

        ' Three saves follow: the position from the Tag, visibility True, and the key shown in the
        ' key combo of the same position. If that key combo is still empty, it is first filled
        ' from ObtenerTeclaRapida, so a task placed in the bar always has a key saved with it.
        ' Only the key save passes True as the last argument.
        If cb.EditValue <> "" Then
            TPVTareasGuarda(cb.EditValue, "Posicion", cb.Tag, False)
            TPVTareasGuarda(cb.EditValue, "VisibleEnBarraAcciones", True, False)
            Select Case cb.Tag
                Case "1"
                    If cbTecla1_1.EditValue = "" Then cbTecla1_1.EditValue = ObtenerTeclaRapida()
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla1_1.Text, True)
                Case "2"
                    If cbTecla2_1.EditValue = "" Then cbTecla2_1.EditValue = ObtenerTeclaRapida()
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla2_1.Text, True)
                Case "3"
                    If cbTecla3_1.EditValue = "" Then cbTecla3_1.EditValue = ObtenerTeclaRapida()
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla3_1.Text, True)
                Case "4"
                    If cbTecla4_1.EditValue = "" Then cbTecla4_1.EditValue = ObtenerTeclaRapida()
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla4_1.Text, True)
                Case "5"
                    If cbTecla5_1.EditValue = "" Then cbTecla5_1.EditValue = ObtenerTeclaRapida()
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla5_1.Text, True)
                Case "6"
                    If cbTecla6_1.EditValue = "" Then cbTecla6_1.EditValue = ObtenerTeclaRapida()
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla6_1.Text, True)
                Case "7"
                    If cbTecla7_1.EditValue = "" Then cbTecla7_1.EditValue = ObtenerTeclaRapida()
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla7_1.Text, True)
                Case "8"
                    If cbTecla8_1.EditValue = "" Then cbTecla8_1.EditValue = ObtenerTeclaRapida()
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla8_1.Text, True)
            End Select
        End If

        ' Runs after every task change, just as at the end of loading.
        BloquearTareas()

    End Sub
    ''' <summary>
    ''' Same sequence as the F-key handler, but for the _2 task combos: the clearing UPDATE matches
    ''' keys starting with 'Shift', and an empty key combo is filled from
    ''' ObtenerTeclaRapidaShiftCtrlAlt("Shift"). The extra " " joined into the SQL only adds
    ''' whitespace.
    ''' </summary>
    Private Sub cbTarea1_2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTarea8_2.SelectedIndexChanged, cbTarea7_2.SelectedIndexChanged, cbTarea6_2.SelectedIndexChanged, cbTarea5_2.SelectedIndexChanged, cbTarea4_2.SelectedIndexChanged, cbTarea3_2.SelectedIndexChanged, cbTarea2_2.SelectedIndexChanged, cbTarea1_2.SelectedIndexChanged
        If blnCargando Then Exit Sub

        Dim cb As DevExpress.XtraEditors.ImageComboBoxEdit
        Dim strSQL As String

        cb = sender 'convierte sender en el tipo de dato del control original

        Select Case OrigenTareas()
            Case "C"
                strSQL = "UPDATE TpvTareasAlternativos SET "
                If blnSQLCompac Then strSQL = strSQL & " FechaUltimaModificacion=GetDate(), "
                strSQL = strSQL & " " & " Posicion=null,VisibleEnBarraAcciones=0 WHERE Posicion=" & cb.Tag & " AND NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND Tecla like 'Shift%'"
            Case "T"
                strSQL = "UPDATE TpvTareasAlternativos SET "
                If blnSQLCompac Then strSQL = strSQL & " FechaUltimaModificacion=GetDate(), "
                strSQL = strSQL & " " & " Posicion=null,VisibleEnBarraAcciones=0 WHERE Posicion=" & cb.Tag & " AND NumeroDeTienda=" & intNumeroDeTienda & " AND Tecla like 'Shift%'"
            Case "G"
                strSQL = "UPDATE TpvTareas SET "
                If blnSQLCompac Then strSQL = strSQL & " FechaUltimaModificacion=GetDate(), "
                strSQL = strSQL & " " & " Posicion=null,VisibleEnBarraAcciones=0 WHERE Posicion=" & cb.Tag & " AND Tecla like 'Shift%'"
        End Select

        VGSQL.ExecuteSQL(strSQL, False, True)

        If cb.EditValue <> "" Then
            TPVTareasGuarda(cb.EditValue, "Posicion", cb.Tag, False)
            TPVTareasGuarda(cb.EditValue, "VisibleEnBarraAcciones", True, False)
            Select Case cb.Tag
                Case "1"
                    If cbTecla1_2.EditValue = "" Then cbTecla1_2.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Shift")
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla1_2.Text, True)
                Case "2"
                    If cbTecla2_2.EditValue = "" Then cbTecla2_2.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Shift")
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla2_2.Text, True)
                Case "3"
                    If cbTecla3_2.EditValue = "" Then cbTecla3_2.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Shift")
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla3_2.Text, True)
                Case "4"
                    If cbTecla4_2.EditValue = "" Then cbTecla4_2.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Shift")
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla4_2.Text, True)
                Case "5"
                    If cbTecla5_2.EditValue = "" Then cbTecla5_2.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Shift")
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla5_2.Text, True)
                Case "6"
                    If cbTecla6_2.EditValue = "" Then cbTecla6_2.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Shift")
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla6_2.Text, True)
                Case "7"
                    If cbTecla7_2.EditValue = "" Then cbTecla7_2.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Shift")
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla7_2.Text, True)
                Case "8"
                    If cbTecla8_2.EditValue = "" Then cbTecla8_2.EditValue = ObtenerTeclaRapidaShiftCtrlAlt("Shift")
                    TPVTareasGuarda(cb.EditValue, "Tecla", cbTecla8_2.Text, True)
            End Select
        End If

        BloquearTareas()

    End Sub

#End Region

#Region "Combos Tecla"
    ''' <summary>
    ''' When an F-key combo changes, its text is saved as the key of the task selected in the task
    ''' combo at the same position (matching Tag). No clearing UPDATE is run and BloquearTareas is
    ''' not called, because the position itself does not change.
    ''' </summary>
    Private Sub cbTecla1_1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTecla8_1.SelectedIndexChanged, cbTecla7_1.SelectedIndexChanged, cbTecla6_1.SelectedIndexChanged, cbTecla5_1.SelectedIndexChanged, cbTecla4_1.SelectedIndexChanged, cbTecla3_1.SelectedIndexChanged, cbTecla2_1.SelectedIndexChanged, cbTecla1_1.SelectedIndexChanged
        If blnCargando Then Exit Sub

        Dim cb As DevExpress.XtraEditors.ImageComboBoxEdit
        cb = sender

        Select Case cb.Tag
            Case "1" 'NF1: F1
                TPVTareasGuarda(cbTarea1_1.EditValue, "Tecla", cb.Text, True)
            Case "2"
                TPVTareasGuarda(cbTarea2_1.EditValue, "Tecla", cb.Text, True)
            Case "3"
                TPVTareasGuarda(cbTarea3_1.EditValue, "Tecla", cb.Text, True)
            Case "4"
                TPVTareasGuarda(cbTarea4_1.EditValue, "Tecla", cb.Text, True)
            Case "5"
                TPVTareasGuarda(cbTarea5_1.EditValue, "Tecla", cb.Text, True)
            Case "6"
                TPVTareasGuarda(cbTarea6_1.EditValue, "Tecla", cb.Text, True)
            Case "7"
                TPVTareasGuarda(cbTarea7_1.EditValue, "Tecla", cb.Text, True)
            Case "8"
                TPVTareasGuarda(cbTarea8_1.EditValue, "Tecla", cb.Text, True)
        End Select
    End Sub

    ''' <summary>
    ''' The Shift panel's version of the key handler: the new key text goes to the task chosen in
    ''' the _2 task combo with the same Tag, and is again saved with True as the last argument.
    ''' </summary>
    Private Sub cbTecla1_2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTecla8_2.SelectedIndexChanged, cbTecla7_2.SelectedIndexChanged, cbTecla6_2.SelectedIndexChanged, cbTecla5_2.SelectedIndexChanged, cbTecla4_2.SelectedIndexChanged, cbTecla3_2.SelectedIndexChanged, cbTecla2_2.SelectedIndexChanged, cbTecla1_2.SelectedIndexChanged
        If blnCargando Then Exit Sub

        Dim cb As DevExpress.XtraEditors.ImageComboBoxEdit
        cb = sender

        Select Case cb.Tag
            Case "1"
                TPVTareasGuarda(cbTarea1_2.EditValue, "Tecla", cb.Text, True)
            Case "2"
                TPVTareasGuarda(cbTarea2_2.EditValue, "Tecla", cb.Text, True)
            Case "3"
                TPVTareasGuarda(cbTarea3_2.EditValue, "Tecla", cb.Text, True)
            Case "4"
                TPVTareasGuarda(cbTarea4_2.EditValue, "Tecla", cb.Text, True)
            Case "5"
                TPVTareasGuarda(cbTarea5_2.EditValue, "Tecla", cb.Text, True)
            Case "6"
                TPVTareasGuarda(cbTarea6_2.EditValue, "Tecla", cb.Text, True)
            Case "7"
                TPVTareasGuarda(cbTarea7_2.EditValue, "Tecla", cb.Text, True)
            Case "8"
                TPVTareasGuarda(cbTarea8_2.EditValue, "Tecla", cb.Text, True)
        End Select
    End Sub
#End Region
#End Region

End Class
