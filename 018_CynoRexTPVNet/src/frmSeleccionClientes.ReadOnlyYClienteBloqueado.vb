' Handles two jobs on the customer card: switching its input controls between editable and
' read-only, and asking for a code before a blocked or protocol customer can be used.
' ReadOnlyControls reads blnNuevo and the company's AutonumeracionClientes setting to decide
' whether the customer code itself may be edited. ClienteBloqueado runs two independent checks,
' each with its own InputBox prompt, and returns True when access should be refused.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports VGTM = TelviZa.Win.Helpers
Imports VGTPV = CynoRex.TPV.Net
Imports VGESP = CynoRex.TPV.Net.Parametros.Especiales

Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub ReadOnlyControls(ByVal blnReadOnly As Boolean)

        'Ficha de cliente
        If blnNuevo Then
            ' For a new customer, the code field is read-only only when the company numbers
            ' customers automatically; otherwise it can be typed.
            Me.txtCodigoDeClienteFicha.Properties.ReadOnly = Parametros.General.Empresa.dttEmpresa.Rows(0)("AutonumeracionClientes")
        Else
            ' An existing customer's code can never be edited, whatever blnReadOnly says.
            Me.txtCodigoDeClienteFicha.Properties.ReadOnly = True
        End If

        Me.txtNombreFicha.Properties.ReadOnly = blnReadOnly
        Me.txtNIFFicha.Properties.ReadOnly = blnReadOnly
        Me.txtNombreFicha.Properties.ReadOnly = blnReadOnly
        Me.txtRazonSocialFicha.Properties.ReadOnly = blnReadOnly
        Me.txtDomicilioFicha.Properties.ReadOnly = blnReadOnly
        Me.txtCodigoPostalFicha.Properties.ReadOnly = blnReadOnly
        Me.txtPoblacionFicha.Properties.ReadOnly = blnReadOnly
        Me.txtTelefono1Ficha.Properties.ReadOnly = blnReadOnly
        Me.txtTelefono2Ficha.Properties.ReadOnly = blnReadOnly
        Me.txtFaxFicha.Properties.ReadOnly = blnReadOnly
        Me.txtNotasFicha.Properties.ReadOnly = blnReadOnly
        Me.chkExentoDeIVAFicha.Properties.ReadOnly = blnReadOnly
        Me.chkRecargoEnElIVAFicha.Properties.ReadOnly = blnReadOnly
        Me.chkVentasConIVAIncluidoFicha.Properties.ReadOnly = blnReadOnly
        Me.txtEmail1Ficha.Properties.ReadOnly = blnReadOnly
        Me.txtEmail2Ficha.Properties.ReadOnly = blnReadOnly
        Me.txtTarjeta.Properties.ReadOnly = blnReadOnly
        Me.btGenerarTarjeta.Enabled = Not blnReadOnly
        Me.cbTipo.Properties.ReadOnly = blnReadOnly
        Me.txtApellidos.Properties.ReadOnly = blnReadOnly
        Me.txtNumero.Properties.ReadOnly = blnReadOnly
        Me.txtPuerta.Properties.ReadOnly = blnReadOnly


        ' Must come after the txtTarjeta line above: once a card number is filled in, it stays
        ' read-only even in edit mode.
        If Not blnReadOnly AndAlso txtTarjeta.Text <> "" Then Me.txtTarjeta.Properties.ReadOnly = True

        Me.dtFecha1.Properties.ReadOnly = blnReadOnly
        Me.dtFecha2.Properties.ReadOnly = blnReadOnly
        Me.dtFecha3.Properties.ReadOnly = blnReadOnly
        Me.txNombre1.Properties.ReadOnly = blnReadOnly
        Me.txNombre2.Properties.ReadOnly = blnReadOnly
        Me.txNombre3.Properties.ReadOnly = blnReadOnly
        Me.txNombreEx1.Properties.ReadOnly = blnReadOnly
        Me.txNombreEx2.Properties.ReadOnly = blnReadOnly
        Me.txRel1.Properties.ReadOnly = blnReadOnly
        Me.txRel2.Properties.ReadOnly = blnReadOnly
        Me.PiLupaRel1.Enabled = Not blnReadOnly
        Me.PiLupaRel2.Enabled = Not blnReadOnly
        Me.seNum1.Properties.ReadOnly = blnReadOnly
        Me.seNum2.Properties.ReadOnly = blnReadOnly
        Me.seNum3.Properties.ReadOnly = blnReadOnly
        Me.seAcum1.Properties.ReadOnly = blnReadOnly
        Me.seAcum2.Properties.ReadOnly = blnReadOnly
        Me.seAcum3.Properties.ReadOnly = blnReadOnly
        Me.meObs1.Properties.ReadOnly = blnReadOnly
        Me.meObs2.Properties.ReadOnly = blnReadOnly
        Me.meObs3.Properties.ReadOnly = blnReadOnly
        Me.ckBool1.Properties.ReadOnly = blnReadOnly
        Me.ckBool2.Properties.ReadOnly = blnReadOnly
        Me.ckBool3.Properties.ReadOnly = blnReadOnly

    End Sub
    Private Function ClienteBloqueado(ByVal Buffer As String) As Boolean
        ClienteBloqueado = False
        Dim lngPass As Long = 0
        Dim lngCode As Long = 0
        Dim FactorClaveRiesgo As Long = 0
        Dim lngCodigoCliente As Long
        Dim sinputCodigo As String
        Dim sSQL As String = ""
        Dim sConcepto As String = ""
        Dim dttProtocolo As DataTable
        ' AndAlso stops the query from running when Buffer is not a whole number; a null Bloqueado
        ' counts as 0, meaning not blocked.
        If Long.TryParse(Buffer, lngCodigoCliente) AndAlso VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Bloqueado IS NULL THEN 0 ELSE Bloqueado END as Bloqueado FROM Clientes WHERE CodigoDeCliente=" & Buffer, True) Then
            If Parametros.General.Empresa.dttEmpresa.Rows(0)("FactorClaveRiesgo") IsNot DBNull.Value Then
                FactorClaveRiesgo = Parametros.General.Empresa.dttEmpresa.Rows(0)("FactorClaveRiesgo")
            End If

            ' With no factor configured, or a factor of 0, the day of the month is used, so the
            ' expected code changes every day.
            If FactorClaveRiesgo = 0 Then
                FactorClaveRiesgo = Now.Day
            End If
            ' Only the last four characters of the customer code feed the calculation.
            If Buffer.Length > 4 Then
                sinputCodigo = Microsoft.VisualBasic.Right(Buffer, 4)
            Else
                sinputCodigo = Buffer
            End If
            ' The expected code is the last four digits of the absolute product. For example, code
            ' 123456 with factor 7 gives 3456 * 7 = 24192, and then 4192.
            lngCode = Math.Abs(Int(sinputCodigo * FactorClaveRiesgo))
            lngCode = Val(Microsoft.VisualBasic.Right(lngCode, 4))
            ' Val returns 0 for an empty, cancelled or non-numeric entry, which then fails the
            ' comparison unless the expected code is also 0.
            lngPass = Val(InputBox(Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_IntroducirClave", False) & " :", Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_ClienteBloqueado", False), ""))
            If lngPass <> lngCode Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_ClaveIncorrecta", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                ClienteBloqueado = True
            End If
        End If

        ' Runs regardless of the outcome above, so a customer can be asked for two codes in a row.
        If Parametros.Especiales.Clientes.strClienteProtocolo = Buffer Then
            lngPass = Val(InputBox(Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_IntroducirClave", False) & " :", Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_ClienteBloqueado", False), ""))
            ' The entered number must be the IdParte of a Partes row that belongs to this
            ' customer.
            sSQL = "SELECT CASE WHEN IdParte IS NULL THEN 0 ELSE IdParte END AS IdParte,Asunto FROM Partes WHERE CodigoDeCliente={0} AND IdParte={1}"
            sSQL = String.Format(sSQL, Buffer, lngPass)
            ' The web service is queried only when it is enabled, online customer lookup is on,
            ' and the service is not deactivated. Any web service error falls back to the local
            ' database.
            If Not (Not Aplicacion.blnUtilizarWS OrElse Not ConsultaClienteOnline OrElse Aplicacion.blnDesactivadosWS) Then
                Try
                    dttProtocolo = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy
                Catch ex As Exception
                    dttProtocolo = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                End Try
            Else
                dttProtocolo = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            End If
            lngCode = 0
            If dttProtocolo IsNot Nothing Then
                If dttProtocolo.Rows.Count > 0 Then
                    lngCode = dttProtocolo.Rows(0)("IdParte")
                    sConcepto = dttProtocolo.Rows(0)("Asunto")
                End If
            End If
            ' A missing row, or a null IdParte read as 0, refuses access even if 0 was typed.
            If lngCode = 0 OrElse lngPass <> lngCode Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("frmMovimientoDeFondos", "msg_ClaveIncorrecta", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                ClienteBloqueado = True
            Else
                ' On a match, the record's Asunto is shown, and ClienteBloqueado keeps whatever
                ' value the first check gave it.
                DevExpress.XtraEditors.XtraMessageBox.Show(sConcepto, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If

        End If

    End Function

End Class
