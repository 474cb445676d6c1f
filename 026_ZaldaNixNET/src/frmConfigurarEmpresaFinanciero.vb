' Loads a company's financial configuration and its concept-to-account postings from SQL Server
' into two DataTables, shows the postings in a DevExpress grid, and writes both back with audit
' entries. ConectarBD must run first: it opens the shared connection, fills taEmpresa and
' taConceptosCuentas, and builds the insert, update and delete commands that GuardarDatosBD relies
' on later. GuardarDatosBD compares the original and edited values of the first Empresa row column
' by column and adds an audit entry to taAuditoria for each difference. It then commits pending
' edits and saves Empresa, ConceptosCuentas and the audit table through their adapters, in that
' order.
Imports System.Data.SqlClient

Imports DevExpress.XtraEditors

Partial Public Class frmConfigurarEmpresaFinanciero
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBoxBaseDatos As System.Windows.Forms.TextBox
    Friend WithEvents LabelBaseDatos As System.Windows.Forms.Label
    Friend WithEvents TextBoxServidor As System.Windows.Forms.TextBox
    Friend WithEvents LabelServidor As System.Windows.Forms.Label
    Friend WithEvents PiLupa21 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox38 As System.Windows.Forms.TextBox
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents PiLupa20 As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox37 As System.Windows.Forms.TextBox
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents TextBoxINI As System.Windows.Forms.TextBox
    Friend WithEvents LabelINI As System.Windows.Forms.Label

#Region " DECLARACIONES "

    ''' <summary>
    ''' Set from Aplicacion on every ConectarBD call, so each connection attempt uses the current
    ''' company's configuration.
    ''' </summary>
    Dim strConnectionString As String
    ''' <summary>
    ''' Stays open after ConectarBD and is shared by both adapters. A Fill on an already open
    ''' connection leaves it open.
    ''' </summary>
    Dim MiConexion As SqlConnection

    ''' <summary>
    ''' Its generated commands are built against the Empresa SELECT text, so they cover only the
    ''' columns listed there.
    ''' </summary>
    Dim daEmpresa As SqlDataAdapter
    Dim taEmpresa As DataTable

    Dim daConceptosCuentas As SqlDataAdapter
    Dim taConceptosCuentas As DataTable

    Dim sSql As String
    ''' <summary>
    ''' Forces the Empresa audit pass in GuardarDatosBD even when the first row's RowState is not
    ''' Modified.
    ''' </summary>
    Dim bModificado As Boolean
    Dim daAuditoria As SqlDataAdapter
    ''' <summary>
    ''' Collects audit rows added by Aplicacion.ActualizarAuditoriaEmpresa. They reach the database
    ''' only through daAuditoria.Update at the end of GuardarDatosBD.
    ''' </summary>
    Public taAuditoria As DataTable

#End Region

