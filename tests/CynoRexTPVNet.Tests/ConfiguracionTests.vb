Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' Set-up jobs of the till: design mode of the sales screen, the action editor (frmConfTareas)
''' and the labels (frmEtiquetasImprimir), each through its form's own handlers.
''' </summary>
Public Class ConfiguracionTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    Private ReadOnly oBase As BaseDePrueba

    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        Tienda.Preparar(oBase)
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        Aplicacion.oIniIO = Nothing
        oBase.Ejecutar("DELETE FROM TPVTareas")
        oBase.Ejecutar("DELETE FROM TPVTareasAlternativos")
        oBase.Ejecutar("DELETE FROM TPVParametrosAlternativos")
        oBase.Ejecutar("INSERT INTO TPVTareas (IdMenu, Accion, Tecla, Posicion, DeSector, VisibleEnMenu, VisibleEnBarraAcciones, Literal) VALUES ('AA', 'AyudaAcercaDe', 'F9', 3, '0', 1, 1, 'Acerca')")
        oBase.Ejecutar("INSERT INTO TPVTareas (IdMenu, Accion, Tecla, Posicion, DeSector, VisibleEnMenu, VisibleEnBarraAcciones, Literal) VALUES ('AB', 'ArchivoSalir', 'F10', NULL, '0', 1, 0, 'Salir')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The label settings of the label test are reloaded by the next test's parameters.
        Parametros.Impresion.Etiquetas.Instancia = 0
        Aplicacion.strDirectorioInformes = ""
    End Sub

    Private Shared Function Miembro(ByVal oForm As Object, ByVal sNombre As String) As Object
        Dim f As FieldInfo = oForm.GetType().GetField(sNombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        If f IsNot Nothing Then Return f.GetValue(oForm)
        Return oForm.GetType().GetProperty(sNombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(oForm, Nothing)
    End Function

    Private Shared Sub Llamar(ByVal oForm As Object, ByVal sMetodo As String, ByVal ParamArray aArgs() As Object)
        oForm.GetType().GetMethod(sMetodo, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(oForm, aArgs)
    End Sub

    ''' <summary>Runs strSQL on the till's database with its values as @p0, @p1, ...</summary>
    Private Sub Ejecutar(ByVal strSQL As String, ByVal ParamArray aValores() As Object)
        Using oCnn As New System.Data.SqlServerCe.SqlCeConnection("Data Source=" & oBase.Fichero)
            oCnn.Open()
            Using oCmd As New System.Data.SqlServerCe.SqlCeCommand(strSQL, oCnn)
                For i As Integer = 0 To aValores.Length - 1
                    oCmd.Parameters.AddWithValue("@p" & i, aValores(i))
                Next
                oCmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub UnCambioEnModoDisenoSeGuardaEnLasTablasAlternativasDeLaCaja()
        oBase.Ejecutar("DELETE FROM TpvSectores")
        oBase.Ejecutar("INSERT INTO TpvSectores (Siglas, Establecimiento, EstablecimientoEN, Posicion) VALUES ('GEN', 'Tienda', 'Shop', 1)")
        ' The skin the start takes from the look and feel, whose colours design mode translates.
        Aplicacion.SkinActual = DevExpress.Skins.CommonSkins.GetSkin(Aplicacion.Aspecto.ActiveLookAndFeel)
        Dim oVentas As New frmVentas
        Try
            Llamar(oVentas, "CambiarModoDiseño")
            Assert.True(Aplicacion.bEstadoModoDiseño)
            ' The action popup of a bar button: its caption.
            Llamar(oVentas, "CargarPopupAcciones", "AyudaAcercaDe")
            oVentas.GetType().GetField("sAccionActual", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oVentas, "AyudaAcercaDe")
            CType(Miembro(oVentas, "TxAccionesLiteral"), Control).Text = "Sobre el TPV"
            Llamar(oVentas, "BtAccionesAceptar_Click", Nothing, EventArgs.Empty)
        Finally
            Aplicacion.bEstadoModoDiseño = False
            oVentas.Dispose()
        End Try

        Dim dtTarea As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVTareasAlternativos WHERE Accion='AyudaAcercaDe'", False, True)
        Assert.Equal(New Object() {1, 1, "Sobre el TPV", "F9"}, New Object() {CInt(dtTarea.Rows(0)("NumeroDeTienda")), CInt(dtTarea.Rows(0)("NumeroDeCaja")), dtTarea.Rows(0)("Literal"), dtTarea.Rows(0)("Tecla")})
        Assert.Equal("Acerca", VGSQL.ExecuteSQLScalar("SELECT Literal FROM TPVTareas WHERE Accion='AyudaAcercaDe'", True))
        Assert.Equal("1", VGSQL.ExecuteSQLScalar("SELECT Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda=1 AND NumeroDeCaja=1 AND Ambito='PantallaPrincipal' AND Seccion='Acciones' AND Clave='Filas'", True))
    End Sub

    ''' <summary>
    ''' A program beside the till started with the line the till's action gives it (as the action
    ''' does, through Shell; in the test host Application.StartupPath is not the till's folder).
    ''' </summary>
    Private Shared Function Arrancado(ByVal strLinea As String) As Process
        Return Process.GetProcessById(TelviZa.Win.Helpers.Shell.Shell(AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "\" & strLinea, AppWinStyle.NormalFocus))
    End Function

    ''' <summary>
    ''' After half a second, the names of the process's windows and controls on the display
    ''' (xdotool); or the key pressed on its control named strEn.
    ''' </summary>
    Private Shared Function Ventanas(ByVal oProceso As Process, Optional ByVal strTecla As String = Nothing, Optional ByVal strEn As String = Nothing) As String
        Threading.Thread.Sleep(500)
        Dim strOrden As String = "for w in $(xdotool search --pid " & oProceso.Id & " --onlyvisible --name .); do echo $w $(xdotool getwindowname $w); done"
        If strTecla IsNot Nothing Then strOrden = "xdotool key --window $(xdotool search --pid " & oProceso.Id & " --onlyvisible --name '" & strEn & "' | head -1) " & strTecla
        Using oLista As Process = Process.Start(New ProcessStartInfo("sh", "-c """ & strOrden & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim strSalida As String = oLista.StandardOutput.ReadToEnd()
            oLista.WaitForExit()
            Return strSalida
        End Using
    End Function

    ''' <summary>
    ''' After design mode has saved one of the till's values, the tables layout (024) started from
    ''' the till (OtrosConfigurarSecciones) reads the till's parameters as a whole set: it finds
    ''' the install's sector and shows its sections window.
    ''' </summary>
    <Fact>
    Public Sub TrasElModoDisenoLasSeccionesSeAbrenDesdeLaCaja()
        oBase.Ejecutar("DELETE FROM TPVParametros")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('General', 'Configuracion', 'Sector', 'GEN')")
        Aplicacion.SkinActual = DevExpress.Skins.CommonSkins.GetSkin(Aplicacion.Aspecto.ActiveLookAndFeel)
        Dim oVentas As New frmVentas
        Try
            Llamar(oVentas, "CambiarModoDiseño")
            Llamar(oVentas, "CargarPopupAcciones", "AyudaAcercaDe")
            oVentas.GetType().GetField("sAccionActual", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oVentas, "AyudaAcercaDe")
            CType(Miembro(oVentas, "TxAccionesLiteral"), Control).Text = "Sobre el TPV"
            Llamar(oVentas, "BtAccionesAceptar_Click", Nothing, EventArgs.Empty)
        Finally
            Aplicacion.bEstadoModoDiseño = False
            oVentas.Dispose()
        End Try
        ' The line of OtrosConfigurarSecciones (frmVentas.HiperConfSecciones_OpenLink) for this till.
        Dim oProceso As Process = Arrancado("JalraNex.exe BD=""" & ConnectionParams.Database & """,SQL=""" & ConnectionParams.Server & """,USUARIOSQL=,PWSQL=,TIENDA=1,CAJA=1,SQLCOMPACT=S,IDIOMA=" & Aplicacion.strSiglasIdioma)
        Dim strVentanas As String = ""
        Try
            For t As Integer = 1 To 60
                strVentanas = Ventanas(oProceso)
                If strVentanas.Contains("F9 - ") OrElse oProceso.HasExited Then Exit For
            Next
        Finally
            If Not oProceso.HasExited Then oProceso.Kill()
            oProceso.WaitForExit()
        End Try
        ' Its sections window, whose edit button reads the sector (not a message box).
        Assert.Contains("F9 - Ventas", strVentanas)
    End Sub

    ''' <summary>
    ''' The till's settings program (012) started from the till (ArchivoConfiguracionAvanzada, no
    ''' arguments) opens the till's database as VGETpvNet.ini beside them names it, and F12 saves
    ''' the shop, till and the rest into that file, which the till's start reads.
    ''' </summary>
    <Fact>
    Public Sub LaConfiguracionAvanzadaGuardaLaTiendaYLaCajaQueLeeLaCaja()
        ' The till runs from its folder, where its TPV.sdf is.
        Dim strIni As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VGETpvNet.ini")
        Dim strEnviado As String = File.ReadAllText(strIni)
        Dim strCarpeta As String = Environment.CurrentDirectory
        Dim strVentanas As String = ""
        ' The shop's language, as the install gives it.
        oBase.Ejecutar("DELETE FROM Idiomas")
        oBase.Ejecutar("INSERT INTO Idiomas (Idioma, NombreIdioma, Siglas) VALUES ('ES', 'Español', 'ES')")
        oBase.Ejecutar("UPDATE Tiendas SET Idioma='ES'")
        Try
            Environment.CurrentDirectory = oBase.Carpeta
            ' ArchivoConfiguracionAvanzada (frmVentas.HLConexionBD_OpenLink) starts it with no arguments.
            Dim oProceso As Process = Arrancado("SyvoTra.exe")
            Try
                ' Up to two minutes for 012 to show, as the other test projects run beside it.
                For t As Integer = 1 To 240
                    strVentanas = Ventanas(oProceso)
                    If strVentanas.Contains("F12 - ") OrElse oProceso.HasExited Then Exit For
                Next
                ' F12 saves; the notice that follows is accepted and the program ends. F12 goes again
                ' while neither has happened, as a key sent while the window is being redrawn is lost.
                Ventanas(oProceso, "F12", "^F12 - ")
                For t As Integer = 1 To 20
                    strVentanas = Ventanas(oProceso)
                    If strVentanas.Contains(" OK") Then
                        Ventanas(oProceso, "Return", "^OK$")
                    ElseIf strVentanas.Contains("F12 - ") Then
                        Ventanas(oProceso, "F12", "^F12 - ")
                    End If
                    If oProceso.WaitForExit(500) Then Exit For
                Next
            Finally
                If Not oProceso.HasExited Then oProceso.Kill()
                oProceso.WaitForExit()
            End Try
            Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(strIni)
            ' Written by 012 (the shipped file has no Seccion), and read by the till's start.
            Assert.Equal("1", Aplicacion.oIniIO.GetString("UltimaEmpresa", "Seccion", ""))
            Aplicacion.LeerIni()
            Assert.Equal(New Object() {True, "TPV.sdf", 1, 1}, New Object() {Aplicacion.blnSQLCompac, ConnectionParams.Database, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja})
        Finally
            File.WriteAllText(strIni, strEnviado)
            Environment.CurrentDirectory = strCarpeta
            Aplicacion.oIniIO = Nothing
            Tienda.Preparar(oBase)
        End Try
    End Sub

    <Fact>
    Public Sub ElEditorDeAccionesPoneLaAccionEnElBotonDeLaCaja()
        Dim oConf As New frmConfTareas
        Try
            oConf.Show()
            Application.DoEvents()
            ' The second button of the F-key bar gets "Salir".
            Dim cb As DevExpress.XtraEditors.ImageComboBoxEdit = Miembro(oConf, "cbTarea2_1")
            cb.EditValue = "ArchivoSalir"
            Application.DoEvents()
        Finally
            oConf.Close()
            oConf.Dispose()
        End Try
        Dim dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVTareasAlternativos WHERE Accion='ArchivoSalir'", False, True)
        Assert.Equal(1, dt.Rows.Count)
        Assert.Equal(New Object() {1, 1, 2, True}, New Object() {CInt(dt.Rows(0)("NumeroDeTienda")), CInt(dt.Rows(0)("NumeroDeCaja")), CInt(dt.Rows(0)("Posicion")), CBool(dt.Rows(0)("VisibleEnBarraAcciones"))})
        Assert.False(IsDBNull(dt.Rows(0)("Tecla")))
    End Sub

    <Fact>
    Public Sub LasEtiquetasDeLaVentaSalenPorElInformeEnLaImpresoraDeEtiquetas()
        oBase.Ejecutar("DELETE FROM TPVPerifericos")
        oBase.Ejecutar("INSERT INTO TPVPerifericos (NumeroDeTienda, NumeroDeCaja, NumeroDePeriferico, Activo, NombrePeriferico, NombreWin, TipoPeriferico, TipoPuerto) VALUES (1, 1, 3, 1, 'Etiquetas', 'Etiquetadora', 'I', 'W')")
        oBase.Ejecutar("DELETE FROM TPVParametros")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Etiquetas', 'NumeroDePeriferico', '3')")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Etiquetas', 'Imprimir', '1')")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Etiquetas', 'FicheroDocumentoArticulos', 'Precios.rpt')")
        Parametros.Impresion.Etiquetas.Instancia = 0
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Aplicacion.CargarPerifericos()
        Aplicacion.strDirectorioInformes = oBase.Carpeta & "\"
        File.WriteAllText(Path.Combine(oBase.Carpeta, "Precios.rpt"), "")
        ' The Crystal Reports stand-in prints to <printer>.txt beside the program.
        Dim sImpresora As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Etiquetadora.txt")
        If File.Exists(sImpresora) Then File.Delete(sImpresora)
        Aplicacion.Venta.InsertaLinea("A1")
        Aplicacion.Venta.InsertaLinea("A2")

        Dim oEtiquetas As New frmEtiquetasImprimir
        Try
            oEtiquetas.Show()
            Application.DoEvents()
            Llamar(oEtiquetas, "BtImprimir_Click", Nothing, EventArgs.Empty)
        Finally
            oEtiquetas.Close()
            oEtiquetas.Dispose()
        End Try

        Dim aLineas() As String = File.ReadAllLines(sImpresora)
        Assert.Equal("Report: Precios.rpt", aLineas(0))
        Dim iTabla As Integer = Array.IndexOf(aLineas, "[Etiquetas]")
        Dim aEtiquetas = aLineas.Skip(iTabla + 2).TakeWhile(Function(s) s <> "").Select(Function(s) String.Join(" ", s.Split(ControlChars.Tab).Take(5))).ToArray()
        Assert.Equal(New String() {"1 A1 Pan  1.5", "2 A2 Leche  2.25"}, aEtiquetas)
    End Sub

    ''' <summary>
    ''' The labels of a transfer note being received (Etiquetas in its receipt window), with a
    ''' report layout and no preview set for labels: they go to the label printer, one per unit.
    ''' </summary>
    <Fact>
    Public Sub LasEtiquetasDeUnAlbaranEnRecepcionSalenEnLaImpresoraDeEtiquetas()
        For Each strTabla As String In New String() {"Almacenes", "AlbaranTraspaso", "DetalleAlbaranTraspaso", "TPVPerifericos", "TPVParametros"}
            oBase.Ejecutar("DELETE FROM " & strTabla)
        Next
        oBase.Ejecutar("INSERT INTO Almacenes (CodigoDeAlmacen, NombreDelAlmacen, EsTienda, TratarTransito) VALUES (2, 'Centro', 1, 0)")
        oBase.Ejecutar("INSERT INTO AlbaranTraspaso (Año, Serie, Numero, FechaDocumento, CodigoDeAlmacen, CodigoDeAlmacenDestino, Vendedor, Recepcionado, Retenido, Total, CodigoDeCliente) VALUES (2026, 'T2', 7, '2026-12-01', 2, 1, 1, 0, 0, 3, 0)")
        oBase.Ejecutar("INSERT INTO DetalleAlbaranTraspaso (Año, Serie, Numero, NumLinea, CodigoDeArticulo, Descripcion, Cantidad, CantidadRecepcionada, PrecioVenta, Importe, PorDescuento) VALUES (2026, 'T2', 7, 1, 'A1', 'Pan', 2, 0, 1.5, 3, 0)")
        oBase.Ejecutar("INSERT INTO TPVPerifericos (NumeroDeTienda, NumeroDeCaja, NumeroDePeriferico, Activo, NombrePeriferico, NombreWin, TipoPeriferico, TipoPuerto) VALUES (1, 1, 3, 1, 'Etiquetas', 'Etiquetadora', 'I', 'W')")
        Dim strInforme As String = Path.Combine(oBase.Carpeta, "Etiquetas.rpt")
        File.WriteAllText(strInforme, "")
        oBase.Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Etiquetas', 'NumeroDePeriferico', '3')")
        Ejecutar("INSERT INTO TPVParametros (Ambito, Seccion, Clave, Valor) VALUES ('Impresion', 'Etiquetas', 'FicheroDocumento', @p0)", strInforme)
        Parametros.Impresion.Etiquetas.Instancia = 0
        Parametros.[Shared].Instancia = 0
        Dim oParametros As New Parametros.[Shared]()
        Aplicacion.CargarPerifericos()
        Dim sImpresora As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Etiquetadora.txt")
        If File.Exists(sImpresora) Then File.Delete(sImpresora)

        Dim oRecepcion As New frmRecepcionAlbaranes
        Try
            oRecepcion.Show()
            Application.DoEvents()
            Llamar(oRecepcion, "BtEtiquetas_Click", Nothing, EventArgs.Empty)
        Finally
            oRecepcion.Close()
            oRecepcion.Dispose()
        End Try

        Assert.True(File.Exists(sImpresora), "Nothing was printed")
        Dim aLineas() As String = File.ReadAllLines(sImpresora)
        Assert.Equal("Report: Etiquetas.rpt", aLineas(0))
        Dim iTabla As Integer = Array.IndexOf(aLineas, "[Articulo]")
        Dim aEtiquetas = aLineas.Skip(iTabla + 2).TakeWhile(Function(s) s <> "").Select(Function(s) String.Join(" ", s.Split(ControlChars.Tab).Take(3))).ToArray()
        Assert.Equal(New String() {"A1 Pan 1.5", "A1 Pan 1.5"}, aEtiquetas)
    End Sub

    <Fact>
    Public Sub LasPromocionesDestacadasSeMuestranConSusArticulos()
        oBase.Ejecutar("DELETE FROM Promociones")
        oBase.Ejecutar("DELETE FROM PromocionesEscalado")
        Ejecutar("INSERT INTO Promociones (CodigoPromocion, Activa, Finalizada, DestacarEnTpv, Comentario) VALUES (@p0, 1, 0, 1, @p1)", "P1", "Pan del día")
        Ejecutar("INSERT INTO PromocionesEscalado (CodigoPromocion, CodigoDeArticulo, DesdeCantidad, PorDto, PrecioNeto) VALUES (@p0, @p1, 2, 0, 1.2)", "P1", "A1")
        Ejecutar("UPDATE Articulos SET EnOferta=1, CodigoPromocion=@p0, OcultarEnTpv=0 WHERE CodigoDeArticulo=@p1", "P1", "A1")
        Dim aFilas()() As Object = Nothing
        Dim sTitulo As String = ""
        Using oTemporizador As New Timer With {.Interval = 200}
            AddHandler oTemporizador.Tick, Sub()
                                               For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                                   If TypeOf f Is frmPromocionesDestacadas Then
                                                       aFilas = CType(CType(Miembro(f, "GridPrincipal"), DevExpress.XtraGrid.GridControl).DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) New Object() {r("CodigoDeArticulo"), r("Descripcion"), CDbl(r("Precio")), CInt(r("Cantidad")), r("Oferta")}).ToArray()
                                                       sTitulo = CType(Miembro(f, "lbPromocion"), Control).Text
                                                   End If
                                                   f.Close()
                                               Next
                                           End Sub
            oTemporizador.Start()
            Helpers.DAL.Rutinas.ComprobarPromocionesDestacadas()
        End Using
        Assert.Equal(New Object() {"A1", "Pan", 1.5, 2, "1,2 €"}, aFilas.Single())
        Assert.EndsWith(":" & vbCrLf & "PAN DEL DÍA", sTitulo)
    End Sub

End Class

''' <summary>
''' The INI dialog (frmUsuarioIni) of a Compact till: it lists the shops and tills of the central through
''' the cloud copy of the central web service, and the chosen ones go into the till's INI.
''' </summary>
Public Class ConfiguracionIniTests
    Implements IClassFixture(Of BaseDePrueba), IClassFixture(Of Central), IDisposable

    Private ReadOnly oBase As BaseDePrueba
    Private ReadOnly sUrlCloud As String = Aplicacion.strCloudUrlWS
    Private ReadOnly sServidor As String = ConnectionParams.Server

    Public Sub New(ByVal oBase As BaseDePrueba, ByVal oCentral As Central)
        Me.oBase = oBase
        Tienda.Preparar(oBase)
        Aplicacion.strCloudUrlWS = oCentral.Url
        Aplicacion.CrearServiciosWeb()
        Aplicacion.iOfficeClienteID = 0
        oCentral.Ejecutar("DELETE FROM Tiendas")
        oCentral.Ejecutar("DELETE FROM Cajas")
        oCentral.Ejecutar("INSERT INTO Tiendas (NumeroDeTienda, Nombre) VALUES (1, 'Centro')")
        oCentral.Ejecutar("INSERT INTO Tiendas (NumeroDeTienda, Nombre) VALUES (2, 'Playa')")
        oCentral.Ejecutar("INSERT INTO Cajas (NumeroDeTienda, NumeroDeCaja, NombreCaja) VALUES (1, 1, 'Caja 1')")
        oCentral.Ejecutar("INSERT INTO Cajas (NumeroDeTienda, NumeroDeCaja, NombreCaja) VALUES (2, 3, 'Terraza')")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Aplicacion.strCloudUrlWS = sUrlCloud
        ConnectionParams.Server = sServidor
        Aplicacion.CrearServiciosWeb()
        Aplicacion.oIniIO = Nothing
    End Sub

    <Fact>
    Public Sub ElDialogoIniGuardaLaTiendaYLaCajaElegidasEnLaCentral()
        Dim sIni As String = Path.Combine(oBase.Carpeta, "VGETpvNet.ini")
        File.WriteAllText(sIni, "[UltimaEmpresa]" & vbCrLf & "SQLCOMPACT=S" & vbCrLf & "[Tienda]" & vbCrLf & "NumeroDeTienda=1" & vbCrLf & "[Caja]" & vbCrLf & "NumeroDeCaja=1" & vbCrLf)
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(sIni)
        ' The server the till's INI names (Servidor=SQL Server Compact), as the start reads it.
        ConnectionParams.Server = "SQL Server Compact"
        Dim aListas As String() = Nothing
        Pantalla.Accion("UtilidadesConfigurarINI", Sub(f)
                                                        Dim cbTienda As DevExpress.XtraEditors.ComboBoxEdit = f.Controls.Find("cbTienda", True)(0)
                                                        cbTienda.SelectedIndex = 1
                                                        Dim cbCaja As DevExpress.XtraEditors.ComboBoxEdit = f.Controls.Find("cbCaja", True)(0)
                                                        aListas = New String() {String.Join(";", CType(f.Controls.Find("cbServidor", True)(0), DevExpress.XtraEditors.ComboBoxEdit).Properties.Items.Cast(Of Object)()), String.Join(";", cbTienda.Properties.Items.Cast(Of Object)()), String.Join(";", cbCaja.Properties.Items.Cast(Of Object)())}
                                                        CType(f.Controls.Find("btAceptar", True)(0), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                    End Sub)
        Assert.Equal(New String() {"SQL Server Compact", "1 - Centro;2 - Playa", "3 - Terraza"}, aListas)
        Assert.Equal(New Object() {"S", 2, 3}, New Object() {Aplicacion.oIniIO.GetString("UltimaEmpresa", "SQLCOMPACT", ""), Aplicacion.oIniIO.GetInteger("Tienda", "NumeroDeTienda", 0), Aplicacion.oIniIO.GetInteger("Caja", "NumeroDeCaja", 0)})
    End Sub

    ''' <summary>
    ''' The cashier types the shop number alone in the shop box: its tills are listed and that shop
    ''' goes into the INI.
    ''' </summary>
    <Fact>
    Public Sub UnaTiendaEscritaSinNombreSeGuardaEnElIni()
        Dim sIni As String = Path.Combine(oBase.Carpeta, "VGETpvNet.ini")
        File.WriteAllText(sIni, "[UltimaEmpresa]" & vbCrLf & "SQLCOMPACT=S" & vbCrLf & "[Tienda]" & vbCrLf & "NumeroDeTienda=1" & vbCrLf & "[Caja]" & vbCrLf & "NumeroDeCaja=1" & vbCrLf)
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(sIni)
        ConnectionParams.Server = "SQL Server Compact"
        Dim sCajas As String = Nothing
        Pantalla.Accion("UtilidadesConfigurarINI", Sub(f)
                                                        f.Controls.Find("cbTienda", True)(0).Text = "2"
                                                        sCajas = String.Join(";", CType(f.Controls.Find("cbCaja", True)(0), DevExpress.XtraEditors.ComboBoxEdit).Properties.Items.Cast(Of Object)())
                                                        CType(f.Controls.Find("btAceptar", True)(0), DevExpress.XtraEditors.SimpleButton).PerformClick()
                                                    End Sub)
        Assert.Equal("3 - Terraza", sCajas)
        Assert.Equal(New Object() {2, 3}, New Object() {Aplicacion.oIniIO.GetInteger("Tienda", "NumeroDeTienda", 0), Aplicacion.oIniIO.GetInteger("Caja", "NumeroDeCaja", 0)})
    End Sub

End Class
