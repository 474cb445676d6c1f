' Validates each amount typed into the checkout form's payment grid and then recalculates the
' totals and change. Also shows the print checkbox only when ticket text is present, and records
' grid clicks. The edit handler sets bEliminarValor to True whenever it rejects an entry. An
' accepted entry calls ArrastrarImporteFPHabitual, ActualizaImportes and ActualizaCambio in that
' order.
Imports DevExpress.XtraEditors
Imports DevExpress.LookAndFeel
Imports DevExpress.Utils
Imports DevExpress.Skins
Imports System.Data.SqlServerCe
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Controls
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.Helpers
Imports System.Web.Services.Protocols
Imports CynoRex.TPV.Net.Helpers.GestionEstadoCajas
Imports CynoRex.TPV.Net.Helpers.DAL.BD
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmCobrar
    Inherits XtraForm

    Private Sub txteTicket_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txteTicket.TextChanged
        ' Printing is offered only with ticket text, and emptying the text also unchecks the box
        ' so no print request is left behind.
        ckTbPrint.Enabled = txteTicket.Text.Length > 0
        If (txteTicket.Text.Length = 0) Then ckTbPrint.Checked = False
        ckTbPrint.Visible = ckTbPrint.Enabled
    End Sub

    Private Sub GridView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridView.Click
        ' This is the only place in this class that sets blnGridClick.
        Me.blnGridClick = True
    End Sub

    Private Sub GridView_CellValueChanging(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles GridView.CellValueChanging

        Dim dttFP As DataTable
        Dim msg As String
        Dim strCamDec As String

        Try
            ' The rejection flag is cleared first so that a rejection from an earlier edit does
            ' not carry over to this one.
            Me.bEliminarValor = False

            If GridView.GetRowCellValue(e.RowHandle, GridView.Columns("FormaDePago")) = Parametros.FormasDePago.Configuracion.strCodigoPagoEntregaACuenta Then
                ' Payments on account must fall between 0 and ACuenta inclusive. With ACuenta =
                ' 50, typing 60 shows a warning that quotes 50 and rejects the entry. Val turns
                ' non-numeric text into 0.
                If Val(e.Value) > Me.ACuenta Or Val(e.Value) < 0 Then
                    msg = Aplicacion.CadenaTraducida(Me.Name, "msg_ACuentaSobrepasado", False)
                    msg = String.Format(msg, Me.ACuenta)
                    XtraMessageBox.Show(msg, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.bEliminarValor = True
                    Exit Sub
                Else
                    Me.PagadoACuenta = Val(e.Value)
                End If
            End If

            ' Doubling the single quotes keeps a payment-method code that contains an apostrophe
            ' inside the SQL literal.
            dttFP = VGSQL.ExecuteSQL2DT("SELECT * FROM FormasDePago WHERE FormaDePago='" & Replace(Convert.ToString(GridView.GetRowCellValue(e.RowHandle, GridView.Columns("FormaDePago"))), "'", "''") & "'", False, True)

            ' Cash-like methods (EsMoneda = 1) outside the "RES" sector cannot exceed a positive
            ' sale total. Both sides are compared after rounding to the company's amount decimals.
            If Not dttFP Is Nothing AndAlso dttFP.Rows.Count > 0 AndAlso _
                dttFP.Rows(0).Item("EsMoneda") = 1 AndAlso _
                Parametros.General.Configuracion.strSector.ToUpper <> "RES" Then

                If Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) > 0 Then

                    If Val(e.Value) > Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) Then
                        XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_ImporteSuperiorAlTotal", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        ' For example, with a total of 20 and a typed value of 25, the cell is
                        ' overwritten with 20 and the editor is closed. Recalculation then runs
                        ' with 20 instead of 25.
                        GridView.SetRowCellValue(e.RowHandle, "Importe", Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                        GridView.CloseEditor()

                        Me.ArrastrarImporteFPHabitual()
                        Me.ActualizaImportes(e.RowHandle, Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")))
                        Me.ActualizaCambio()
                        Exit Sub
                    End If

                Else

                    ' With a zero or negative total, an amount below the total is rejected. For a
                    ' total of -10, typing -15 fails and typing -5 passes.
                    If Val(e.Value) < Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) Then
                        XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_ImporteSuperiorAlTotal", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.bEliminarValor = True
                        Exit Sub
                    End If

                End If


            End If

            ' In the "RES" sector an overpayment in cash is allowed, but it writes an audit entry
            ' of type "M" recording the rounded total and the typed value.
            If Not dttFP Is Nothing AndAlso dttFP.Rows.Count > 0 AndAlso _
                 dttFP.Rows(0).Item("EsMoneda") = 1 AndAlso _
                Parametros.General.Configuracion.strSector.ToUpper = "RES" Then

                If Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) > 0 Then

                    If Val(e.Value) > Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) Then
                        Dim strTicket As String = Aplicacion.CadenaTraducidaT("Generico", "Ticket", False).ToUpper
                        Dim strInfo As String = Aplicacion.CadenaTraducidaT("Accion", "OcultoCobrarDirectoTarjeta", False)
                        strCamDec = Aplicacion.CadenaTraducidaT("Generico", "Cambio", False) + " " + Aplicacion.CadenaTraducidaT("Generico", "Importe", False) + " "
                        Rutinas.GrabarAuditoria(strTicket, strInfo, strCamDec & Math.Round(Venta.ImporteTotalVenta, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")) & " -> " & Val(e.Value), "M")
                    End If

                End If

            End If


            ' Amounts above 999999 are rejected without any message.
            If Val(e.Value) > 999999 Then
                Me.bEliminarValor = True
                Exit Sub
            End If

            Me.ArrastrarImporteFPHabitual()
            Me.ActualizaImportes(e.RowHandle, Val(e.Value))
            Me.ActualizaCambio()

        Catch ex As Exception
            ' If anything above throws, this row's amount is recalculated as zero, so totals and
            ' change never keep a half-processed value.
            Me.ActualizaImportes(e.RowHandle, 0)
            Me.ActualizaCambio()
        End Try

    End Sub

End Class
