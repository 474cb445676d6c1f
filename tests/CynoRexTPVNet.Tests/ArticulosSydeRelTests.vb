Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' The SydeRel edition's item editor on a new install: the central (Central, with the rows of
''' database/instalacion.sql) and the till's database (Compact mode) holding the same rows, as 019
''' copies them. Archivo > Artículos on the sales screen, then its new and edit buttons.
''' </summary>
Public Class ArticulosSydeRelTests
    Implements IClassFixture(Of BaseDePrueba), IClassFixture(Of Central), IDisposable

    Private ReadOnly oCentral As Central
    Private ReadOnly oCultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture

    Public Sub New(ByVal oBase As BaseDePrueba, ByVal oCentral As Central)
        Me.oCentral = oCentral
        ' The install's rows, then the back office's Internet settings of the company (the central
        ' service and its user, Central's tienda1), at the central and in the till's database.
        Dim lstFilas As New List(Of String)
        For Each sLinea As String In File.ReadAllLines(Path.Combine(Path.GetDirectoryName(oBase.Esquema), "instalacion.sql"))
            If sLinea.StartsWith("INSERT ") Then lstFilas.Add(sLinea)
            If sLinea.StartsWith("VALUES ") Then lstFilas(lstFilas.Count - 1) &= " " & sLinea
        Next
        lstFilas.Add("UPDATE Empresa SET UrlWS='" & oCentral.Url & "', UsuarioWS='tienda1', PasswordWS='pw'")
        For Each sFila As String In lstFilas
            oCentral.Ejecutar(sFila)
            oBase.Ejecutar(sFila)
        Next
        ' The till's start up to the licence check and what it loads behind it.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("es-ES")
        Aplicacion.sSeparadorDecimales = ","
        Aplicacion.blnSQLCompac = True
        VGSQL.CerrarConexion()
        ConnectionParams.Database = oBase.Fichero
        ConnectionParams.Pwd = ""
        Aplicacion.intNumeroDeTienda = 1
        Aplicacion.intNumeroDeCaja = 1
        Aplicacion.Seccion = ""
        Aplicacion.strDirectorioLog = Path.Combine(oBase.Carpeta, "TPV.log")
        Aplicacion.strDirectorioDatos = oBase.Carpeta & "\"
        Aplicacion.oIniIO = New TelviZa.Helpers.IniFileIO(Path.Combine(oBase.Carpeta, "VGETpvNet.ini"))
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        Aplicacion.CambioIdioma("ESP")
        Aplicacion.CargarDatosTienda()
        Aplicacion.CargarParametros()
        Aplicacion.CrearServiciosWeb()
        ServidorTests.CargarTienda()
        ' The office login's results (frmUsuario): the portal user's customer, whose database is the
        ' central's, its contract, and its WUsuarios row with the items and stock permissions.
        Aplicacion.blnSydeRel = True ' as the office login leaves it
        Aplicacion.iOfficeClienteID = 0 ' as the office login leaves it
        Aplicacion.iSydeRelTipo = 2 ' as the office login leaves it
        Aplicacion.dttPermisosUsuarioSydeRel = New DataTable ' as the office login leaves it
        For Each sPermiso As String In New String() {"PermisoEditar", "PermisoEditarArticulos", "PermisoInformes", "PermisoMargenesBeneficios", "PermisoStocks"}
            Aplicacion.dttPermisosUsuarioSydeRel.Columns.Add(sPermiso, GetType(Boolean)) ' as the office login leaves it
        Next
        Aplicacion.dttPermisosUsuarioSydeRel.Rows.Add(True, True, True, True, True) ' as the office login leaves it
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Aplicacion.blnSydeRel = False
        Aplicacion.iSydeRelTipo = 0
        Aplicacion.dttPermisosUsuarioSydeRel = Nothing
        Threading.Thread.CurrentThread.CurrentCulture = oCultura
    End Sub

    ''' <summary>Types the text into the editor's box key by key, as the keyboard sends them.</summary>
    Private Shared Sub Teclear(ByVal oEditor As DevExpress.XtraEditors.TextEdit, ByVal sTexto As String)
        Dim oCaja As TextBox = oEditor.MaskBox
        oCaja.SelectAll()
        For Each c As Char In sTexto
            Dim m As Message = Message.Create(oCaja.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)
            GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oCaja, New Object() {m})
        Next
    End Sub

    <Fact>
    Public Sub UnArticuloNuevoYUnCambioDePrecioSeGuardanEnLaCentralYEnLaCaja()
        Dim sCodigo As String = Nothing
        Pantalla.Accion("ArchivoArticulos", Sub(f)
                                                If TypeOf f Is frmArticulos Then
                                                    ' New, then the install's item found in the list and Edit.
                                                    Pantalla.Llamar(f, "BtNuevoP1_Click", f, EventArgs.Empty)
                                                    Dim oVista = Pantalla.Campo(f, "GridViewArticulos")
                                                    oVista.FocusedRowHandle = oVista.LocateByValue(0, "CodigoDeArticulo", "1")
                                                    Pantalla.Llamar(f, "BtEditarP1_Click", f, EventArgs.Empty)
                                                ElseIf CType(f, frmArticulosEditar).Nuevo Then
                                                    ' The code the editor proposes, a description typed, the family
                                                    ' chosen, the company's VAT as offered, a price typed.
                                                    sCodigo = CType(Pantalla.Campo(f, "txtId"), Control).Text
                                                    Teclear(Pantalla.Campo(f, "txtDesc"), "Camisa de lino")
                                                    Dim cbFamilia As DevExpress.XtraEditors.ComboBoxEdit = Pantalla.Campo(f, "cbFamilia")
                                                    cbFamilia.SelectedIndex = cbFamilia.Properties.Items.IndexOf("01 - General")
                                                    Teclear(Pantalla.Campo(f, "txtPrecio"), "12,5")
                                                    Pantalla.Llamar(f, "btAceptar_Click", f, EventArgs.Empty)
                                                Else
                                                    Teclear(Pantalla.Campo(f, "txtPrecio"), "3,75")
                                                    Pantalla.Llamar(f, "btAceptar_Click", f, EventArgs.Empty)
                                                End If
                                            End Sub)
        Assert.Empty(Pantalla.Avisos)
        Dim sArticulos As String = "SELECT a.CodigoDeArticulo, Descripcion, Familia, TipoIva, Precio FROM Articulos a INNER JOIN Tarifas t ON t.CodigoDeArticulo=a.CodigoDeArticulo AND t.Tarifa='PVP1' ORDER BY a.CodigoDeArticulo"
        For Each dtt As DataTable In New DataTable() {oCentral.Consultar(sArticulos), VGSQL.ExecuteSQL2DT(sArticulos, False, True)}
            Assert.Equal({"1|Artículo 1|01|G|3,75", sCodigo & "|Camisa de lino|01|G|12,50"}, dtt.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r(0), r(1), r(2), r(3), CDec(r(4)).ToString("0.00"))).ToArray())
        Next
    End Sub

End Class
