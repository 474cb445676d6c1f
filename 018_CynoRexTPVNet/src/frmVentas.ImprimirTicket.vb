' Decides whether a sale's ticket is printed and hands the work to BaseImprimirTicket. It first
' runs Venta.FacturarLineas, then works out the print decision from the ticket parameters and an
' optional Yes/No prompt. It writes that decision back through the ByRef argument, so the caller
' sees the final choice.
Imports VG2CONTROLS = CynoRex.Win.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraNavBar
Imports DevExpress.Skins
Imports CrystalDecisions.CrystalReports.Engine
Imports CynoRex.Win.Helpers

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    ' Controles a nivel de formulario

    Public Sub ImprimirTicket(ByRef ForzarImpresion As Boolean, Optional ByVal blnCambioEnUnVale As Boolean = False, Optional ByVal bSoloEnCinta As Boolean = False)

        Try
            Me.Cursor = Cursors.WaitCursor

            ' This runs before any print decision, so it happens even when no ticket ends up
            ' printed.
            Venta.FacturarLineas()

            ' When the caller forces printing, the prompt is skipped. Otherwise ticket printing
            ' disabled gives False, the confirmation setting asks the user, and anything else
            ' gives True.
            If ForzarImpresion = False Then
                If Parametros.Impresion.Ticket.blnImprimirTicket Then
                    If Parametros.General.Configuracion.blnPedirConformidadImprimirTicket Then
                        If XtraMessageBox.Show(Me, Aplicacion.CadenaTraducida("frmVentas", "msg_ImprimirTicket", False), Aplicacion.CadenaTraducida("Generico", "msg_Imprimir", False), System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ForzarImpresion = True
                        Else
                            ForzarImpresion = False
                        End If
                    Else
                        ForzarImpresion = True
                    End If
                Else
                    ForzarImpresion = False
                End If

                If ForzarImpresion Then StbDatosVenta.Caption = Aplicacion.CadenaTraducida(strForm, "msg_ImprimiendoTicket", False)

                ' This is called even when the decision is False, with that False passed on; the
                ' last argument is False on both paths.
                BaseImprimirTicket(ForzarImpresion, blnCambioEnUnVale, bSoloEnCinta, False)
            Else
                StbDatosVenta.Caption = Aplicacion.CadenaTraducida(strForm, "msg_ImprimiendoTicket", False)
                BaseImprimirTicket(True, blnCambioEnUnVale, bSoloEnCinta, False)
            End If

            Me.Cursor = Cursors.Default
        Catch ex As Exception
            ' The cursor is reset here too because an exception skips the reset on the success
            ' path.
            Me.Cursor = Cursors.Default
            XtraMessageBox.Show(Me, ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Imprimir", False), System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

    End Sub

End Class
