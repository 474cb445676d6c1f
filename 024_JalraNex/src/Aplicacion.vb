' Starts the point-of-sale client and holds its global state in Shared fields that the rest of the
' program reads. The constructor takes connection, store, till and language settings from a
' comma-separated command-line argument or from an ini file beside the executable. It then calls
' CargarValores, which opens the connection and, once ComprobarConexion succeeds, runs
' ObtenerParametros, AplicarSkin, the language setup, and the series and company queries in that
' order. CadenaTraducida needs resIdioma, which only CambioIdioma sets. Other helpers write
' parameter values back, pick the current price list among a store's four tariffs, build the
' images path and scale table-button fonts.
Imports TelviZa.Win.Controls.Utils
Imports IniFileIO = TelviZa.Helpers.IniFileIO

Public Class Aplicacion
    ''' <summary>
    ''' Server, Database, User and Pwd come from the command line or the ini file. CargarValores and
    ''' ComprobarConexion each build a connection string from them, and RutaImagenes derives a host
    ''' name from Server.
    ''' </summary>
    Public Shared Server As String
    Public Shared Database As String
    Public Shared User As String
    Public Shared Pwd As String
    ''' <summary>
    ''' Chooses between SqlServerCe and SqlClient in every connection and adapter branch here. On
    ''' the command line, SQLCOMPACT=S in any case turns it on; the ini value must be exactly "S".
    ''' </summary>
    Public Shared blnSQLCompac As Boolean
    ''' <summary>
    ''' Holds the connection string built by the last CargarValores; ObtenerMejorTarifaTienda passes
    ''' it to a data adapter.
    ''' </summary>
    Public Shared sConexion As String
    ''' <summary>
    ''' Typed Object so it can hold either connection class; Open and Close on it are late-bound.
    ''' CargarValores closes the previous instance before replacing it.
    ''' </summary>
    Public Shared oConexion As Object
    ''' <summary>
    ''' Set only on the no-argument startup path, before CargarValores reads it.
    ''' </summary>
    Public Shared strIniFile As String

    ''' <summary>
    ''' Stays -1 when the command line has no TIENDA or CAJA key. Only a value of 0 makes
    ''' ObtenerParametros look up a till, so -1 is used as it stands.
    ''' </summary>
    Public Shared intNumeroDeTienda As Integer
    Public Shared intNumeroDeCaja As Integer

    ''' <summary>
    ''' Set only on the ini startup path; the command-line path leaves it untouched.
    ''' </summary>
    Public Shared bExisteIni As Boolean

    ''' <summary>
    ''' Built by CambioIdioma from the two-letter code in sIdioma; CadenaTraducida reads every
    ''' translated string from it.
    ''' </summary>
    Public Shared resIdioma As Resources.ResourceManager
    Public Shared resImagenes As Helpers.ResourceManager

    ''' <summary>
    ''' Created in CambioIdioma with the chosen culture name and installed as the active editor and
    ''' grid localizers.
    ''' </summary>
    Public Shared XELocalizer As XtraEditorsLocalizer
    Public Shared XGLocalizer As XtraGridLocalizer

    Public Shared TransactionCobrarSQL As SqlClient.SqlTransaction = Nothing
    Public Shared TransactionCobrarCOMPACT As SqlServerCe.SqlCeTransaction = Nothing

    ''' <summary>
    ''' The fields from here to intCajaVendedorHabitual are filled by ObtenerParametros from
    ''' Clave/Valor rows. A field keeps its previous value when no row matches it.
    ''' </summary>
    Public Shared strAspectoPantalla As String
    Public Shared EsPantallaTactil As Boolean
    Public Shared AplicarTarifaDeTienda As Boolean
    Public Shared Vendedor As Integer
    Public Shared LiteralSala As String
    Public Shared Sector As String

    ''' <summary>
    ''' The default look-and-feel object; AplicarSkin changes it, which affects every control that
    ''' follows the default.
    ''' </summary>
    Public Shared Aspecto As DevExpress.LookAndFeel.UserLookAndFeel = DevExpress.LookAndFeel.UserLookAndFeel.Default

    ''' <summary>
    ''' Becomes True only when the company row enables TallasColores and the parameter row's Valor
    ''' is true.
    ''' </summary>
    Public Shared TallasActivadas As Boolean
    Public Shared sPlantillasCocina As String

    ''' <summary>
    ''' blnMostrarVentasDeTodasLasCajas, intCajaClienteHabitual and intCajaVendedorHabitual come
    ''' only from rows whose Ambito is Caja and whose Seccion is Configuracion.
    ''' </summary>
    Public Shared blnMostrarVentasDeTodasLasCajas As Boolean
    Public Shared intCajaClienteHabitual As Integer
    Public Shared sSerieTienda As String
    ''' <summary>
    ''' The Clientes rows for intCajaClienteHabitual, loaded at the moment that parameter is read.
    ''' </summary>
    Public Shared dttClienteHabitual As DataTable

    Public Shared dttEmpresa As DataTable

    Public Shared intCajaVendedorHabitual As Integer

    Public Shared Seccion As String

    ''' <summary>
    ''' Created at the end of a CargarValores call whose connection check succeeded.
    ''' </summary>
    Public Shared oParametros As Parametros.SeleccionMesa.Formulario
    Public Shared oIniIO As IniFileIO
    ''' <summary>
    ''' An empty value makes CargarValores ask ConfigurarIdioma for the language. After CambioIdioma
    ''' it holds a two-letter code such as "ES".
    ''' </summary>
    Public Shared sIdioma As String = ""

    Public Shared owebCredenciales As web.VgeCredencialesUsuario

    Public Shared oweb As New web.GarsadexServicios()

    ''' <summary>
    ''' With arguments, only CmdArgs(0) is parsed, as KEY=value pairs separated by commas; keys are
    ''' case-insensitive. For example "BD=Ventas,SQL=srv\inst,tienda=3,CAJA=2" gives Database
    ''' "Ventas", Server "srv\inst", store 3 and till 2. Both paths end in frmSecciones when loading
    ''' succeeds, or in frmINI otherwise.
    ''' </summary>
    Public Sub New(ByVal CmdArgs() As String)
        ' Created before any form is shown, so every form opened afterwards can load images from
        ' it.
        resImagenes = New Helpers.ResourceManager("JalraNex.Imagenes")
        If CmdArgs.Length > 0 Then
            ' Defaults for the command-line path: SQL Server, language "ESP", and store and till
            ' -1 until keys supply them.
            blnSQLCompac = False

            Dim iArg As Integer
            Dim strArray() As String

            Dim strArray2() As String
            sIdioma = "ESP"

            intNumeroDeTienda = -1
            intNumeroDeCaja = -1
            ' Values cannot contain commas, because they split pairs here.
            strArray = Split(CmdArgs(0), ",")
            If UBound(strArray) > -1 Then
                For iArg = 0 To UBound(strArray)
                    strArray2 = Split(strArray(iArg), "=")
                    ' A pair must split into exactly two pieces, so "SQL=a=b" or a bare word is
                    ' skipped.
                    If UBound(strArray2) = 1 Then
                        Select Case strArray2(0).ToUpper
                            Case "BD"
                                Database = strArray2(1)
                            Case "SQL"
                                Server = strArray2(1)
                            Case "USUARIOSQL"
                                User = strArray2(1)
                            Case "PWSQL"
                                Pwd = strArray2(1)
                            Case "TIENDA"
                                ' Prefixing "0" lets Val read an empty value as 0 and "12" as 12.
                                ' Val stops at the first non-numeric character, so "3a" gives 3
                                ' and "abc" gives 0.
                                intNumeroDeTienda = Val(0 & strArray2(1))
                            Case "CAJA"
                                intNumeroDeCaja = Val(0 & strArray2(1))
                            Case "IDIOMA"
                                sIdioma = strArray2(1).ToUpper
                            Case "SQLCOMPACT"
                                blnSQLCompac = (strArray2(1).ToUpper = "S")
                        End Select
                    End If
                Next
                ' False makes CargarValores skip the ini and use the fields just parsed. If
                ' loading fails, frmINI lets the user enter settings instead.
                If CargarValores(False) = True Then
                    LlamarfrmSecciones()
                Else
                    LlamarfrmINI()
                End If

            End If
        Else
            ' Without arguments the settings come from the ini file next to the executable. If
            ' that file is missing, startup goes straight to frmINI.
            strIniFile = Application.StartupPath & "\GARSADEXTpvNet.ini"
            If System.IO.File.Exists(strIniFile) Then
                bExisteIni = True
                If CargarValores() = True Then
                    LlamarfrmSecciones()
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
    ''' Called with bPorIni True from startup and from frmINI, and with False after command-line
    ''' parsing. It returns False only when an exception is raised, for example by CInt or Open. The
    ''' loading steps after the open run only when ComprobarConexion succeeds.
    ''' </summary>
    Public Shared Function CargarValores(Optional ByVal bPorIni As Boolean = True) As Boolean

        Try

            If bPorIni Then
                oIniIO = New IniFileIO(strIniFile)

                Server = oIniIO.GetString("UltimaEmpresa", "Servidor", "")
                Database = oIniIO.GetString("UltimaEmpresa", "BaseDeDatos", "")
                User = oIniIO.GetString("UltimaEmpresa", "Usuario", "")
                ' The stored password goes through Encriptar in reverse mode (False). The leading
                ' "" & keeps Pwd a string even when the result is Nothing.
                Pwd = "" & Encriptar(oIniIO.GetString("UltimaEmpresa", "Password", ""), False)
                ' CInt("") throws, so a missing store or till entry sends control to the Catch,
                ' and the caller falls back to frmINI.
                intNumeroDeTienda = CInt(oIniIO.GetString("Tienda", "NumeroDeTienda", ""))
                intNumeroDeCaja = CInt(oIniIO.GetString("Caja", "NumeroDeCaja", ""))

                ' When both Cloud and SydeRel are active, SydeRel's language wins because it is
                ' assigned last. When neither is active, sIdioma keeps its current value.
                If oIniIO.GetString("Cloud", "Activo", "").ToUpper = "S" OrElse oIniIO.GetString("SydeRel", "Activo", "").ToUpper = "S" Then
                    If oIniIO.GetString("Cloud", "Activo", "").ToUpper = "S" Then
                        sIdioma = oIniIO.GetString("Cloud", "Idioma", "").ToUpper
                    End If
                    If oIniIO.GetString("SydeRel", "Activo", "").ToUpper = "S" Then
                        sIdioma = oIniIO.GetString("SydeRel", "Idioma", "").ToUpper
                    End If
                End If

                blnSQLCompac = (oIniIO.GetString("UltimaEmpresa", "SQLCOMPACT", "N") = "S")

            End If
            ' Closing the old connection first matters when frmINI calls this again after a failed
            ' attempt.
            If oConexion IsNot Nothing Then oConexion.Close()
            If blnSQLCompac Then
                ' In compact mode, Database is the file path in Data Source; Server and User play
                ' no part.
                sConexion = "Data Source=" & Database & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & Pwd
                oConexion = New SqlServerCe.SqlCeConnection(sConexion)
            Else
                sConexion = "Initial Catalog=" & Database & ";Data Source=" & Server & ";User Id=" & User & ";Pwd=" & Pwd
                oConexion = New SqlClient.SqlConnection(sConexion)
            End If
            ' A failed Open throws into the Catch, which shows the message and returns False.
            oConexion.Open()
            ' The check opens a second, separate connection with the same settings; the follow-up
            ' loading depends on its result.
            If ComprobarConexion() Then
                ObtenerParametros()
                AplicarSkin()
                ' A language already given on the command line or in the ini skips the database
                ' lookup. CambioIdioma runs in both cases.
                If sIdioma = "" Then
                    ConfigurarIdioma()
                End If
                CambioIdioma()
                sSerieTienda = VGSQL.ExecuteSQLScalar("SELECT Serie FROM Tiendas WHERE NumeroDeTienda=" & CStr(intNumeroDeTienda), True)

                dttEmpresa = VGSQL.ExecuteSQL2DT("SELECT * FROM Empresa", False, True)

                oParametros = New Parametros.SeleccionMesa.Formulario
            End If

            Return True
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Builds the same connection string as CargarValores but on a throwaway connection. It tries
    ''' to open it, shows any error in a message box, closes it and returns whether the open worked.
    ''' </summary>
    Public Shared Function ComprobarConexion() As String

        Dim ConeComprobar
        Dim blnOK As Boolean = False
        Dim sConexionComprobar As String

        If blnSQLCompac Then
            sConexionComprobar = "Data Source=" & Database & "; Max Database Size =4091; Max Buffer Size = 1024;Password =" & Pwd
            ConeComprobar = New SqlServerCe.SqlCeConnection(sConexionComprobar)
        Else
            sConexionComprobar = "Initial Catalog=" & Database & ";Data Source=" & Server & ";User Id=" & User & ";Pwd=" & Pwd
            ConeComprobar = New SqlClient.SqlConnection(sConexionComprobar)
        End If
        Try
            ConeComprobar.Open()
            blnOK = True
        Catch Ex As Exception
            MsgBox(Ex.Message)
        End Try
        ConeComprobar.Close()
        Return blnOK

    End Function
    ''' <summary>
    ''' Reads the language name for the current store. Only when that query throws does it read the
    ''' company's language instead. The name is then turned into its Siglas code from Idiomas, with
    ''' "ES" used when nothing is found.
    ''' </summary>
    Public Shared Sub ConfigurarIdioma()

        Dim sRes As String = ""
        ' miramos si hay idioma para la tienda
        ' si no, cogemos el de la empresa
        Dim sSQL As String = ""

        sSQL = "SELECT Idioma FROM Tiendas WHERE NumeroDeTienda=" & intNumeroDeTienda
        Try
            sIdioma = VGSQL.ExecuteSQLScalar(sSQL, True)
        Catch ex As Exception
            sSQL = "SELECT Idioma FROM Empresa"
            sIdioma = VGSQL.ExecuteSQLScalar(sSQL, True)
        End Try

        ' comprueba que siglas iniciales hay en la tabla y lo introduce.
        If sRes.Length = 0 Then
            ' Doubling single quotes keeps a name such as "D'x" inside the SQL literal.
            sSQL = "SELECT Siglas FROM Idiomas WHERE Idioma='" & Replace(sIdioma, "'", "''") & "'"
            Try
                sRes = VGSQL.ExecuteSQLScalar(sSQL, True)
            Catch ex As Exception

            End Try
            ' A missing row or an empty Siglas value both fall back to "ES".
            If sRes Is Nothing OrElse sRes.Length = 0 Then sRes = "ES"
        End If

        sIdioma = sRes.ToUpper
    End Sub
    ''' <summary>
    ''' When the store or till is 0, this takes the first till whose store has the matching TipoTpv.
    ''' It then loads parameter rows and copies them into the Shared fields. The two query texts
    ''' differ only in TOP syntax: TOP (1) for compact mode, TOP 1 for SQL Server.
    ''' </summary>
    Public Shared Function ObtenerParametros() As Boolean
        'Variables
        Dim i As Integer

        If intNumeroDeTienda = 0 OrElse intNumeroDeCaja = 0 Then
            Dim dttCajas As DataTable
            Dim sSQL As String
            If blnSQLCompac Then
                sSQL = "SELECT TOP (1) Cajas.NumeroDeTienda as Tienda,NumeroDeCaja as Caja FROM Cajas INNER JOIN Tiendas ON Cajas.NumeroDeTienda=Tiendas.NumeroDeTienda "
                sSQL = sSQL & "WHERE Tiendas.TipoTpv='Telviza TPV Net'"
            Else
                sSQL = "SELECT TOP 1 Cajas.NumeroDeTienda as Tienda,NumeroDeCaja as Caja FROM Cajas INNER JOIN Tiendas ON Cajas.NumeroDeTienda=Tiendas.NumeroDeTienda "
                sSQL = sSQL & "WHERE Tiendas.TipoTpv='Telviza TPV Net'"
            End If

            dttCajas = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            ' With no matching till, it shows a warning and returns False without loading any
            ' parameters.
            If dttCajas Is Nothing OrElse dttCajas.Rows.Count = 0 Then
                DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "NoCaja"), CadenaTraducida("Generico", "msg.Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            Else
                intNumeroDeCaja = CType(dttCajas.Rows(0).Item("Caja"), Integer)
                intNumeroDeTienda = CType(dttCajas.Rows(0).Item("Tienda"), Integer)
            End If
        End If

        ' Parameter rows are tried at three levels: this store and till, then this store with any
        ' till, then the global TpvParametros table. The first level that returns rows is used on
        ' its own; levels are not merged.
        Dim sSQLTpv As String = "SELECT * FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & CStr(intNumeroDeTienda) & " AND NumeroDeCaja=" & CStr(intNumeroDeCaja)
        Dim dttTpvParametros As DataTable = VGSQL.ExecuteSQL2DT(sSQLTpv, False, True)
        Try
            If (dttTpvParametros Is Nothing OrElse dttTpvParametros.Rows.Count = 0) Then
                sSQLTpv = "SELECT * FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & CStr(intNumeroDeTienda)
                dttTpvParametros = VGSQL.ExecuteSQL2DT(sSQLTpv, False, True)
                If dttTpvParametros Is Nothing OrElse dttTpvParametros.Rows.Count = 0 Then
                    sSQLTpv = "SELECT * FROM TpvParametros"
                    dttTpvParametros = VGSQL.ExecuteSQL2DT(sSQLTpv, False, True)
                End If
            End If

            ' If a query returned Nothing, Rows throws here, and the Catch reports the error and
            ' returns False.
            For i = 0 To dttTpvParametros.Rows.Count - 1

                ' In this ElseIf chain the first matching branch wins, so the order of the
                ' branches decides which field a row sets.
                If dttTpvParametros.Rows(i).Item("Clave") = "AspectoPantalla" Then

                    strAspectoPantalla = CType(dttTpvParametros.Rows(i).Item("Valor"), String)

                ElseIf dttTpvParametros.Rows(i).Item("Clave") = "PantallaTactil" Then

                    EsPantallaTactil = CType(dttTpvParametros.Rows(i).Item("Valor"), Boolean)

                ElseIf dttTpvParametros.Rows(i).Item("Clave") = "AplicarTarifaDeTienda" Then

                    AplicarTarifaDeTienda = CType(dttTpvParametros.Rows(i).Item("Valor"), Boolean)

                ElseIf dttTpvParametros.Rows(i).Item("Clave") = "LiteralSala" Then

                    LiteralSala = CType(dttTpvParametros.Rows(i).Item("Valor"), String)

                ElseIf dttTpvParametros.Rows(i).Item("Clave") = "Vendedor" Then

                    Vendedor = CType(dttTpvParametros.Rows(i).Item("Valor"), Integer)

                ElseIf dttTpvParametros.Rows(i).Item("Clave") = "ActivarTallasYColores" Then

                    Dim strSQL As String
                    strSQL = "SELECT TallasColores FROM Empresa"
                    ' The scalar result is used as a Boolean. When it is false, TallasActivadas
                    ' keeps its earlier value.
                    If VGSQL.ExecuteSQLScalar(strSQL, True) Then
                        TallasActivadas = CType(dttTpvParametros.Rows(i).Item("Valor"), Boolean)
                    End If


                ElseIf dttTpvParametros.Rows(i).Item("Clave") = "Sector" Then

                    Sector = CType(dttTpvParametros.Rows(i).Item("Valor"), String)

                ElseIf dttTpvParametros.Rows(i).Item("Seccion") = "Cocina" AndAlso _
                        dttTpvParametros.Rows(i).Item("Clave") = "FicheroDocumento" AndAlso _
                        dttTpvParametros.Rows(i).Item("Ambito") = "Impresion" Then

                    sPlantillasCocina = CType(dttTpvParametros.Rows(i).Item("Valor"), String)

                ElseIf dttTpvParametros.Rows(i).Item("Ambito") = "Caja" AndAlso _
                    dttTpvParametros.Rows(i).Item("Seccion") = "Configuracion" AndAlso _
                    dttTpvParametros.Rows(i).Item("Clave") = "MostrarVentasDeTodasLasCajas" Then

                    blnMostrarVentasDeTodasLasCajas = CType(dttTpvParametros.Rows(i).Item("Valor"), Boolean)
                ElseIf dttTpvParametros.Rows(i).Item("Ambito") = "Caja" AndAlso _
                    dttTpvParametros.Rows(i).Item("Seccion") = "Configuracion" AndAlso _
                    dttTpvParametros.Rows(i).Item("Clave") = "Cliente" Then
                    intCajaClienteHabitual = CType(dttTpvParametros.Rows(i).Item("Valor"), Integer)
                    ' The default customer's rows are loaded as soon as its code is read, using
                    ' the code as a numeric literal.
                    dttClienteHabitual = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & intCajaClienteHabitual, False, True)
                ElseIf dttTpvParametros.Rows(i).Item("Ambito") = "Caja" AndAlso _
                    dttTpvParametros.Rows(i).Item("Seccion") = "Configuracion" AndAlso _
                    dttTpvParametros.Rows(i).Item("Clave") = "Vendedor" Then

                    intCajaVendedorHabitual = CType(dttTpvParametros.Rows(i).Item("Valor"), Integer)
                End If
            Next
            Return True

        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Updates an existing parameter row and never inserts one. It tries the row for this store and
    ''' till, then the row for this store with till 0. Otherwise it updates the global TpvParametros
    ''' row with the same Ambito, Seccion and Clave. It returns True whenever the UPDATE runs
    ''' without an exception, even if no row changed.
    ''' </summary>
    Public Shared Function TPVParametrosAlternativosGuarda(ByVal Ambito As String, ByVal Seccion As String, ByVal Clave As String, ByVal Valor As Object) As Boolean


        Dim sSqlWhere, sSQL As String
        sSqlWhere = "SELECT * FROM TPVParametrosAlternativos WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND Ambito='{2}' AND Seccion='{3}' AND Clave='{4}' "
        Dim dttBusca As DataTable
        ' Values are normalised before quoting: Nothing becomes "", and a value whose text is
        ' "True" or "False" becomes 1 or 0. So a Boolean True is stored as '1', and so is the
        ' string "True".
        If Valor Is Nothing Then Valor = ""
        If Valor.ToString = "True" Then Valor = 1
        If Valor.ToString = "False" Then Valor = 0

        ' Each text part has its single quotes doubled because it is pasted into a quoted SQL
        ' literal.
        Dim sAmbito As String = Replace(Ambito, "'", "''")
        Dim sSeccion As String = Replace(Seccion, "'", "''")
        Dim sClave As String = Replace(Clave, "'", "''")
        Dim sValor As String = Replace(Valor.ToString(), "'", "''")

        sSQL = String.Format(sSqlWhere, intNumeroDeTienda, intNumeroDeCaja, sAmbito, sSeccion, sClave)
        dttBusca = VGSQL.ExecuteSQL2DT(sSQL, False, True)

        If dttBusca.Rows.Count > 0 Then
            sSQL = "UPDATE TPVParametrosAlternativos SET "
            ' The timestamp is formatted day-first, and CONVERT style 103 tells the server to read
            ' it day-first, whatever the server's language settings.
            sSQL = sSQL & " FechaUltimaModificacion=CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103), "
            sSqlWhere = sSQL & " Valor = '{0}' WHERE NumeroDeTienda={1} AND NumeroDeCaja={2} AND Ambito='{3}' AND Seccion='{4}' AND Clave='{5}'"
            sSQL = String.Format(sSqlWhere, sValor, intNumeroDeTienda, intNumeroDeCaja, sAmbito, sSeccion, sClave)
            Try
                VGSQL.ExecuteSQL(sSQL, False, True)
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            ' The second lookup fixes NumeroDeCaja at 0, so it finds only a store-level row stored
            ' with till 0.
            sSqlWhere = "SELECT * FROM TPVParametrosAlternativos WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND Ambito='{2}' AND Seccion='{3}' AND Clave='{4}' "
            sSQL = String.Format(sSqlWhere, intNumeroDeTienda, 0, sAmbito, sSeccion, sClave)

            dttBusca = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            If dttBusca.Rows.Count > 0 Then
                sSQL = "UPDATE TPVParametrosAlternativos SET "
                sSQL = sSQL & " FechaUltimaModificacion=CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103), "
                sSqlWhere = sSQL & " Valor = '{0}' WHERE NumeroDeTienda={1} AND NumeroDeCaja={2} AND Ambito='{3}' AND Seccion='{4}' AND Clave='{5}'"
                sSQL = String.Format(sSqlWhere, sValor, intNumeroDeTienda, 0, sAmbito, sSeccion, sClave)
                Try
                    VGSQL.ExecuteSQL(sSQL, False, True)
                    Return True
                Catch ex As Exception
                    Return False
                End Try

            Else
                ' This last level filters only on Ambito, Seccion and Clave, because TpvParametros
                ' has no store or till columns in these queries.
                sSQL = "UPDATE TPVParametros SET "
                sSQL = sSQL & " FechaUltimaModificacion=CONVERT(Datetime,'" & Now.ToString("dd/MM/yyyy HH:mm:ss") & "',103), "
                sSqlWhere = sSQL & "Valor='{0}' WHERE Ambito='{1}' AND Seccion='{2}' AND Clave='{3}' "
                sSQL = String.Format(sSqlWhere, sValor, sAmbito, sSeccion, sClave)

                Try
                    VGSQL.ExecuteSQL(sSQL, False, True)
                    Return True
                Catch ex As Exception
                    Return False
                End Try
            End If
        End If

    End Function

    ''' <summary>
    ''' Maps a three- or two-letter language code to a culture name for the localizers and reduces
    ''' sIdioma to two letters for the resource name. For example "CAT" gives culture "ca-ES" and
    ''' resources "JalraNex.CA". An unknown code of three or more letters becomes "EN" with culture
    ''' "en-ES". An unknown two-letter code keeps its value and relies on the fallback below.
    ''' </summary>
    Public Shared Sub CambioIdioma()
        Dim idioma As String = "es-ES"
        Dim si As String = sIdioma.ToUpper
        Select Case si
            Case "ESP", "ES"
                idioma = "es-ES"
                ' Only the three-letter forms are rewritten; two-letter codes are already in the
                ' form the resource names use.
                If sIdioma.Length > 2 Then sIdioma = "ES"
            Case "CAT", "CA"
                idioma = "ca-ES"
                If sIdioma.Length > 2 Then sIdioma = "CA"
            Case "PTG", "PT"
                idioma = "pt-ES"
                If sIdioma.Length > 2 Then sIdioma = "PT"
            Case "FRA", "FR"
                idioma = "fr-ES"
                If sIdioma.Length > 2 Then sIdioma = "FR"
            Case "ITA", "IT"
                idioma = "it-IT"
                If sIdioma.Length > 2 Then sIdioma = "IT"
            Case "DEU", "DE"
                idioma = "de-DE"
                If sIdioma.Length > 2 Then sIdioma = "DE"
            Case "CHI", "ZH"
                idioma = "zh-CN"
                sIdioma = "ZH"
            Case Else
                idioma = "en-ES"
                If sIdioma.Length > 2 Then sIdioma = "EN"
        End Select

        ' A ResourceManager reports a missing resource set only when a string is first requested.
        ' This probe forces that check so a missing language falls back to the Spanish set.
        resIdioma = New Resources.ResourceManager("JalraNex." & sIdioma, Reflection.Assembly.GetExecutingAssembly())
        Try
            resIdioma.GetString("frmSecciones.FormText")
        Catch ex As Exception
            resIdioma = New Resources.ResourceManager("JalraNex.ES", Reflection.Assembly.GetExecutingAssembly())
        End Try

        XELocalizer = New XtraEditorsLocalizer(idioma)
        XGLocalizer = New XtraGridLocalizer(idioma)

        DevExpress.XtraEditors.Controls.Localizer.Active = XELocalizer
        DevExpress.XtraGrid.Localization.GridLocalizer.Active = XGLocalizer

    End Sub

    ''' <summary>
    ''' Looks up "Section.Key", for example "Generico.NoCaja". A missing key returns "[NoCaja]" so
    ''' the gap shows on screen instead of a blank label.
    ''' </summary>
    Public Shared Function CadenaTraducida(ByVal strSection As String, ByVal strKey As String) As String

        Dim strResult As String = resIdioma.GetString(strSection & "." & strKey)
        If strResult Is Nothing Then strResult = "[" & strKey & "]"

        Return strResult

    End Function
    ''' <summary>
    ''' Same lookup, then passes the text to TextoBoton to join it with a keyboard shortcut.
    ''' </summary>
    Public Shared Function CadenaTraducida(ByVal strSection As String, ByVal strKey As String, ByVal strShortCut As String, ByVal blnNewLine As Boolean, Optional ByVal blnShortCutFirst As Boolean = True) As String

        Dim strResult As String = resIdioma.GetString(strSection & "." & strKey)
        If strResult Is Nothing Then strResult = "[" & strKey & "]"

        Return TextoBoton(strResult, strShortCut, blnNewLine, blnShortCutFirst)

    End Function

    ''' <summary>
    ''' With the shortcut first and no new line, ("Cobrar", "F5") gives "F5 - Cobrar". With
    ''' blnShortCutFirst False and blnNewLine True it gives "Cobrar", a line break, then "F5".
    ''' </summary>
    Public Shared Function TextoBoton(ByVal strTexto As String, ByVal strShortCut As String, ByVal blnNewLine As Boolean, Optional ByVal blnShortCutFirst As Boolean = True) As String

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
    ''' <summary>
    ''' After OK, the settings are reloaded from the ini file, and on success frmSecciones runs,
    ''' which ends the program. Cancelling ends the process immediately.
    ''' </summary>
    Private Sub LlamarfrmINI()
        Dim frmAbrir As New frmINI
        If frmAbrir.ShowDialog() = DialogResult.OK Then
            If CargarValores() Then
                LlamarfrmSecciones()
                frmAbrir.Dispose()
            End If
        Else
            End
        End If
    End Sub
    ''' <summary>
    ''' Shows the sections form modally. When it closes, End terminates the application, so the
    ''' startup constructor never returns along this path.
    ''' </summary>
    Private Sub LlamarfrmSecciones()
        Dim frmAbrir As New frmSecciones
        frmAbrir.ShowDialog()
        frmAbrir.Dispose()
        End
    End Sub
    ''' <summary>
    ''' Registers the bonus and Office skin assemblies first so the SetSkinStyle names below
    ''' resolve. It then maps the stored AspectoPantalla text to a style. An unknown or missing
    ''' value gets "Blue".
    ''' </summary>
    Public Shared Sub AplicarSkin()
        With Aspecto
            DevExpress.UserSkins.BonusSkins.Register()
            DevExpress.UserSkins.OfficeSkins.Register()
            Select Case strAspectoPantalla
                Case "Flat"
                    .SetFlatStyle()
                Case "UltraFlat"
                    .SetUltraFlatStyle()
                Case "Style3D"
                    .SetStyle3D()
                Case "Office2003"
                    .SetOffice2003Style()
                Case "XP"
                    .SetWindowsXPStyle()
                Case "Skin Caramel"
                    .SetSkinStyle("Caramel")
                Case "Skin The Asphalt World"
                    .SetSkinStyle("The Asphalt World")
                Case "Skin Liquid Sky"
                    .SetSkinStyle("Liquid Sky")
                Case "Skin Coffee"
                    .SetSkinStyle("Coffee")
                Case "Skin Stardust"
                    .SetSkinStyle("Stardust")
                Case "Skin Glass Oceans"
                    .SetSkinStyle("Glass Oceans")
                Case "Skin Money Twins"
                    .SetSkinStyle("Money Twins")
                Case "Celeste1"
                    .SetSkinStyle("Lilian")
                Case "Celeste2"
                    .SetSkinStyle("iMaginary")
                Case "Metalico"
                    .SetSkinStyle("Black")
                Case "Azul"
                    .SetSkinStyle("Blue")
                Case "Gris"
                    .SetSkinStyle("London Liquid Sky")
                Case "Navidad"
                    .SetSkinStyle("Xmas 2008 Blue")
                Case "Valentin"
                    .SetSkinStyle("Valentine")
                Case "Gris Claro"
                    .SetSkinStyle("McSkin")
                Case "Verano"
                    .SetSkinStyle("Summer 2008")
                Case "Azul Claro"
                    .SetSkinStyle("Office 2007 Blue")
                Case "Gris Oscuro"
                    .SetSkinStyle("Office 2007 Black")
                Case "Plata"
                    .SetSkinStyle("Office 2007 Silver")
                Case "Verde"
                    .SetSkinStyle("Office 2007 Green")
                Case "Rosa"
                    .SetSkinStyle("Office 2007 Pink")
                Case "Mac"
                    .SetSkinStyle("McSkin")
                Case "TpvNet Verde"
                    ' This custom skin's assembly is registered only when that option is chosen,
                    ' just before its name is used.
                    DevExpress.Skins.SkinManager.Default.RegisterAssembly(GetType(DevExpress.UserSkins.SkinVerdeNET).Assembly)
                    .SetSkinStyle("TelviZa TpvNet Verde")
                Case Else
                    .SetSkinStyle("Blue")
            End Select
        End With
    End Sub
    ''' <summary>
    ''' A character substitution: each character found in the first alphabet is replaced by the
    ''' character at the same position in the second. Characters not found pass through unchanged,
    ''' so the length never changes. False swaps the roles of the two alphabets. InStr here is
    ''' case-sensitive, and at most 255 characters are processed.
    ''' </summary>
    Public Shared Function Encriptar(ByVal Text As String, ByVal bModoEncriptacion As Boolean) As String
        Dim Desp As Integer
        Dim Cod As Integer
        Dim strAbecedario As String

        If bModoEncriptacion Then
            strAbecedario = "ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 "
            For Desp = 1 To 255
                ' Mid$ returns "" past the end of the text, which ends the loop at the text's
                ' length.
                If Mid$(Text, Desp, 1).Length = 0 Then
                    Exit For
                End If

                Cod = InStr(strAbecedario, Mid$(Text, Desp, 1))

                ' Each step rebuilds the text around position Desp. The replacement is always one
                ' character, so later positions stay aligned.
                If Cod > 0 Then Text = Left$(Text, Desp - 1) & Mid$("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Cod, 1) & Mid$(Text, Desp + 1)
            Next
        Else

            strAbecedario = "CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#"
            For Desp = 1 To 255
                If Mid$(Text, Desp, 1).Length = 0 Then
                    Exit For
                End If

                Cod = InStr(strAbecedario, Mid$(Text, Desp, 1))

                If Cod > 0 Then Text = Left$(Text, Desp - 1) & Mid$("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Cod, 1) & Mid$(Text, Desp + 1)
            Next
        End If
        Encriptar = Text
    End Function

    ' obtiene la ruta de archivos del programa
    ' TelviZa buscara estas imagenes en la ruta obtenida por esta funcion
    Public Shared Function RutaImagenes() As String

        Dim sRutaImg As String
        ' Any server name containing "LOCAL" in any case, such as "(local)\SQLEXPRESS" or
        ' "localhost", uses this machine's name. A name like "srv01\inst" keeps only "srv01".
        If InStr(Server.ToUpper(), "LOCAL") > 0 Then
            sRutaImg = Environment.MachineName

        ElseIf InStr(Server, "\") > 0 Then
            sRutaImg = Mid(Server, 1, InStr(Server, "\") - 1)
        Else
            sRutaImg = Server
        End If
        ' The result is a UNC folder on that host, ending in a backslash so a file name can be
        ' appended directly.
        Return "\\" & sRutaImg & "\GARSADEX\Imagenes\Mesas\"

    End Function
    ''' <summary>
    ''' Reads the names of the store's base tariff and three reduction tariffs and loads each one's
    ''' TiposDeTarifa row. It then chooses among the rows that EsTarifaVigente accepts, in order,
    ''' and returns the chosen tariff name. If none qualifies, it returns the company's default
    ''' tariff.
    ''' </summary>
    Public Shared Function ObtenerMejorTarifaTienda() As String

        ' funcion q obtiene la tarifa a aplicar acorde con la fecha actual.
        Dim dttTarifaTienda As DataTable = Nothing
        Dim dttTarifaTiendaRebaja1 As DataTable = Nothing
        Dim dttTarifaTiendaRebaja2 As DataTable = Nothing
        Dim dttTarifaTiendaRebaja3 As DataTable = Nothing

        Dim intTarifaAaplicar As Integer
        Dim sFechaSelectTarifaAaplicar As String = ""
        Dim sFechaSelectUltimaModificacionAaplicar As String = ""

        ' objetivo: recoger las fechas aplicables en orden a obtener la mejor
        ' condicion de ahorro.

        ' empieza por la tarifa 1

        Dim dttTiendas As New DataTable
        Dim sSQL As String = "SELECT TarifaTpvNET,TarifaTpvNETRebaja1,TarifaTpvNETRebaja2,TarifaTpvNETRebaja3 FROM Tiendas WHERE NumeroDeTienda=" & CStr(intNumeroDeTienda)
        dttTiendas = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        If dttTiendas IsNot Nothing AndAlso dttTiendas.Rows.Count > 0 AndAlso dttTiendas.Rows(0).Item("TarifaTpvNET") IsNot DBNull.Value _
            AndAlso dttTiendas.Rows(0).Item("TarifaTpvNET") <> "" Then
            dttTarifaTienda = New DataTable
            sSQL = "SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(CStr(dttTiendas.Rows(0).Item("TarifaTpvNET")), "'", "''") & "'"
            dttTarifaTienda = VGSQL.ExecuteSQL2DT(sSQL, False, True)

        End If
        If dttTiendas IsNot Nothing AndAlso dttTiendas.Rows.Count > 0 AndAlso dttTiendas.Rows(0).Item("TarifaTpvNETRebaja1") IsNot DBNull.Value _
        AndAlso dttTiendas.Rows(0).Item("TarifaTpvNETRebaja1") <> "" Then
            dttTarifaTiendaRebaja1 = New DataTable
            sSQL = "SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(CStr(dttTiendas.Rows(0).Item("TarifaTpvNETRebaja1")), "'", "''") & "'"
            If blnSQLCompac Then
                ' The first reduction tariff is filled through its own adapter on sConexion. Fill
                ' opens and closes that connection itself.
                Dim ObjAdaptador = New SqlServerCe.SqlCeDataAdapter(sSQL, sConexion)
                ObjAdaptador.Fill(dttTarifaTiendaRebaja1)
            Else
                Dim ObjAdaptador = New SqlClient.SqlDataAdapter(sSQL, sConexion)
                ObjAdaptador.Fill(dttTarifaTiendaRebaja1)
            End If

        End If
        If dttTiendas IsNot Nothing AndAlso dttTiendas.Rows.Count > 0 AndAlso dttTiendas.Rows(0).Item("TarifaTpvNETRebaja2") IsNot DBNull.Value _
        AndAlso dttTiendas.Rows(0).Item("TarifaTpvNETRebaja2") <> "" Then
            dttTarifaTiendaRebaja2 = New DataTable
            sSQL = "SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(CStr(dttTiendas.Rows(0).Item("TarifaTpvNETRebaja2")), "'", "''") & "'"
            dttTarifaTiendaRebaja2 = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        End If
        If dttTiendas IsNot Nothing AndAlso dttTiendas.Rows.Count > 0 AndAlso dttTiendas.Rows(0).Item("TarifaTpvNETRebaja3") IsNot DBNull.Value _
        AndAlso dttTiendas.Rows(0).Item("TarifaTpvNETRebaja3") <> "" Then
            dttTarifaTiendaRebaja3 = New DataTable
            sSQL = "SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(CStr(dttTiendas.Rows(0).Item("TarifaTpvNETRebaja3")), "'", "''") & "'"
            dttTarifaTiendaRebaja3 = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        End If

        ' Valid tariffs with a FechaInicio compete on the latest start date; those without compete
        ' on the latest FechaUltimaModificacion. A later candidate replaces the earlier one only
        ' on a strictly greater date. Example: the base tariff is valid with no start date (value
        ' 1), then Rebaja2 is valid with a start date while no start date is stored yet, so the
        ' result is Rebaja2 (value 3).
        If EsTarifaVigente(dttTarifaTienda) Then

            If dttTarifaTienda.Rows(0).Item("FechaInicio") IsNot DBNull.Value Then
                sFechaSelectTarifaAaplicar = CStr(dttTarifaTienda.Rows(0).Item("FechaInicio"))
            Else
                sFechaSelectUltimaModificacionAaplicar = dttTarifaTienda.Rows(0).Item("FechaUltimaModificacion")
            End If
            intTarifaAaplicar = 1

        End If
        If EsTarifaVigente(dttTarifaTiendaRebaja1) Then
            If dttTarifaTiendaRebaja1.Rows(0).Item("FechaInicio") IsNot DBNull.Value Then
                If sFechaSelectTarifaAaplicar = "" OrElse _
                dttTarifaTiendaRebaja1.Rows(0).Item("FechaInicio") > sFechaSelectTarifaAaplicar Then
                    sFechaSelectTarifaAaplicar = dttTarifaTiendaRebaja1.Rows(0).Item("FechaInicio")
                    intTarifaAaplicar = 2
                End If
            Else
                If sFechaSelectUltimaModificacionAaplicar = "" OrElse sFechaSelectUltimaModificacionAaplicar < dttTarifaTiendaRebaja1.Rows(0).Item("FechaUltimaModificacion") Then
                    sFechaSelectUltimaModificacionAaplicar = dttTarifaTiendaRebaja1.Rows(0).Item("FechaUltimaModificacion")
                    intTarifaAaplicar = 2
                End If
            End If


        End If

        If EsTarifaVigente(dttTarifaTiendaRebaja2) Then
            If dttTarifaTiendaRebaja2.Rows(0).Item("FechaInicio") IsNot DBNull.Value Then
                If sFechaSelectTarifaAaplicar = "" OrElse _
               dttTarifaTiendaRebaja2.Rows(0).Item("FechaInicio") > sFechaSelectTarifaAaplicar Then
                    sFechaSelectTarifaAaplicar = dttTarifaTiendaRebaja2.Rows(0).Item("FechaInicio")
                    intTarifaAaplicar = 3
                End If
            Else
                If sFechaSelectUltimaModificacionAaplicar = "" OrElse sFechaSelectUltimaModificacionAaplicar < dttTarifaTiendaRebaja2.Rows(0).Item("FechaUltimaModificacion") Then
                    sFechaSelectUltimaModificacionAaplicar = dttTarifaTiendaRebaja2.Rows(0).Item("FechaUltimaModificacion")
                    intTarifaAaplicar = 3
                End If
            End If
        End If
        If EsTarifaVigente(dttTarifaTiendaRebaja3) Then
            If dttTarifaTiendaRebaja3.Rows(0).Item("FechaInicio") IsNot DBNull.Value Then
                If sFechaSelectTarifaAaplicar = "" OrElse _
               dttTarifaTiendaRebaja3.Rows(0).Item("FechaInicio") > sFechaSelectTarifaAaplicar Then
                    sFechaSelectTarifaAaplicar = dttTarifaTiendaRebaja3.Rows(0).Item("FechaInicio")
                    intTarifaAaplicar = 4
                End If
            Else
                If sFechaSelectUltimaModificacionAaplicar = "" OrElse sFechaSelectUltimaModificacionAaplicar < dttTarifaTiendaRebaja3.Rows(0).Item("FechaUltimaModificacion") Then
                    sFechaSelectUltimaModificacionAaplicar = dttTarifaTiendaRebaja3.Rows(0).Item("FechaUltimaModificacion")
                    intTarifaAaplicar = 4
                End If
            End If
        End If

        Dim TarifaTienda As String

        ' 0 means no candidate was valid, so the company default is read through oConexion, which
        ' CargarValores left open.
        Select Case intTarifaAaplicar
            Case 1
                TarifaTienda = CStr(dttTiendas.Rows(0).Item("TarifaTpvNET"))
            Case 2
                TarifaTienda = CStr(dttTiendas.Rows(0).Item("TarifaTpvNETRebaja1"))
            Case 3
                TarifaTienda = CStr(dttTiendas.Rows(0).Item("TarifaTpvNETRebaja2"))
            Case 4
                TarifaTienda = CStr(dttTiendas.Rows(0).Item("TarifaTpvNETRebaja3"))
            Case Else
                sSQL = "SELECT Tarifa FROM Empresa"
                If blnSQLCompac Then
                    Dim ObjAdaptador = New SqlServerCe.SqlCeCommand(sSQL, CType(oConexion, SqlServerCe.SqlCeConnection))
                    TarifaTienda = ObjAdaptador.ExecuteScalar
                Else
                    Dim ObjAdaptador = New SqlClient.SqlCommand(sSQL, CType(oConexion, SqlClient.SqlConnection))
                    TarifaTienda = ObjAdaptador.ExecuteScalar
                End If


        End Select

        Return TarifaTienda
    End Function
    ''' <summary>
    ''' A tariff is valid when today's date lies within FechaInicio..FechaFin, inclusive at both
    ''' ends. A null or empty bound leaves that side open. Only the first row is checked, and no
    ''' rows means not valid. Example: no start date and an end date before today returns False.
    ''' </summary>
    Public Shared Function EsTarifaVigente(ByVal dttTarifa As DataTable) As Boolean

        If dttTarifa Is Nothing OrElse dttTarifa.Rows.Count = 0 Then
            Return False

        ElseIf dttTarifa.Rows(0).Item("FechaInicio") Is DBNull.Value OrElse dttTarifa.Rows(0).Item("FechaInicio").ToString = "" Then
            If dttTarifa.Rows(0).Item("FechaFin") Is DBNull.Value OrElse dttTarifa.Rows(0).Item("FechaFin").ToString = "" Then
                Return True
            Else
                ' Comparing with Now.Date rather than Now keeps a tariff ending today valid for
                ' the whole day when FechaFin carries no time.
                If dttTarifa.Rows(0).Item("FechaFin") >= Now.Date Then
                    Return True
                Else
                    Return False
                End If

            End If
        Else
            If dttTarifa.Rows(0).Item("FechaInicio") <= Now.Date Then
                If dttTarifa.Rows(0).Item("FechaFin") Is DBNull.Value OrElse dttTarifa.Rows(0).Item("FechaFin").ToString = "" Then
                    Return True
                Else
                    If dttTarifa.Rows(0).Item("FechaFin") >= Now.Date Then
                        Return True
                    Else
                        Return False
                    End If

                End If
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Scales a font so it keeps the same height ratio to a button as it had at the base height.
    ''' Example: size 12 at base 60 is 20 percent, so a 90-pixel button gets size 18. Fix truncates,
    ''' so size 10, base 60 and height 50 give 8.33, which becomes 8.
    ''' </summary>
    Public Shared Function FuenteProporcionalBotonMesa(ByVal iAltoBoton As Integer, ByVal FuenteBoton As System.Drawing.Font, ByVal iAltoBotonEnBase As Integer) As Font

        Dim iPorcMarcador As Double = 100 * FuenteBoton.Size / iAltoBotonEnBase
        Dim iAltoFuenteNuevo As Integer = Fix(Math.Round(iAltoBoton * iPorcMarcador / 100, 2))
        ' Only Bold or Regular is passed on, so italic or underline in the original font is
        ' dropped.
        Return Parametros.SeleccionMesa.Formulario.StrFont2Font(FuenteBoton.Name & ";" & CStr(iAltoFuenteNuevo) & ";" & IIf(FuenteBoton.Bold, "Bold", "Regular"))

    End Function


End Class
