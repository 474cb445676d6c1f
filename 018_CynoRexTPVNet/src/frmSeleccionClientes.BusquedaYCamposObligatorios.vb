' Filters the client list from the search boxes, checks and marks the record card's mandatory
' fields, and prepares the card for a new client. ObtenerFiltro and CargaGrid build the same
' search conditions with a SQLWhereCondition. ObtenerFiltro returns them as text over
' table-qualified columns, while CargaGrid applies them as the RowFilter of the shared
' Aplicacion.dtvClientes view and binds the grid to it. ComprobacionCamposObligatorios and
' MarcarCamposObligatorios read the same semicolon-separated list from
' Parametros.Clientes.Formulario.strCamposObligatorios. NuevoCliente clears the card, fills its
' defaults and then re-marks the mandatory labels.
Imports CynoRex.Helpers.DAL
Imports TelviZa.Helpers.IO

Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Funciones Privadas de búsqueda"

    ''' <summary>
    ''' Returns the condition without its leading WHERE keyword, or "" when no search box has text.
    ''' Columns are prefixed with Clientes. or DireccionesVarias., so the text only fits a context
    ''' where those table names resolve.
    ''' </summary>
    Private Function ObtenerFiltro() As String
        Dim oSQLCondition As New TelviZa.Helpers.SQLWhereCondition
        Dim strCadena As String
        ' The prefix decides between a contains search and a starts-with search. For example, the
        ' name "ana" becomes "%ana%" when blnCondicionLike is set and "ana%" otherwise. A trailing
        ' % is always appended.
        If Parametros.Clientes.Formulario.blnCondicionLike Then
            strCadena = "%"
        Else
            strCadena = ""
        End If
        ' A code of "0" counts as no code. The editor is emptied so that the code condition below
        ' is skipped.
        If txtCodigoDeClienteBusqueda.Text = "0" Then
            txtCodigoDeClienteBusqueda.EditValue = ""
        End If

        oSQLCondition = New TelviZa.Helpers.SQLWhereCondition
        ' Hides the habitual client by excluding its code. The code is read from the first row of
        ' dttClienteHabitual, so that table must hold at least one row whenever this flag is set.
        If blnOcultarCodigoDeClienteHabitual Then
            oSQLCondition.AddComparision(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, TelviZa.Helpers.SQLWhereCondition.SQLWhereDataType.SQLWhereCharacter _
                                             , "Clientes.CodigoDeCliente" _
                                             , TelviZa.Helpers.SQLWhereCondition.SQLWhereComparision.SQLWhereIsDifferent _
                                             , Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente"))
        End If
        ' The code is matched by exact equality on the trimmed value, not by pattern, so the
        ' wildcard prefix does not apply here.
        If TelviZa.Helpers.String.TrimmedLen(CStr(txtCodigoDeClienteBusqueda.EditValue)) > 0 Then
            oSQLCondition.AddComparision(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, TelviZa.Helpers.SQLWhereCondition.SQLWhereDataType.SQLWhereCharacter _
                                             , "Clientes.CodigoDeCliente" _
                                             , TelviZa.Helpers.SQLWhereCondition.SQLWhereComparision.SQLWhereIsEqual _
                                             , TelviZa.Helpers.String.AllTrim(CStr(txtCodigoDeClienteBusqueda.EditValue)))
        End If
        ' The name text is tested against both Nombre and RazonSocial. The second pattern is added
        ' with OR so that a match in either column qualifies.
        If TelviZa.Helpers.String.TrimmedLen(txtNombreBusqueda.Text) > 0 Then
            oSQLCondition.AddPattern(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, False, "Clientes.Nombre", strCadena & TelviZa.Helpers.SQL.Quote(TelviZa.Helpers.String.AllTrim(txtNombreBusqueda.Text)) & "%", "")
            oSQLCondition.AddPattern(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereOr, False, "Clientes.RazonSocial", strCadena & TelviZa.Helpers.SQL.Quote(TelviZa.Helpers.String.AllTrim(txtNombreBusqueda.Text)) & "%", "")
        End If
        ' The same phone text is tried against Telefono1 and, joined with OR, against Telefono2.
        If TelviZa.Helpers.String.TrimmedLen(txtTelefono1Busqueda.Text) > 0 Then
            oSQLCondition.AddPattern(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, False, "Clientes.Telefono1", strCadena & TelviZa.Helpers.SQL.Quote(TelviZa.Helpers.String.AllTrim(txtTelefono1Busqueda.Text)) & "%", "")
            oSQLCondition.AddPattern(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereOr, False, "Clientes.Telefono2", strCadena & TelviZa.Helpers.SQL.Quote(TelviZa.Helpers.String.AllTrim(txtTelefono1Busqueda.Text)) & "%", "")
        End If
        If TelviZa.Helpers.String.TrimmedLen(txtNIFBusqueda.Text) > 0 Then
            oSQLCondition.AddPattern(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, False, "Clientes.CIF", strCadena & TelviZa.Helpers.SQL.Quote(TelviZa.Helpers.String.AllTrim(txtNIFBusqueda.Text)) & "%", "")
        End If
        If TelviZa.Helpers.String.TrimmedLen(txtAsociadoBusqueda.Text) > 0 Then
            oSQLCondition.AddPattern(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, False, "DireccionesVarias.Departamento", strCadena & TelviZa.Helpers.SQL.Quote(TelviZa.Helpers.String.AllTrim(txtAsociadoBusqueda.Text)) & "%", "")
        End If

        ' SearchCondition comes back starting with "WHERE". If nothing was added, only that
        ' keyword remains and "" is returned. Otherwise Mid from position 7 drops the six
        ' characters "WHERE ". For example, "WHERE Clientes.CIF LIKE 'B12%'" becomes "Clientes.CIF
        ' LIKE 'B12%'".
        ObtenerFiltro = oSQLCondition.SearchCondition
        If TelviZa.Helpers.String.AllTrim(ObtenerFiltro) = "WHERE" Then
            ObtenerFiltro = ""
        Else
            ObtenerFiltro = Mid(ObtenerFiltro, 7)
        End If
    End Function

    ''' <summary>
    ''' Builds the same conditions as ObtenerFiltro but with bare column names, because a DataView
    ''' RowFilter is evaluated against the view's own columns. Unlike ObtenerFiltro, it reads the
    ''' code box's Text and does not turn "0" into an empty code.
    ''' </summary>
    Private Sub CargaGrid()
        Dim oSQLCondition As New TelviZa.Helpers.SQLWhereCondition
        Dim strCadena As String
        If Parametros.Clientes.Formulario.blnCondicionLike Then
            strCadena = "%"
        Else
            strCadena = ""
        End If

        oSQLCondition = New TelviZa.Helpers.SQLWhereCondition
        If blnOcultarCodigoDeClienteHabitual Then
            oSQLCondition.AddComparision(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, TelviZa.Helpers.SQLWhereCondition.SQLWhereDataType.SQLWhereCharacter _
                                             , "CodigoDeCliente" _
                                             , TelviZa.Helpers.SQLWhereCondition.SQLWhereComparision.SQLWhereIsDifferent _
                                             , Parametros.General.Configuracion.dttClienteHabitual.Rows(0).Item("CodigoDeCliente"))
        End If
        If TelviZa.Helpers.String.TrimmedLen(txtCodigoDeClienteBusqueda.Text) > 0 Then
            oSQLCondition.AddComparision(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, TelviZa.Helpers.SQLWhereCondition.SQLWhereDataType.SQLWhereCharacter _
                                             , "CodigoDeCliente" _
                                             , TelviZa.Helpers.SQLWhereCondition.SQLWhereComparision.SQLWhereIsEqual _
                                             , TelviZa.Helpers.String.AllTrim(txtCodigoDeClienteBusqueda.Text))
        End If
        If TelviZa.Helpers.String.TrimmedLen(txtNombreBusqueda.Text) > 0 Then
            oSQLCondition.AddPattern(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, False, "Nombre", strCadena & TelviZa.Helpers.SQL.Quote(TelviZa.Helpers.String.AllTrim(txtNombreBusqueda.Text)) & "%", "")
            oSQLCondition.AddPattern(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereOr, False, "RazonSocial", strCadena & TelviZa.Helpers.SQL.Quote(TelviZa.Helpers.String.AllTrim(txtNombreBusqueda.Text)) & "%", "")
        End If
        If TelviZa.Helpers.String.TrimmedLen(txtTelefono1Busqueda.Text) > 0 Then
            oSQLCondition.AddPattern(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, False, "Telefono1", strCadena & TelviZa.Helpers.SQL.Quote(TelviZa.Helpers.String.AllTrim(txtTelefono1Busqueda.Text)) & "%", "")
            oSQLCondition.AddPattern(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereOr, False, "Telefono2", strCadena & TelviZa.Helpers.SQL.Quote(TelviZa.Helpers.String.AllTrim(txtTelefono1Busqueda.Text)) & "%", "")
        End If
        If TelviZa.Helpers.String.TrimmedLen(txtNIFBusqueda.Text) > 0 Then
            oSQLCondition.AddPattern(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, False, "CIF", strCadena & TelviZa.Helpers.SQL.Quote(TelviZa.Helpers.String.AllTrim(txtNIFBusqueda.Text)) & "%", "")
        End If
        If TelviZa.Helpers.String.TrimmedLen(txtAsociadoBusqueda.Text) > 0 Then
            oSQLCondition.AddPattern(TelviZa.Helpers.SQLWhereCondition.SQLWhereConcatenation.SQLWhereAnd, False, "Departamento", strCadena & TelviZa.Helpers.SQL.Quote(TelviZa.Helpers.String.AllTrim(txtAsociadoBusqueda.Text)) & "%", "")
        End If

        ' The WHERE keyword is stripped the same way as in ObtenerFiltro, since RowFilter accepts
        ' only the expression itself.
        Dim strFiltro As String = oSQLCondition.SearchCondition
        If TelviZa.Helpers.String.AllTrim(strFiltro) = "WHERE" Then
            strFiltro = ""
        Else
            strFiltro = Mid(strFiltro, 7)
        End If
        ' Setting RowFilter filters the shared view at once, and Count below then reflects only
        ' the matching rows. Because the view lives on Aplicacion, the filter stays in force for
        ' any other code using dtvClientes.
        Aplicacion.dtvClientes.RowFilter = strFiltro
        Me.Cursor = Cursors.WaitCursor
        ' With no matches, a translated warning is shown and four of the search boxes are cleared,
        ' while txtAsociadoBusqueda keeps its text. The grid is not rebound, and the empty filter
        ' stays on the view.
        If Aplicacion.dtvClientes.Count = 0 Then
            Me.Cursor = Cursors.Default
            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_NoHayDatos", False), Aplicacion.CadenaTraducida(Me.Name, "FormText", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txtCodigoDeClienteBusqueda.Text = ""
            txtNombreBusqueda.Text = ""
            txtNIFBusqueda.Text = ""
            txtTelefono1Busqueda.Text = ""
            Grid.Focus()
        Else
            ' The DataSource is assigned only when rows exist. The cursor is reset after binding,
            ' so the wait cursor covers the grid refresh.
            Grid.DataSource = Aplicacion.dtvClientes
            Grid.Focus()
            Me.Cursor = Cursors.Default
        End If
        ' Focuses the first row in both branches.
        GridView.FocusedRowHandle = 0
    End Sub

