' Event handlers on the sales form for the print-document grid, the generic options grid, the
' ticket print checkboxes and the automatic tariff-change schedule. Each edit is written straight
' to stored settings through Aplicacion.TPVParametrosAlternativosGuarda, using a scope, section
' and key. The grid handlers save a value both when its editor validates and when focus leaves the
' column. The grid and checkbox handlers that save skip their work while blnCargando is set, so
' filling the controls does not write the settings back. The tariff schedule lives in two forms:
' rows of dttCambioAutomaticoTarifa and the semicolon-joined string strCambioAutomaticoTarifa.
' Adding and deleting entries update both before the string is saved.
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Timers
Imports CynoRex.TPV.Net.Parametros
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Propiedades"

#End Region

    ''' <summary>
    ''' When focus leaves the Valor or NPer column, this saves the focused row's cell under the
    ''' Impresion scope, using the row's Seccion as the section. Valor goes to the key
    ''' "FicheroDocumento" plus the row's Tipo; for example, Tipo 2 gives FicheroDocumento2. NPer
    ''' goes to NumeroDePeriferico. A column change keeps the same focused row, so FocusedRowHandle
    ''' still points at the row just edited.
    ''' </summary>
    Private Sub GVDoc_FocusedColumnChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GVDoc.FocusedColumnChanged
        If blnCargando Then Exit Sub
        If Not e.PrevFocusedColumn Is Nothing Then

            Select Case e.PrevFocusedColumn.FieldName
                Case "Valor"
                    ' DBNull cells are not saved, so clearing a cell leaves the stored setting as
                    ' it was.
                    If GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "Valor") IsNot DBNull.Value Then
                        Aplicacion.TPVParametrosAlternativosGuarda("Impresion", GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "Seccion"), "FicheroDocumento" & GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "Tipo"), GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "Valor"))
                    End If
                Case "NPer"
                    If GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "NPer") IsNot DBNull.Value Then
                        ' A non-numeric peripheral number is ignored rather than stored.
                        If IsNumeric(GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "NPer")) Then
                            Aplicacion.TPVParametrosAlternativosGuarda("Impresion", GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "Seccion"), "NumeroDePeriferico", GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "NPer"))
                        End If
                    End If
            End Select

        End If

    End Sub

    ''' <summary>
    ''' Clicking the Editar column opens the row's document file for editing.
    ''' </summary>
    Private Sub GVDoc_RowCellClick(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles GVDoc.RowCellClick
        If e.Column.FieldName = "Editar" Then
            ' Only values containing .DTI, compared upper-case, qualify, and values containing
            ' ".;" are skipped.
            If InStr(GVDoc.GetRowCellValue(e.RowHandle, "Valor").ToString.ToUpper, ".DTI") > 0 Then
                If InStr(GVDoc.GetRowCellValue(e.RowHandle, "Valor").ToString, ".;") = 0 Then
                    Try
                        ' Inserts strSufijoDoc before the first dot of the value. For example,
                        ' "ticket.dti" with suffix "_ES" becomes "ticket_ES.dti". The .DTI test
                        ' above guarantees there is a dot, so the Mid bounds are valid.
                        Dim strFichero As String = Mid(GVDoc.GetRowCellValue(e.RowHandle, "Valor").ToString, 1, InStr(GVDoc.GetRowCellValue(e.RowHandle, "Valor").ToString, ".") - 1) & _
                                                    Parametros.General.Configuracion.strSufijoDoc & _
                                                    Mid(GVDoc.GetRowCellValue(e.RowHandle, "Valor").ToString, InStr(GVDoc.GetRowCellValue(e.RowHandle, "Valor").ToString, "."))
                        ' The directory and file name are joined with no separator added, so the
                        ' directory value must already end in one.
                        Dim strRutaFichero As String = Aplicacion.strDirectorioInformes & strFichero

                        ' A missing file does nothing and shows no message.
                        If IO.File.Exists(strRutaFichero) Then
                            If InStr(strFichero.ToUpper, ".DTI") > 0 Then
                                ' .DTI documents are plain text and open in Notepad.
                                Shell.Shell("notepad.exe " & strRutaFichero, AppWinStyle.NormalFocus)
                            ElseIf InStr(strFichero.ToUpper, ".RPT") > 0 Then
                                Process.Start(strRutaFichero)
                            End If
                        End If

                    Catch ex As Exception
                        ' Any failure while building the path or starting the editor is reported
                        ' to the user instead of propagating.
                        DevExpress.XtraEditors.XtraMessageBox.Show(String.Concat("Error editing: ", ex.Message), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Shows the Valor cell in bold for rows whose Seccion is TICKET, FACTURA, ETIQUETAS or COCINA,
    ''' compared case-insensitively. Any exception is swallowed so that painting the grid never
    ''' fails.
    ''' </summary>
    Private Sub GVDoc_RowCellStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellStyleEventArgs) Handles GVDoc.RowCellStyle
        Try
            ' Negative handles are not data rows, and GetDataRow has nothing to return for them.
            If e.RowHandle < 0 Then Exit Sub

            If e.Column.FieldName = "Valor" Then
                If CStr(GVDoc.GetDataRow(e.RowHandle).Item("Seccion").ToString.ToUpper) = "TICKET" OrElse _
                    CStr(GVDoc.GetDataRow(e.RowHandle).Item("Seccion").ToString.ToUpper) = "FACTURA" OrElse _
                    CStr(GVDoc.GetDataRow(e.RowHandle).Item("Seccion").ToString.ToUpper) = "ETIQUETAS" OrElse _
                    CStr(GVDoc.GetDataRow(e.RowHandle).Item("Seccion").ToString.ToUpper) = "COCINA" Then
                    e.Appearance.Font = New Font(e.Appearance.Font.FontFamily, e.Appearance.Font.Size, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub GVDoc_RowStyle(sender As System.Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GVDoc.RowStyle
    End Sub

    ''' <summary>
    ''' Saves the value the editor is committing (e.Value), so the store receives the new value
    ''' before the grid cell itself is updated. A Nothing or empty value is not saved.
    ''' </summary>
    Private Sub GVDoc_ValidatingEditor(ByVal sender As Object, ByVal e As BaseContainerValidateEditorEventArgs) Handles GVDoc.ValidatingEditor
        If blnCargando Then Exit Sub
        If Not e.Value Is Nothing Then
            If e.Value.ToString = "" Then Exit Sub
            Try
                Select Case GVDoc.FocusedColumn.FieldName
                    Case "Valor"
                        ' The DBNull guard and, for NPer, the numeric check test the cell's
                        ' current content, while e.Value is what gets written.
                        If GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "Valor") IsNot DBNull.Value Then
                            Aplicacion.TPVParametrosAlternativosGuarda("Impresion", GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "Seccion"), "FicheroDocumento" & GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "Tipo"), e.Value)
                        End If
                    Case "NPer"
                        If GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "NPer") IsNot DBNull.Value Then
                            If IsNumeric(GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "NPer")) Then
                                Aplicacion.TPVParametrosAlternativosGuarda("Impresion", GVDoc.GetRowCellValue(GVDoc.FocusedRowHandle, "Seccion"), "NumeroDePeriferico", e.Value)
                            End If
                        End If
                End Select
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the checkbox into Impresion.Ticket.blnImprimirTicketSV and stores it under
    ''' Impresion/Ticket/ImprimirSV, so the flag in memory and the saved setting stay equal.
    ''' </summary>
    Private Sub ckRegalo_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckRegalo.CheckedChanged
        If Not blnCargando Then
            Impresion.Ticket.blnImprimirTicketSV = (ckRegalo.CheckState = CheckState.Checked)
            Aplicacion.TPVParametrosAlternativosGuarda("Impresion", "Ticket", "ImprimirSV", Impresion.Ticket.blnImprimirTicketSV)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as ckRegalo: the flag in memory is set first, then stored under
    ''' Impresion/Ticket/eTicket.
    ''' </summary>
    Private Sub ckETicket_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ckETicket.CheckedChanged
        If Not blnCargando Then
            Impresion.Ticket.blneTicket = (ckETicket.CheckState = CheckState.Checked)
            Aplicacion.TPVParametrosAlternativosGuarda("Impresion", "Ticket", "eTicket", Impresion.Ticket.blneTicket)
        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the options grid. The caption is rebuilt from the translated text each time,
    ''' so the " -" (expanded) or " +" (collapsed) marker replaces the old one instead of piling up.
    ''' </summary>
    Private Sub ckMasOpciones_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckMasOpciones.CheckedChanged
        GCParametros.Visible = ckMasOpciones.Checked
        ckMasOpciones.Text = Aplicacion.CadenaTraducida("Diseño", "Opciones", False)
        If GCParametros.Visible Then
            ckMasOpciones.Text = ckMasOpciones.Text & " -"
        Else
            ckMasOpciones.Text = ckMasOpciones.Text & " +"
        End If
    End Sub

    ''' <summary>
    ''' Adds one tariff window only when the day, start time, end time and tariff are all filled in.
    ''' It updates the table and the string, then saves the string. Any exception is swallowed.
    ''' </summary>
    Private Sub btAddHora_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAddHora.Click
        Try
            If cbDiaSemana.Text <> "" AndAlso TEHoraIni.Text <> "" AndAlso TEHoraFin.Text <> "" AndAlso cbTarHora.Text <> "" Then
                Dim NewRowEvento As DataRow = Especiales.Configuracion.dttCambioAutomaticoTarifa.NewRow
                If Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows.Count > 0 Then
                    ' The new Id is one above the current maximum; for example, Ids 1, 2 and 5
                    ' give 6. An empty table starts at 1. Ids freed by deletion are not reused
                    ' unless they were the highest.
                    NewRowEvento("Id") = Especiales.Configuracion.dttCambioAutomaticoTarifa.Compute("MAX(Id)", "") + 1
                Else
                    NewRowEvento("Id") = 1
                End If
                NewRowEvento("NombreDia") = cbDiaSemana.Text
                NewRowEvento("HoraInicio") = TEHoraIni.Text
                NewRowEvento("HoraFin") = TEHoraFin.Text
                NewRowEvento("Tarifa") = cbTarHora.Text
                ' Maps the localized weekday name to a one-letter code, counting from Monday: 1
                ' (Monday) gives L and 7 (Sunday) gives D. Text that matches no weekday name
                ' leaves Dia unset.
                Select Case NewRowEvento("NombreDia")
                    Case WeekdayName(1, FirstDayOfWeekValue:=FirstDayOfWeek.Monday)
                        NewRowEvento("Dia") = "L"
                    Case WeekdayName(2, FirstDayOfWeekValue:=FirstDayOfWeek.Monday)
                        NewRowEvento("Dia") = "M"
                    Case WeekdayName(3, FirstDayOfWeekValue:=FirstDayOfWeek.Monday)
                        NewRowEvento("Dia") = "X"
                    Case WeekdayName(4, FirstDayOfWeekValue:=FirstDayOfWeek.Monday)
                        NewRowEvento("Dia") = "J"
                    Case WeekdayName(5, FirstDayOfWeekValue:=FirstDayOfWeek.Monday)
                        NewRowEvento("Dia") = "V"
                    Case WeekdayName(6, FirstDayOfWeekValue:=FirstDayOfWeek.Monday)
                        NewRowEvento("Dia") = "S"
                    Case WeekdayName(7, FirstDayOfWeekValue:=FirstDayOfWeek.Monday)
                        NewRowEvento("Dia") = "D"
                End Select

                Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows.Add(NewRowEvento)
                ' Marks the new row as Unchanged, so the table holds no pending additions.
                NewRowEvento.AcceptChanges()

                ' A separator is added only when entries already exist, so the first entry has no
                ' leading semicolon.
                If Especiales.Configuracion.strCambioAutomaticoTarifa <> "" Then
                    Especiales.Configuracion.strCambioAutomaticoTarifa = Especiales.Configuracion.strCambioAutomaticoTarifa & ";"
                End If

                ' Each entry is written as Dia(HoraInicio-HoraFin)=Tarifa. For example, adding
                ' Monday 09:00-13:00 at tariff 2 after an existing entry gives
                ' "M(…)=3;L(09:00-13:00)=2".
                Especiales.Configuracion.strCambioAutomaticoTarifa = Especiales.Configuracion.strCambioAutomaticoTarifa & NewRowEvento("Dia") & "(" & NewRowEvento("HoraInicio") & "-" & NewRowEvento("HoraFin") & ")=" & NewRowEvento("Tarifa")
                ' Removes a trailing semicolon, keeping the string as entries joined with ";" and
                ' nothing after the last one.
                If Mid(Especiales.Configuracion.strCambioAutomaticoTarifa, Especiales.Configuracion.strCambioAutomaticoTarifa.Length, 1) = ";" Then
                    Especiales.Configuracion.strCambioAutomaticoTarifa = Mid(Especiales.Configuracion.strCambioAutomaticoTarifa, 1, Especiales.Configuracion.strCambioAutomaticoTarifa.Length - 1)
                End If

                Aplicacion.TPVParametrosAlternativosGuarda("Especiales", "Configuracion", "CambioAutomaticoTarifa", Especiales.Configuracion.strCambioAutomaticoTarifa)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected schedule rows. For each one it removes the row from the table and its
    ''' text from strCambioAutomaticoTarifa, then saves the string.
    ''' </summary>
    Private Sub btEliminarHora_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btEliminarHora.Click
        Try
            If GVTarifasHoras.SelectedRowsCount > 0 Then
                ' The array is sized to the selection count and filled with the Id of each
                ' selected data row, in view order.
                Dim vec(GVTarifasHoras.SelectedRowsCount - 1) As Integer
                Dim num As Integer = 0
                For i As Integer = 0 To GVTarifasHoras.DataRowCount - 1
                    If GVTarifasHoras.IsRowSelected(GVTarifasHoras.GetRowHandle(i)) Then
                        vec(num) = GVTarifasHoras.GetRowCellValue(GVTarifasHoras.GetRowHandle(i), "Id")
                        num += 1
                    End If
                Next

                Dim strCambioAutomaticoTarifaAux As String

                For a As Integer = 0 To vec.Length - 1
                    For i As Integer = 0 To Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows.Count - 1

                        ' Rows are matched by Id, which the add handler keeps unique.
                        If Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows(i).Item("Id") = vec(a) Then
                            'Eliminación de strCambioAutomaticoTarifa
                            strCambioAutomaticoTarifaAux = Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows(i).Item("Dia") & "(" & Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows(i).Item("HoraInicio") & "-" & Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows(i).Item("HoraFin") & ")=" & Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows(i).Item("Tarifa") & ";"
                            Especiales.Configuracion.strCambioAutomaticoTarifa = Replace(Especiales.Configuracion.strCambioAutomaticoTarifa, strCambioAutomaticoTarifaAux, "")

                            strCambioAutomaticoTarifaAux = Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows(i).Item("Dia") & "(" & Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows(i).Item("HoraInicio") & "-" & Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows(i).Item("HoraFin") & ")=" & Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows(i).Item("Tarifa")
                            Especiales.Configuracion.strCambioAutomaticoTarifa = Replace(Especiales.Configuracion.strCambioAutomaticoTarifa, strCambioAutomaticoTarifaAux, "")

                            ' Removing a row shifts the indexes of the rows after it, so the inner
                            ' search stops at the first match.
                            Especiales.Configuracion.dttCambioAutomaticoTarifa.Rows.RemoveAt(i)
                            a = 0
                            Exit For
                        End If
                    Next
                Next

                ' Trims the semicolon left behind when the last entry was removed, as in the
                ' example above.
                If Especiales.Configuracion.strCambioAutomaticoTarifa <> "" AndAlso Mid(Especiales.Configuracion.strCambioAutomaticoTarifa, Especiales.Configuracion.strCambioAutomaticoTarifa.Length, 1) = ";" Then
                    Especiales.Configuracion.strCambioAutomaticoTarifa = Mid(Especiales.Configuracion.strCambioAutomaticoTarifa, 1, Especiales.Configuracion.strCambioAutomaticoTarifa.Length - 1)
                End If

                Aplicacion.TPVParametrosAlternativosGuarda("Especiales", "Configuracion", "CambioAutomaticoTarifa", Especiales.Configuracion.strCambioAutomaticoTarifa)
            End If
        Catch ex As Exception
        End Try
    End Sub

#Region "Código que se introduce justo tras inicializar el componente - Opciones"

    'Implementación 'OpenLink' y corrección visual LinkLabel. 
    Private Sub HPTienda_OpenLink(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles HPTienda.OpenLink
        'Modificado para que direccione a la pantalla mi Tienda
        'Guardar la Auditoría
        Helpers.DAL.Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "Tienda", False).ToUpper, "Configuration access", "TPVNET", "Sesión")
        ' Only SydeRel opens the store screen here. Otherwise the work is handed to the ERP
        ' task.
        If Aplicacion.blnSydeRel Then
            Dim frmTienda As New frmMiTienda
            If frmTienda.ShowDialog() = DialogResult.OK Then
                'Si se han producido cambios, restaurar la pantalla.
                RefrescarPantalla()
            End If
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            frmTienda.Dispose()
        Else
            Aplicacion.LanzaTareaERP("701", "")
        End If
    End Sub

#End Region

#Region "Opciones"

    ''' <summary>
    ''' Saves a generic option when focus leaves the Valor column. Each row carries its own Ambito,
    ''' Seccion and Clave, so the grid can hold settings from any scope.
    ''' </summary>
    Private Sub GVParametros_FocusedColumnChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.FocusedColumnChangedEventArgs) Handles GVParametros.FocusedColumnChanged
        If blnCargando Then Exit Sub
        If Not e.PrevFocusedColumn Is Nothing Then
            Select Case e.PrevFocusedColumn.FieldName
                Case "Valor"
                    If GVParametros.GetRowCellValue(GVParametros.FocusedRowHandle, "Valor") IsNot DBNull.Value Then
                        Aplicacion.TPVParametrosAlternativosGuarda(GVParametros.GetRowCellValue(GVParametros.FocusedRowHandle, "Ambito"), GVParametros.GetRowCellValue(GVParametros.FocusedRowHandle, "Seccion"), GVParametros.GetRowCellValue(GVParametros.FocusedRowHandle, "Clave"), GVParametros.GetRowCellValue(GVParametros.FocusedRowHandle, "Valor"))
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Saves the committed editor value under the row's Ambito, Seccion and Clave. All three must
    ''' be present, and the current cell must not be DBNull. Empty strings are not filtered here,
    ''' unlike in the document grid, and exceptions are swallowed.
    ''' </summary>
    Private Sub GVParametros_ValidatingEditor(ByVal sender As Object, ByVal e As BaseContainerValidateEditorEventArgs) Handles GVParametros.ValidatingEditor
        If blnCargando Then Exit Sub
        If e.Value Is Nothing Then Exit Sub

        Try
            Select Case GVParametros.FocusedColumn.FieldName
                Case "Valor"
                    If GVParametros.GetRowCellValue(GVParametros.FocusedRowHandle, "Valor") IsNot DBNull.Value AndAlso GVParametros.GetRowCellValue(GVParametros.FocusedRowHandle, "Ambito") IsNot Nothing AndAlso GVParametros.GetRowCellValue(GVParametros.FocusedRowHandle, "Seccion") IsNot Nothing AndAlso GVParametros.GetRowCellValue(GVParametros.FocusedRowHandle, "Clave") IsNot Nothing Then
                        Aplicacion.TPVParametrosAlternativosGuarda(GVParametros.GetRowCellValue(GVParametros.FocusedRowHandle, "Ambito"), GVParametros.GetRowCellValue(GVParametros.FocusedRowHandle, "Seccion"), GVParametros.GetRowCellValue(GVParametros.FocusedRowHandle, "Clave"), e.Value)
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub
#End Region


End Class
