' Saves the client card shown on frmSeleccionClientes, either creating a new client or updating
' the one whose code is in txtCodigoDeClienteFicha. GuardaRegistro builds one DataRow from the
' form controls. It takes the row schema and stored values from the Clientes table, or from
' Aplicacion.WS when Aplicacion.blnUtilizarWS and the store's OnlineActualizacionCliente are both
' set. It then runs the NIF duplicate and validity checks and, for new clients, picks a free code
' and the accounting fields. The row is written through Aplicacion.WS or as hand-built
' INSERT/UPDATE statements on Clientes and on the matching base record in DireccionesVarias,
' inside a loop that retries with a fresh code on SQL error 2601. It relies on form state set
' elsewhere: blnNuevo, dttTienda, intNumeroDeTienda and the option flags under Parametros.
Option Strict Off
Option Explicit On
Imports TelviZa.Helpers.String
Imports DevExpress.XtraEditors
Imports System.Windows.Forms.Keys
Imports System.Web.Mail
Imports System.Drawing.Printing
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Helpers.BAL


Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' The result comes only from the last line, which copies blnOk, and from one explicit
    ''' assignment on the code-generation failure. Every other Exit Function leaves the result at
    ''' its default of False. Even a failed call can have side effects: a changed cursor, a replaced
    ''' NIF text, an opened existing card, a reset ModificadasCondicionesPrecio and an updated
    ''' Aplicacion.blnDesactivadosWS.
    ''' </summary>
    Private Function GuardaRegistro() As Boolean

        Dim blnRes As Boolean
        ' Passed to Existe.ClienteNIF. Whatever it holds after that call is copied into Buffer to
        ' open the card of the client that already has the NIF.
        Dim lCodigoTemp As Long
        Dim strSQL As String
        ' Has two uses. It receives the corrected NIF proposed by Rutinas.ComprobarNIFValido, and
        ' later the text returned by the Aplicacion.WS insert and update calls, where an empty
        ' string means success.
        Dim strResultado As String
        ' The code as typed by the user. It is kept so the code finally saved can be compared with
        ' it and the user told when they differ.
        Dim intOriginal As Integer
        ' The overall outcome. It starts True once the code converts, and any failing check or
        ' write clears it.
        Dim blnOk As Boolean

        Dim dttPkCli As DataTable
        Dim rowCli As DataRow

        ' Text forms of the three extended dates, filled only when the row holds a date. They are
        ' passed to the Aplicacion.WS calls in place of the date columns and stay "" when a date
        ' is null.
        Dim strFecha1 As String = ""
        Dim strFecha2 As String = ""
        Dim strFecha3 As String = ""

        ' The two prefix strings are used only to fill the placeholders of the out-of-range
        ' message.
        Dim strPrefijoMin, strPrefijoMax, strError As String

        ' A null store prefix becomes "", so the padding below yields a range made only of zeros
        ' and nines.
        If dttTienda.Rows(0)("PrefijoClientes") Is DBNull.Value Then
            strPrefijoMin = ""
            strPrefijoMax = ""
        Else
            strPrefijoMin = dttTienda.Rows(0)("PrefijoClientes")
            strPrefijoMax = dttTienda.Rows(0)("PrefijoClientes")
        End If

        ' Example: prefix "12" with LongitudMaxTienda 6 gives "120000" and "129999". A null prefix
        ' gives "000000" and "999999". A prefix already at or beyond that length is left unchanged
        ' by PadRight.
        strPrefijoMin = strPrefijoMin.PadRight(Parametros.General.Empresa.dttEmpresa.Rows(0)("LongitudMaxTienda"), "0")
        strPrefijoMax = strPrefijoMax.PadRight(Parametros.General.Empresa.dttEmpresa.Rows(0)("LongitudMaxTienda"), "9")


        ' With Option Strict Off the editor value is converted implicitly to Integer. Text that is
        ' not numeric, or that lies outside the Integer range, throws. That case is reported with
        ' the same out-of-range message used later and aborts the save with a False result.
        Try
            intOriginal = txtCodigoDeClienteFicha.EditValue
        Catch
            strError = Aplicacion.CadenaTraducida(Me.Name, "msg_CodigoDeClienteFueraDeRango", False)
            strError = String.Format(strError, strPrefijoMin, strPrefijoMax)
            XtraMessageBox.Show(strError, MyBase.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Function
        End Try

        ' The cursor depends on the same two-part condition that later selects the Aplicacion.WS
        ' path. Both Aplicacion.blnUtilizarWS and the store's OnlineActualizacionCliente must be
        ' true.
        Me.Cursor = Rutinas.CargarCursorWS(IIf(Aplicacion.blnUtilizarWS = True AndAlso dttTienda.Rows(0)("OnlineActualizacionCliente"), True, False))
        blnOk = True

        ' For an existing client the current stored row is loaded first. Its values are needed to
        ' detect changed tax settings and to keep fields the form does not edit.
        If blnNuevo = False Then

            If IIf(Aplicacion.blnUtilizarWS = True AndAlso dttTienda.Rows(0)("OnlineActualizacionCliente"), True, False) = True Then
                Try
                    ' The flag is cleared before the call and set to True when it throws, so it
                    ' records whether the last Aplicacion.WS call failed.
                    Aplicacion.blnDesactivadosWS = False
                    ' The lookup uses the code as text plus Aplicacion.iOfficeClienteID. Only a
                    ' copy of the first returned table is kept. If the call throws, the save stops
                    ' with a warning and returns False.
                    dttPkCli = Aplicacion.WS.CargarCliente(txtCodigoDeClienteFicha.Text, Aplicacion.iOfficeClienteID).Tables(0).Copy
                Catch ex As Exception
                    XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Aplicacion.blnDesactivadosWS = True
                    Exit Function
                End Try
            Else
                ' The code is concatenated as a number, which is possible only because intOriginal
                ' has already passed the Integer conversion above.
                dttPkCli = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & intOriginal, False, True)
            End If

            ' Requires at least one row; an empty result throws here and leaves the function
            ' without saving.
            rowCli = dttPkCli.Rows(0)
        Else
            ' No client uses code -1 as a lookup here, so this returns an empty table with the
            ' Clientes schema. NewRow then gives a row with every column present and initially
            ' DBNull or the column default.
            dttPkCli = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=-1", False, True)
            rowCli = dttPkCli.NewRow
        End If


        ' The name is stored as "surname, name" when a surname is given, built from
        ' TelviZa.Helpers.SQL.Quote of each trimmed part.
        If txtApellidos.EditValue <> "" Then
            strSQL = TelviZa.Helpers.SQL.Quote(AllTrim(txtApellidos.EditValue)) & ", " & TelviZa.Helpers.SQL.Quote(AllTrim(txtNombreFicha.EditValue))
            ' The column takes 50 characters. Example: a 40-character surname, ", " and a
            ' 15-character name make 57 characters, and only the first 50 are kept, cutting into
            ' the name.
            If strSQL.Length > 50 Then
                rowCli("Nombre") = Mid(strSQL, 1, 50)
            Else
                rowCli("Nombre") = strSQL
            End If
        Else
            ' Without a surname only the name is used. Mid with length 50 leaves shorter strings
            ' as they are.
            strSQL = TelviZa.Helpers.SQL.Quote(AllTrim(txtNombreFicha.EditValue))
            rowCli("Nombre") = Mid(strSQL, 1, 50)
        End If
        ' Prefixing "" turns a Nothing or DBNull editor value into "", so these text columns are
        ' never null after this point.
        rowCli("RazonSocial") = "" & txtRazonSocialFicha.EditValue
        rowCli("Domicilio") = "" & txtDomicilioFicha.EditValue

        ' Number and door are appended to the street. Example: "Calle Mayor", "5" and "2B" give
        ' "Calle Mayor, 5 (2B)".
        If txtNumero.EditValue <> "" Then
            rowCli("Domicilio") = rowCli("Domicilio") & ", " & txtNumero.EditValue
        End If
        If txtPuerta.EditValue <> "" Then
            rowCli("Domicilio") = rowCli("Domicilio") & " (" & txtPuerta.EditValue & ")"
        End If
        ' The cut to 50 characters happens after appending, so a long street can lose the number
        ' or door part.
        rowCli("Domicilio") = Mid(rowCli("Domicilio"), 1, 50)

        rowCli("CodigoPostal") = "" & txtCodigoPostalFicha.EditValue
        rowCli("Poblacion") = "" & txtPoblacionFicha.EditValue
        ' Unlike the neighbouring fields, CIF takes the editor value without the "" prefix.
        rowCli("CIF") = txtNIFFicha.EditValue
        rowCli("Exportacion") = False

        rowCli("Telefono1") = "" & txtTelefono1Ficha.EditValue
        rowCli("Telefono2") = "" & txtTelefono2Ficha.EditValue
        rowCli("Fax") = "" & txtFaxFicha.EditValue

        ' Pais is overwritten from the company row on every save, for new and existing clients
        ' alike.
        rowCli("Pais") = Parametros.General.Empresa.dttEmpresa.Rows(0)("Pais")
        rowCli("Descuento1") = txtPorDescuento1Ficha.Value
        rowCli("Email1") = "" & txtEmail1Ficha.EditValue
        rowCli("Email2") = "" & txtEmail2Ficha.EditValue
        rowCli("TarjetaFidelizacion") = "" & txtTarjeta.EditValue

        ' Reset on every save, so the flag reflects only this call. For new clients it always
        ' stays False.
        ModificadasCondicionesPrecio = False

        ' This comparison must run before the three assignments below overwrite the stored values.
        ' Moving those assignments above it would make every change look unchanged.
        If blnNuevo = False Then
            If rowCli("RecargoEnElIva") <> chkRecargoEnElIVAFicha.Checked OrElse rowCli("ExentoDeIva") <> chkExentoDeIVAFicha.Checked OrElse rowCli("VentasConIvaIncluido") <> chkVentasConIVAIncluidoFicha.Checked Then
                ModificadasCondicionesPrecio = True
            End If
        End If
        rowCli("RecargoEnElIva") = chkRecargoEnElIVAFicha.Checked
        rowCli("ExentoDeIva") = chkExentoDeIVAFicha.Checked
        rowCli("VentasConIvaIncluido") = chkVentasConIVAIncluidoFicha.Checked

        rowCli("Observaciones") = txtNotasFicha.EditValue
        ' Keeps the text before the first "-" of the combo. Example: "03 - Mayorista" gives InStr
        ' 4, Mid length 3 "03 ", and after Trim "03". The combo text must contain "-", because
        ' with InStr 0 the length becomes -1 and Mid throws.
        rowCli("TipoDeCliente") = Trim(Mid(cbTipo.Text, 1, InStr(cbTipo.Text, "-") - 1))
        ' Uses the local machine clock.
        rowCli("FechaUltimaModificacion") = Now()

        ' Defaults are applied only to new clients; existing clients keep their stored values for
        ' these columns.
        If blnNuevo = True Then
            ' This is the typed code. It may still be replaced if the code already exists or if
            ' the insert hits a duplicate key.
            rowCli("CodigoDeCliente") = intOriginal
            rowCli("AlbaranValorado") = True
            rowCli("ClienteObsoleto") = False
            ' FacturaPorAlbaran follows the company setting, with False when the company value is
            ' null.
            If Parametros.General.Empresa.dttEmpresa.Rows(0)("FacturaPorAlbaran") IsNot DBNull.Value Then
                rowCli("FacturaPorAlbaran") = Parametros.General.Empresa.dttEmpresa.Rows(0)("FacturaPorAlbaran")
            Else
                rowCli("FacturaPorAlbaran") = False
            End If
            rowCli("FacturacionPorCentros") = False
            rowCli("SuministroTotal") = False
            rowCli("CodigoArticuloSegunCliente") = False
            rowCli("ClienteGenerico") = False
            rowCli("Nacional") = True
            rowCli("Intracomunitario") = False
            rowCli("AgruparFacturacionSuPedido") = False
            rowCli("EsGrupo") = False

            ' The series comes from the store's SerieFacturas when
            ' blnUtilizarSerieFacturasAltaCliente is on, otherwise from the company's
            ' SerieHabitual. The same rule fills a missing series on edit.
            If Parametros.Clientes.Formulario.blnUtilizarSerieFacturasAltaCliente Then
                rowCli("Serie") = dttTienda.Rows(0)("SerieFacturas")
            Else
                rowCli("Serie") = Parametros.General.Empresa.dttEmpresa.Rows(0)("SerieHabitual")
            End If

            rowCli("FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual
            rowCli("Tarifa") = Rutinas.TarifaEmpresa
            rowCli("Tienda") = intNumeroDeTienda
            rowCli("Juridica") = True
            rowCli("UsarIban") = True
            ' Every new client gets the same fixed literal string as FechaMandato. It is sent as
            ' text to both the insert statement and the Aplicacion.WS call.
            rowCli("FechaMandato") = "31/10/2009"
        Else
            ' For existing clients these columns are filled only when missing, so values already
            ' stored are never replaced by the defaults.
            If rowCli("Serie") Is DBNull.Value Then
                If Parametros.Clientes.Formulario.blnUtilizarSerieFacturasAltaCliente Then
                    rowCli("Serie") = dttTienda.Rows(0)("SerieFacturas")
                Else
                    rowCli("Serie") = Parametros.General.Empresa.dttEmpresa.Rows(0)("SerieHabitual")
                End If
            End If

            If rowCli("FormaDePago") Is DBNull.Value Then
                rowCli("FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual
            End If

            If rowCli("Pais") Is DBNull.Value Then
                rowCli("Pais") = Parametros.General.Empresa.dttEmpresa.Rows(0)("Pais")
            End If
            If rowCli("Tarifa") Is DBNull.Value Then
                rowCli("Tarifa") = Rutinas.TarifaEmpresa
            End If
        End If

        ' Any exception inside this block is caught and discarded. The remaining assignments in
        ' the block are then skipped, and the save continues with those columns as they were in
        ' the loaded or new row.
        Try
            ' A date column is written only when the editor holds a value IsDate accepts. An empty
            ' editor leaves the column as loaded: DBNull for a new client, or the stored date for
            ' an existing one.
            If dtFecha1.EditValue IsNot Nothing Then If IsDate(dtFecha1.EditValue) Then rowCli("ClientesExtendidoFecha1") = dtFecha1.EditValue
            If dtFecha2.EditValue IsNot Nothing Then If IsDate(dtFecha2.EditValue) Then rowCli("ClientesExtendidoFecha2") = dtFecha2.EditValue
            If dtFecha3.EditValue IsNot Nothing Then If IsDate(dtFecha3.EditValue) Then rowCli("ClientesExtendidoFecha3") = dtFecha3.EditValue
            rowCli("ClientesExtendidoNombre1") = "" & txNombre1.EditValue
            rowCli("ClientesExtendidoNombre2") = "" & txNombre2.EditValue
            rowCli("ClientesExtendidoNombre3") = "" & txNombre3.EditValue

            rowCli("ClientesExtendidoNombreEx1") = "" & txNombreEx1.EditValue
            rowCli("ClientesExtendidoNombreEx2") = "" & txNombreEx2.EditValue

            ' Both validations run before txRel1 and txRel2 are read below.
            ValidarExtraRelacionado1()
            ValidarExtraRelacionado2()

            ' Keeps the part before " - ". Example: "17 - Juan" gives InStr 3 and Mid "17 ", which
            ' Trim turns into "17". Text without " - " gives InStr 0, Mid length 0, and an empty
            ' string is stored.
            rowCli("ClientesExtendidoRelacionado1") = "" & Trim(Mid(txRel1.EditValue, 1, InStr(txRel1.EditValue, " - ")))
            rowCli("ClientesExtendidoRelacionado2") = "" & Trim(Mid(txRel2.EditValue, 1, InStr(txRel2.EditValue, " - ")))

            ' Spin editor values are stored as they are; the SQL builders later swap "," for "."
            ' when writing them.
            rowCli("ClientesExtendidoNumerador1") = seNum1.EditValue
            rowCli("ClientesExtendidoNumerador2") = seNum2.EditValue
            rowCli("ClientesExtendidoNumerador3") = seNum3.EditValue

            rowCli("ClientesExtendidoAcumulado1") = seAcum1.EditValue
            rowCli("ClientesExtendidoAcumulado2") = seAcum2.EditValue
            rowCli("ClientesExtendidoAcumulado3") = seAcum3.EditValue

            rowCli("ClientesExtendidoObservaciones1") = "" & meObs1.EditValue
            rowCli("ClientesExtendidoObservaciones2") = "" & meObs2.EditValue
            rowCli("ClientesExtendidoObservaciones3") = "" & meObs3.EditValue

            rowCli("ClientesExtendidoBooleano1") = ckBool1.Checked
            rowCli("ClientesExtendidoBooleano2") = ckBool2.Checked
            rowCli("ClientesExtendidoBooleano3") = ckBool3.Checked

            ' The implicit date-to-string conversion follows the current culture. The same text
            ' format reaches Aplicacion.WS through strFecha1 to strFecha3.
            If rowCli("ClientesExtendidoFecha1") IsNot DBNull.Value Then strFecha1 = rowCli("ClientesExtendidoFecha1")
            If rowCli("ClientesExtendidoFecha2") IsNot DBNull.Value Then strFecha2 = rowCli("ClientesExtendidoFecha2")
            If rowCli("ClientesExtendidoFecha3") IsNot DBNull.Value Then strFecha3 = rowCli("ClientesExtendidoFecha3")

        Catch ex As Exception

        End Try

        ' The duplicate NIF check runs only when enabled in Parametros.Clientes.Formulario. It
        ' skips the values "", "." and "*".
        If Parametros.Clientes.Formulario.blnComprobarNIFRepetido = True Then
            If txtNIFFicha.EditValue <> "" AndAlso txtNIFFicha.EditValue <> "." AndAlso txtNIFFicha.EditValue <> "*" Then
                ' blnNuevo is passed so Existe.ClienteNIF can treat new and edited clients
                ' differently. When a duplicate is found the save stops with a False result.
                If Existe.ClienteNIF(txtNIFFicha.EditValue, lCodigoTemp, blnNuevo) = True Then
                    XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_NoAltaClienteNIF", False), MyBase.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    blnOk = False
                    ' For a new client the card of the existing client with that NIF is opened.
                    ' Its code goes into Buffer, MostrarFicha is set, and MuestraFicha shows it.
                    ' For an edit only the message is shown.
                    If blnNuevo Then
                        Buffer = lCodigoTemp
                        Me.MostrarFicha = True
                        MuestraFicha()
                    End If
                    Exit Function
                End If
            End If
        End If


        ' Validity is checked only after the duplicate check passes, and it skips the same three
        ' values.
        If Parametros.Clientes.Formulario.blnComprobarNIFValido = True Then
            If txtNIFFicha.EditValue <> "" AndAlso txtNIFFicha.EditValue <> "." AndAlso txtNIFFicha.EditValue <> "*" Then
                If Rutinas.ComprobarNIFValido(txtNIFFicha.EditValue, strResultado) = False Then
                    ' Answering Yes replaces the NIF editor with the proposal in strResultado and
                    ' aborts the save, so the user can review it. Answering No continues with the
                    ' NIF as typed.
                    If XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_NoValidoNIF", False), Aplicacion.CadenaTraducida("Generico", "Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
                        blnOk = False
                        txtNIFFicha.EditValue = strResultado
                        Exit Function
                    End If
                End If
            End If
        End If


        ' The code and accounting fields are finalised only for new clients; an existing client
        ' keeps its code and accounts.
        If blnNuevo Then
            ' If the typed code is already taken, Rutinas.NuevoCodigoDeCliente(0) supplies
            ' another. The value -1 is treated as failure, and the function then returns False
            ' without saving.
            If Existe.Cliente(intOriginal) Then
                rowCli("CodigoDeCliente") = Rutinas.NuevoCodigoDeCliente(0)
                If rowCli("CodigoDeCliente") = -1 Then
                    XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_NoAltaCliente", False), MyBase.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    GuardaRegistro = False
                    Exit Function
                End If
            End If

            ' This must run after the final code is chosen, because Rutinas.ObtenerCuentaContable
            ' receives that code.
            Try
                If Parametros.Clientes.Formulario.blnCrearCuentaContableAutomatica Then
                    rowCli("CuentaContable") = Rutinas.ObtenerCuentaContable(rowCli("CodigoDeCliente"))
                Else
                    ' Without automatic accounts, the account of the client whose code is stored
                    ' in the store row's CodigoDeCliente is copied. The CASE turns a NULL account
                    ' into ''.
                    rowCli("CuentaContable") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN CuentaContable IS NULL THEN '' ELSE CuentaContable END FROM Clientes WHERE CodigoDeCliente= " & dttTienda.Rows(0)("CodigoDeCliente"), True)
                End If

                ' A DBNull result is replaced by "" so the column is always text for the
                ' statements below.
                If rowCli("CuentaContable") Is DBNull.Value Then rowCli("CuentaContable") = ""

            Catch ex As Exception
                ' If the lookup throws, the account of the first row of Venta.Cliente is used
                ' instead, or "" when that is null.
                If Venta.Cliente.Rows(0)("CuentaContable") IsNot DBNull.Value Then
                    rowCli("CuentaContable") = Venta.Cliente.Rows(0)("CuentaContable")
                Else
                    rowCli("CuentaContable") = ""
                End If
            End Try
            ' Mandato receives the same value as CuentaContable.
            rowCli("Mandato") = rowCli("CuentaContable")

            Try
                ' The sales account and cost centre are copied from the store's client only when
                ' blnCrearCuentaContableVentas is set, otherwise both become "". Exceptions are
                ' ignored, leaving both as DBNull in the new row, which the insert writes as null.
                If Parametros.Clientes.Formulario.blnCrearCuentaContableVentas Then
                    rowCli("CuentaContableVentas") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN CuentaContableVentas IS NULL THEN '' ELSE CuentaContableVentas END FROM Clientes WHERE CodigoDeCliente=" & dttTienda.Rows(0)("CodigoDeCliente"), True)
                    rowCli("CentroCoste") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN CentroCoste IS NULL THEN '' ELSE CentroCoste END FROM Clientes WHERE CodigoDeCliente=" & dttTienda.Rows(0)("CodigoDeCliente"), True)
                Else
                    rowCli("CuentaContableVentas") = ""
                    rowCli("CentroCoste") = ""
                End If
            Catch ex As Exception
            End Try

            ' An out-of-range code is reported with the prefix-based limits computed at the top.
            ' It clears blnOk, so nothing is written to the database, but the row is still added
            ' to the local table below.
            If Rutinas.CodigoDeClienteEnRango(rowCli("CodigoDeCliente")) = False Then
                strError = Aplicacion.CadenaTraducida(Me.Name, "msg_CodigoDeClienteFueraDeRango", False)
                strError = String.Format(strError, strPrefijoMin, strPrefijoMax)
                XtraMessageBox.Show(strError, MyBase.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                blnOk = False
            End If


            ' Adding the row and calling AcceptChanges affect only the in-memory table. The
            ' database is written only by the explicit statements and Aplicacion.WS calls that
            ' follow.
            dttPkCli.Rows.Add(rowCli)
            rowCli.AcceptChanges()

        End If
        ' Nothing is persisted once any check above has cleared blnOk.
        If blnOk Then
            blnRes = True
            ' blnRes means another pass is needed. It is cleared after a successful pass or a
            ' non-retryable SQL error, and it stays True only after a duplicate-key error.
            Do While blnRes = True
                Try
                    If blnNuevo = True Then
                        ' For a new client the Aplicacion.WS path and the local INSERT are
                        ' alternatives; only one of them runs.
                        If IIf(Aplicacion.blnUtilizarWS = True AndAlso dttTienda.Rows(0)("OnlineActualizacionCliente"), True, False) = True Then
                            Try
                                ' Cleared first so a NIF proposal left in strResultado by the
                                ' validity check cannot be read as an error text.
                                strResultado = ""
                                Aplicacion.blnDesactivadosWS = False
                                ' The argument order must match InsertCliente2 exactly. The
                                ' extended dates go as the strFecha texts rather than as row
                                ' values.
                                strResultado = Aplicacion.WS.InsertCliente2(Aplicacion.iOfficeClienteID, rowCli("CodigoDeCliente"), rowCli("Nombre"), rowCli("RazonSocial"), rowCli("Domicilio"), rowCli("CodigoPostal"), rowCli("Poblacion"), rowCli("CIF"), rowCli("Exportacion"), rowCli("Telefono1"), rowCli("Telefono2"), rowCli("Fax"), rowCli("Tarifa"), rowCli("RecargoEnElIva"), rowCli("ExentoDeIva"), rowCli("VentasConIvaIncluido"), rowCli("Descuento1"), rowCli("Pais"), rowCli("ClienteObsoleto"), rowCli("AlbaranValorado"), rowCli("FacturaPorAlbaran"), rowCli("FacturacionPorCentros"), rowCli("SuministroTotal"), rowCli("CodigoArticuloSegunCliente"), rowCli("Intracomunitario"), rowCli("Nacional"), rowCli("EsGrupo"), rowCli("FormaDePago"), rowCli("Serie"), rowCli("Observaciones"), rowCli("Email1"), rowCli("Email2"), rowCli("CuentaContable"), rowCli("TarjetaFidelizacion"), rowCli("Tienda"), rowCli("TipoDeCliente"), rowCli("CuentaContableVentas"), rowCli("CentroCoste"), rowCli("FechaMandato"), rowCli("Mandato"), rowCli("Juridica"), rowCli("UsarIban"), strFecha1, strFecha2, strFecha3, rowCli("ClientesExtendidoNombre1"), rowCli("ClientesExtendidoNombre2"), rowCli("ClientesExtendidoNombre3"), rowCli("ClientesExtendidoNombreEx1"), rowCli("ClientesExtendidoNombreEx2"), rowCli("ClientesExtendidoNumerador1"), rowCli("ClientesExtendidoNumerador2"), rowCli("ClientesExtendidoNumerador3"), rowCli("ClientesExtendidoAcumulado1"), rowCli("ClientesExtendidoAcumulado2"), rowCli("ClientesExtendidoAcumulado3"), rowCli("ClientesExtendidoObservaciones1"), rowCli("ClientesExtendidoObservaciones2"), rowCli("ClientesExtendidoObservaciones3"), rowCli("ClientesExtendidoBooleano1"), rowCli("ClientesExtendidoBooleano2"), rowCli("ClientesExtendidoBooleano3"), rowCli("ClientesExtendidoRelacionado1"), rowCli("ClientesExtendidoRelacionado2"))
                                ' A non-empty result is treated as an error: the message is shown,
                                ' blnOk is cleared and the audit entry is skipped.
                                If strResultado <> "" Then
                                    XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & strResultado, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                    blnOk = False
                                    ' Exit Try leaves only the inner Try. Control still reaches
                                    ' the code-change notice below, and the loop ends because no
                                    ' SqlException was raised.
                                    Exit Try
                                End If
                                ' The audit is written only after the remote insert reports
                                ' success, with "A" as the last argument.
                                Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("frmSeleccionClientes", "Lista_lblLista", False).ToUpper, "ID", rowCli("CodigoDeCliente"), "A")
                            Catch ex As Exception
                                ' A thrown call marks Aplicacion.blnDesactivadosWS, shows the
                                ' exception text and fails the save without retrying.
                                Aplicacion.blnDesactivadosWS = True
                                XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                blnOk = False
                                Exit Try
                            End Try
                        Else

                            ' The column list must stay in the same order as the values appended
                            ' below, one by one. Note that CentroCoste comes before
                            ' CuentaContableVentas in both.
                            strSQL = " INSERT INTO Clientes (CodigoDeCliente,Nombre,RazonSocial,Domicilio,CodigoPostal,Poblacion,CIF,Exportacion,Telefono1,Telefono2,Fax,"
                            strSQL = strSQL & "Vendedor,Tarifa,RecargoEnElIva,ExentoDeIva,VentasConIvaIncluido,Descuento1,Pais,ClienteObsoleto,AlbaranValorado,FacturaPorAlbaran,"
                            strSQL = strSQL & "FacturacionPorCentros,SuministroTotal,CodigoArticuloSegunCliente,Intracomunitario,Nacional,EsGrupo,FormaDePago,Serie,Observaciones,"
                            strSQL = strSQL & "Email1,Email2,CuentaContable,TarjetaFidelizacion,Tienda,TipoDeCliente,CentroCoste,CuentaContableVentas,"
                            strSQL = strSQL & "FechaMandato,Mandato,Juridica,UsarIban,"
                            strSQL = strSQL & "ClientesExtendidoFecha1,ClientesExtendidoFecha2,ClientesExtendidoFecha3,ClientesExtendidoNombre1,ClientesExtendidoNombre2,"
                            strSQL = strSQL & "ClientesExtendidoNombre3,ClientesExtendidoNombreEx1,ClientesExtendidoNombreEx2,ClientesExtendidoNumerador1,ClientesExtendidoNumerador2,"
                            strSQL = strSQL & "ClientesExtendidoNumerador3, ClientesExtendidoAcumulado1,ClientesExtendidoAcumulado2,ClientesExtendidoAcumulado3,"
                            strSQL = strSQL & "ClientesExtendidoObservaciones1,ClientesExtendidoObservaciones2,ClientesExtendidoObservaciones3, ClientesExtendidoBooleano1, "
                            strSQL = strSQL & "ClientesExtendidoBooleano2, ClientesExtendidoBooleano3,ClientesExtendidoRelacionado1,ClientesExtendidoRelacionado2)"

                            ' The code goes unquoted as a number. On a retry after a duplicate
                            ' key, this statement is rebuilt with the new code.
                            strSQL = strSQL & " VALUES ( " & rowCli("CodigoDeCliente") & ","

                            If rowCli("Nombre") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                ' Text columns are written as N'...' literals with each single
                                ' quote doubled. Example: O'Brien becomes N'O''Brien'. A DBNull
                                ' column becomes null.
                                strSQL = strSQL & "N'" & Replace(rowCli("Nombre"), "'", "''") & "',"
                            End If

                            If rowCli("RazonSocial") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("RazonSocial"), "'", "''") & "',"
                            End If

                            If rowCli("Domicilio") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("Domicilio"), "'", "''") & "',"
                            End If

                            If rowCli("CodigoPostal") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("CodigoPostal"), "'", "''") & "',"
                            End If

                            If rowCli("Poblacion") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("Poblacion"), "'", "''") & "',"
                            End If

                            If rowCli("CIF") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("CIF"), "'", "''") & "',"
                            End If

                            ' Boolean columns are written as 1 or 0.
                            strSQL = strSQL & IIf(rowCli("Exportacion"), 1, 0) & ","

                            If rowCli("Telefono1") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("Telefono1"), "'", "''") & "',"
                            End If

                            If rowCli("Telefono2") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("Telefono2"), "'", "''") & "',"
                            End If

                            If rowCli("Fax") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("Fax"), "'", "''") & "',"
                            End If

                            ' The seller is taken from the first row of Venta.Vendedor and written
                            ' unquoted.
                            strSQL = strSQL & Venta.Vendedor.Rows(0)("Vendedor") & ","

                            If rowCli("Tarifa") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("Tarifa"), "'", "''") & "',"
                            End If

                            strSQL = strSQL & IIf(rowCli("RecargoEnElIva"), 1, 0) & ","
                            strSQL = strSQL & IIf(rowCli("ExentoDeIva"), 1, 0) & ","
                            strSQL = strSQL & IIf(rowCli("VentasConIvaIncluido"), 1, 0) & ","
                            ' The application's decimal separator is turned into a point. Example:
                            ' with sSeparadorDecimales "," the value 12,5 becomes 12.5.
                            strSQL = strSQL & Replace(rowCli("Descuento1"), Aplicacion.sSeparadorDecimales, ".") & ","

                            If rowCli("Pais") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("Pais"), "'", "''") & "',"
                            End If

                            strSQL = strSQL & IIf(rowCli("ClienteObsoleto"), 1, 0) & ","
                            strSQL = strSQL & IIf(rowCli("AlbaranValorado"), 1, 0) & ","
                            strSQL = strSQL & IIf(rowCli("FacturaPorAlbaran"), 1, 0) & ","
                            strSQL = strSQL & IIf(rowCli("FacturacionPorCentros"), 1, 0) & ","
                            strSQL = strSQL & IIf(rowCli("SuministroTotal"), 1, 0) & ","
                            strSQL = strSQL & IIf(rowCli("CodigoArticuloSegunCliente"), 1, 0) & ","
                            strSQL = strSQL & IIf(rowCli("Intracomunitario"), 1, 0) & ","
                            strSQL = strSQL & IIf(rowCli("Nacional"), 1, 0) & ","
                            strSQL = strSQL & IIf(rowCli("EsGrupo"), 1, 0) & ","

                            If rowCli("FormaDePago") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("FormaDePago"), "'", "''") & "',"
                            End If

                            If rowCli("Serie") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("Serie"), "'", "''") & "',"
                            End If

                            If rowCli("Observaciones") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("Observaciones"), "'", "''") & "',"
                            End If

                            If rowCli("Email1") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("Email1"), "'", "''") & "',"
                            End If

                            If rowCli("Email2") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("Email2"), "'", "''") & "',"
                            End If

                            If rowCli("CuentaContable") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("CuentaContable"), "'", "''") & "',"
                            End If

                            If rowCli("TarjetaFidelizacion") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("TarjetaFidelizacion"), "'", "''") & "',"
                            End If

                            ' A missing store number falls back to intNumeroDeTienda here, whereas
                            ' the UPDATE below writes null in that case.
                            If rowCli("Tienda") Is DBNull.Value Then
                                strSQL = strSQL & intNumeroDeTienda & ","
                            Else
                                strSQL = strSQL & rowCli("Tienda") & ","
                            End If

                            If rowCli("TipoDeCliente") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("TipoDeCliente"), "'", "''") & "',"
                            End If

                            If rowCli("CentroCoste") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("CentroCoste"), "'", "''") & "',"
                            End If

                            If rowCli("CuentaContableVentas") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("CuentaContableVentas"), "'", "''") & "',"
                            End If


                            ' FechaMandato is sent as quoted text, so the server must be able to
                            ' read the literal set for new clients.
                            If rowCli("FechaMandato") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("FechaMandato"), "'", "''") & "',"
                            End If

                            If rowCli("Mandato") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("Mandato"), "'", "''") & "',"
                            End If

                            strSQL = strSQL & IIf(rowCli("Juridica"), 1, 0) & ","
                            strSQL = strSQL & IIf(rowCli("UsarIban"), 1, 0) & ","


                            ' The extended dates are turned into text by the implicit conversion
                            ' of Option Strict Off, which follows the current culture. The server
                            ' has to parse that text.
                            If rowCli("ClientesExtendidoFecha1") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("ClientesExtendidoFecha1"), "'", "''") & "',"
                            End If

                            If rowCli("ClientesExtendidoFecha2") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("ClientesExtendidoFecha2"), "'", "''") & "',"
                            End If

                            If rowCli("ClientesExtendidoFecha3") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("ClientesExtendidoFecha3"), "'", "''") & "',"
                            End If


                            If rowCli("ClientesExtendidoNombre1") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("ClientesExtendidoNombre1"), "'", "''") & "',"
                            End If

                            If rowCli("ClientesExtendidoNombre2") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("ClientesExtendidoNombre2"), "'", "''") & "',"
                            End If

                            If rowCli("ClientesExtendidoNombre3") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("ClientesExtendidoNombre3"), "'", "''") & "',"
                            End If

                            If rowCli("ClientesExtendidoNombreEx1") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("ClientesExtendidoNombreEx1"), "'", "''") & "',"
                            End If

                            If rowCli("ClientesExtendidoNombreEx2") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("ClientesExtendidoNombreEx2"), "'", "''") & "',"
                            End If

                            ' Numeric extended fields always swap "," for ".", whatever
                            ' sSeparadorDecimales is. Example: 3,5 becomes 3.5.
                            If rowCli("ClientesExtendidoNumerador1") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "" & Replace(rowCli("ClientesExtendidoNumerador1"), ",", ".") & ","
                            End If

                            If rowCli("ClientesExtendidoNumerador2") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "" & Replace(rowCli("ClientesExtendidoNumerador2"), ",", ".") & ","
                            End If

                            If rowCli("ClientesExtendidoNumerador3") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "" & Replace(rowCli("ClientesExtendidoNumerador3"), ",", ".") & ","
                            End If

                            If rowCli("ClientesExtendidoAcumulado1") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "" & Replace(rowCli("ClientesExtendidoAcumulado1"), ",", ".") & ","
                            End If

                            If rowCli("ClientesExtendidoAcumulado2") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "" & Replace(rowCli("ClientesExtendidoAcumulado2"), ",", ".") & ","
                            End If

                            If rowCli("ClientesExtendidoAcumulado3") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "" & Replace(rowCli("ClientesExtendidoAcumulado3"), ",", ".") & ","
                            End If


                            If rowCli("ClientesExtendidoObservaciones1") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("ClientesExtendidoObservaciones1"), "'", "''") & "',"
                            End If

                            If rowCli("ClientesExtendidoObservaciones2") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("ClientesExtendidoObservaciones2"), "'", "''") & "',"
                            End If

                            If rowCli("ClientesExtendidoObservaciones3") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("ClientesExtendidoObservaciones3"), "'", "''") & "',"
                            End If

                            ' The three extended booleans are written as 1 or 0.
                            strSQL = strSQL & IIf(rowCli("ClientesExtendidoBooleano1"), 1, 0) & ","
                            strSQL = strSQL & IIf(rowCli("ClientesExtendidoBooleano2"), 1, 0) & ","
                            strSQL = strSQL & IIf(rowCli("ClientesExtendidoBooleano3"), 1, 0) & ","

                            If rowCli("ClientesExtendidoRelacionado1") Is DBNull.Value Then
                                strSQL = strSQL & "null,"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("ClientesExtendidoRelacionado1"), "'", "''") & "',"
                            End If

                            If rowCli("ClientesExtendidoRelacionado2") Is DBNull.Value Then
                                ' The last value closes the VALUES list with ")" instead of a
                                ' comma.
                                strSQL = strSQL & "null)"
                            Else
                                strSQL = strSQL & "N'" & Replace(rowCli("ClientesExtendidoRelacionado2"), "'", "''") & "')"
                            End If

                            ' A SqlException thrown here, such as a duplicate code, goes to the
                            ' handler at the end of the loop.
                            VGSQL.ExecuteSQL(strSQL, False, True)


                            ' The local insert is audited with the same arguments as the remote
                            ' path.
                            Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("frmSeleccionClientes", "Lista_lblLista", False).ToUpper, "ID", rowCli("CodigoDeCliente"), "A")


                            ' A base address record is created for the client. Telefono2 goes into
                            ' Movil, RazonSocial into Empresa and Email1 into Email.
                            strSQL = "INSERT INTO DireccionesVarias (Nombre,Domicilio,CodigoPostal,Poblacion,Telefono1,Movil,Fax,Empresa,Email,Pais,Tipo,ValorTipo,EsBase)"
                            ' Unlike the Clientes insert, these values are concatenated without
                            ' DBNull checks. CodigoPostal, the phones, Fax and Pais are quoted
                            ' without the N prefix.
                            strSQL = strSQL & " VALUES (N'" & Replace(rowCli("Nombre"), "'", "''") & "',N'" & Replace(rowCli("Domicilio"), "'", "''") & "','" & Replace(rowCli("CodigoPostal"), "'", "''") & "',N'" & Replace(rowCli("Poblacion"), "'", "''") & "','" & Replace(rowCli("Telefono1"), "'", "''") & "','" & Replace(rowCli("Telefono2"), "'", "''")
                            ' Tipo 'Cliente', ValorTipo set to the client code and EsBase 1
                            ' identify this record; the UPDATE for existing clients uses the same
                            ' three conditions to find it.
                            strSQL = strSQL & "','" & Replace(rowCli("Fax"), "'", "''") & "',N'" & Replace(rowCli("RazonSocial"), "'", "''") & "',N'" & Replace(rowCli("Email1"), "'", "''") & "','" & Replace(rowCli("Pais"), "'", "''") & "','Cliente'," & rowCli("CodigoDeCliente") & ",1)"
                            VGSQL.ExecuteSQL(strSQL, False, True)

                        End If

                        ' Runs after either insert path. It tells the user when the saved code
                        ' differs from the typed one, because it was taken or was reassigned on a
                        ' retry, and shows the final code and name on the card.
                        If intOriginal <> rowCli("CodigoDeCliente") Then
                            XtraMessageBox.Show(String.Format(Aplicacion.CadenaTraducida(Me.Name, "msg_NuevoCodigoDeCliente", False), rowCli("CodigoDeCliente")), MyBase.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtCodigoDeClienteFicha.Text = rowCli("CodigoDeCliente")
                            txtNombreFicha.Text = IIf(rowCli("Nombre") Is DBNull.Value, "", rowCli("Nombre"))
                        End If

                    Else

                        ' For an existing client the remote update and the local UPDATE both run;
                        ' the remote call does not replace the local statement.
                        If IIf(Aplicacion.blnUtilizarWS = True AndAlso dttTienda.Rows(0)("OnlineActualizacionCliente"), True, False) = True Then
                            Try
                                Aplicacion.blnDesactivadosWS = False
                                strResultado = ""
                                ' UpdateCliente2 gets a shorter argument list than InsertCliente2.
                                ' It has no accounting accounts, store, cost centre, mandate,
                                ' Juridica or UsarIban values.
                                strResultado = Aplicacion.WS.UpdateCliente2(Aplicacion.iOfficeClienteID, rowCli("CodigoDeCliente"), rowCli("Nombre"), rowCli("RazonSocial"), rowCli("Domicilio"), rowCli("CodigoPostal"), rowCli("Poblacion"), rowCli("CIF"), rowCli("Exportacion"), rowCli("Telefono1"), rowCli("Telefono2"), rowCli("Fax"), rowCli("Tarifa"), rowCli("RecargoEnElIva"), rowCli("ExentoDeIva"), rowCli("VentasConIvaIncluido"), rowCli("Descuento1"), rowCli("Pais"), rowCli("ClienteObsoleto"), rowCli("AlbaranValorado"), rowCli("FacturaPorAlbaran"), rowCli("FacturacionPorCentros"), rowCli("SuministroTotal"), rowCli("CodigoArticuloSegunCliente"), rowCli("Intracomunitario"), rowCli("Nacional"), rowCli("EsGrupo"), rowCli("FormaDePago"), rowCli("Serie"), rowCli("Observaciones"), rowCli("Email1"), rowCli("Email2"), rowCli("TarjetaFidelizacion"), rowCli("TipoDeCliente"), strFecha1, strFecha2, strFecha3, rowCli("ClientesExtendidoNombre1"), rowCli("ClientesExtendidoNombre2"), rowCli("ClientesExtendidoNombre3"), rowCli("ClientesExtendidoNombreEx1"), rowCli("ClientesExtendidoNombreEx2"), rowCli("ClientesExtendidoNumerador1"), rowCli("ClientesExtendidoNumerador2"), rowCli("ClientesExtendidoNumerador3"), rowCli("ClientesExtendidoAcumulado1"), rowCli("ClientesExtendidoAcumulado2"), rowCli("ClientesExtendidoAcumulado3"), rowCli("ClientesExtendidoObservaciones1"), rowCli("ClientesExtendidoObservaciones2"), rowCli("ClientesExtendidoObservaciones3"), rowCli("ClientesExtendidoBooleano1"), rowCli("ClientesExtendidoBooleano2"), rowCli("ClientesExtendidoBooleano3"), rowCli("ClientesExtendidoRelacionado1"), rowCli("ClientesExtendidoRelacionado2"))
                                ' A non-empty result only shows a message. blnOk stays True and
                                ' the local UPDATE below still runs.
                                If strResultado <> "" Then
                                    XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & strResultado, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                End If
                            Catch ex As Exception
                                ' A thrown call marks Aplicacion.blnDesactivadosWS and shows the
                                ' message. Execution then falls through to the local UPDATE.
                                Aplicacion.blnDesactivadosWS = True
                                XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorWS", False) & " " & ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            End Try
                        End If


                        ' Columns not listed in this SET keep their stored values. These include
                        ' FechaMandato, Mandato, Juridica, UsarIban and the code itself. Each item
                        ' ends with a comma except the last.
                        strSQL = " UPDATE Clientes SET "
                        If rowCli("Nombre") Is DBNull.Value Then
                            strSQL = strSQL & "Nombre=null,"
                        Else
                            strSQL = strSQL & "Nombre=N'" & Replace(rowCli("Nombre"), "'", "''") & "',"
                        End If

                        If rowCli("RazonSocial") Is DBNull.Value Then
                            strSQL = strSQL & "RazonSocial=null,"
                        Else
                            strSQL = strSQL & "RazonSocial=N'" & Replace(rowCli("RazonSocial"), "'", "''") & "',"
                        End If

                        If rowCli("Domicilio") Is DBNull.Value Then
                            strSQL = strSQL & "Domicilio=null,"
                        Else
                            strSQL = strSQL & "Domicilio=N'" & Replace(rowCli("Domicilio"), "'", "''") & "',"
                        End If

                        If rowCli("CodigoPostal") Is DBNull.Value Then
                            strSQL = strSQL & "CodigoPostal=null,"
                        Else
                            strSQL = strSQL & "CodigoPostal=N'" & Replace(rowCli("CodigoPostal"), "'", "''") & "',"
                        End If
                        If rowCli("Poblacion") Is DBNull.Value Then
                            strSQL = strSQL & "Poblacion=null,"
                        Else
                            strSQL = strSQL & "Poblacion=N'" & Replace(rowCli("Poblacion"), "'", "''") & "',"
                        End If
                        If rowCli("CIF") Is DBNull.Value Then
                            strSQL = strSQL & "CIF=null,"
                        Else
                            strSQL = strSQL & "CIF=N'" & Replace(rowCli("CIF"), "'", "''") & "',"
                        End If

                        strSQL = strSQL & "Exportacion=" & IIf(rowCli("Exportacion"), 1, 0) & ","

                        If rowCli("Telefono1") Is DBNull.Value Then
                            strSQL = strSQL & "Telefono1=null,"
                        Else
                            strSQL = strSQL & "Telefono1=N'" & Replace(rowCli("Telefono1"), "'", "''") & "',"
                        End If

                        If rowCli("Telefono2") Is DBNull.Value Then
                            strSQL = strSQL & "Telefono2=null,"
                        Else
                            strSQL = strSQL & "Telefono2=N'" & Replace(rowCli("Telefono2"), "'", "''") & "',"
                        End If

                        If rowCli("Fax") Is DBNull.Value Then
                            strSQL = strSQL & "Fax=null,"
                        Else
                            strSQL = strSQL & "Fax=N'" & Replace(rowCli("Fax"), "'", "''") & "',"
                        End If

                        ' The seller is replaced on every edit by the first row of Venta.Vendedor.
                        strSQL = strSQL & "Vendedor=" & Venta.Vendedor.Rows(0)("Vendedor") & ","

                        If rowCli("Tarifa") Is DBNull.Value Then
                            strSQL = strSQL & "Tarifa=null,"
                        Else
                            strSQL = strSQL & "Tarifa=N'" & Replace(rowCli("Tarifa"), "'", "''") & "',"
                        End If

                        strSQL = strSQL & "RecargoEnElIva=" & IIf(rowCli("RecargoEnElIva"), 1, 0) & ","
                        strSQL = strSQL & "ExentoDeIva=" & IIf(rowCli("ExentoDeIva"), 1, 0) & ","
                        strSQL = strSQL & "VentasConIvaIncluido=" & IIf(rowCli("VentasConIvaIncluido"), 1, 0) & ","
                        ' Same decimal-separator conversion as in the insert. Example: 7,25
                        ' becomes 7.25 when sSeparadorDecimales is ",".
                        strSQL = strSQL & "Descuento1=" & Replace(rowCli("Descuento1"), Aplicacion.sSeparadorDecimales, ".") & ","

                        If rowCli("Pais") Is DBNull.Value Then
                            strSQL = strSQL & "Pais=null,"
                        Else
                            strSQL = strSQL & "Pais=N'" & Replace(rowCli("Pais"), "'", "''") & "',"
                        End If

                        strSQL = strSQL & "ClienteObsoleto=" & IIf(rowCli("ClienteObsoleto"), 1, 0) & ","
                        strSQL = strSQL & "AlbaranValorado =" & IIf(rowCli("AlbaranValorado"), 1, 0) & ","
                        strSQL = strSQL & "FacturaPorAlbaran=" & IIf(rowCli("FacturaPorAlbaran"), 1, 0) & ","
                        strSQL = strSQL & "FacturacionPorCentros=" & IIf(rowCli("FacturacionPorCentros"), 1, 0) & ","
                        strSQL = strSQL & "SuministroTotal =" & IIf(rowCli("SuministroTotal"), 1, 0) & ","
                        strSQL = strSQL & "CodigoArticuloSegunCliente =" & IIf(rowCli("CodigoArticuloSegunCliente"), 1, 0) & ","
                        strSQL = strSQL & "Intracomunitario =" & IIf(rowCli("Intracomunitario"), 1, 0) & ","
                        strSQL = strSQL & "Nacional =" & IIf(rowCli("Nacional"), 1, 0) & ","
                        strSQL = strSQL & "EsGrupo =" & IIf(rowCli("EsGrupo"), 1, 0) & ","

                        If rowCli("FormaDePago") Is DBNull.Value Then
                            strSQL = strSQL & "FormaDePago=null,"
                        Else
                            strSQL = strSQL & "FormaDePago=N'" & Replace(rowCli("FormaDePago"), "'", "''") & "',"
                        End If

                        If rowCli("Serie") Is DBNull.Value Then
                            strSQL = strSQL & "Serie=null,"
                        Else
                            strSQL = strSQL & "Serie=N'" & Replace(rowCli("Serie"), "'", "''") & "',"
                        End If

                        If rowCli("Observaciones") Is DBNull.Value Then
                            strSQL = strSQL & "Observaciones=null,"
                        Else
                            strSQL = strSQL & "Observaciones=N'" & Replace(rowCli("Observaciones"), "'", "''") & "',"
                        End If

                        If rowCli("Email1") Is DBNull.Value Then
                            strSQL = strSQL & "Email1=null,"
                        Else
                            strSQL = strSQL & "Email1=N'" & Replace(rowCli("Email1"), "'", "''") & "',"
                        End If

                        If rowCli("Email2") Is DBNull.Value Then
                            strSQL = strSQL & "Email2=null,"
                        Else
                            strSQL = strSQL & "Email2=N'" & Replace(rowCli("Email2"), "'", "''") & "',"
                        End If

                        If rowCli("CuentaContable") Is DBNull.Value Then
                            strSQL = strSQL & "CuentaContable=null,"
                        Else
                            strSQL = strSQL & "CuentaContable=N'" & Replace(rowCli("CuentaContable"), "'", "''") & "',"
                        End If

                        If rowCli("TarjetaFidelizacion") Is DBNull.Value Then
                            strSQL = strSQL & "TarjetaFidelizacion=null,"
                        Else
                            strSQL = strSQL & "TarjetaFidelizacion=N'" & Replace(rowCli("TarjetaFidelizacion"), "'", "''") & "',"
                        End If

                        ' A missing store number is written as null here, with no fallback to
                        ' intNumeroDeTienda.
                        If rowCli("Tienda") Is DBNull.Value Then
                            strSQL = strSQL & "Tienda=null,"
                        Else
                            strSQL = strSQL & "Tienda=" & rowCli("Tienda") & ","
                        End If


                        If rowCli("TipoDeCliente") Is DBNull.Value Then
                            strSQL = strSQL & "TipoDeCliente=null,"
                        Else
                            strSQL = strSQL & "TipoDeCliente=N'" & Replace(rowCli("TipoDeCliente"), "'", "''") & "',"
                        End If

                        If rowCli("CuentaContableVentas") Is DBNull.Value Then
                            strSQL = strSQL & "CuentaContableVentas=null,"
                        Else
                            strSQL = strSQL & "CuentaContableVentas=N'" & Replace(rowCli("CuentaContableVentas"), "'", "''") & "',"
                        End If

                        If rowCli("CentroCoste") Is DBNull.Value Then
                            strSQL = strSQL & "CentroCoste=null,"
                        Else
                            strSQL = strSQL & "CentroCoste=N'" & Replace(rowCli("CentroCoste"), "'", "''") & "',"
                        End If



                        ' Dates go as quoted text produced by the implicit conversion, as in the
                        ' insert.
                        If rowCli("ClientesExtendidoFecha1") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoFecha1=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoFecha1=N'" & Replace(rowCli("ClientesExtendidoFecha1"), "'", "''") & "',"
                        End If

                        If rowCli("ClientesExtendidoFecha2") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoFecha2=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoFecha2=N'" & Replace(rowCli("ClientesExtendidoFecha2"), "'", "''") & "',"
                        End If

                        If rowCli("ClientesExtendidoFecha3") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoFecha3=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoFecha3=N'" & Replace(rowCli("ClientesExtendidoFecha3"), "'", "''") & "',"
                        End If


                        If rowCli("ClientesExtendidoNombre1") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoNombre1=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoNombre1=N'" & Replace(rowCli("ClientesExtendidoNombre1"), "'", "''") & "',"
                        End If

                        If rowCli("ClientesExtendidoNombre2") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoNombre2=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoNombre2=N'" & Replace(rowCli("ClientesExtendidoNombre2"), "'", "''") & "',"
                        End If

                        If rowCli("ClientesExtendidoNombre3") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoNombre3=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoNombre3=N'" & Replace(rowCli("ClientesExtendidoNombre3"), "'", "''") & "',"
                        End If

                        If rowCli("ClientesExtendidoNombreEx1") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoNombreEx1=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoNombreEx1=N'" & Replace(rowCli("ClientesExtendidoNombreEx1"), "'", "''") & "',"
                        End If

                        If rowCli("ClientesExtendidoNombreEx2") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoNombreEx2=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoNombreEx2=N'" & Replace(rowCli("ClientesExtendidoNombreEx2"), "'", "''") & "',"
                        End If

                        ' As in the insert, "," becomes "." regardless of sSeparadorDecimales.
                        If rowCli("ClientesExtendidoNumerador1") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoNumerador1=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoNumerador1=" & Replace(rowCli("ClientesExtendidoNumerador1"), ",", ".") & ","
                        End If

                        If rowCli("ClientesExtendidoNumerador2") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoNumerador2=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoNumerador2=" & Replace(rowCli("ClientesExtendidoNumerador2"), ",", ".") & ","
                        End If

                        If rowCli("ClientesExtendidoNumerador3") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoNumerador3=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoNumerador3=" & Replace(rowCli("ClientesExtendidoNumerador3"), ",", ".") & ","
                        End If

                        If rowCli("ClientesExtendidoAcumulado1") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoAcumulado1=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoAcumulado1=" & Replace(rowCli("ClientesExtendidoAcumulado1"), ",", ".") & ","
                        End If

                        If rowCli("ClientesExtendidoAcumulado2") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoAcumulado2=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoAcumulado2=" & Replace(rowCli("ClientesExtendidoAcumulado2"), ",", ".") & ","
                        End If

                        If rowCli("ClientesExtendidoAcumulado3") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoAcumulado3=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoAcumulado3=" & Replace(rowCli("ClientesExtendidoAcumulado3"), ",", ".") & ","
                        End If


                        If rowCli("ClientesExtendidoObservaciones1") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoObservaciones1=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoObservaciones1=N'" & Replace(rowCli("ClientesExtendidoObservaciones1"), "'", "''") & "',"
                        End If

                        If rowCli("ClientesExtendidoObservaciones2") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoObservaciones2=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoObservaciones2=N'" & Replace(rowCli("ClientesExtendidoObservaciones2"), "'", "''") & "',"
                        End If

                        If rowCli("ClientesExtendidoObservaciones3") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoObservaciones3=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoObservaciones3=N'" & Replace(rowCli("ClientesExtendidoObservaciones3"), "'", "''") & "',"
                        End If

                        strSQL = strSQL & "ClientesExtendidoBooleano1=" & IIf(rowCli("ClientesExtendidoBooleano1"), 1, 0) & ","
                        strSQL = strSQL & "ClientesExtendidoBooleano2=" & IIf(rowCli("ClientesExtendidoBooleano2"), 1, 0) & ","
                        strSQL = strSQL & "ClientesExtendidoBooleano3=" & IIf(rowCli("ClientesExtendidoBooleano3"), 1, 0) & ","


                        If rowCli("ClientesExtendidoRelacionado1") Is DBNull.Value Then
                            strSQL = strSQL & "ClientesExtendidoRelacionado1=null,"
                        Else
                            strSQL = strSQL & "ClientesExtendidoRelacionado1=N'" & Replace(rowCli("ClientesExtendidoRelacionado1"), "'", "''") & "',"
                        End If

                        If rowCli("ClientesExtendidoRelacionado2") Is DBNull.Value Then
                            ' The last SET item has no trailing comma because the WHERE clause
                            ' follows.
                            strSQL = strSQL & "ClientesExtendidoRelacionado2=null"
                        Else
                            strSQL = strSQL & "ClientesExtendidoRelacionado2=N'" & Replace(rowCli("ClientesExtendidoRelacionado2"), "'", "''") & "'"
                        End If

                        ' The row is matched by the code held in rowCli, which a duplicate-key
                        ' retry would have replaced.
                        strSQL = strSQL & " WHERE CodigoDeCliente=" & rowCli("CodigoDeCliente")
                        VGSQL.ExecuteSQL(strSQL, False, True)

                        ' The base address record is updated with the same column mapping as the
                        ' insert: Telefono2 to Movil, RazonSocial to Empresa and Email1 to Email.
                        strSQL = "UPDATE DireccionesVarias SET "
                        If rowCli("Nombre") Is DBNull.Value Then
                            strSQL = strSQL & "Nombre=null,"
                        Else
                            strSQL = strSQL & "Nombre=N'" & Replace(rowCli("Nombre"), "'", "''") & "',"
                        End If

                        If rowCli("Domicilio") Is DBNull.Value Then
                            strSQL = strSQL & "Domicilio=null,"
                        Else
                            strSQL = strSQL & "Domicilio=N'" & Replace(rowCli("Domicilio"), "'", "''") & "',"
                        End If

                        If rowCli("CodigoPostal") Is DBNull.Value Then
                            strSQL = strSQL & "CodigoPostal=null,"
                        Else
                            strSQL = strSQL & "CodigoPostal=N'" & Replace(rowCli("CodigoPostal"), "'", "''") & "',"
                        End If

                        If rowCli("Poblacion") Is DBNull.Value Then
                            strSQL = strSQL & "Poblacion=null,"
                        Else
                            strSQL = strSQL & "Poblacion=N'" & Replace(rowCli("Poblacion"), "'", "''") & "',"
                        End If

                        If rowCli("Telefono1") Is DBNull.Value Then
                            strSQL = strSQL & "Telefono1=null,"
                        Else
                            strSQL = strSQL & "Telefono1=N'" & Replace(rowCli("Telefono1"), "'", "''") & "',"
                        End If

                        If rowCli("Telefono2") Is DBNull.Value Then
                            strSQL = strSQL & "Movil=null,"
                        Else
                            strSQL = strSQL & "Movil=N'" & Replace(rowCli("Telefono2"), "'", "''") & "',"
                        End If

                        If rowCli("Fax") Is DBNull.Value Then
                            strSQL = strSQL & "Fax=null,"
                        Else
                            strSQL = strSQL & "Fax=N'" & Replace(rowCli("Fax"), "'", "''") & "',"
                        End If

                        If rowCli("RazonSocial") Is DBNull.Value Then
                            strSQL = strSQL & "Empresa=null,"
                        Else
                            strSQL = strSQL & "Empresa=N'" & Replace(rowCli("RazonSocial"), "'", "''") & "',"
                        End If

                        If rowCli("Email1") Is DBNull.Value Then
                            strSQL = strSQL & "Email=null,"
                        Else
                            strSQL = strSQL & "Email=N'" & Replace(rowCli("Email1"), "'", "''") & "',"
                        End If

                        If rowCli("Pais") Is DBNull.Value Then
                            ' Pais is the last SET item, so it has no comma.
                            strSQL = strSQL & "Pais=null"
                        Else
                            strSQL = strSQL & "Pais=N'" & Replace(rowCli("Pais"), "'", "''") & "'"
                        End If

                        ' Matches only the record with Tipo 'Cliente', the client code and EsBase
                        ' 1, which is the one created by the insert path.
                        strSQL = strSQL & " WHERE Tipo='Cliente' AND ValorTipo=" & rowCli("CodigoDeCliente") & " AND EsBase=1"
                        VGSQL.ExecuteSQL(strSQL, False, True)


                        ' The edit is audited with "M" after both local statements have run.
                        Rutinas.GrabarAuditoria(Aplicacion.CadenaTraducidaT("frmSeleccionClientes", "Lista_lblLista", False).ToUpper, "ID", rowCli("CodigoDeCliente"), "M")
                    End If
                    ' Reaching this point ends the loop after one successful pass.
                    blnRes = False
                Catch ex As SqlClient.SqlException

                    ' Only SqlException is handled here. Any other exception from the statements
                    ' above leaves the function and goes to the caller.
                    Select Case ex.Number
                        Case 2601 'Campo duplicadoBucle
                            ' A duplicate-key error gets a new code from
                            ' Rutinas.NuevoCodigoDeCliente(0) and clears CuentaContable, and the
                            ' whole statement is rebuilt on the next pass. This applies to edits
                            ' as well as inserts.
                            blnRes = True
                            rowCli("CodigoDeCliente") = Rutinas.NuevoCodigoDeCliente(0)
                            rowCli("CuentaContable") = ""
                        Case Else
                            ' Any other SQL error goes to Aplicacion.ErrorHandler as critical,
                            ' stops the loop and makes the function return False.
                            Aplicacion.ErrorHandler(ex, SeveridadError.Critico)
                            blnRes = False
                            blnOk = False
                    End Select
                End Try
            Loop
        End If
        ' The result is True only if no check failed, no remote insert failed and no non-retryable
        ' SQL error occurred.
        GuardaRegistro = blnOk
    End Function


End Class