#End Region

#Region "Funciones Privadas de botones"

    ''' <summary>
    ''' Returns False at the first listed field whose card editor is exactly "", and True when the
    ''' list is empty or every listed field has text. Names are compared in upper case, so the
    ''' configuration is case-insensitive. Spaces around a name are not trimmed, and unknown names,
    ''' including the empty entry left by a trailing ";", match no case. For example, with
    ''' "Nombre;CIF" and an empty NIF box, the result is False. A whitespace-only value passes.
    ''' </summary>
    Private Function ComprobacionCamposObligatorios() As Boolean
        If Parametros.Clientes.Formulario.strCamposObligatorios <> "" Then
            Dim camposObligatorios() As String = Split(Parametros.Clientes.Formulario.strCamposObligatorios, ";")
            ' Split always returns at least one element, so this test holds whenever the list is
            ' non-empty.
            If camposObligatorios.Length > 0 Then
                Dim i As Integer
                For i = 0 To camposObligatorios.Length - 1
                    Select Case camposObligatorios(i).ToUpper
                        Case "CODIGODECLIENTE"
                            If txtCodigoDeClienteFicha.Text = "" Then Return False
                        Case "CIF"
                            If txtNIFFicha.Text = "" Then Return False
                        Case "NOMBRE"
                            If txtNombreFicha.Text = "" Then Return False
                        Case "RAZONSOCIAL"
                            If txtRazonSocialFicha.Text = "" Then Return False
                        Case "TIPODECLIENTE"
                            If cbTipo.Text = "" Then Return False
                        Case "DOMICILIO"
                            If txtDomicilioFicha.Text = "" Then Return False
                        Case "CODIGOPOSTAL"
                            If txtCodigoPostalFicha.Text = "" Then Return False
                        Case "POBLACION"
                            If txtPoblacionFicha.Text = "" Then Return False
                        Case "TELEFONO1"
                            If txtTelefono1Ficha.Text = "" Then Return False
                        Case "TELEFONO2"
                            If txtTelefono2Ficha.Text = "" Then Return False
                        Case "FAX"
                            If txtFaxFicha.Text = "" Then Return False
                        Case "EMAIL1"
                            If txtEmail1Ficha.Text = "" Then Return False
                        Case "EMAIL2"
                            If txtEmail2Ficha.Text = "" Then Return False
                        ' These Case branches have empty bodies and Visual Basic does not fall
                        ' through, so EXENTODEIVA, VENTASCONIVAINCLUIDO, RECARGOENELIVA and
                        ' DESCUENTO1 never fail validation, even though MarcarCamposObligatorios
                        ' marks them.
                        Case "EXENTODEIVA"
                        Case "VENTASCONIVAINCLUIDO"
                        Case "RECARGOENELIVA"
                        Case "OBSERVACIONES"
                            If txtNotasFicha.Text = "" Then Return False
                        Case "DESCUENTO1"
                        Case "TARJETAFIDELIZACION"
                            If txtTarjeta.Text = "" Then Return False
                    End Select
                Next
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Appends "*" to the caption of each listed field. Each caption is rebuilt from its translated
    ''' string rather than from the current text, so repeated calls do not stack asterisks. Fields
    ''' that are not listed keep whatever caption they already have.
    ''' </summary>
    Private Sub MarcarCamposObligatorios()
        If Parametros.Clientes.Formulario.strCamposObligatorios <> "" Then
            Dim camposObligatorios() As String = Split(Parametros.Clientes.Formulario.strCamposObligatorios, ";")
            If camposObligatorios.Length > 0 Then
                Dim i As Integer
                For i = 0 To camposObligatorios.Length - 1
                    Select Case camposObligatorios(i).ToUpper
                        Case "CODIGODECLIENTE"
                            lblCodigoDeClienteFicha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_lblCodigoDeClienteFicha", False) + "*"
                        Case "CIF"
                            lblNIFFicha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_lblNIFFicha", False) + "*"
                        Case "NOMBRE"
                            lblNombreFicha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_lblNombreFicha", False) + "*"
                        Case "RAZONSOCIAL"
                            lblRazonSocialFicha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_lblRazonSocialFicha", False) + "*"
                        Case "TIPODECLIENTE"
                            ' Some captions come from the "Generico" translation section instead
                            ' of this form's own section.
                            lbTipo.Text = Aplicacion.CadenaTraducida("Generico", "Tipo", False) + "*"
                        Case "DOMICILIO"
                            lblDomicilioFicha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_lblDomicilioFicha", False) + "*"
                        Case "CODIGOPOSTAL"
                            lbCPFicha.Text = Aplicacion.CadenaTraducida(Me.Name, "CP", False) + "*"
                        Case "POBLACION"
                            lblPoblacionFicha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_lblPoblacionFicha", False) + "*"
                        Case "TELEFONO1"
                            lblTelefono1Ficha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_lblTelefono1Ficha", False) + "*"
                        Case "TELEFONO2"
                            lblTelefono2Ficha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_lblTelefono2Ficha", False) + "*"
                        Case "FAX"
                            lblFaxFicha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_lblFaxFicha", False) + "*"
                        Case "EMAIL1"
                            ' The two email labels share one translated string, so the number is
                            ' added here as " 1*" or " 2*".
                            lbEmail.Text = Aplicacion.CadenaTraducida("Generico", "Email", False) + " 1*"
                        Case "EMAIL2"
                            lbEmail2.Text = Aplicacion.CadenaTraducida("Generico", "Email", False) + " 2*"
                        Case "EXENTODEIVA"
                            chkExentoDeIVAFicha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_chkExentoDeIVAFicha", False) + "*"
                        Case "VENTASCONIVAINCLUIDO"
                            chkVentasConIVAIncluidoFicha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_chkVentasConIVAIncluidoFicha", False) + "*"
                        Case "RECARGOENELIVA"
                            chkRecargoEnElIVAFicha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_chkRecargoEnElIVAFicha", False) + "*"
                        Case "OBSERVACIONES"
                            lblNotasFicha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_lblNotasFicha", False) + "*"
                        Case "DESCUENTO1"
                            lblPorDescuentoFicha.Text = Aplicacion.CadenaTraducida(Me.Name, "Ficha_lblPorDescuentoFicha", False) + "*"
                        Case "TARJETAFIDELIZACION"
                            lbTarjeta.Text = Aplicacion.CadenaTraducida("Generico", "TarjetaFidelizacion", False) + "*"
                    End Select
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' The order matters. The card is cleared first, then filled with a new code and the company's
    ''' default client type, and only then are the mandatory labels marked and the extras reloaded.
    ''' Any exception is passed to ErrorHandler with Informacion severity, so the card can be left
    ''' partly filled.
    ''' </summary>
    Private Sub NuevoCliente()
        Try
            CamposVacios()
            ' The new code comes from Rutinas.NuevoCodigoDeCliente, called with 0.
            txtCodigoDeClienteFicha.Text = Helpers.DAL.Rutinas.NuevoCodigoDeCliente(0)
            ' The type combo text is set to "code - description". The code comes from the first
            ' row of dttEmpresa, and the description is looked up in TiposDeCliente. For example,
            ' code "01" with description "Minorista" gives "01 - Minorista".
            cbTipo.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TipoCliente") & " - " & VGSQL.ExecuteSQLScalar("SELECT Descripcion FROM TiposDeCliente WHERE TipoDeCliente='" & TelviZa.Helpers.SQL.Quote(CStr(Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TipoCliente"))) & "'", True)
            MarcarCamposObligatorios()
            ' CargarExtras is called with Nothing, since a new client has no stored record yet.
            CargarExtras(Nothing)
        Catch ex As Exception
            Aplicacion.ErrorHandler(ex, Aplicacion.SeveridadError.Informacion)
        End Try
    End Sub

#End Region

End Class
