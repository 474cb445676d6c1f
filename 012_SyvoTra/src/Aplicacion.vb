' Loads a point-of-sale terminal's start-up settings and prepares shared language and
' look-and-feel state before showing the settings dialog. The constructor reads an INI file into
' shared fields and opens a test connection. Only when that connection succeeds does it read
' display parameters, the emergency-system flag, the skin and the store's language from either SQL
' Server or SQL Server Compact. Every step shares the public Shared fields, so ObtenerParametros
' must run before AplicarSkin and before Sector is re-read. CambioIdioma fills resIdioma, which
' CadenaTraducida reads, and must run before any translation is requested.
Imports System.Data.OleDb
Imports TelviZa.Helpers
Imports TelviZa.Win.Controls.Utils
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports DevExpress.Skins
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Resources


Public Class Aplicacion

    ''' <summary>
    ''' Connection settings for the main database. In SQL Server Compact mode Database holds the
    ''' Data Source value and Server and User are not used.
    ''' </summary>
    Public Shared Server As String
    Public Shared Database As String
    Public Shared User As String
    ''' <summary>
    ''' Holds the password already decoded by Encriptar with False, not the value stored in the INI
    ''' file.
    ''' </summary>
    Public Shared Pwd As String
    Public Shared Resolucion As String
    Public Shared Seccion As String
    Public Shared Sector As String
    ''' <summary>
    ''' Filled from the 'Sector' parameter by ObtenerParametros and used as the default when Sector
    ''' is read from the INI file.
    ''' </summary>
    Public Shared SectorBase As String

    ''' <summary>
    ''' Chooses the provider in every method that connects: True builds a SqlCeConnection, False a
    ''' SqlClient connection.
    ''' </summary>
    Public Shared SqlCompact As Boolean
    Public Shared strIniFile As String
    Public Shared intNumeroDeTienda As Integer
    Public Shared intNumeroDeCaja As Integer
    Public Shared bExisteIni As Boolean
    ''' <summary>
    ''' Shared look-and-feel object that AplicarSkin changes, so the chosen style applies wherever
    ''' the default look and feel is used.
    ''' </summary>
    Public Shared Aspecto As DevExpress.LookAndFeel.UserLookAndFeel = _
            DevExpress.LookAndFeel.UserLookAndFeel.Default
    ''' <summary>
    ''' Filled by CambioIdioma and read by both CadenaTraducida overloads.
    ''' </summary>
    Public Shared resIdioma As System.Resources.ResourceManager
    Public Shared resImagenes As SyvoTra.Helpers.ResourceManager
    Public Shared XELocalizer As XtraEditorsLocalizer
    Public Shared XGLocalizer As XtraGridLocalizer
    Public Shared strAspectoPantalla As String
    Public Shared EsPantallaTactil As Boolean
    Public Shared bActivadoSistemaE As Boolean
    ''' <summary>
    ''' Set by ComprobarConexion and passed to the settings dialog in LlamarfrmINI.
    ''' </summary>
    Public Shared bConexion As Boolean
    Public Shared bConservarSistemaEmergencia As Boolean
    ''' <summary>
    ''' Emergency-server settings read from the [Emergencia] section. PwdE is decoded the same way
    ''' as Pwd.
    ''' </summary>
    Public Shared ServerE As String
    Public Shared DatabaseE As String
    Public Shared UserE As String
    Public Shared PwdE As String

    Public Sub New(ByVal CmdArgs() As String)

        ' Spanish resources are loaded first, so text is available even if the configured language
        ' cannot be read later.
        resImagenes = New SyvoTra.Helpers.ResourceManager("SyvoTra.Imagenes")

        CambioIdioma("ES") 'Inicizalmente en Español por si hay error

        ' A first command-line argument equal to 1 keeps the emergency system.
        bConservarSistemaEmergencia = False
        If CmdArgs.Length > 0 Then
            If CmdArgs(0) = 1 Then
                bConservarSistemaEmergencia = True
            End If
        End If

        strIniFile = Application.StartupPath + "\GARSADEXTpvNet.ini"
        ' Beside the till (which starts it with no arguments) it edits the till's own settings file.
        If System.IO.File.Exists(Application.StartupPath + "\VGETpvNet.ini") Then strIniFile = Application.StartupPath + "\VGETpvNet.ini"

        ' Without the INI file, every setting stays at its default and the code goes straight to
        ' the settings dialog with bConexion still False.
        If System.IO.File.Exists(strIniFile) Then
            bExisteIni = True
            Dim myIni As New IniFileIO(strIniFile)
            Server = myIni.GetString("UltimaEmpresa", "Servidor", "")
            Database = myIni.GetString("UltimaEmpresa", "BaseDeDatos", "")
            User = "" & myIni.GetString("UltimaEmpresa", "Usuario", "vg")
            ' The stored password is decoded by running Encriptar in reverse mode. The leading ""
            ' keeps the result from being Nothing.
            Pwd = "" & Encriptar(myIni.GetString("UltimaEmpresa", "Password", ""), False)
            SqlCompact = (myIni.GetString("UltimaEmpresa", "SQLCOMPACT", "N") = "S")
            ' A missing or bad store or till number only produces a warning. The value stays -1
            ' and is still used in later queries.
            intNumeroDeTienda = myIni.GetInteger("Tienda", "NumeroDeTienda", -1)
            If intNumeroDeTienda = -1 Then
                MsgBox("Parámetro Número de Tienda incorrecto")
            End If
            intNumeroDeCaja = myIni.GetInteger("Caja", "NumeroDeCaja", -1)
            If intNumeroDeCaja = -1 Then
                MsgBox("Parámetro Número de Caja incorrecto")
            End If
            ' The screen resolution is read from an INI section named after the database, not from
            ' [UltimaEmpresa].
            Resolucion = "" & myIni.GetString(Database, "Resolucion", "")
            Seccion = "" & myIni.GetString("UltimaEmpresa", "Seccion", "1")
            ' At this point SectorBase has not been loaded yet, so this first read has no database
            ' default behind it.
            Sector = "" & myIni.GetString("UltimaEmpresa", "Sector", SectorBase)

            ServerE = myIni.GetString("Emergencia", "Servidor", "")
            DatabaseE = myIni.GetString("Emergencia", "BaseDeDatos", "")
            UserE = myIni.GetString("Emergencia", "Usuario", "")
            PwdE = "" & Encriptar(myIni.GetString("Emergencia", "Password", ""), False)

            ' ComprobarConexion returns its Boolean result as a String, so CBool turns "True" or
            ' "False" back into a Boolean.
            If CBool(ComprobarConexion()) Then
                'Obtenemos los parámetros generales del programa
                ObtenerParametros()
                ' Sector is read again now that ObtenerParametros has filled SectorBase, so a
                ' missing INI key falls back to the database value.
                Sector = "" & myIni.GetString("UltimaEmpresa", "Sector", SectorBase)
                ObtenerSistemaEmergencia()

                AplicarSkin()
                ConfigurarIdioma()
            End If

        Else
            bExisteIni = False
        End If

        ' The dialog is shown whatever the outcome above. LlamarfrmINI ends the process, so the
        ' constructor never returns to its caller.
        LlamarfrmINI()

    End Sub

    ''' <summary>
    ''' Finds the language two-letter code in three steps. First it tries the store's language, then
    ''' the company's language, then it turns that language name into its Siglas code from Idiomas.
    ''' Any failure or empty result gives "ES". Both provider branches follow the same steps.
    ''' </summary>
    Public Shared Sub ConfigurarIdioma()

        Dim cmd As SqlCeCommand
        Dim Cn As SqlCeConnection
        Dim Idioma As String
        Dim SIdioma As String
        Dim Consulta As String

        ' Compact mode uses Database as the file path and Pwd as the file password.
        If SqlCompact = True Then
            Dim stConnection As String = "Data Source=" & Database & _
                    "; Max Database Size =4091; Max Buffer Size = 1024;" & _
                    "Password =" & Pwd
            Cn = New SqlCeConnection(stConnection)
            SIdioma = ""
            'Los datos de conexión están bien
            Try
                Cn.Open()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
            'comprobamos el idioma de la Tienda
            Consulta = "SELECT Idioma FROM Tiendas WHERE " & _
                    "NumeroDeTienda=" & intNumeroDeTienda
            cmd = New SqlCeCommand(Consulta, Cn)
            Try
                ' An error or a missing store row leaves Idioma empty, which sends the lookup on
                ' to the Empresa table.
                Idioma = CStr(cmd.ExecuteScalar)
            Catch ex As Exception
                Idioma = ""
            End Try
            If Idioma = "" Then 'comprobamos el idioma de la Empresa
                Consulta = "SELECT Idioma FROM Empresa"
                cmd.CommandText = Consulta
                ' This fallback query has no Try, so an error here is not caught inside this
                ' method.
                Idioma = CStr(cmd.ExecuteScalar)
            End If
            If SIdioma.Length = 0 Then
                Consulta = "SELECT Siglas FROM Idiomas" & _
                        " WHERE Idioma=@Idioma"
                cmd.CommandText = Consulta
                ' The "" & prefix turns a Nothing language name into an empty string before it is
                ' used as the parameter.
                cmd.Parameters.AddWithValue("@Idioma", "" & Idioma)
                Try
                    SIdioma = cmd.ExecuteScalar
                Catch ex As Exception
                End Try
                If String.IsNullOrEmpty(SIdioma) Then
                    SIdioma = "ES"
                End If
            End If
            'cambiamos el idioma
            If SIdioma <> "ES" Then
                Aplicacion.CambioIdioma(SIdioma)
            End If
            Cn.Close()
        Else
            ' Same lookup against SQL Server, using the Server, User and Pwd shared fields.
            Dim stConnection As String = "Initial Catalog=" & Database & _
                    ";Data Source=" & Server & ";User Id=" & User & _
                    ";Pwd=" & Pwd

            Dim ConnectionSQL As SqlClient.SqlConnection = _
                    New SqlClient.SqlConnection(stConnection)

            Dim cmdSql As SqlClient.SqlCommand
            Dim Idioma_, SIdioma_, Consulta_ As String
            SIdioma_ = ""
            'Los datos de conexión están bien
            Try
                ConnectionSQL.Open()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
            'comprobamos el idioma de la Tienda
            Consulta_ = "SELECT Idioma FROM Tiendas WHERE " & _
                    "NumeroDeTienda=" & intNumeroDeTienda
            cmdSql = New SqlClient.SqlCommand(Consulta_, ConnectionSQL)
            Try
                Idioma_ = CStr(cmdSql.ExecuteScalar)
            Catch ex As Exception
                Idioma_ = ""
            End Try
            If Idioma_ = "" Then 'comprobamos el idioma de la Empresa
                Consulta_ = "SELECT Idioma FROM Empresa"
                cmdSql.CommandText = Consulta_
                Idioma_ = CStr(cmdSql.ExecuteScalar)
            End If
            If SIdioma_.Length = 0 Then
                Consulta_ = "SELECT Siglas FROM Idiomas" & _
                        " WHERE Idioma=@Idioma"
                cmdSql.CommandText = Consulta_
                cmdSql.Parameters.AddWithValue("@Idioma", "" & Idioma_)
                Try
                    SIdioma_ = cmdSql.ExecuteScalar
                Catch ex As Exception
                End Try
                If String.IsNullOrEmpty(SIdioma_) Then
                    SIdioma_ = "ES"
                End If
            End If
            'cambiamos el idioma
            If SIdioma_ <> "ES" Then
                Aplicacion.CambioIdioma(SIdioma_)
            End If
            ConnectionSQL.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens and closes a test connection for the current provider. It records the outcome in
    ''' bConexion and returns True or False as a String.
    ''' </summary>
    Public Shared Function ComprobarConexion() As String
        Dim Conectar As Boolean = False
        ' Cn is declared without a type, so the same late-bound Open and Close calls work for both
        ' SqlCeConnection and SqlConnection.
        Dim Cn
        Dim ConnString As String
        If SqlCompact = True Then
            ConnString = "Data Source=" & Database & _
                    "; Max Database Size =4091; Max Buffer Size = 1024;" & _
                    "Password =" & Pwd
            Cn = New SqlCeConnection(ConnString)
        Else
            ConnString = "Initial Catalog=" & Database & _
                    ";Data Source=" & Server & ";User Id=" & User & _
                    ";Pwd=" & Pwd & ";Connection Timeout=120;"
            Cn = New SqlClient.SqlConnection(ConnString)
        End If
        Try
            Cn.Open()
            Conectar = True
            bConexion = True
        Catch Ex As Exception
            ' A failed Open shows the provider's message and leaves Conectar False, so the caller
            ' skips every database-dependent step.
            MsgBox(Ex.Message)
            bConexion = False
        End Try
        Cn.Close()
        Return Conectar
    End Function

    ''' <summary>
    ''' Reads the AspectoPantalla, PantallaTactil and Sector parameters from the most specific table
    ''' that has rows. It first tries TpvParametrosAlternativos for this store and till, then the
    ''' same table for the store alone, then TpvParametros.
    ''' </summary>
    Public Shared Sub ObtenerParametros()
        'Obtenemos los parámetros generales del programa
        Dim strConexion, Consulta As String
        Dim HayRegistros As Boolean
        Dim Cn As SqlCeConnection
        Dim cmd As SqlCeCommand
        Dim Rs As SqlCeDataReader
        Dim RsSql As SqlClient.SqlDataReader
        Dim From As String

        If SqlCompact = True Then
            strConexion = "Data Source=" & Database & _
            "; Max Database Size =4091; Max Buffer Size = 1024;" & _
            "Password =" & Pwd
            Cn = New SqlCeConnection(strConexion)
            Try
                Cn.Open()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
            ' From ends in " AND " so that each key query can add "Clave='...'". For example,
            ' store 3 and till 2 give "FROM TpvParametrosAlternativos WHERE NumeroDeTienda=3 AND
            ' NumeroDeCaja=2 AND  Clave='Sector'".
            From = "FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND "
            Consulta = "SELECT Valor FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & intNumeroDeTienda & _
                " AND NumeroDeCaja=" & intNumeroDeCaja
            cmd = New SqlCeCommand(Consulta, Cn)
            Try
                Rs = cmd.ExecuteReader()
                ' Read() is used only to test whether any row exists. The value read is not used.
                HayRegistros = Rs.Read()
                If Not HayRegistros Then
                    From = "FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND "
                    Consulta = "SELECT Valor FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & intNumeroDeTienda
                    cmd.CommandText = Consulta
                    Rs.Close()
                    Rs = cmd.ExecuteReader()
                    HayRegistros = Rs.Read()
                    If Not HayRegistros Then
                        ' "1=1 AND " keeps the same suffix valid for the general table, which has
                        ' no store or till columns.
                        From = "FROM TpvParametros WHERE 1=1 AND "
                    End If
                End If
                Rs.Close()

                cmd.CommandText = "SELECT Valor " & From & " Clave='AspectoPantalla'"
                strAspectoPantalla = cmd.ExecuteScalar()

                cmd.CommandText = "SELECT Valor " & From & " Clave='PantallaTactil'"
                ' The scalar result is converted to Boolean when it is assigned. A missing row
                ' returns Nothing, which becomes False.
                EsPantallaTactil = cmd.ExecuteScalar()

                cmd.CommandText = "SELECT Valor " & From & " Clave='Sector'"
                ' SectorBase is the fallback the constructor uses when it re-reads Sector from the
                ' INI file.
                SectorBase = cmd.ExecuteScalar()
            Catch Ex As Exception
                MsgBox(Ex.Message)
                If Rs IsNot Nothing Then Rs.Close()
                Cn.Close()
                Exit Sub
            End Try
            Rs.Close()
            Cn.Close()
        Else
            strConexion = "Initial Catalog=" & Database & _
            ";Data Source=" & Server & ";User Id=" & User & _
            ";Pwd=" & Pwd
            Dim ConnectionSQL As SqlClient.SqlConnection = _
                    New SqlClient.SqlConnection(strConexion)
            Try
                ConnectionSQL.Open()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try
            From = "FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND "
            Consulta = "SELECT Valor FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & intNumeroDeTienda & _
                " AND NumeroDeCaja=" & intNumeroDeCaja
            ' cmdSql is typed as Object, so the calls below are late-bound.
            Dim cmdSql As Object = New SqlClient.SqlCommand(Consulta, ConnectionSQL)
            Try
                RsSql = cmdSql.ExecuteReader()
                ' This branch uses HasRows instead of Read() to decide whether to fall back to a
                ' less specific table.
                If Not RsSql.HasRows Then
                    From = "FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND "
                    Consulta = "SELECT Valor FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & intNumeroDeTienda
                    cmdSql.CommandText = Consulta
                    RsSql.Close()
                    RsSql = cmdSql.ExecuteReader()
                    If Not RsSql.HasRows Then
                        From = "FROM TpvParametros WHERE 1=1 AND "
                    End If
                End If
                RsSql.Close()
                cmdSql.CommandText = "SELECT Valor " & From & " Clave='AspectoPantalla'"
                strAspectoPantalla = cmdSql.ExecuteScalar
                cmdSql.CommandText = "SELECT Valor " & From & " Clave='PantallaTactil'"
                EsPantallaTactil = cmdSql.ExecuteScalar
                cmdSql.CommandText = "SELECT Valor " & From & " Clave='Sector'"
                SectorBase = cmdSql.ExecuteScalar
            Catch Ex As Exception
                MsgBox(Ex.Message)
                ConnectionSQL.Close()
                Exit Sub
            End Try
            RsSql.Close()
            ConnectionSQL.Close()
        End If
    End Sub
    ''' <summary>
    ''' Sets bActivadoSistemaE from Tiendas.SistemaEmergencia. With no arguments it uses the shared
    ''' connection and store number. Passing sDataBase uses the given server, user and password
    ''' instead, and a nonzero Tienda picks that store.
    ''' </summary>
    Public Shared Sub ObtenerSistemaEmergencia(Optional ByVal sDataBase As String = "", _
                                               Optional ByVal sServer As String = "", Optional ByVal sUser As String = "", Optional ByVal sPwd As String = "", Optional ByVal Tienda As Integer = 0)
        Dim strConexion, Consulta As String
        Dim cmd As SqlCommand
        Dim Cn As SqlConnection

        ' The flag is cleared first, so every early exit below leaves it False.
        bActivadoSistemaE = False

        ' The emergency flag is read only from SQL Server, so Compact mode and the "SQL Server
        ' Compact" server name both leave it off.
        If SqlCompact = True Then
            Exit Sub
        End If

        If sServer = "SQL Server Compact" Then
            Exit Sub
        End If

        strConexion = ""

        ' The server, user and password arguments are used only when a database name is also
        ' given.
        If sDataBase <> "" Then
            strConexion = "Initial Catalog=" & sDataBase & _
           ";Data Source=" & sServer & ";User Id=" & sUser & _
           ";Pwd=" & sPwd

        Else
            strConexion = "Initial Catalog=" & Database & _
             ";Data Source=" & Server & ";User Id=" & User & _
             ";Pwd=" & Pwd

        End If

        Cn = New SqlConnection(strConexion)

        Consulta = ""

        If Tienda <> 0 Then
            Consulta = "SELECT SistemaEmergencia FROM Tiendas WHERE " & _
                "NumeroDeTienda=" & Tienda
        Else
            Consulta = "SELECT SistemaEmergencia FROM Tiendas WHERE " & _
                "NumeroDeTienda=" & intNumeroDeTienda
        End If
        Try
            Cn.Open()
        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        cmd = New SqlClient.SqlCommand(Consulta, Cn)
        Try
            ' A store with no row returns Nothing, which CBool turns into False. A conversion or
            ' query error is shown and the flag stays False.
            bActivadoSistemaE = CBool(cmd.ExecuteScalar)
        Catch ex As Exception
            MsgBox(ex.Message)
            Cn.Close()
            Exit Sub
        End Try

        Cn.Close()

    End Sub

    ''' <summary>
    ''' Turns a two-letter code into the suffix of a resource set and a culture name. It then loads
    ''' the matching SyvoTra resource set and sets the DevExpress editor and grid localizers. For
    ''' example, "en" gives resources "SyvoTra.ING" and culture "en-ES".
    ''' </summary>
    Public Shared Sub CambioIdioma(ByVal Idioma As String)

        Dim Culture As String = "es-ES"
        ' An unlisted code keeps its original text as the resource suffix and leaves the culture
        ' at "es-ES". The probe below then decides whether those resources exist.
        Select Case Idioma.ToUpper
            Case "ES"
                Idioma = "ESP"
                Culture = "es-ES"
            Case "EN"
                Idioma = "ING"
                Culture = "en-ES"
            Case "CA"
                Idioma = "CAT"
                Culture = "ca-ES"
            Case "PT"
                Idioma = "PTG"
                Culture = "pt-ES"
            Case "FR"
                Idioma = "FRA"
                Culture = "fr-ES"
            Case "RO"
                Idioma = "RUM"
                Culture = "ro-RO"
            Case "BG"
                Idioma = "BUL"
                Culture = "bg-BG"
            Case "IT"
                Idioma = "ITA"
                Culture = "it-IT"
            Case "DE"
                Idioma = "DEU"
                Culture = "de-DE"
            Case "ZH"
                Idioma = "CHI"
                Culture = "zh-CN"
        End Select
        resIdioma = New System.Resources.ResourceManager("SyvoTra." & Idioma, System.Reflection.Assembly.GetExecutingAssembly())
        Try
            ' The probe forces the resource set to load. If it cannot be found, GetString throws
            ' and the code falls back to the Spanish set.
            resIdioma.GetString("frmVentas_FormText")
        Catch ex As Exception
            Idioma = "ESP"
            Idioma = Idioma
            resIdioma = New System.Resources.ResourceManager("SyvoTra." & Idioma, System.Reflection.Assembly.GetExecutingAssembly())
        End Try

        ' The editor and grid localizers use the culture chosen above even when the text resources
        ' fell back to Spanish.
        XELocalizer = New XtraEditorsLocalizer(Culture)
        XGLocalizer = New XtraGridLocalizer(Culture)

        DevExpress.XtraEditors.Controls.Localizer.Active = XELocalizer
        DevExpress.XtraGrid.Localization.GridLocalizer.Active = XGLocalizer

    End Sub
    ''' <summary>
    ''' Builds the resource key as Section_Key. For example, ("frmVentas", "FormText") looks up
    ''' "frmVentas_FormText". A missing key returns "[FormText]", so untranslated text shows on
    ''' screen instead of failing.
    ''' </summary>
    Public Shared Function CadenaTraducida(ByVal strSection As String, ByVal strKey As String) As String
        Dim x As String = resIdioma.GetString(strSection & "_" & strKey)
        If x Is Nothing Then
            x = "[" & strKey & "]"
        End If
        CadenaTraducida = x
    End Function

    ''' <summary>
    ''' Same lookup as the two-argument overload, then passes the text to TextoBoton to add the
    ''' shortcut label.
    ''' </summary>
    Public Shared Function CadenaTraducida(ByVal strSection As String, ByVal strKey As String, ByVal strShortCut As String, _
        ByVal blnNewLine As Boolean, Optional ByVal blnShortCutFirst As Boolean = True) As String
        Dim x As String = resIdioma.GetString(strSection & "_" & strKey)
        If x Is Nothing Then
            x = "[" & strKey & "]"
        End If
        CadenaTraducida = x
        CadenaTraducida = TextoBoton(CadenaTraducida, strShortCut, blnNewLine, blnShortCutFirst)
    End Function
    ''' <summary>
    ''' Joins a button caption and its shortcut label. For example, ("Cobrar", "F5", False) gives
    ''' "F5 - Cobrar", and with blnShortCutFirst False it gives "Cobrar - F5". With blnNewLine True,
    ''' a line break replaces " - ".
    ''' </summary>
    Public Shared Function TextoBoton(ByVal strTexto As String, ByVal strShortCut As String, _
        ByVal blnNewLine As Boolean, Optional ByVal blnShortCutFirst As Boolean = True) As String
        If blnShortCutFirst Then
            If blnNewLine Then
                TextoBoton = strShortCut & Environment.NewLine & strTexto
            Else
                TextoBoton = strShortCut & " - " & strTexto
            End If
        Else
            If blnNewLine Then
                TextoBoton = strTexto & Environment.NewLine & strShortCut
            Else
                TextoBoton = strTexto & " - " & strShortCut
            End If
        End If
    End Function

    ''' <summary>
    ''' Shows the settings dialog modally and tells it whether the test connection worked. After the
    ''' dialog closes, End stops the whole application.
    ''' </summary>
    Private Sub LlamarfrmINI()

        Dim f As New frmINI

        f.ConexionOK = bConexion

        f.ShowDialog()
        f.Dispose()
        End

    End Sub

    ''' <summary>
    ''' Applies the style named by the AspectoPantalla parameter to the shared look-and-feel. Any
    ''' unlisted value, including Nothing when the parameter was never read, falls back to the
    ''' "Blue" skin.
    ''' </summary>
    Public Shared Sub AplicarSkin()

        Dim sa As DevExpress.LookAndFeel.UserLookAndFeel = Aplicacion.Aspecto

        ' Both skin libraries are registered before any SetSkinStyle call, so their skin names can
        ' be found.
        DevExpress.UserSkins.BonusSkins.Register()
        DevExpress.UserSkins.OfficeSkins.Register()

        Select Case Aplicacion.strAspectoPantalla
            Case "Flat"
                sa.SetFlatStyle()
            Case "UltraFlat"
                sa.SetUltraFlatStyle()
            Case "Style3D"
                sa.SetStyle3D()
            Case "Office2003"
                sa.SetOffice2003Style()
            Case "XP"
                sa.SetWindowsXPStyle()
            Case "Skin Caramel"
                sa.SetSkinStyle("Caramel")
            Case "Skin The Asphalt World"
                sa.SetSkinStyle("The Asphalt World")
            Case "Skin Liquid Sky"
                sa.SetSkinStyle("Liquid Sky")
            Case "Skin Coffee"
                sa.SetSkinStyle("Coffee")
            Case "Skin Stardust"
                sa.SetSkinStyle("Stardust")
            Case "Skin Glass Oceans"
                sa.SetSkinStyle("Glass Oceans")
            Case "Skin Money Twins"
                sa.SetSkinStyle("Money Twins")
            Case "Celeste1"
                sa.SetSkinStyle("Lilian")
            Case "Celeste2"
                sa.SetSkinStyle("iMaginary")
            Case "Metalico"
                sa.SetSkinStyle("Black")
            Case "Azul"
                sa.SetSkinStyle("Blue")
            Case "Gris"
                sa.SetSkinStyle("London Liquid Sky")
            Case "Navidad"
                sa.SetSkinStyle("Xmas 2008 Blue")
            Case "Valentin"
                sa.SetSkinStyle("Valentine")
            Case "Gris Claro"
                sa.SetSkinStyle("McSkin")
            Case "Verano"
                sa.SetSkinStyle("Summer 2008")
            Case "Azul Claro"
                sa.SetSkinStyle("Office 2007 Blue")
            Case "Gris Oscuro"
                sa.SetSkinStyle("Office 2007 Black")
            Case "Plata"
                sa.SetSkinStyle("Office 2007 Silver")
            Case "Verde"
                sa.SetSkinStyle("Office 2007 Green")
            Case "Rosa"
                sa.SetSkinStyle("Office 2007 Pink")
            Case "TpvNet Verde"
                ' This skin is in a separate assembly, which has to be registered with SkinManager
                ' before its name can be used.
                SkinManager.Default.RegisterAssembly(GetType(DevExpress.UserSkins.SkinVerdeNET).Assembly)
                sa.SetSkinStyle("TelviZa TpvNet Verde")
            Case Else
                sa.SetSkinStyle("Blue")
        End Select
        sa = Nothing
    End Sub
    ''' <summary>
    ''' Replaces each character with the character at the same position in the other alphabet
    ''' string. True maps from the first string to the second and False maps back. A character found
    ''' at position Y of one string becomes character Y of the other. Characters found in neither
    ''' string are kept unchanged.
    ''' </summary>
    Public Shared Function Encriptar(ByVal Text As String, ByVal bModoEncriptacion As Boolean) As String
        Dim X As Integer
        Dim Y As Integer

        If bModoEncriptacion Then 'Encriptar

            ' Only the first 255 characters are processed. The loop stops at the first position
            ' past the end of the text, so an empty string is returned unchanged.
            For X = 1 To 255 'Encriptación orden inverso
                If Mid(Text, X, 1).Length = 0 Then
                    Exit For
                Else
                    Y = InStr("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Mid(Text, X, 1))
                End If
                If Y > 0 Then
                    ' The text is rebuilt around one replaced character, so its length and the
                    ' positions of the other characters do not change.
                    Text = Left(Text, X - 1) & Mid("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Y, 1) & Mid(Text, X + 1)
                End If
            Next X
        Else 'Desencriptar Orden Original
            For X = 1 To 255
                If Mid(Text, X, 1).Length = 0 Then
                    Exit For
                Else
                    Y = InStr("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Mid(Text, X, 1))
                End If
                If Y > 0 Then
                    Text = Left(Text, X - 1) & Mid("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Y, 1) & Mid(Text, X + 1)
                End If
            Next X
        End If
        Encriptar = Text
        Exit Function

    End Function

End Class
