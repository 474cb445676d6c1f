' Handles the change of fiscal year for the company configuration form: it compares the working
' year with another year (the messages call it the system-date year), warns the user or asks for
' confirmation, and on acceptance rolls the document series counters. Control flows from
' VerSiCambioEjercicio through ActualizarEjercicio and LeerEjercicioEmpresa, then into
' ActualizarSeries, which asks about numbering and calls ActualizarSeriesCambioEjercicio. All
' database work goes through the form-level MiConexion connection, and changes are saved with
' SqlDataAdapter plus SqlCommandBuilder. The file also loads audit rows into the form's shared
' adapter and table, and copies the legal-entity radio choice into the form's company table.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmConfigurarEmpresaGeneral
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns a Byte built only from the values 0 and 255. It returns 255 when the years match,
    ''' when the compared year is exactly one below, when a correlative change is declined, or when
    ''' a confirmed change succeeds or was already done. Otherwise it returns 0. Example: with
    ''' current year 2023, comparing 2022 returns 255, comparing 2021 shows a warning and returns 0,
    ''' and declining for 2025 returns 0.
    ''' </summary>
    Public Function VerSiCambioEjercicio(ByVal iEjercicioActual As Integer, ByVal iEjercicioAComparar As Integer, _
                                         Optional ByVal bActualizarEjercicio As Boolean = True) As Byte


        Dim iResp As Integer
        Dim sMsg As String = ""
        Dim sMsg2 As String
        Dim iBotones As Integer = 0
        Dim bCambioYaRealizado As Boolean

        ' A zero year means none is configured. The box then has only an OK button, so neither
        ' branch below matches and the function keeps its default result of 0.
        If iEjercicioActual = 0 Then
            sMsg = "No se permitirán crear documentos de clientes y proveedores ya que no está informado el ejercicio con el que se va a trabajar. " & _
                    "Revise la configuración de su empresa."

        Else
            If iEjercicioAComparar <> iEjercicioActual Then
                ' Example: with a current year of 2023, any year up to 2021 lands here. This is
                ' information only, so the result stays 0.
                If iEjercicioAComparar < (iEjercicioActual - 1) Then
                    Dim y As String

                    sMsg = "Se ha detectado que el ejercicio de la fecha de sistema es inferior a los dos ejercicios que se mantienen"

                    sMsg = sMsg & " (" & iEjercicioActual
                    y = "y"
                    sMsg = sMsg & Space(1) & y & Space(1) & (iEjercicioActual - 1) & "). "
                    sMsg2 = "No se permitirá crear documentos de clientes y proveedores con numeraciones automáticas con el ejercicio (" & iEjercicioAComparar & "). "
                    sMsg = sMsg & sMsg2

                ElseIf iEjercicioAComparar = (iEjercicioActual + 1) Then
                    ' Reached only for exactly the next year, for example 2023 followed by 2024.
                    ' The user gets Yes/No, and declining returns 255.
                    sMsg2 = "Se ha detectado que el ejercicio de la fecha de sistema"
                    sMsg = sMsg2 & " (" & iEjercicioAComparar & ") "
                    sMsg2 = "es superior y correlativo con el ejercicio actual"
                    sMsg = sMsg & sMsg2 & " (" & iEjercicioActual & "). "

                    sMsg2 = "¿Desea efectuar el cambio de ejercicio?. En caso de no efectuarlo, no se permitirá crear documentos de clientes y " & _
                        "proveedores con el ejercicio (" & iEjercicioAComparar & "). "
                    sMsg = sMsg & sMsg2

                    iBotones = MsgBoxStyle.YesNo

                ElseIf iEjercicioAComparar >= (iEjercicioActual + 2) Then
                    ' A jump of two or more years, for example 2023 followed by 2025. Declining
                    ' returns 0.
                    sMsg2 = "Se ha detectado que el ejercicio de la fecha de sistema"
                    sMsg = sMsg2 & " (" & iEjercicioAComparar & ") "
                    sMsg2 = "es superior y no correlativo con el ejercicio actual"
                    sMsg = sMsg & sMsg2 & " (" & iEjercicioActual & "). "

                    sMsg2 = "¿Desea efectuar el cambio de ejercicio?. En caso de no efectuarlo, la empresa se cerrara."
                    sMsg = sMsg & sMsg2

                    iBotones = MsgBoxStyle.YesNo

                End If
            End If
        End If

        ' The message stays empty when the years are equal or the compared year is exactly one
        ' below, and that case returns 255.
        If Len(sMsg) > 0 Then
            ' When iBotones is 0, the Information style alone shows only an OK button.
            iResp = VB.MsgBox(sMsg, MsgBoxStyle.Information + iBotones, Aplicacion.Traducir("Aviso"))

            If iResp = VB.MsgBoxResult.Yes Then
                ' Preset to 0 so that a failed or skipped ActualizarEjercicio leaves 0 as the
                ' result.
                VerSiCambioEjercicio = 0
                bCambioYaRealizado = False

                If ActualizarEjercicio(iEjercicioAComparar, bActualizarEjercicio, bCambioYaRealizado) Then
                    If bCambioYaRealizado = False Then
                        ' CByte turns True into 255 and False into 0, so a successful series roll
                        ' returns 255.
                        VerSiCambioEjercicio = CByte(ActualizarSeries())
                    Else
                        'El cambio ya se habia realizado...
                        VerSiCambioEjercicio = 255
                    End If
                End If
            ElseIf iResp = VB.MsgBoxResult.No Then
                ' Declining is asymmetric: a non-correlative jump returns 0, while a correlative
                ' one returns 255.
                If iEjercicioAComparar >= (iEjercicioActual + 2) Then
                    VerSiCambioEjercicio = 0
                Else
                    VerSiCambioEjercicio = 255
                End If

            End If
        Else
            VerSiCambioEjercicio = 255
        End If


    End Function

    ''' <summary>
    ''' Writes nothing. It reads the stored year and reports through the ByRef flag whether it
    ''' already equals iEjercicio. When bActualizarEjercicio is False it returns the default False
    ''' and leaves the flag untouched.
    ''' </summary>
    Private Function ActualizarEjercicio(ByVal iEjercicio As Integer, Optional ByVal bActualizarEjercicio As Boolean = True, _
                                         Optional ByRef bCambioYaRealizado As Boolean = False) As Boolean

        If bActualizarEjercicio Then
            Try
                ' Any exception from the read, such as a missing row or a null year, is caught
                ' here and gives False.
                bCambioYaRealizado = (LeerEjercicioEmpresa() = iEjercicio)
                ActualizarEjercicio = True
            Catch
                ActualizarEjercicio = False
            End Try
        End If
    End Function

    ''' <summary>
    ''' Takes EjercicioActual from the first row of Empresa. An empty table or a null value throws,
    ''' and the caller handles that.
    ''' </summary>
    Private Function LeerEjercicioEmpresa() As Integer
        Dim sConsulta As String
        sConsulta = "SELECT EjercicioActual " & _
                " FROM Empresa "

        Dim daEmpresa As SqlDataAdapter
        Dim taEmpresa As DataTable


        daEmpresa = New SqlDataAdapter(sConsulta, MiConexion)
        taEmpresa = New DataTable

        daEmpresa.Fill(taEmpresa)

        ' The local taEmpresa shadows the form-level field of the same name, so the form's company
        ' table is not replaced.
        LeerEjercicioEmpresa = CInt(taEmpresa.Rows(0).Item("EjercicioActual"))

    End Function

    Private Function ActualizarSeries() As Boolean

        Dim iResp As Integer

        Dim sMsg As String
        Dim sTit As String
        Dim bNuevaNumeracion As Boolean


        sMsg = "Se va a proceder a efectuar al cambio de ejercicio. ¿Desea que el nuevo ejercicio comienzo con una nueva numeración (a partir de 1) " & _
                        "o que continue a partir del ejercicio anterior?"

        ' This replaces the previous assignment, so only this wording is ever shown.
        sMsg = "Se va a proceder a efectuar al cambio de ejercicio. ¿Desea que el nuevo ejercicio comience con una nueva numeración (a partir de 1) " & _
                        "en caso contrario seguirá la numeración del ejercicio anterior?"

        ' The names are swapped: sTit holds the question shown as the prompt, and sMsg becomes the
        ' window title.
        sTit = sMsg

        sMsg = "Cambio de ejercicio"

        iResp = VB.MsgBox(sTit, MsgBoxStyle.YesNo + MsgBoxStyle.Question, sMsg)

        If (iResp = MsgBoxResult.Yes) Then
            bNuevaNumeracion = True
        Else
            bNuevaNumeracion = False
        End If

        ' Yes means numbering restarts from zero; No keeps the current counters.
        ActualizarSeries = ActualizarSeriesCambioEjercicio(bNuevaNumeracion)

    End Function

    ''' <summary>
    ''' The parameter has no type, so under Option Strict Off it is an Object, and CBool converts it
    ''' inside the loop. Returns True only when every row has been updated and saved.
    ''' </summary>
    Public Function ActualizarSeriesCambioEjercicio(ByVal bNuevaNumeracion) As Boolean

        ' Any runtime error jumps to R_error and returns False. Row edits made before the failure
        ' stay only in the local table and are never saved.
        On Error GoTo R_error

        Dim sCad As String
        Dim daSeries As SqlDataAdapter
        Dim tSeries As DataTable

        Dim iReg As Integer
        Dim nReg As Integer

        Dim oRowSeries As DataRow

        Dim cb As SqlCommandBuilder


        sCad = "SELECT Serie, UltimoAlbaranTraspasoAñoActual, UltimaProformaAñoActual, UltimaPlantillaAñoActual, UltimoPresupuestoAñoActual, UltimoPedidoClienteAñoActual, UltimoAlbaranClienteAñoActual, UltimaFacturaClienteAñoActual, UltimoPedidoProveedorAñoActual, UltimoAlbaranProveedorAñoActual, UltimaFacturaProveedorAñoActual, UltimoBienesInversionAñoActual, UltimoImportacionAñoActual, UltimoIntracomunitarioAñoActual, "
        sCad = sCad & " UltimoAlbaranTraspasoAñoAnterior, UltimaProformaAñoAnterior, UltimaPlantillaAñoAnterior, UltimoPresupuestoAñoAnterior, UltimoPedidoClienteAñoAnterior, UltimoAlbaranClienteAñoAnterior, UltimaFacturaClienteAñoAnterior, UltimoPedidoProveedorAñoAnterior, UltimoAlbaranProveedorAñoAnterior, UltimaFacturaProveedorAñoAnterior, UltimoBienesInversionAñoAnterior, UltimoImportacionAñoAnterior, UltimoIntracomunitarioAñoAnterior, "
        sCad = sCad & "FechaUltimaModificacion "
        sCad = sCad & "FROM SeriesDocumentos;"


        daSeries = New SqlDataAdapter(sCad, MiConexion)
        tSeries = New DataTable

        daSeries.Fill(tSeries)


        ' SqlCommandBuilder needs key information from the SELECT. Without it GetUpdateCommand
        ' throws, which leads to a return of False.
        cb = New SqlCommandBuilder(daSeries)
        daSeries.UpdateCommand = cb.GetUpdateCommand
        daSeries.InsertCommand = cb.GetInsertCommand
        daSeries.DeleteCommand = cb.GetDeleteCommand

        ' With no series rows nReg is -1, so the loop does not run, Update saves nothing, and the
        ' function still returns True.
        nReg = tSeries.Rows.Count - 1
        For iReg = 0 To nReg
            oRowSeries = tSeries.Rows(iReg)

            ' The current-year counters must be copied into the previous-year columns before the
            ' optional reset below. Otherwise the previous year would record 0.
            oRowSeries.Item("UltimoAlbaranTraspasoAñoAnterior") = CheckDBNull(oRowSeries.Item("UltimoAlbaranTraspasoAñoActual"), enumObjectType.DblType)
            oRowSeries.Item("UltimaProformaAñoAnterior") = CheckDBNull(oRowSeries.Item("UltimaProformaAñoActual"), enumObjectType.DblType)
            oRowSeries.Item("UltimaPlantillaAñoAnterior") = CheckDBNull(oRowSeries.Item("UltimaPlantillaAñoActual"), enumObjectType.DblType)
            oRowSeries.Item("UltimoPresupuestoAñoAnterior") = CheckDBNull(oRowSeries.Item("UltimoPresupuestoAñoActual"), enumObjectType.DblType)
            oRowSeries.Item("UltimoPedidoClienteAñoAnterior") = CheckDBNull(oRowSeries.Item("UltimoPedidoClienteAñoActual"), enumObjectType.DblType)
            oRowSeries.Item("UltimoAlbaranClienteAñoAnterior") = CheckDBNull(oRowSeries.Item("UltimoAlbaranClienteAñoActual"), enumObjectType.DblType)
            oRowSeries.Item("UltimaFacturaClienteAñoAnterior") = CheckDBNull(oRowSeries.Item("UltimaFacturaClienteAñoActual"), enumObjectType.DblType)
            oRowSeries.Item("UltimoPedidoProveedorAñoAnterior") = CheckDBNull(oRowSeries.Item("UltimoPedidoProveedorAñoActual"), enumObjectType.DblType)
            oRowSeries.Item("UltimoAlbaranProveedorAñoAnterior") = CheckDBNull(oRowSeries.Item("UltimoAlbaranProveedorAñoActual"), enumObjectType.DblType)
            oRowSeries.Item("UltimaFacturaProveedorAñoAnterior") = CheckDBNull(oRowSeries.Item("UltimaFacturaProveedorAñoActual"), enumObjectType.DblType)
            oRowSeries.Item("UltimoBienesInversionAñoAnterior") = CheckDBNull(oRowSeries.Item("UltimoBienesInversionAñoActual"), enumObjectType.DblType)
            oRowSeries.Item("UltimoImportacionAñoAnterior") = CheckDBNull(oRowSeries.Item("UltimoImportacionAñoActual"), enumObjectType.DblType)
            oRowSeries.Item("UltimoIntracomunitarioAñoAnterior") = CheckDBNull(oRowSeries.Item("UltimoIntracomunitarioAñoActual"), enumObjectType.DblType)

            If CBool(bNuevaNumeracion) Then
                ' A last-used number of 0 makes the new year's first document number 1, which
                ' matches the prompt.
                oRowSeries.Item("UltimoAlbaranTraspasoAñoActual") = 0
                oRowSeries.Item("UltimaProformaAñoActual") = 0
                oRowSeries.Item("UltimaPlantillaAñoActual") = 0
                oRowSeries.Item("UltimoPresupuestoAñoActual") = 0
                oRowSeries.Item("UltimoPedidoClienteAñoActual") = 0
                oRowSeries.Item("UltimoAlbaranClienteAñoActual") = 0
                oRowSeries.Item("UltimaFacturaClienteAñoActual") = 0
                oRowSeries.Item("UltimoPedidoProveedorAñoActual") = 0
                oRowSeries.Item("UltimoAlbaranProveedorAñoActual") = 0
                oRowSeries.Item("UltimaFacturaProveedorAñoActual") = 0
                oRowSeries.Item("UltimoBienesInversionAñoActual") = 0
                oRowSeries.Item("UltimoImportacionAñoActual") = 0
                oRowSeries.Item("UltimoIntracomunitarioAñoActual") = 0
            End If

            ' Every row is stamped, so every row counts as modified and is sent by Update.
            oRowSeries.Item("FechaUltimaModificacion") = Now

            oRowSeries.EndEdit()


        Next
        ' A single Update call writes all modified rows using the generated UPDATE command.
        daSeries.Update(tSeries)

        ' Returning here keeps the success path from falling into the error label.
        Return True

