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

End Class
