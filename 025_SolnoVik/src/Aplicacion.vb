' Bootstraps the application from a comma-separated command-line argument or from an INI file in
' the startup folder. CargarValores then tests the database connection, loads terminal parameters,
' applies the skin and sets up translation, in that order. Everything is kept in Shared fields, so
' the rest of the program reads server, store, box, language and look settings from here. On
' success frmPerifericos is shown modally and the process ends when it closes. When loading fails,
' an external configuration program is launched and the process ends.
Imports IniFileIO = TelviZa.Helpers.IniFileIO
Imports TelviZa.Win.Controls.Utils
Imports TelviZa.Win.Helpers

Public Class Aplicacion
    'parametros de conexxion con la BD
    Public Shared Server As String
    Public Shared Database As String
    Public Shared User As String
    Public Shared Pwd As String
    Public Shared sConexion As String
    Public Shared strIniFile As String
    ''' <summary>
    ''' Store number; a value of 0 makes ObtenerParametros pick the first matching box and store
    ''' from the database. When arguments are given but TIENDA is absent it stays -1 instead.
    ''' </summary>
    Public Shared intNumeroDeTienda As Integer
    Public Shared intNumeroDeCaja As Integer
    Public Shared bExisteIni As Boolean
    ''' <summary>
    ''' True when either the cloud or the SydeRel mode is active; blnSydeRel separates the SydeRel
    ''' case.
    ''' </summary>
    Public Shared blnCloudSydeRel As Boolean
    Public Shared blnSydeRel As Boolean
    Public Shared resIdioma As System.Resources.ResourceManager
    Public Shared resImagenes As SolnoVik.Helpers.ResourceManager
    Public Shared XELocalizer As XtraEditorsLocalizer
    Public Shared XGLocalizer As XtraGridLocalizer

    'Aspecto de pantalla
    Public Shared strAspectoPantalla As String
    Public Shared EsPantallaTactil As Boolean
    Public Shared iCliente As Integer
    Public Shared iVendedor As Integer
    Public Shared sSector As String
    Public Shared bActivareTicket As Boolean
    Public Shared oIniIO As IniFileIO
    ''' <summary>
    ''' Three-letter language code such as ESP or FRA. Left empty, it makes CargarValores ask
    ''' ConfigurarIdioma to read the language from the database.
    ''' </summary>
    Public Shared sIdioma As String = ""
    ''' <summary>
    ''' The default look-and-feel object, so the style AplicarSkin sets on it applies
    ''' application-wide.
    ''' </summary>
    Public Shared Aspecto As DevExpress.LookAndFeel.UserLookAndFeel = DevExpress.LookAndFeel.UserLookAndFeel.Default
    'varialbe que memorzia si es SQLServer o SQLServerCE/Compact
    Public Shared blnSQLCompac As Boolean = False
    Public Shared TransactionCobrarSQL As System.Data.SqlClient.SqlTransaction = Nothing
    Public Shared TransactionCobrarCOMPACT As System.Data.SqlServerCe.SqlCeTransaction = Nothing

    ''' <summary>
    ''' Only CmdArgs(0) is read. For example "BD=Ventas,SQL=srv,TIENDA=3,CAJA=2" is split on commas
    ''' into pairs and then on "=" into key and value.
    ''' </summary>
    Sub New(ByVal CmdArgs() As String)
        resImagenes = New SolnoVik.Helpers.ResourceManager("SolnoVik.Imagenes")
        If CmdArgs.Length > 0 Then
            ' Preset to -1 so a missing TIENDA or CAJA key can be told apart from an explicit 0.
            intNumeroDeTienda = -1
            intNumeroDeCaja = -1
            Dim sParam() As String
            Dim iCont As Integer
            Dim sDatos() As String
            sParam = Split(CmdArgs(0), ",")
            If UBound(sParam) > -1 Then
                For iCont = 0 To UBound(sParam)
                    sDatos = Split(sParam(iCont), "=")
                    ' Only well-formed key=value pairs are used. "BD" gives one part and "BD=a=b"
                    ' gives three, so both are skipped.
                    If UBound(sDatos) = 1 Then
                        Select Case sDatos(0).ToUpper
                            Case "BD"
                                Database = sDatos(1)
                            Case "SQL"
                                Server = sDatos(1)
                            Case "USUARIOSQL"
                                User = sDatos(1)
                            Case "PWSQL"
                                Pwd = sDatos(1)
                            Case "TIENDA"
                                ' Prefixing "0" lets an empty value parse. "TIENDA=" gives
                                ' Val("0") = 0, and "TIENDA=12" gives Val("012") = 12.
                                intNumeroDeTienda = CInt(Val(0 & sDatos(1)))
                            Case "CAJA"
                                intNumeroDeCaja = CInt(Val(0 & sDatos(1)))
                            Case "CLOUD", "SYDEREL"
                                ' The value sets the shared flag, but the SYDEREL key marks
                                ' blnSydeRel True whatever its value.
                                blnCloudSydeRel = sDatos(1).ToUpper = "S"
                                If sDatos(0).ToUpper = "SYDEREL" Then blnSydeRel = True
                            Case "IDIOMA"
                                sIdioma = sDatos(1).ToUpper
                            Case "SQLCOMPACT"
                                blnSQLCompac = sDatos(1).ToString().ToUpper() = "S"
                        End Select
                    End If
                Next

                ' Passing False skips the INI read, so the argument values go straight to the
                ' connection test.
                If CargarValores(False) Then
                    CargarPerifericos()
                Else
                    LlamarfrmINI()
                End If
            End If
        Else
            'si no hay ningún parámetro buscamos el fichero de configuración
            strIniFile = Application.StartupPath & "\GARSADEXTpvNet.ini"
            If System.IO.File.Exists(strIniFile) Then
                bExisteIni = True
                ' Both the INI path and the argument path end the process inside CargarPerifericos
                ' or LlamarfrmINI. The constructor only returns if launching the external program
                ' throws.
                If CargarValores() Then
                    CargarPerifericos()
                Else
                    LlamarfrmINI()
                End If
            Else
                bExisteIni = False
                LlamarfrmINI()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cargamos los datos del inifile
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function CargarValores(Optional bPorIni As Boolean = True) As Boolean
        Try

            ' With an INI file, every connection and terminal setting below is read from it and
            ' overwrites the Shared fields.
            If bPorIni Then
                oIniIO = New IniFileIO(strIniFile)
                Server = oIniIO.GetString("UltimaEmpresa", "Servidor", "")
                Database = oIniIO.GetString("UltimaEmpresa", "BaseDeDatos", "")
                User = oIniIO.GetString("UltimaEmpresa", "Usuario", "")
                ' The stored password is passed through Encriptar in reverse mode before it is
                ' used in the connection string.
                Pwd = "" & Encriptar(oIniIO.GetString("UltimaEmpresa", "Password", ""), False)
                ' CInt of an empty string throws, so a missing store or box key lands in the
                ' Catch, shows the message and returns False.
                intNumeroDeTienda = CInt(oIniIO.GetString("Tienda", "NumeroDeTienda", ""))
                intNumeroDeCaja = CInt(oIniIO.GetString("Caja", "NumeroDeCaja", ""))
                If oIniIO.GetString("Cloud", "Activo", "").ToUpper = "S" OrElse oIniIO.GetString("SydeRel", "Activo", "").ToUpper = "S" Then
                    blnCloudSydeRel = True
                    If oIniIO.GetString("Cloud", "Activo", "").ToUpper = "S" Then sIdioma = oIniIO.GetString("Cloud", "Idioma", "").ToUpper
                    ' When both sections are active, the SydeRel language overwrites the cloud
                    ' language because it is assigned second.
                    If oIniIO.GetString("SydeRel", "Activo", "").ToUpper = "S" Then sIdioma = oIniIO.GetString("SydeRel", "Idioma", "").ToUpper
                    If oIniIO.GetString("SydeRel", "Activo", "").ToUpper = "S" Then blnSydeRel = True
                Else
                    blnCloudSydeRel = False
                End If
                blnSQLCompac = oIniIO.GetString("UltimaEmpresa", "SQLCOMPACT", "N").ToUpper = "S"
            End If
            'comprobamos si se puede conectar o no.

            If ComprobarConexion() Then
                'creamos la variable de conexcion
                ObtenerParametros()
                ' This must run after ObtenerParametros, because it reads the strAspectoPantalla
                ' value that method loads.
                AplicarSkin()
                If sIdioma = "" Then ConfigurarIdioma()
                ' Runs whether or not the language came from arguments or INI, so resIdioma and
                ' the DevExpress localizers are always set once a connection succeeds.
                CambioIdioma()
            Else
                Return False
            End If

            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' The Boolean result goes out through the String return type as "True" or "False", and the If
    ''' in CargarValores converts it back.
    ''' </summary>
    Public Shared Function ComprobarConexion() As String
        Dim blnOk As Boolean = False
        Dim SQLConnection As Object = Nothing
        Dim sCon As String
        If Not blnSQLCompac Then
            ' For SQL Server, Database is the catalog name and the connect timeout is 120 seconds.
            sCon = "Initial Catalog=" & Database & ";Data Source=" & Server & ";User Id=" & User & ";Pwd=" & Pwd & ";Connection Timeout=120"
            SQLConnection = New SqlClient.SqlConnection(sCon)
        Else
            ' For SQL Server Compact, Database is the database file path and Pwd is the file
            ' password.
            sCon = "Data Source=" & Database & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & Pwd
            SQLConnection = New System.Data.SqlServerCe.SqlCeConnection(sCon)
        End If
        Try
            ' An open failure shows the provider's message and leaves blnOk False. The connection
            ' is only opened to test it and is closed right after.
            SQLConnection.Open()
            blnOk = True
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        SQLConnection.Close()

        Return blnOk
    End Function

    Public Shared Sub ConfigurarIdioma()
        Dim sSiglas As String = ""
        Dim ssql As String = "SELECT Idioma FROM Tiendas WHERE NumeroDeTienda=" & intNumeroDeTienda
        Try
            ' If the store query throws, the company-wide language from Empresa is used instead.
            sIdioma = VGSQL.ExecuteSQLScalar(ssql, True)
        Catch ex As Exception
            'cogemos el de la empresa porque la tienda no esta sincronizada
            ssql = "SELECT Idioma FROM Empresa"
            sIdioma = VGSQL.ExecuteSQLScalar(ssql, True)
        End Try
        If sSiglas.Length = 0 Then
            ' The language name is turned into its two-letter code. Single quotes are doubled so a
            ' name containing one does not break the literal.
            ssql = "SELECT Siglas FROM Idiomas WHERE Idioma='" & Replace(sIdioma, "'", "''") & "'"
            Try
                sSiglas = VGSQL.ExecuteSQLScalar(ssql, True)
            Catch ex As Exception
                'es primera vez que se arranca y no se ha sincronizado todavia.
            End Try
            ' A failed or empty lookup falls back to "ES".
            If sSiglas Is Nothing OrElse sSiglas.Length = 0 Then sSiglas = "ES"
        End If
        sIdioma = sSiglas.ToUpper
        ' Maps the two-letter code to the three-letter code CambioIdioma expects. For example "FR"
        ' becomes "FRA" and any unlisted code becomes "ING".
        Select Case sIdioma
            Case "ES"
                sIdioma = "ESP"
            Case "CA"
                sIdioma = "CAT"
            Case "PT"
                sIdioma = "PTG"
            Case "FR"
                sIdioma = "FRA"
            Case "BG"
                sIdioma = "BUL"
            Case "IT"
                sIdioma = "ITA"
            Case "DE"
                sIdioma = "DEU"
            Case "ZH"
                sIdioma = "CHI"
            Case "NL"
                sIdioma = "NLD"
            Case Else
                sIdioma = "ING"
        End Select
    End Sub

    ''' <summary>
    ''' Cargamos los parámetros de configuración
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Function ObtenerParametros() As Boolean
        'tablas genericas
        Dim sQuery As String
        ' Runs when store or box is 0. It takes the first box of any store whose TipoTpv matches,
        ' and overwrites both numbers from that row.
        If intNumeroDeTienda = 0 OrElse intNumeroDeCaja = 0 Then
            sQuery = "SELECT TOP 1 Cajas.NumeroDeTienda as Tienda,NumeroDeCaja as Caja FROM Cajas INNER JOIN Tiendas ON Cajas.NumeroDeTienda=Tiendas.NumeroDeTienda "
            sQuery &= "WHERE Tiendas.TipoTpv='Telviza TPV Net'"
            Dim DataTableCaja As DataTable
            DataTableCaja = VGSQL.ExecuteSQL2DT(sQuery, False, True)
            If DataTableCaja Is Nothing OrElse DataTableCaja.Rows.Count = 0 Then
                DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "NoCaja"), CadenaTraducida("Generico", "Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            intNumeroDeCaja = CInt(DataTableCaja.Rows(0).Item("Caja"))
            intNumeroDeTienda = CInt(DataTableCaja.Rows(0).Item("Tienda"))
        End If
        ' Settings are looked up most specific first: this box of this store, then the whole
        ' store, then the global TpvParametros table. The eTicket key sits outside the Seccion
        ' condition, so it matches in any section.
        sQuery = "SELECT * FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND ((Seccion='Configuracion'"
        sQuery &= " AND (Clave='AspectoPantalla' OR Clave='PantallaTactil' OR Clave='Cliente' OR Clave='Vendedor' OR Clave='Sector')) OR Clave='eTicket')"
        'tablas genericas
        Dim DataTableTPV As DataTable
        DataTableTPV = VGSQL.ExecuteSQL2DT(sQuery, False, True)
        Try
            If DataTableTPV Is Nothing OrElse DataTableTPV.Rows.Count = 0 Then
                sQuery = "SELECT * FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND ((Seccion='Configuracion' AND"
                sQuery &= " (Clave='AspectoPantalla' OR Clave='PantallaTactil' OR Clave='Cliente' OR Clave='Vendedor' OR Clave='Sector')) OR Clave='eTicket')"
                DataTableTPV = VGSQL.ExecuteSQL2DT(sQuery, False, True)
                If DataTableTPV Is Nothing OrElse DataTableTPV.Rows.Count = 0 Then
                    sQuery = "SELECT * FROM TpvParametros WHERE ((Seccion='Configuracion' AND (Clave='AspectoPantalla' OR Clave='PantallaTactil' OR Clave='Cliente' OR Clave='Vendedor' OR Clave='Sector')) OR Clave='eTicket')"
                    DataTableTPV = VGSQL.ExecuteSQL2DT(sQuery, False, True)
                End If
            End If
            ' When several rows share a key, the later row wins because each assignment overwrites
            ' the field.
            For x As Integer = 0 To DataTableTPV.Rows.Count - 1

                If DataTableTPV.Rows(x).Item("Clave") = "AspectoPantalla" Then
                    strAspectoPantalla = CStr(DataTableTPV.Rows(x).Item("Valor"))
                ElseIf DataTableTPV.Rows(x).Item("Clave") = "PantallaTactil" Then
                    EsPantallaTactil = CBool(DataTableTPV.Rows(x).Item("Valor"))
                ElseIf DataTableTPV.Rows(x).Item("Clave") = "Cliente" AndAlso DataTableTPV.Rows(x).Item("Ambito") = "Caja" Then
                    iCliente = CInt(DataTableTPV.Rows(x).Item("Valor"))
                ElseIf DataTableTPV.Rows(x).Item("Clave") = "Vendedor" Then
                    iVendedor = CInt(DataTableTPV.Rows(x).Item("Valor"))
                ElseIf DataTableTPV.Rows(x).Item("Clave") = "Sector" Then
                    sSector = CStr(DataTableTPV.Rows(x).Item("Valor"))
                ElseIf DataTableTPV.Rows(x).Item("Clave") = "eTicket" Then
                    bActivareTicket = CBool(DataTableTPV.Rows(x).Item("Valor"))
                End If
            Next
            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try


    End Function

    Public Shared Sub CambioIdioma()
        Dim strCultura As String = "es-ES"
        ' Translates the three-letter code into the culture name given to the DevExpress
        ' localizers. Unknown codes keep es-ES.
        Select Case sIdioma.ToUpper
            Case "ESP" 'Caszenlelix
                strCultura = "es-ES"
            Case "ING" 'Ingles
                strCultura = "en-ES"
            Case "CAT" 'Catala
                strCultura = "ca-ES"
            Case "PTG" 'Portugues
                strCultura = "pt-ES"
            Case "FRA" 'Francés
                strCultura = "fr-ES"
            Case "EUS" 'Vasco
                strCultura = "eu-ES"
            Case "RUM" 'Rumano
                strCultura = "ro-RO"
            Case "BUL" 'Bulgaro
                strCultura = "bg-BG"
            Case "ITA" 'Italiano
                strCultura = "it-IT"
            Case "DEU" 'Aleman
                strCultura = "de-DE"
            Case "CHI" 'Chino
                strCultura = "zh-CN"
            Case "NLD" 'Holandes
                strCultura = "nl-NL"
        End Select
        ' The resource set name is built from the code, so "FRA" loads SolnoVik.FRA.
        resIdioma = New System.Resources.ResourceManager("SolnoVik." & sIdioma, System.Reflection.Assembly.GetExecutingAssembly)
        'Temporal hasta que se traduzca o complete de traducir.
        Try
            ' The lookup is only a probe. If no resource set exists for the code, the exception
            ' switches resIdioma to the ESP set.
            resIdioma.GetString("frmPerifericos_FormText")
        Catch ex As Exception
            resIdioma = New System.Resources.ResourceManager("SolnoVik.ESP", System.Reflection.Assembly.GetExecutingAssembly)
        End Try
        XELocalizer = New XtraEditorsLocalizer(strCultura)
        XGLocalizer = New XtraGridLocalizer(strCultura)
        DevExpress.XtraEditors.Controls.Localizer.Active = XELocalizer
        DevExpress.XtraGrid.Localization.GridLocalizer.Active = XGLocalizer
    End Sub


    Public Shared Function CadenaTraducida(ByVal strSection As String, ByVal strKey As String) As String
        Dim strTexto As String = ""
        ' Keys have the form Section_Key, so ("Generico","NoCaja") looks up "Generico_NoCaja".
        ' This overload tolerates resIdioma not yet being set.
        If resIdioma IsNot Nothing Then strTexto = resIdioma.GetString(strSection & "_" & strKey) Else strTexto = Nothing
        ' A missing translation shows the bare key in brackets, such as "[NoCaja]", instead of an
        ' empty string.
        If strTexto Is Nothing Then strTexto = "[" & strKey & "]"
        CadenaTraducida = strTexto
    End Function

    Public Shared Function CadenaTraducida(ByVal strSection As String, ByVal strKey As String, ByVal strShortCut As String, ByVal blnNewLine As Boolean, Optional ByVal blnShortCutFirst As Boolean = True) As String
        Dim strTexto As String = ""
        ' This overload joins section and key with "." rather than "_" and reads resIdioma without
        ' a Nothing check.
        strTexto = resIdioma.GetString(strSection & "." & strKey)
        If strTexto Is Nothing Then strTexto = "[" & strKey & "]"
        CadenaTraducida = strTexto
        'Concatenamos el ShortCut al texto
        CadenaTraducida = TextoBoton(CadenaTraducida, strShortCut, blnNewLine, blnShortCutFirst)
    End Function

    Public Shared Function TextoBoton(ByVal strTexto As String, ByVal strShortCut As String, _
        ByVal blnNewLine As Boolean, Optional ByVal blnShortCutFirst As Boolean = True) As String
        ' For example ("Cobrar","F5",False,True) gives "F5 - Cobrar". With blnNewLine True, "F5"
        ' and "Cobrar" sit on separate lines, and blnShortCutFirst False swaps their order.
        If blnShortCutFirst Then
            If blnNewLine Then
                Return strShortCut & Environment.NewLine & strTexto
            Else
                Return strShortCut & " - " & strTexto
            End If
        Else
            If blnNewLine Then
                Return strTexto & Environment.NewLine & strShortCut
            Else
                Return strTexto & " - " & strShortCut
            End If
        End If
    End Function

    Private Sub LlamarfrmINI()
        Try
            ' Launches the external configuration program from the startup folder, and End
            ' terminates this process. Only a launch failure reaches the Catch and lets the
            ' constructor return.
            TelviZa.Win.Helpers.Shell.Shell(Application.StartupPath & "\SyvoTra.exe ", AppWinStyle.NormalFocus)
            End
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Public Shared Sub AplicarSkin()
        Dim u As DevExpress.LookAndFeel.UserLookAndFeel = Aspecto
        ' The bonus and Office skin libraries are registered first so the SetSkinStyle names below
        ' can be resolved.
        DevExpress.UserSkins.BonusSkins.Register()
        DevExpress.UserSkins.OfficeSkins.Register()
        ' Maps the stored AspectoPantalla value to a DevExpress style or skin name. Several stored
        ' names differ from the skin they select, so both sides must be kept in step when adding
        ' one.
        Select Case strAspectoPantalla
            Case "Flat"
                u.SetFlatStyle()
            Case "UltraFlat"
                u.SetUltraFlatStyle()
            Case "Style3D"
                u.SetStyle3D()
            Case "Office2003"
                u.SetOffice2003Style()
            Case "XP"
                u.SetWindowsXPStyle()
            Case "Skin Caramel"
                u.SetSkinStyle("Caramel")
            Case "Skin The Asphalt World"
                u.SetSkinStyle("The Asphalt World")
            Case "Skin Liquid Sky"
                u.SetSkinStyle("Liquid Sky")
            Case "Skin Coffee"
                u.SetSkinStyle("Coffee")
            Case "Skin Stardust"
                u.SetSkinStyle("Stardust")
            Case "Skin Glass Oceans"
                u.SetSkinStyle("Glass Oceans")
            Case "Skin Money Twins"
                u.SetSkinStyle("Money Twins")
            Case "Celeste1"
                u.SetSkinStyle("Lilian")
            Case "Celeste2"
                u.SetSkinStyle("iMaginary")
            Case "Metalico"
                u.SetSkinStyle("Black")
            Case "Azul"
                u.SetSkinStyle("Blue")
            Case "Gris"
                u.SetSkinStyle("London Liquid Sky")
            Case "Navidad"
                u.SetSkinStyle("Xmas 2008 Blue")
            Case "Valentin"
                u.SetSkinStyle("Valentine")
            Case "Gris Claro"
                u.SetSkinStyle("McSkin")
            Case "Verano"
                u.SetSkinStyle("Summer 2008")
            Case "Azul Claro"
                u.SetSkinStyle("Office 2007 Blue")
            Case "Gris Oscuro"
                u.SetSkinStyle("Office 2007 Black")
            Case "Plata"
                u.SetSkinStyle("Office 2007 Silver")
            Case "Verde"
                u.SetSkinStyle("Office 2007 Green")
            Case "Rosa"
                u.SetSkinStyle("Office 2007 Pink")
            Case "TpvNet Verde"
                ' This custom skin's assembly is registered only when it is selected, before its
                ' name is applied.
                DevExpress.Skins.SkinManager.Default.RegisterAssembly(GetType(DevExpress.UserSkins.SkinVerdeNET).Assembly)
                u.SetSkinStyle("TelviZa TpvNet Verde")
            Case Else
                'menos petazos poner un aspecto por defecto
                u.SetSkinStyle("Blue")
        End Select
        u = Nothing
    End Sub

    ''' <summary>
    ''' Each character of Text found in one alphabet string is replaced by the character at the same
    ''' position in the other string. True uses the first string as the source and False reverses
    ''' the mapping. Characters in neither string are kept, and only the first 255 positions are
    ''' processed.
    ''' </summary>
    Public Shared Function Encriptar(ByVal Text As String, ByVal bModoEncriptacion As Boolean) As String
        Dim i As Integer, Caracter As Integer

        'MODO ENCRIPTACION (bModoEncriptacion=True)
        If bModoEncriptacion = True Then
            i = 1
            Do While i < 256
                ' Mid returns an empty string past the end of Text, which stops the loop.
                If Mid(Text, i, 1).Length = 0 Then Exit Do
                Caracter = InStr("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Mid(Text, i, 1))
                If Caracter > 0 Then Text = Left(Text, i - 1) + Mid("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Caracter, 1) + Mid(Text, i + 1)
                i = i + 1
            Loop
            'MODO DESENCRIPTACION (bModoEncriptacion=False)
        Else
            i = 1
            Do While i < 256
                If Mid(Text, i, 1).Length = 0 Then Exit Do
                Caracter = InStr("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Mid(Text, i, 1))
                If Caracter > 0 Then Text = Left(Text, i - 1) + Mid("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Caracter, 1) + Mid(Text, i + 1)
                i = i + 1
            Loop
        End If
        Return Text
    End Function
    Private Sub CargarPerifericos()
        Dim frm As New frmPerifericos
        ' After the modal form closes, End terminates the application, so the constructor never
        ' returns on this path.
        frm.ShowDialog()
        frm.Dispose()
        End
    End Sub

    Public Shared Function TablaEmpresa() As DataTable
        Dim Dt As DataTable
        If Not blnSQLCompac Then
            Dt = VGSQL.ExecuteSQL2DT("SELECT TOP 1 * FROM Empresa ORDER BY NumeroDeEmpresa", False, True)
        Else
            ' The Compact branch writes TOP with parentheses, the form SQL Server Compact accepts.
            Dt = VGSQL.ExecuteSQL2DT("SELECT TOP (1) * FROM Empresa ORDER BY NumeroDeEmpresa", False, True)
        End If
        ' Each helper names its table, such as "Empresa", so callers get a DataTable with a known
        ' name.
        Dt.TableName = "Empresa"
        Return Dt
    End Function

    Public Shared Function TablaTienda() As DataTable
        Dim DtTienda As DataTable
        DtTienda = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & intNumeroDeTienda, False, True)
        DtTienda.TableName = "Tienda"
        Return DtTienda
    End Function
    Public Shared Function TablaCaja(Optional ByVal iCaja As Integer = 0, Optional ByVal iTienda As Integer = 0) As DataTable
        ' Zero means the current box or store. For example TablaCaja(5) reads box 5 of the current
        ' store.
        If iCaja = 0 Then iCaja = intNumeroDeCaja
        If iTienda = 0 Then iTienda = intNumeroDeTienda
        Dim DtCaja As DataTable
        DtCaja = VGSQL.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeCaja=" & iCaja & " AND NumeroDeTienda=" & iTienda, False, True)
        ' If the requested box has no row, the current box's row is returned instead.
        If DtCaja Is Nothing OrElse DtCaja.Rows.Count = 0 Then
            DtCaja = VGSQL.ExecuteSQL2DT("SELECT * FROM Cajas WHERE NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDeTienda=" & intNumeroDeTienda, False, True)
        End If
        DtCaja.TableName = "Caja"
        Return DtCaja
    End Function

    Public Shared Function TablaCliente(ByVal CodigoDeCliente As Integer) As DataTable
        Dim Dt As DataTable
        Dt = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & CodigoDeCliente, False, True)
        Dt.TableName = "Cliente"
        Return Dt
    End Function
    Public Shared Function TablaVendedor(ByVal CodigoDeVendedor As Integer) As DataTable
        Dim Dt As DataTable
        Dt = VGSQL.ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & CodigoDeVendedor, False, True)
        Dt.TableName = "Vendedor"
        Return Dt
    End Function

End Class
