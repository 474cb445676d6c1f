' Handles the general and accounting settings of the company financial configuration form. Text
' boxes record a baseline value in Tag when bound, select their text on entry, and on leaving
' re-check only the customer-type and payment-document codes by loading their detailed
' descriptions. Lookup icons forward their own name to Mostrar_Busquedas. A chain of helpers reads
' the Empresa table to work out the accounting company, the longest account length and whether
' accounts come from the accounting database or from CuentasVarias in the financial database. Most
' helpers write the shared sSql variable and query through MiConexion, so each one overwrites the
' text of the previous query.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid

Partial Public Class frmConfigurarEmpresaFinanciero
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the last "does not exist" message built in the LostFocus handler.
    ''' </summary>
    Private sStr As String

    ' Variables por las que se pasa si ha entrado en la propiedad busqueda, para evitar
    ' la pregunta de si existe el codigo o no, ya que entra en la propiedad validated.
    Private bBuscadora As Boolean

    ''' <summary>
    ''' Compared case-insensitively with Empresa.TipoContabilidad in ObtenerSQLCuentas to decide
    ''' whether accounts are read from the accounting database.
    ''' </summary>
    Const CONTA_VGE As String = "TelviZa Conta"

#Region "GENERAL"

    ''' <summary>
    ''' Runs when a text box gets its binding context, which gives it its bound value. Tag must be
    ''' set here so that the LostFocus handler can tell an edited value from an untouched one.
    ''' </summary>
    Private Sub TextBox1_BindingContextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                    Handles TextBox1.BindingContextChanged, TextBox5.BindingContextChanged, TextBox4.BindingContextChanged, TextBox3.BindingContextChanged, TextBox2.BindingContextChanged, TextBox8.BindingContextChanged, TextBox7.BindingContextChanged, TextBox6.BindingContextChanged, TextBox10.BindingContextChanged, TextBox9.BindingContextChanged, TextBox12.BindingContextChanged, TextBox11.BindingContextChanged, TextBox16.BindingContextChanged, TextBox15.BindingContextChanged, TextBox14.BindingContextChanged, TextBox13.BindingContextChanged, TextBox17.BindingContextChanged, TextBox18.BindingContextChanged, TextBox22.BindingContextChanged, TextBox21.BindingContextChanged, TextBox20.BindingContextChanged, TextBox19.BindingContextChanged, TextBox25.BindingContextChanged, TextBox24.BindingContextChanged, TextBox23.BindingContextChanged, TextBox27.BindingContextChanged, TextBox26.BindingContextChanged, TextBox28.BindingContextChanged, TextBox29.BindingContextChanged, TextBox30.BindingContextChanged, TextBox33.BindingContextChanged, TextBox32.BindingContextChanged, TextBox31.BindingContextChanged, TextBox35.BindingContextChanged, TextBox34.BindingContextChanged, TextBoxBaseDatos.BindingContextChanged, TextBoxServidor.BindingContextChanged, TextBox38.BindingContextChanged, TextBox37.BindingContextChanged, TextBoxINI.BindingContextChanged
        ' When a code is already present but its companion description box is still empty, the
        ' description is filled in at once. Textbox36 pairs with TextBox10 and TextBox35 pairs
        ' with TextBox33.
        If sender.name = "TextBox10" Or sender.name = "TextBox33" Then
            ' Establecemos automáticamente las descripciones detalladas del tipo de cliente
            If TextBox10.Text <> "" And Textbox36.Text = "" Then CargarDescripcionesDetalladas(piLupa7, False)
            If TextBox33.Text <> "" And TextBox35.Text = "" Then CargarDescripcionesDetalladas(piLupa17, False)
        End If

        ' Baseline for the unchanged-value check in TextBox1_LostFocus.
        sender.tag = sender.text
    End Sub

    ''' <summary>
    ''' Returns Empresa.SerieHabitual from the first row, or an empty string when nothing is read.
    ''' ObtenerEmpresaContable uses it as the series key.
    ''' </summary>
    Private Function SerieEmpresa() As String

        Dim sSerie As String = ""

        ' Serie de la empresa activa.
        sSql = "SELECT TOP 1 SerieHabitual FROM Empresa "
        Aplicacion.ObtenerDatos(MiConexion, sSql, "SerieHabitual", sSerie, False)

        SerieEmpresa = sSerie

    End Function

    ''' <summary>
    ''' Selecting the whole text on entry lets typing replace the old value instead of appending to
    ''' it.
    ''' </summary>
    Private Sub TextBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
                    Handles TextBox1.Enter, TextBox5.Enter, TextBox4.Enter, TextBox3.Enter, TextBox2.Enter, TextBox8.Enter, TextBox7.Enter, TextBox6.Enter, TextBox10.Enter, TextBox9.Enter, TextBox12.Enter, TextBox11.Enter, TextBox16.Enter, TextBox15.Enter, TextBox14.Enter, TextBox13.Enter, TextBox17.Enter, TextBox18.Enter, TextBox22.Enter, TextBox21.Enter, TextBox20.Enter, TextBox19.Enter, TextBox25.Enter, TextBox24.Enter, TextBox23.Enter, TextBox27.Enter, TextBox26.Enter, TextBox28.Enter, TextBox29.Enter, TextBox30.Enter, TextBox33.Enter, TextBox32.Enter, TextBox31.Enter, TextBox35.Enter, TextBox34.Enter, TextBox38.Enter, TextBox37.Enter
        sender.selectall()
    End Sub

    ''' <summary>
    ''' Validates only TextBox10 and TextBox33. For the other handled boxes the Select Case matches
    ''' nothing, so their Tag is not refreshed here.
    ''' </summary>
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
                    Handles TextBox1.LostFocus, TextBox5.LostFocus, TextBox4.LostFocus, TextBox3.LostFocus, TextBox2.LostFocus, TextBox8.LostFocus, TextBox7.LostFocus, TextBox6.LostFocus, TextBox10.LostFocus, TextBox9.LostFocus, TextBox12.LostFocus, TextBox11.LostFocus, TextBox16.LostFocus, TextBox15.LostFocus, TextBox14.LostFocus, TextBox13.LostFocus, TextBox17.LostFocus, TextBox18.LostFocus, TextBox22.LostFocus, TextBox21.LostFocus, TextBox20.LostFocus, TextBox19.LostFocus, TextBox25.LostFocus, TextBox24.LostFocus, TextBox23.LostFocus, TextBox27.LostFocus, TextBox26.LostFocus, TextBox28.LostFocus, TextBox29.LostFocus, TextBox30.LostFocus, TextBox33.LostFocus, TextBox32.LostFocus, TextBox31.LostFocus, TextBox35.LostFocus, TextBox34.LostFocus, TextBox38.LostFocus, TextBox37.LostFocus
        Dim sTit As String = ""

        ' Si entra en la propiedad busqueda hacemos result, para evitar preguntas
        ' tipo Existe y recargar objetos.
        If bBuscadora Then
            Exit Sub
        End If

        ' An unchanged value skips validation, so tabbing through a box never triggers a "no
        ' existe" message.
        If sender.text = sender.tag Then
            Exit Sub
        End If

        ' Starts False. CargarDescripcionesDetalladas receives it as an argument and its value
        ' afterwards decides whether the error is shown.
        Dim bDescripcionCargada As Boolean

        Select Case UCase(sender.name)
            Case UCase("textbox10"), UCase("textbox33")

                Select Case UCase(sender.name)
                    Case UCase("textbox10")
                        sTit = "Tipo de cliente"
                        CargarDescripcionesDetalladas(piLupa7, bDescripcionCargada)
                    Case UCase("textbox33")
                        sTit = "Documento de pago"
                        CargarDescripcionesDetalladas(piLupa17, bDescripcionCargada)
                End Select

                ' Solo mostramos el mensaje de Existe solo si no se ha cargado la descripción detallada.
                If Not bDescripcionCargada And sender.Text <> "" Then
                    sStr = sTit & VB.Space(1) & sender.Text & " no existe." : MsgBox(sStr, MsgBoxStyle.Critical, Text)
                    sender.Text = "" : sender.Focus()
                End If

                ' Records the accepted (or cleared) value so that leaving the box again without
                ' edits does nothing.
                sender.tag = sender.text
        End Select

    End Sub

    ' Obtiene la empresa contable asociada a la serie de documentos (Cuando se integra TEN)
    ' o bien a la empresa (Cuando el financiero es el único contable)
    Public Function ObtenerEmpresaContable() As Long

        Dim sEmpresaFinanciero As String = ""
        Dim sEmpresaContable As String = ""


        ' Tries two lookups in order. First it maps the company's usual series to
        ' SeriesDocumentos.Empresa; if that is not numeric it uses Empresa.NumeroDeEmpresa.
        ' Example: series "A" with Empresa "3" returns 3. If neither value is numeric, the
        ' function keeps its default of 0, and any exception also yields 0.
        Try

            sEmpresaFinanciero = SerieEmpresa()

            If sEmpresaFinanciero <> "" Then
                ' Single quotes in the series are doubled so that the value stays inside the SQL
                ' string literal.
                sSql = "SELECT TOP 1 Empresa, Nombre  FROM SeriesDocumentos  WHERE Serie = '" & Replace(sEmpresaFinanciero, "'", "''") & "'"
                Aplicacion.ObtenerDatos(MiConexion, sSql, "Empresa", sEmpresaContable, False)
            End If

            If IsNumeric(sEmpresaContable) Then
                ObtenerEmpresaContable = CLng(sEmpresaContable)
                Exit Function
            End If

            ' Número de la empresa activa.
            sSql = "SELECT TOP 1 NumeroDeEmpresa FROM Empresa "
            Aplicacion.ObtenerDatos(MiConexion, sSql, "NumeroDeEmpresa", sEmpresaContable, False)
            If IsNumeric(sEmpresaContable) Then
                ObtenerEmpresaContable = CLng(sEmpresaContable)
            End If

        Catch
            ObtenerEmpresaContable = 0
        End Try

    End Function

    ''' <summary>
    ''' Builds the accounting ini path from the folder of gsFicheroVGEIni, loading that name first
    ''' if it is empty. Example: "C:\App\Vge.ini" splits into C:, App and Vge.ini. The loop rebuilds
    ''' "C:\App\", and appending "\Conta\Ten.ini" and collapsing double backslashes gives
    ''' "C:\App\Conta\Ten.ini". A name without any backslash returns an empty string, and an
    ''' exception returns a fixed default path.
    ''' </summary>
    Private Function ObtenerFicheroIniContabilidad() As String

        Dim iPos As Integer
        Dim sCadena As String = ""

        Try
            If gsFicheroVGEIni = "" Then ObtenerVgeIni()

            iPos = UBound(Split(gsFicheroVGEIni, "\"))

            If iPos > 0 Then
                For iPos = UBound(Split(gsFicheroVGEIni, "\")) - 1 To 0 Step -1
                    sCadena = Split(gsFicheroVGEIni, "\")(iPos) & "\" & sCadena
                Next iPos
                sCadena = Replace(sCadena & "\Conta\Ten.ini", "\\", "\")
            End If

            ObtenerFicheroIniContabilidad = sCadena

        Catch ex As Exception

            ObtenerFicheroIniContabilidad = "c:\vge\conta\Ten.ini"

        End Try

    End Function


    ''' <summary>
    ''' Returns the accounting connection string and also hands server, database, user and password
    ''' back through the ByRef arguments. On an exception it returns "" and the ByRef arguments are
    ''' left as they were.
    ''' </summary>
    Private Function ObtenerConnectionStringTEN(ByRef sServidorConta As String, ByRef sBaseDatosConta As String, ByRef sUsuarioConta As String, ByRef sPasswordConta As String) As String

        Dim sUsuario As String = ""
        Dim sPassword As String = ""
        Dim sServidor As String = ""
        Dim sBaseDeDatos As String = ""
        Dim sConexion As String = ""

        Dim bOK As Boolean

        Try

            Dim myIniFile As New IniFileIO(ObtenerFicheroIniContabilidad)

            ' Credentials come from the VGE section of the ini file and are passed through
            ' Encriptar with True before use.
            sUsuario = Encriptar(myIniFile.GetString("VGE", "Usuario Base de Datos", ""), True)
            sPassword = Encriptar(myIniFile.GetString("VGE", "Password Base de Datos", ""), True)

            ' With no user configured it falls back to user "vg" with an empty password.
            If sUsuario = "" Then
                sUsuario = "vg"
                sPassword = ""
            End If

            Dim sCadena As String = ""

            sSql = "SELECT ContabilidadDBName, ContabilidadServer FROM Empresa "
            ' The values are taken only when ObtenerDatos reports bOK. Otherwise the matching
            ' variable stays empty and the ini's Main section supplies it below.
            Aplicacion.ObtenerDatos(MiConexion, sSql, "ContabilidadDBName", sCadena, bOK)
            If bOK Then sBaseDeDatos = sCadena

            sSql = "SELECT ContabilidadDBName, ContabilidadServer FROM Empresa "
            Aplicacion.ObtenerDatos(MiConexion, sSql, "ContabilidadServer", sCadena, bOK)
            If bOK Then sServidor = sCadena

            If sBaseDeDatos = "" Then sBaseDeDatos = myIniFile.GetString("Main", "DBName", "")
            If sServidor = "" Then sServidor = myIniFile.GetString("Main", "Server", "")

            ' Example with user vg, no password, server S and database D: " User ID=vg;; Data
            ' source=S; Initial Catalog=D".
            sConexion = " User ID=" & sUsuario & ";" _
                    & IIf(sPassword <> "", "PWD=" & sPassword, "") & ";" _
                    & " Data source=" & sServidor & ";" _
                    & " Initial Catalog=" & sBaseDeDatos

            sServidorConta = sServidor
            sBaseDatosConta = sBaseDeDatos
            sUsuarioConta = sUsuario
            sPasswordConta = sPassword

            ObtenerConnectionStringTEN = sConexion

        Catch ex As Exception
            ObtenerConnectionStringTEN = ""
        End Try

    End Function

    ''' <summary>
    ''' Chooses the source of the account list and returns both the query and the connection string
    ''' through ByRef arguments. The accounting database is used only when EnlaceContable is true,
    ''' TipoContabilidad equals CONTA_VGE, and the NoGenerarArchivoContableTEN parameter is not "S".
    ''' Every other case, including errors, uses CuentasVarias on MiConexion.
    ''' </summary>
    Private Sub ObtenerSQLCuentas(ByRef Conexion As String, ByRef sSqlConta As String, ByRef sServidorConta As String, ByRef sBaseDatosConta As String, ByRef sUsuarioConta As String, ByRef sPasswordConta As String)

        Dim AdaptadorRs As SqlDataAdapter
        Dim myRs As DataTable

        Dim bOk As Boolean = False

        Try

            sSql = "SELECT EnlaceContable, TipoContabilidad FROM Empresa WITH (NOLOCK) "

            AdaptadorRs = New SqlDataAdapter(sSql, MiConexion)
            myRs = New DataTable
            AdaptadorRs.Fill(myRs)
            AdaptadorRs.Dispose()

            If myRs.Rows.Count > 0 Then
                ' Convert.ToBoolean throws on a null EnlaceContable. The Catch then turns this
                ' into the financial-database route after showing the failing SQL.
                bOk = Convert.ToBoolean(myRs.Rows(0).Item("EnlaceContable")) And UCase(myRs.Rows(0).Item("TipoContabilidad")) = UCase(CONTA_VGE)
            End If

            If bOk Then
                ' Ahora que sabemos que la conexión de la tabla contable es VGE.

                sSql = "SELECT Valor FROM EmpresaParametros With (nolock) WHERE Seccion = 'Financiero' AND Clave = 'NoGenerarArchivoContableTEN' "

                AdaptadorRs = New SqlDataAdapter(sSql, MiConexion)
                myRs = New DataTable
                AdaptadorRs.Fill(myRs)
                AdaptadorRs.Dispose()

                ' A missing parameter row leaves bOk True, so the accounting database stays
                ' selected.
                If myRs.Rows.Count > 0 Then
                    bOk = (UCase(myRs.Rows(0).Item("Valor")) <> UCase("S"))
                End If

            End If

        Catch ex As Exception
            bOk = False
            MsgBox("Error al ejecutar la sentencia: " & sSql & vbLf & ex.Message)
        End Try


        If bOk = True Then

            ' Conexion a la BBDD de CONTABILIDAD.
            sSqlConta = "SELECT DISTINCT Codigo, Nombre FROM tbcCuentas With (nolock) WHERE LEN(Codigo) = " & MaxLongCuentas() & " AND IdEmpresa =  " & ObtenerEmpresaContable() & "  ORDER BY Codigo, Nombre "

            ' Also fills the server, database, user and password outputs for the caller.
            Conexion = ObtenerConnectionStringTEN(sServidorConta, sBaseDatosConta, sUsuarioConta, sPasswordConta)

        Else
            ' Conexion a la BBDD del Financiero.
            sSqlConta = "SELECT DISTINCT Cuenta as Codigo, Descripcion as Nombre FROM CuentasVarias With (nolock) WHERE LEN(Cuenta) = " & MaxLongCuentas() & " AND IdEmpresa =  " & ObtenerEmpresaContable() & "  ORDER BY Codigo, Nombre "

            Conexion = MiConexion.ConnectionString
        End If

    End Sub

    ''' <summary>
    ''' Returns the largest of the bank, customer and supplier maximum account lengths. Example: 10,
    ''' 9 and 12 give 12. A missing or non-numeric value counts as 0 through Val, and an exception
    ''' returns 0.
    ''' </summary>
    Public Function MaxLongCuentas() As Long

        Dim avrParGnrl() As String
        Dim kCont As Integer

        avrParGnrl = Split("LongitudMaxBanco,LongitudMaxCliente,LongitudMaxProveedor", ",")
        Dim avrLongMaxCta(0 To 2) As String
        Dim bEsNulo As Boolean
        Dim vMax As Long

        sSql = "SELECT TOP 1 LongitudMaxBanco, LongitudMaxCliente, LongitudMaxProveedor FROM EMPRESA "

        Try

            Aplicacion.ObtenerDatos(MiConexion, sSql, avrParGnrl, avrLongMaxCta, bEsNulo)

            ' Recorrer keys
            vMax = Val(avrLongMaxCta(0))

            ' The loop runs over the indexes of the field-name array to index the values array.
            ' Both arrays have three entries, so the indexes match.
            For kCont = LBound(avrParGnrl) + 1 To UBound(avrParGnrl)
                If vMax < Val(avrLongMaxCta(kCont)) Then
                    vMax = Val(avrLongMaxCta(kCont))
                End If
            Next

            MaxLongCuentas = vMax

        Catch ex As Exception
            MaxLongCuentas = 0
        End Try

    End Function

    ''' <summary>
    ''' Each lookup icon passes its own control name, which Mostrar_Busquedas uses to decide which
    ''' search to open.
    ''' </summary>
    Private Sub piLupa1_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                    Handles piLupa6.Click, piLupa5.Click, piLupa4.Click, piLupa3.Click, piLupa2.Click, piLupa1.Click, piLupa7.Click, piLupa9.Click, piLupa8.Click, piLupa13.Click, piLupa12.Click, piLupa11.Click, piLupa10.Click, piLupa14.Click, piLupa15.Click, piLupa16.Click, piLupa17.Click, piLupa18.Click, piLupa19.Click, PiLupa21.Click, PiLupa20.Click
        Dim sIndice As String

        sIndice = sender.name

        Mostrar_Busquedas(sIndice)

    End Sub

    Private Sub NumericUpDown1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown3.Enter, NumericUpDown2.Enter, NumericUpDown1.Enter
        ' Selects as many characters as the current value has digits. For example, a value of 125
        ' selects 3 characters.
        sender.Select(0, Len(sender.Value.ToString))
    End Sub

#End Region

#Region "UPDATE"

    ''' <summary>
    ''' Sets AEAT_TipoDocIdentificativo to 1 for intra-community rows and 0 for all others, across
    ''' every row of Clientes and Proveedores because there is no WHERE clause. Both updates are
    ''' always attempted, and the result is False if either one reports failure.
    ''' </summary>
    Private Function ActualizarTipoDocumentoIdentificativoAEAT() As Boolean

        Dim bOk As Boolean = False
        Dim bNoHayErrores As Boolean = True
        Dim sEsquema As String = ""
        Dim sSql As String

        Me.Cursor = Cursors.WaitCursor

        ' The local sSql hides the shared variable, so this update leaves the shared query text
        ' untouched.
        sSql = " UPDATE Clientes SET AEAT_TipoDocIdentificativo = (CASE WHEN Intracomunitario=1 THEN 1 ELSE 0 END) "
        If Not Aplicacion.Ejecutar(MiConexion, sSql, sEsquema, 0) Then
            MsgBox("Error al actualizar los clientes.", MsgBoxStyle.Exclamation)
            bNoHayErrores = False
        End If

        sSql = " UPDATE Proveedores SET AEAT_TipoDocIdentificativo = (CASE WHEN Intracomunitario=1 THEN 1 ELSE 0 END) "
        If Not Aplicacion.Ejecutar(MiConexion, sSql, sEsquema, 0) Then
            MsgBox("Error al actualizar los proveedores.", MsgBoxStyle.Exclamation)
            bNoHayErrores = False
        End If

        Me.Cursor = Cursors.Default
        bOk = bNoHayErrores

        ActualizarTipoDocumentoIdentificativoAEAT = bOk

    End Function

#End Region

#Region "CONTABILIDAD"

    ''' <summary>
    ''' This and the following handlers are empty. They only keep the event wiring for their
    ''' controls, and any logic added to them runs on every matching event.
    ''' </summary>
    Private Sub TextBox29_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox29.TextChanged

    End Sub

    Private Sub NumericUpDown10_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown10.ValueChanged

    End Sub

#End Region

    ''' <summary>
    ''' Empty click handlers for labels. Clicking these labels has no effect.
    ''' </summary>
    Private Sub Label67_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label67.Click

    End Sub

    Private Sub Label66_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label66.Click

    End Sub

    Private Sub Label69_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label69.Click

    End Sub

    Private Sub Label68_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label68.Click

    End Sub

    Private Sub Label71_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label71.Click

    End Sub

    Private Sub Label70_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label70.Click

    End Sub

    Private Sub Label73_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label73.Click

    End Sub

    Private Sub Label72_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label72.Click

    End Sub

    Private Sub Label75_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label75.Click

    End Sub

    Private Sub NumericUpDown9_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown9.ValueChanged

    End Sub

    Private Sub Label76_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label76.Click

    End Sub

    Private Sub Label77_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label77.Click

    End Sub

    Private Sub TextBox31_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox31.TextChanged

    End Sub

    Private Sub Label78_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label78.Click

    End Sub

    Private Sub TextBox32_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox32.TextChanged

    End Sub

    ''' <summary>
    ''' Empty CheckedChanged handlers. The checkbox state is used only through whatever binding the
    ''' form sets up.
    ''' </summary>
    Private Sub CheckBox13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox13.CheckedChanged

    End Sub

    Private Sub CheckBox14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox14.CheckedChanged

    End Sub

    Private Sub Label79_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label79.Click

    End Sub

    ''' <summary>
    ''' Runs on every keystroke, unlike the validation in TextBox1_LostFocus, which runs only when
    ''' focus leaves. Code placed here would therefore see partial codes.
    ''' </summary>
    Private Sub TextBox33_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox33.TextChanged

    End Sub

    Private Sub TextBox35_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox35.TextChanged

    End Sub

    Private Sub Label80_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label80.Click

    End Sub

    Private Sub NumericUpDown11_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown11.ValueChanged

    End Sub
End Class