#Region " FUNCIONES CONEXION - SQL "

    ''' <summary>
    ''' Opens the connection kept in MiConexion for the adapters' later use, loads the company row
    ''' and the concepts-to-accounts table, then sets up the grid. The result comes from
    ''' RellenarDataBindings; any failure shows a message and makes the result False.
    ''' </summary>
    Private Function ConectarBD() As Boolean

        Dim bResultado As Boolean = False

        strConnectionString = Aplicacion.ObtenerConnectionStringConfiguracionEmpresa()

        Try

            MiConexion = New SqlConnection
            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()

            '' Empresa
            '
            sSql = "SELECT NumeroDeEmpresa, " _
                & "EnlaceContable, " _
                & "EnlaceVentas, " _
                & "EnlaceCompras, " _
                & "EnlaceAltaCliente, " _
                & "EnlaceAltaProveedor, " _
                & "EnlaceAltaBanco, " _
                & "EnlaceCarteraCobrar, " _
                & "EnlaceCarteraPagar, " _
                & "TipoContabilidad, " _
                & "ArchivoDeEnlace, " _
                & "CuentaProveedores, " _
                & "CuentaCompras, " _
                & "CuentaPortesCompras, " _
                & "CuentaIrpf, " _
                & "CuentaClientes, " _
                & "CuentaVentas, " _
                & "CuentaPortes, " _
                & "CuentaContableClientesEmpleados, " _
                & "TipoClientesEmpleados, " _
                & "CuentaDtoPp, " _
                & "CuentaFinanciacion, " _
                & "CuentaIvaRepercutido, " _
                & "CuentaIvaSoportado, " _
                & "CuentaIvaRecargo, " _
                & "CuentaIvaNoDeducible, " _
                & "AEAT_M340, " _
                & "CuentaIvaCeeRepercutido, " _
                & "CuentaIvaCeeSoportado, " _
                & "PrefijoCuentaCliente, " _
                & "LongitudMaxCliente, " _
                & "LongitudMaxTienda, " _
                & "PrefijoCuentaProveedor, " _
                & "LongitudMaxProveedor, " _
                & "PrefijoCuentaAcreedor, " _
                & "LongitudMaxAcreedor, " _
                & "PrefijoCuentaBanco, " _
                & "LongitudMaxBanco, " _
                & "DiarioDeVentas, " _
                & "DiarioDeCompras, " _
                & "DiarioDeBancos, " _
                & "DiarioDeCaja, " _
                & "DiarioDeVarios, " _
                & "AsientoRetailDiario, " _
                & "RecopilarPorCliente, " _
                & "ImporteFacturasRecopilacion, " _
                & "RegimenGeneralProrrata, " _
                & "RegimenEspecialProrrata, " _
                & "PorProrrata, " _
                & "SufijoTitular, " _
                & "UltimoCodigoRemesa, " _
                & "UltimoCodigoRemesaProveedor, " _
                & "Apoderado, " _
                & "Apoderado1, " _
                & "TalonesAlPortador, " _
                & "AbonarEnCuenta, " _
                & "TipoDeDocumento, " _
                & "DiasEntreCartas, " _
                & "ReciboAlCobroACobrado, " _
                & "ReciboAlCobroAplazadoACobrado, " _
                & "ReciboAlDescuentoACobrado, " _
                & "ReciboTalonesACobrado, " _
                & "DiasACobrado, " _
                & "RecibosEnviadosAPagados, " _
                & "DiasAPagado, " _
                & "RecibosCobradosACancelados, " _
                & "RecibosPagadosACancelados, " _
                & "DiasACancelado, " _
                & "Activacion85, " _
                & "Activacion75, " _
                & "Activacion60, " _
            & "ActivacionADiasPago, ContabilidadDBName, ContabilidadServer, CuentaIvaNoCeeRepercutido, CuentaIvaNoCeeSoportado, ContabilidadINI FROM Empresa "

            ' Passing the open connection lets the adapter use it directly, so Fill does not open
            ' and close its own.
            daEmpresa = New SqlDataAdapter(sSql, MiConexion)
            taEmpresa = New DataTable

            daEmpresa.Fill(taEmpresa)

            Dim CBempresa As SqlCommandBuilder
            CBempresa = New SqlCommandBuilder(daEmpresa)
            ' SqlCommandBuilder needs a primary key or unique column in the selected data to
            ' generate update and delete commands. Without one, these calls throw and ConectarBD
            ' returns False through the Catch.
            daEmpresa.UpdateCommand = CBempresa.GetUpdateCommand()
            daEmpresa.InsertCommand = CBempresa.GetInsertCommand()
            daEmpresa.DeleteCommand = CBempresa.GetDeleteCommand()

            ' The result is taken here, before the postings load. A later failure still turns it
            ' into False in the Catch.
            bResultado = RellenarDataBindings()


            '' ConceptosCuentas
            '
            sSql = "SELECT * FROM ConceptosCuentas  ORDER BY ConceptosCuentas.Asiento, ConceptosCuentas.Apunte"

            daConceptosCuentas = New SqlDataAdapter(sSql, MiConexion)
            taConceptosCuentas = New DataTable

            daConceptosCuentas.Fill(taConceptosCuentas)

            Dim CBconceptoscuentas As SqlCommandBuilder
            CBconceptoscuentas = New SqlCommandBuilder(daConceptosCuentas)
            daConceptosCuentas.UpdateCommand = CBconceptoscuentas.GetUpdateCommand()
            daConceptosCuentas.InsertCommand = CBconceptoscuentas.GetInsertCommand()
            daConceptosCuentas.DeleteCommand = CBconceptoscuentas.GetDeleteCommand()

            ' The captions below are assigned by position, so they depend on the column order that
            ' SELECT * returns from ConceptosCuentas.
            GridControl1.DataSource = taConceptosCuentas
            GridView1.Columns(0).Caption = "Concepto"
            GridView1.Columns(1).Caption = "Descripción"
            GridView1.Columns(2).Caption = "DEBE"
            GridView1.Columns(3).Caption = "HABER"
            GridView1.Columns(4).Caption = "Tabla"
            GridView1.Columns(5).Caption = "Campo"
            GridView1.Columns(6).Caption = "Valor"
            GridView1.Columns(7).Caption = "Asiento"
            GridView1.Columns(8).Caption = "Apunte"
            GridView1.Columns(9).Caption = "Cobros"
            GridView1.Columns(10).Caption = "Pagos"
            GridView1.Columns(11).Caption = "Fecha ult."
            GridView1.Columns(12).Caption = "Modif."
            GridView1.Columns(13).Caption = "Código"
            GridView1.Columns(14).Caption = "Abrev."
            GridView1.Columns(15).Caption = "Id Unico"

            ' Para realizar permitir editar el Grid hay que indicar el campo clave,(habitualmente lo indicamos como no visible en el Grid)
            GridView1.Columns(0).Visible = True
            GridView1.Columns(1).Visible = True
            GridView1.Columns(2).Visible = True
            GridView1.Columns(3).Visible = True
            GridView1.Columns(4).Visible = True
            GridView1.Columns(5).Visible = True
            GridView1.Columns(6).Visible = True
            GridView1.Columns(7).Visible = True
            GridView1.Columns(8).Visible = True
            GridView1.Columns(9).Visible = True
            GridView1.Columns(10).Visible = True
            ' Hides columns 11 (last date) and 15 (unique id). They remain in the table and are
            ' still sent by the adapter.
            GridView1.Columns(11).Visible = False
            GridView1.Columns(12).Visible = True
            GridView1.Columns(13).Visible = True
            GridView1.Columns(14).Visible = True
            GridView1.Columns(15).Visible = False

            GridView1.Columns(0).BestFit()
            GridView1.Columns(1).BestFit()
            GridView1.Columns(2).BestFit()
            GridView1.Columns(3).BestFit()
            GridView1.Columns(4).BestFit()
            GridView1.Columns(5).BestFit()
            GridView1.Columns(6).BestFit()
            GridView1.Columns(7).BestFit()
            GridView1.Columns(8).BestFit()
            GridView1.Columns(9).BestFit()
            GridView1.Columns(10).BestFit()
            GridView1.Columns(11).BestFit()
            GridView1.Columns(12).BestFit()
            GridView1.Columns(13).BestFit()
            GridView1.Columns(14).BestFit()
            GridView1.Columns(15).BestFit()

            ' The first four columns (concept, description, debit, credit) stay pinned on the left
            ' while the rest scroll horizontally.
            GridView1.Columns(0).Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
            GridView1.Columns(1).Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
            GridView1.Columns(2).Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left
            GridView1.Columns(3).Fixed = DevExpress.XtraGrid.Columns.FixedStyle.Left

            ' Only the grid view is re-sorted by concept. The DataTable keeps the Asiento, Apunte
            ' order from the query.
            GridView1.Columns(0).SortOrder = DevExpress.Data.ColumnSortOrder.Ascending

        Catch ex As Exception

            ' Any failure, whether opening, filling, command generation or grid setup, ends here.
            ' Work already done, such as an open connection or a filled taEmpresa, is kept.
            MsgBox("Error abriendo la conexión con " & Aplicacion.BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical)
            bResultado = False

        End Try

        ConectarBD = bResultado

    End Function

    ''' <summary>
    ''' Audits before saving because the audit compares Original values against Proposed or Current
    ''' values. Once EndEdit and Update have run, those differences are gone. Returns True only if
    ''' the Empresa, postings and audit updates all complete without an exception.
    ''' </summary>
    Private Function GuardarDatosBD(Optional ByVal bActualizarAuditoria As Boolean = True) As Boolean

        Dim i As Integer
        Dim taAuxConceptosCuentas As DataTable

        Try

            Try
                '' Empresa
                '
                If taEmpresa.Rows(0).RowState = DataRowState.Modified Or bModificado = True Then
                    For i = 0 To taEmpresa.Columns.Count - 1
                        Try
                            ' InStr looks for the quoted column name inside "'LOGO'". For "Logo",
                            ' "'LOGO'" is found at position 1, so that column is skipped. For
                            ' "Log", "'LOG'" is not found because of the quotes. Partial names
                            ' therefore never match.
                            If InStr(UCase("'Logo'"), UCase("'" & taEmpresa.Columns(i).ColumnName & "'")) Then
                            ElseIf taEmpresa.Rows(0).HasVersion(DataRowVersion.Proposed) Then
                                ' Both values are converted to strings by CheckDBNull, so the
                                ' comparison is textual. For example, a change from 10 to 10.0
                                ' counts as a difference.
                                If Aplicacion.CheckDBNull(taEmpresa.Rows(0)(i, DataRowVersion.Original), Aplicacion.enumObjectType.StrType) <> Aplicacion.CheckDBNull(taEmpresa.Rows(0)(i, DataRowVersion.Proposed), Aplicacion.enumObjectType.StrType) Then
                                    'Llamamos al procedimiento que actualiza la Auditoria de la empresa, tabla en la base de datos master
                                    Aplicacion.ActualizarAuditoriaEmpresa(taAuditoria, "FINANCIERO: " & taEmpresa.Columns(i).ColumnName, Aplicacion.CheckDBNull(taEmpresa.Rows(0)(i, DataRowVersion.Proposed), Aplicacion.enumObjectType.StrType), "M", "EMPRESA")
                                End If
                            ElseIf taEmpresa.Rows(0).HasVersion(DataRowVersion.Current) Then
                                If Aplicacion.CheckDBNull(taEmpresa.Rows(0)(i, DataRowVersion.Original), Aplicacion.enumObjectType.StrType) <> Aplicacion.CheckDBNull(taEmpresa.Rows(0)(i, DataRowVersion.Current), Aplicacion.enumObjectType.StrType) Then
                                    'Llamamos al procedimiento que actualiza la Auditoria de la empresa, tabla en la base de datos master
                                    Aplicacion.ActualizarAuditoriaEmpresa(taAuditoria, "FINANCIERO: " & taEmpresa.Columns(i).ColumnName, Aplicacion.CheckDBNull(taEmpresa.Rows(0)(i, DataRowVersion.Current), Aplicacion.enumObjectType.StrType), "M", "EMPRESA")
                                End If
                            End If
                        Catch

                        End Try

                    Next
                End If
            Catch

            End Try

            ' Ends the pending edit so the Proposed values become Current before the adapter reads
            ' the row.
            taEmpresa.Rows(0).EndEdit()
            ' Sends only changed rows through the generated commands, then accepts the changes,
            ' which makes Original equal to Current.
            daEmpresa.Update(taEmpresa)

            ' ConceptosCuentas
            '
            Try
                If taConceptosCuentas.Rows.Count > 0 Then
                    ' GetChanges returns Nothing when no row is modified. The loop then throws,
                    ' the surrounding empty Catch swallows it, and no concept entries are audited.
                    ' Each audit entry records only the row's IdConcepto, not which field changed.
                    taAuxConceptosCuentas = taConceptosCuentas.GetChanges(DataRowState.Modified)
                    For i = 0 To taAuxConceptosCuentas.Rows.Count - 1
                        Try
                            Aplicacion.ActualizarAuditoriaEmpresa(taAuditoria, "FINANCIERO: Concepto", Aplicacion.CheckDBNull(taAuxConceptosCuentas.Rows(i)("IdConcepto"), Aplicacion.enumObjectType.StrType), "M", "EMPRESA")
                        Catch

                        End Try

                    Next
                End If
            Catch

            End Try

            If taConceptosCuentas.Rows.Count > 0 Then
                ' Every row's pending edit is ended here.
                For Each rowConcepto As DataRow In taConceptosCuentas.Rows
                    rowConcepto.EndEdit()
                Next
            End If
            ' Empresa has already been written at this point. If this update or the audit update
            ' throws, the Empresa changes stay in the database while the method reports False.
            daConceptosCuentas.Update(taConceptosCuentas)

            ' Saved last so the audit table includes every entry added for both Empresa and the
            ' postings.
            daAuditoria.Update(taAuditoria)
            '
            '*******************************************************************

            GuardarDatosBD = True

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical)
            GuardarDatosBD = False

        End Try

    End Function

#End Region

End Class