R_error:

        Return False
    End Function

    ''' <summary>
    ''' Fills the form-level daAuditoria and taAuditoria with the Auditoria rows whose Posicion is
    ''' 0. It also builds their commands, so later edits to taAuditoria can be saved with
    ''' daAuditoria.Update. Any exception gives False.
    ''' </summary>
    Private Function CargarAuditoria() As Boolean

        Dim Sql As String
        Dim Cb As SqlCommandBuilder

        Try
            Sql = "select * from Auditoria where Posicion = 0"
            daAuditoria = New SqlDataAdapter(Sql, MiConexion)
            taAuditoria = New DataTable

            daAuditoria.Fill(taAuditoria)

            Cb = New SqlCommandBuilder(daAuditoria)
            daAuditoria.UpdateCommand = Cb.GetUpdateCommand
            daAuditoria.InsertCommand = Cb.GetInsertCommand
            daAuditoria.DeleteCommand = Cb.GetDeleteCommand
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub ck01_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ck01.CheckedChanged

    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, and each toggle stores OpJuridica.Checked in the
    ''' Juridica column of the first company row. When one button is checked the other is cleared,
    ''' so the handler runs for both and writes the same value.
    ''' </summary>
    Private Sub OpFisica_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpJuridica.CheckedChanged, OpFisica.CheckedChanged

        ' Skipped until the form-level company table exists and has a row.
        If Not taEmpresa Is Nothing Then
            If taEmpresa.Rows.Count > 0 Then
                taEmpresa.Rows(0).Item("Juridica") = Me.OpJuridica.Checked
            End If
        End If

    End Sub
End Class
