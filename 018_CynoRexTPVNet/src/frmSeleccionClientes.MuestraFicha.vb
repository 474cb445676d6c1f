' Fills the customer detail tab of the selection form with the record of the customer focused in
' the grid. MuestraFicha first calls CamposVacios to blank every field and rebuild the
' customer-type list, then reads one customer row either from the web service or from the local
' Clientes table. It splits the stored name and address strings into separate edit boxes and
' passes the same table to CargarExtras. Both methods share the web-service flags on Aplicacion,
' and a failed call sets blnDesactivadosWS.
Imports DevExpress.XtraEditors
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Datos
Imports CynoRex.TPV.Net.Impresion
Imports CynoRex.TPV.Net.Helpers.DAL
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Parametros

Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Ficha"
    ''' <summary>
    ''' Shows the customer record for the grid's focused row and then sets focus according to the
    ''' edit mode. Any exception is handled once, at the end of the method.
    ''' </summary>
    Private Sub MuestraFicha()

        Dim dtt As DataTable = Nothing

        ' Switches to the first tab page so the detail fields are the ones the user sees.
        TBClientes.SelectedTabPageIndex = 0

        Try
            ' Clearing must come first, because every column below is copied only when it is not
            ' DBNull; otherwise a previous customer's values would remain.
            CamposVacios()

            ' A one-shot request to move the grid to the code held in Buffer. If the grid cannot
            ' land on that code, the method leaves with the blank card that CamposVacios produced.
            If MostrarFicha Then
                TelviZa.Win.Helpers.Grid.SetRowByValue(GridView, "CodigoDeCliente", Buffer)
                MostrarFicha = False
                If Buffer <> GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CodigoDeCliente")) Then Exit Sub
            End If

            ' The focused row's code is the key for both the web-service and the local lookup.
            txtCodigoDeClienteFicha.Text = GridView.GetRowCellValue(GridView.FocusedRowHandle, GridView.Columns("CodigoDeCliente"))

            ' The flag is reset before each online attempt so the status label reflects only this
            ' call. On failure dtt stays Nothing, so no fields are filled but the focus logic
            ' still runs.
            If Aplicacion.blnUtilizarWS AndAlso ConsultaClienteOnline Then
                Try
                    Aplicacion.blnDesactivadosWS = False
                    dtt = Aplicacion.WS.CargarCliente(txtCodigoDeClienteFicha.Text, Aplicacion.iOfficeClienteID).Tables(0).Copy
                Catch ex As Exception
                    Aplicacion.blnDesactivadosWS = True
                    XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try

                If Not Aplicacion.blnDesactivadosWS Then
                    lbWS1.ForeColor = Color.ForestGreen
                    lbWS1.Text = Aplicacion.CadenaTraducida("Generico", "WSOK", False).ToUpper
                    PiWS1.Image = Aplicacion.resImagenes.GetResource("General.WSOK.png")
                Else
                    lbWS1.ForeColor = Color.Red
                    lbWS1.Text = Aplicacion.CadenaTraducida("Generico", "WSKO", False).ToUpper
                    PiWS1.Image = Aplicacion.resImagenes.GetResource("General.WSKO.png")
                End If
            Else
                ' Val reads only the leading digits, so "12A" queries code 12 and non-numeric text
                ' queries code 0.
                dtt = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & CLng(Val(txtCodigoDeClienteFicha.Text)), False, True)
            End If

            ' Only the first returned row is used.
            If Not dtt Is Nothing AndAlso dtt.Rows.Count > 0 Then

                Dim DatosNombre() As String
                Dim DatosDomicilios() As String
                Dim strDomicilioNumero() As String

                With dtt

                    ' A comma means the name is stored as "Surname, Given". For example, "Smith
                    ' Jones, Ann" puts "Ann" in the name box and "Smith Jones" in the surname box.
                    ' Text after a second comma is not shown.
                    If Not .Rows(0)("Nombre") Is DBNull.Value Then
                        If InStr(.Rows(0)("Nombre"), ",") > 0 Then
                            DatosNombre = Split(.Rows(0)("Nombre"), ",")
                            txtNombreFicha.Text = Trim(DatosNombre(1))
                            txtApellidos.Text = Trim(DatosNombre(0))
                        Else
                            txtNombreFicha.Text = .Rows(0)("Nombre")
                        End If
                    End If
                    If Not .Rows(0)("CIF") Is DBNull.Value Then
                        txtNIFFicha.Text = .Rows(0)("CIF")
                    End If
                    If Not .Rows(0)("RazonSocial") Is DBNull.Value Then
                        txtRazonSocialFicha.Text = .Rows(0)("RazonSocial")
                    End If
                    ' Addresses may be stored as "Street, Number (Door)", "Street, Number, Door"
                    ' or "Street (Door)". For example, "Main St, 5 (2B)" gives street "Main St",
                    ' number "5" and door "2B". The street is cut to 50 characters.
                    If Not .Rows(0)("Domicilio") Is DBNull.Value Then
                        If InStr(.Rows(0)("Domicilio"), ",") > 0 OrElse (InStr(.Rows(0)("Domicilio"), "(") > 0 AndAlso InStr(.Rows(0)("Domicilio"), ")") > 0) Then
                            If InStr(.Rows(0)("Domicilio"), ",") > 0 Then
                                DatosDomicilios = Split(.Rows(0)("Domicilio"), ",")
                                txtDomicilioFicha.Text = Mid(Trim(DatosDomicilios(0)), 1, 50)
                                If InStr(DatosDomicilios(1), "(") > 0 AndAlso InStr(DatosDomicilios(1), ")") > 0 Then
                                    strDomicilioNumero = Split(DatosDomicilios(1), "(")
                                    txtNumero.Text = Trim(strDomicilioNumero(0))
                                    ' Mid drops the final character, which is taken to be the
                                    ' closing parenthesis.
                                    txtPuerta.Text = Trim(Mid(strDomicilioNumero(1), 1, strDomicilioNumero(1).Length - 1))
                                Else
                                    txtNumero.Text = DatosDomicilios(1)
                                    ' A third comma-separated part is used as the door, and any
                                    ' further parts are ignored.
                                    If DatosDomicilios.Length > 2 Then txtPuerta.Text = DatosDomicilios(2)
                                End If
                            Else
                                ' Without a comma, everything before "(" is the street and the
                                ' bracketed text is the door.
                                DatosDomicilios = Split(.Rows(0)("Domicilio"), "(")
                                txtDomicilioFicha.Text = Mid(Trim(DatosDomicilios(0)), 1, 50)
                                txtPuerta.Text = Trim(Mid(DatosDomicilios(1), 1, DatosDomicilios(1).Length - 1))
                            End If
                        Else
                            txtDomicilioFicha.Text = Mid(.Rows(0)("Domicilio"), 1, 50)
                        End If
                    End If
                    If Not .Rows(0)("CodigoPostal") Is DBNull.Value Then
                        txtCodigoPostalFicha.Text = .Rows(0)("CodigoPostal")
                    End If
                    If Not .Rows(0)("Poblacion") Is DBNull.Value Then
                        txtPoblacionFicha.Text = .Rows(0)("Poblacion")
                    End If
                    If Not .Rows(0)("Telefono1") Is DBNull.Value Then
                        txtTelefono1Ficha.Text = .Rows(0)("Telefono1")
                    End If
                    If Not .Rows(0)("Telefono2") Is DBNull.Value Then
                        txtTelefono2Ficha.Text = .Rows(0)("Telefono2")
                    End If
                    If Not .Rows(0)("Observaciones") Is DBNull.Value Then
                        txtNotasFicha.Text = .Rows(0)("Observaciones")
                    End If
                    If Not .Rows(0)("Fax") Is DBNull.Value Then
                        txtFaxFicha.Text = .Rows(0)("Fax")
                    End If
                    If Not .Rows(0)("Descuento1") Is DBNull.Value Then
                        txtPorDescuento1Ficha.EditValue = .Rows(0)("Descuento1")
                    End If
                    If Not .Rows(0)("Email1") Is DBNull.Value Then
                        txtEmail1Ficha.EditValue = .Rows(0)("Email1")
                    End If
                    If Not .Rows(0)("Email2") Is DBNull.Value Then
                        txtEmail2Ficha.EditValue = .Rows(0)("Email2")
                    End If

                    ' These three columns are read without a DBNull check, so they must hold
                    ' values for the card to load.
                    chkVentasConIVAIncluidoFicha.Checked = .Rows(0)("VentasConIvaIncluido")
                    chkExentoDeIVAFicha.Checked = .Rows(0)("ExentoDeIva")
                    chkRecargoEnElIVAFicha.Checked = .Rows(0)("RecargoEnElIva")

                    lbPuntos.Visible = CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion
                    lbTarjeta.Visible = CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion
                    txtPuntos.Visible = CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion
                    txtTarjeta.Visible = CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion
                    lbImportePuntos.Visible = CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion
                    ' Card number and points are filled only when loyalty cards are enabled. The
                    ' points value is turned into a money amount formatted with the company's
                    ' number of decimal places for amounts.
                    If CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion Then
                        If Not .Rows(0)("TarjetaFidelizacion") Is DBNull.Value Then
                            txtTarjeta.Text = .Rows(0)("TarjetaFidelizacion")
                        End If

                        txtPuntos.Text = Rutinas.PuntosAcumuladosCliente(.Rows(0)("CodigoDeCliente"), True)
                        lbImportePuntos.Text = FormatCurrency(Rutinas.ImporteSegunPuntos(txtPuntos.Text), CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

                    End If

                    ' The button for generating a card is offered only when the customer has no
                    ' card yet.
                    btGenerarTarjeta.Visible = CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion AndAlso txtTarjeta.Text = ""


                    ' A customer without a type falls back to the company default type. Single
                    ' quotes are doubled so the value is valid inside the SQL literal. The "TYPE -
                    ' Description" text matches the format of the items CamposVacios adds to
                    ' cbTipo.
                    If .Rows(0)("TipoDeCliente") Is Nothing OrElse .Rows(0)("TipoDeCliente") Is DBNull.Value Then
                        cbTipo.Text = CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("TipoCliente") & " - " & VGSQL.ExecuteSQLScalar("SELECT Descripcion FROM TiposDeCliente WHERE TipoDeCliente='" & Replace(CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("TipoCliente") & "", "'", "''") & "'", True)
                    Else
                        cbTipo.Text = .Rows(0)("TipoDeCliente") & " - " & VGSQL.ExecuteSQLScalar("SELECT Descripcion FROM TiposDeCliente WHERE TipoDeCliente='" & Replace(.Rows(0)("TipoDeCliente") & "", "'", "''") & "'", True)
                    End If

                End With

                ' The whole row set is passed on for the extra fields on the other tab.
                CargarExtras(dtt)

            End If

            ' Only a new record entered in the edit panel, with customer autonumbering off, needs
            ' the code typed first. Every other case starts at the NIF field.
            If blnPanelParaEdicion Then
                If blnNuevo Then
                    If Not CynoRex.TPV.Net.Parametros.General.Empresa.dttEmpresa.Rows(0)("AutonumeracionClientes") Then
                        txtCodigoDeClienteFicha.Focus()
                    Else
                        txtNIFFicha.Focus()
                    End If
                Else
                    txtNIFFicha.Focus()
                End If
            Else
                txtNIFFicha.Focus()
            End If

        Catch ex As Exception
            ' Errors are reported at information severity, and the fields filled before the
            ' failure stay filled.
            Aplicacion.ErrorHandler(ex, Aplicacion.SeveridadError.Informacion)
        End Try

    End Sub

    ''' <summary>
    ''' Resets every field on both tabs to its empty or default value and reloads the customer-type
    ''' choices. It runs before each record is shown.
    ''' </summary>
    Private Sub CamposVacios()
        Dim dttTipos As DataTable
        Dim sSQL As String

        txtCodigoDeClienteFicha.EditValue = ""
        txtNombreFicha.EditValue = ""
        txtNIFFicha.EditValue = ""
        txtNombreFicha.EditValue = ""
        txtRazonSocialFicha.EditValue = ""
        txtDomicilioFicha.EditValue = ""
        txtCodigoPostalFicha.EditValue = ""
        txtPoblacionFicha.EditValue = ""
        txtTelefono1Ficha.EditValue = ""
        txtTelefono2Ficha.EditValue = ""
        txtFaxFicha.EditValue = ""
        txtNotasFicha.EditValue = ""
        txtPorDescuento1Ficha.EditValue = ""
        txtEmail1Ficha.EditValue = ""
        txtEmail2Ficha.EditValue = ""
        txtApellidos.EditValue = ""
        txtPuerta.EditValue = ""
        txtNumero.EditValue = ""
        chkExentoDeIVAFicha.Checked = False
        chkRecargoEnElIVAFicha.Checked = False
        ' The IVA-included default comes from the customer form parameters, not from a fixed
        ' false.
        chkVentasConIVAIncluidoFicha.Checked = CynoRex.TPV.Net.Parametros.Clientes.Formulario.blnVentasIvaIncluido

        lbPuntos.Visible = CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion
        lbTarjeta.Visible = CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion
        txtPuntos.Visible = CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion
        txtTarjeta.Visible = CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion
        lbImportePuntos.Visible = CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion
        ' The button starts visible whenever cards are enabled, and MuestraFicha hides it if the
        ' loaded customer already has a card.
        btGenerarTarjeta.Visible = CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion

        If CynoRex.TPV.Net.Parametros.LectorTarjetas.Fidelizacion.blnActivadaTarjetaFidelizacion Then
            txtTarjeta.Text = ""
            txtPuntos.Text = 0
            lbImportePuntos.Text = ""
        End If

        ' If the web-service call throws, the list is read from the local database instead and the
        ' service is marked as disabled, without showing a message.
        sSQL = "SELECT TipoDeCliente, Descripcion FROM TiposDeCliente"
        If Aplicacion.blnUtilizarWS AndAlso ConsultaClienteOnline Then
            Try
                dttTipos = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy
            Catch ex As Exception
                dttTipos = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                Aplicacion.blnDesactivadosWS = True
            End Try
        Else
            dttTipos = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        End If

        ' The list is cleared first so that repeated calls do not duplicate the entries.
        cbTipo.Properties.Items.Clear()
        For I As Integer = 0 To dttTipos.Rows.Count - 1
            cbTipo.Properties.Items.Add(dttTipos.Rows(I)("TipoDeCliente") & " - " & dttTipos.Rows(I)("Descripcion"))
        Next


        ' Resets the extra fields that CargarExtras fills. Numeric spin editors go to 0, text and
        ' date editors to empty, and check boxes to unchecked.
        dtFecha1.EditValue = ""
        dtFecha2.EditValue = ""
        dtFecha3.EditValue = ""
        txNombre1.EditValue = ""
        txNombre2.EditValue = ""
        txNombre3.EditValue = ""
        txNombreEx1.EditValue = ""
        txNombreEx2.EditValue = ""
        txRel1.EditValue = ""
        txRel2.EditValue = ""
        seNum1.EditValue = 0
        seNum2.EditValue = 0
        seNum3.EditValue = 0
        seAcum1.EditValue = 0
        seAcum2.EditValue = 0
        seAcum3.EditValue = 0
        meObs1.EditValue = ""
        meObs2.EditValue = ""
        meObs3.EditValue = ""
        ckBool1.Checked = False
        ckBool2.Checked = False
        ckBool3.Checked = False

    End Sub
#End Region

End Class
