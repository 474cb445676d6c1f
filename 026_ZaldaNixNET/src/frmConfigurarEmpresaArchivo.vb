' Loads the company configuration from the Empresa table into an editable form and looks up
' descriptions for codes typed into some of its fields. ConectarBD must run first: it opens the
' shared MiConexion, fills taEmpresa through daEmpresa, prepares the adapter's write commands, and
' then calls RellenarDataBindings to bind each control to a column of that table.
' RellenarCamposDesligados runs afterwards, reading the first row of taEmpresa to set the controls
' that have no binding and reloading two combo lists over the same open connection. BuscarValor
' also depends on that connection, and every method shares the sSql field as scratch query text.
Imports System.Data.SqlClient

Imports System.Data.SqlClient.SqlDataAdapter


Partial Public Class frmConfigurarEmpresaArchivo
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only in ConectarBD, from ObtenerConnectionStringConfiguracionEmpresa, right before the
    ''' connection is opened.
    ''' </summary>
    Dim strConnectionString As String
    ''' <summary>
    ''' Shared scratch query text: each method overwrites it just before use, so after any call it
    ''' holds the last query that was built.
    ''' </summary>
    Dim sSql As String

#Region "Funciones VB"

    ''' <summary>
    ''' Always returns True, because bRelleno is never changed. It needs taEmpresa to be filled and
    ''' MiConexion to be open, which means ConectarBD has to run first. If the table has no rows, it
    ''' changes nothing.
    ''' </summary>
    Private Function RellenarCamposDesligados() As Boolean
        ' Funcion que rellena campos que no se desligan con el DataSource
        ' e inicializa las rotines de entrada en las controles DataBound

        Dim bRelleno As Boolean = True

        ' Only row 0 is read, since the form edits a single company row.
        If taEmpresa.Rows.Count > 0 Then

            ' 'Tipo de Facturación
            Select Case UCase(taEmpresa.Rows(0)("TipoFacturacion").ToString)
                ' UCase makes the match case-insensitive, so a stored "q" still checks
                ' RadioButton2. An empty value, a DBNull (whose ToString is an empty string) or
                ' any unknown code checks no button and leaves the radio group as it was.
                Case "T" 'Trimestral
                    RadioButton1.Checked = True
                Case "Q" 'Quincenal
                    RadioButton2.Checked = True
                Case "S" 'Semanal
                    RadioButton3.Checked = True
                Case "B" 'Bisemanal
                    RadioButton4.Checked = True
                Case "M" 'Mensual
                    RadioButton5.Checked = True
                Case "D" ' Decadal (por decenas de días)
                    RadioButton6.Checked = True
            End Select

            'Asignación de proveedor habitual
            Select Case UCase(taEmpresa.Rows(0)("AsignacionProveedorHabitual").ToString)

                ' ComboBox1 is also bound to AsignacionProveedorHabitual, so this sets the full
                ' label in place of the bare two-letter code: a stored "sf" shows as "SF -
                ' Subfamilia". An empty, null or unknown code shows "< Ninguno >".
                Case "FM" 'Familia
                    ComboBox1.Text = "FM - Familia"
                Case "SF" 'Subfamilia
                    ComboBox1.Text = "SF - Subfamilia"
                Case "FA" 'Fabricante
                    ComboBox1.Text = "FA - Fabricante"
                Case "MA" 'Marca
                    ComboBox1.Text = "MA - Marca"
                Case Else
                    ComboBox1.Text = "< Ninguno >"

            End Select

            'Rutinas de Entrada que ponen la combos de esta ventana con los valores actuales
            'Combo de Series de Documentos (sSql, MiConexión, ComboBox)
            sSql = "SELECT Serie FROM SeriesDocumentos"
            ' Uses the connection that ConectarBD left open. ComboBox5 is also bound to
            ' SerieHabitual, so its list is reloaded here while its text comes from the binding.
            RellenarCombo(MiConexion, ComboBox5, sSql)

            'Combo de Valor del IVA (sSql, MiConexión, ComboBox)
            sSql = "SELECT Tipo FROM IvaEmpresa"
            ' ComboBox2 is bound to the Iva column, and this query supplies the choices it can
            ' take.
            RellenarCombo(MiConexion, ComboBox2, sSql)

            ' CheckBox59 already reflects TratarTablaAuxiliarPersonas through its binding. When it
            ' is unchecked, the control bound to EtiquetaTablaAuxiliarPersonas is emptied and
            ' disabled together with its label.
            If CheckBox59.Checked Then
                Label53.Enabled = True
                TextBox63.Enabled = True
            Else
                TextBox63.Text = ""
                Label53.Enabled = False
                TextBox63.Enabled = False
            End If

        End If

        ' Always True, whether or not a row was found.
        Return bRelleno

    End Function

    ''' <summary>
    ''' Returns False when opening the connection, filling the table or building the commands
    ''' throws; the error is reported in a message box. Otherwise it returns the result of
    ''' RellenarDataBindings. Each call creates a new connection, adapter and DataTable.
    ''' </summary>
    Private Function ConectarBD() As Boolean

        Dim bRelleno As Boolean = False

        ' The connection string is read fresh on every call instead of being cached between calls.
        strConnectionString = ObtenerConnectionStringConfiguracionEmpresa()


        Try
            'Conectar con la BD
            MiConexion = New SqlConnection()
            MiConexion.ConnectionString = strConnectionString
            MiConexion.Open()

            'Obtener los datos de la tabla ConfiguracionEmpresa
            sSql = "SELECT NumeroDeEmpresa, Familias, Subfamilias, ActivarJerarquiaFamiliaSubfamilia, Fabricantes, Marcas, Temporadas, ActivarJerarquiaFabricanteMarca, TallasColores, AsignacionProveedorHabitual, LiteralModelo, TratarCajasVenta, LiteralColor, LiteralTalla, LiteralFamilia, LiteralSubfamilia, LiteralFabricante, LiteralMarca, " _
                    & " LiteralTemporada, LiteralEscandallo, Iva, UnidadDeMedida, DiasNovedad, AutonumeracionArticulos, " _
                    & " DigitosArticulo, UltimoNumeroCodigoArticulo, AutonumeracionCodigoBarras, UltimoNumeroCodigoBarras, " _
                    & " FormatoCodigoDeBarras, ImpresoraDeEtiquetas, TratarArticulosExtendidoFecha1, TratarArticulosExtendidoFecha2, " _
                    & " TratarArticulosExtendidoFecha3, TratarArticulosExtendidoNombre1, TratarArticulosExtendidoNombre2, " _
                    & " TratarArticulosExtendidoNombre3, TratarArticulosExtendidoNombreEx1, TratarArticulosExtendidoNombreEx2, " _
                    & " TratarArticulosExtendidoNumerador1, TratarArticulosExtendidoNumerador2, TratarArticulosExtendidoNumerador3, " _
                    & " TratarArticulosExtendidoAcumulado1, TratarArticulosExtendidoAcumulado2, TratarArticulosExtendidoAcumulado3, " _
                    & " TratarArticulosExtendidoObservaciones1, TratarArticulosExtendidoObservaciones2, TratarArticulosExtendidoObservaciones3, " _
                    & " TratarArticulosExtendidoBooleano1, TratarArticulosExtendidoBooleano2, TratarArticulosExtendidoBooleano3, " _
                    & " EtiquetaArticulosExtendidoFecha1, EtiquetaArticulosExtendidoFecha2, EtiquetaArticulosExtendidoFecha3, " _
                    & " EtiquetaArticulosExtendidoNombre1, EtiquetaArticulosExtendidoNombre2, EtiquetaArticulosExtendidoNombre3, " _
                    & " EtiquetaArticulosExtendidoNombreEx1, EtiquetaArticulosExtendidoNombreEx2, EtiquetaArticulosExtendidoNumerador1, " _
                    & " EtiquetaArticulosExtendidoNumerador2, EtiquetaArticulosExtendidoNumerador3, EtiquetaArticulosExtendidoAcumulado1, " _
                    & "EtiquetaArticulosExtendidoAcumulado2, EtiquetaArticulosExtendidoAcumulado3, AutonumeracionClientes, " _
                    & " EtiquetaArticulosExtendidoObservaciones1, EtiquetaArticulosExtendidoObservaciones2, EtiquetaArticulosExtendidoObservaciones3, " _
                    & "  EtiquetaArticulosExtendidoBooleano1, EtiquetaArticulosExtendidoBooleano2, EtiquetaArticulosExtendidoBooleano3, AgenciaTransporte, TipoCliente, FormaDePago, Vendedor, Tarifa, SerieHabitual, AlbaranValoradoCliente, " _
                    & " FacturaPorAlbaran, TipoFacturacion, TratarClientesExtendidoFecha1, TratarClientesExtendidoFecha2, " _
                    & " TratarClientesExtendidoFecha3, TratarClientesExtendidoNombre1, TratarClientesExtendidoNombre2, " _
                    & " TratarClientesExtendidoNombre3, TratarClientesExtendidoNombreEx1, TratarClientesExtendidoNombreEx2, " _
                    & " TratarClientesExtendidoNumerador1, TratarClientesExtendidoNumerador2, TratarClientesExtendidoNumerador3," _
                    & " TratarClientesExtendidoAcumulado1, TratarClientesExtendidoAcumulado2, TratarClientesExtendidoAcumulado3, " _
                    & " EtiquetaClientesExtendidoFecha1, EtiquetaClientesExtendidoFecha2, EtiquetaClientesExtendidoFecha3, " _
                    & " EtiquetaClientesExtendidoNombre1, EtiquetaClientesExtendidoNombre2, EtiquetaClientesExtendidoNombre3, " _
                    & " EtiquetaClientesExtendidoNombreEx1, EtiquetaClientesExtendidoNombreEx2, EtiquetaClientesExtendidoNumerador1, EtiquetaClientesExtendidoNumerador2, EtiquetaClientesExtendidoNumerador3, EtiquetaClientesExtendidoAcumulado1, " _
                    & " EtiquetaClientesExtendidoAcumulado2, EtiquetaClientesExtendidoAcumulado3, AutonumeracionProveedores, " _
                    & " PedidoProveedorSuArticulo, AlbaranValoradoProveedor, PrimerDiaPago, SegundoDiaPago, AutonumeracionVendedores, " _
                    & " TratarClientesExtendidoObservaciones1, TratarClientesExtendidoObservaciones2, TratarClientesExtendidoObservaciones3, " _
                    & " TratarClientesExtendidoBooleano1, TratarClientesExtendidoBooleano2, TratarClientesExtendidoBooleano3, " _
                    & " EtiquetaClientesExtendidoObservaciones1, EtiquetaClientesExtendidoObservaciones2, " _
                    & " EtiquetaClientesExtendidoObservaciones3, EtiquetaClientesExtendidoBooleano1, " _
                    & " EtiquetaClientesExtendidoBooleano2, EtiquetaClientesExtendidoBooleano3, TratarTablaAuxiliarPersonas, EtiquetaTablaAuxiliarPersonas, TratarClientesExtendidoRelacionado1, TratarClientesExtendidoRelacionado2,EtiquetaClientesExtendidoRelacionado1, EtiquetaClientesExtendidoRelacionado2,TablaClientesExtendidoRelacionado1, TablaClientesExtendidoRelacionado2 " _
                    & "FROM Empresa "

            ' The adapter keeps this SELECT. SqlCommandBuilder derives its write commands from it,
            ' so the query must read from the single Empresa table and include the key columns.
            ' Every column bound in RellenarDataBindings must also appear in this list, or adding
            ' that binding fails.
            daEmpresa = New SqlDataAdapter(sSql, MiConexion)

            taEmpresa = New DataTable

            ' Fill runs on the open connection. If Empresa has no rows, the table stays empty and
            ' the bound controls show nothing.
            daEmpresa.Fill(taEmpresa)

            'Para el caso de que la tabla tenga clave primaria compuesta hago esto
            Dim cb As SqlCommandBuilder = New SqlCommandBuilder(daEmpresa)

            ' Taking the generated commands and assigning them fixes them on the adapter. A later
            ' daEmpresa.Update can then write edits made in taEmpresa back to Empresa. If the
            ' SELECT carries no key information, generation throws, and the Catch below turns that
            ' into a False result.
            daEmpresa.UpdateCommand = cb.GetUpdateCommand
            daEmpresa.InsertCommand = cb.GetInsertCommand
            daEmpresa.DeleteCommand = cb.GetDeleteCommand

            ' Bindings are added only after Fill, so the table already has its columns and its row
            ' when each binding is resolved.
            bRelleno = RellenarDataBindings()

        Catch ex As Exception
            ' The message names BaseDatos and includes the exception text. Execution continues,
            ' and False is returned.
            MsgBox("Error abriendo la conexión con " & BaseDatos & ": " & ex.Message, MsgBoxStyle.Critical)
        End Try

        Return bRelleno
    End Function

    ''' <summary>
    ''' Binds one control property to each configuration column of taEmpresa, so each control shows
    ''' and edits the table's current row. Column names are matched without regard to case, so
    ''' "SubFamilias" finds the Subfamilias column. The first failure stops the sequence and leaves
    ''' earlier bindings in place. The method then returns False after showing the error.
    ''' </summary>
    Private Function RellenarDataBindings() As Boolean

        Dim bRellenos As Boolean = True

        Try
            ' Check boxes bind their Checked state to the flag columns. Text boxes and combos bind
            ' their Text to string columns.
            CheckBox1.DataBindings.Add("checked", taEmpresa, "Familias")
            CheckBox2.DataBindings.Add("checked", taEmpresa, "SubFamilias")
            CheckBox3.DataBindings.Add("checked", taEmpresa, "ActivarJerarquiaFamiliaSubFamilia")
            CheckBox4.DataBindings.Add("checked", taEmpresa, "Fabricantes")
            CheckBox5.DataBindings.Add("checked", taEmpresa, "Marcas")
            CheckBox6.DataBindings.Add("checked", taEmpresa, "ActivarJerarquiaFabricanteMarca")
            CheckBox7.DataBindings.Add("checked", taEmpresa, "TallasColores")
            CheckBox8.DataBindings.Add("checked", taEmpresa, "Temporadas")
            CheckBox9.DataBindings.Add("checked", taEmpresa, "TratarCajasVenta")

            ' RellenarCamposDesligados later replaces the code shown here with a label such as "FA
            ' - Fabricante".
            ComboBox1.DataBindings.Add("text", taEmpresa, "AsignacionProveedorHabitual")

            TextBox1.DataBindings.Add("text", taEmpresa, "LiteralModelo")
            TextBox2.DataBindings.Add("text", taEmpresa, "LiteralColor")
            TextBox3.DataBindings.Add("text", taEmpresa, "LiteralTalla")
            TextBox4.DataBindings.Add("text", taEmpresa, "LiteralFamilia")
            TextBox5.DataBindings.Add("text", taEmpresa, "LiteralSubFamilia")
            TextBox6.DataBindings.Add("text", taEmpresa, "LiteralFabricante")
            TextBox7.DataBindings.Add("text", taEmpresa, "LiteralMarca")
            TextBox8.DataBindings.Add("text", taEmpresa, "LiteralTemporada")
            TextBox9.DataBindings.Add("text", taEmpresa, "LiteralEscandallo")

            ComboBox2.DataBindings.Add("text", taEmpresa, "Iva")

            TextBox10.DataBindings.Add("text", taEmpresa, "UnidadDeMedida")

            ' NumericUpDown1 is bound through its Text rather than Value, so the stored number
            ' reaches the control as text. NumericUpDown2, NumericUpDown3 and NumericUpDown4 below
            ' work the same way.
            NumericUpDown1.DataBindings.Add("text", taEmpresa, "DiasNovedad")

            CheckBox57.DataBindings.Add("checked", taEmpresa, "AutonumeracionArticulos")

            NumericUpDown2.DataBindings.Add("text", taEmpresa, "DigitosArticulo")

            ' TextBox11 holds the last article code number, which sits next to the
            ' AutonumeracionArticulos and DigitosArticulo settings bound above.
            TextBox11.DataBindings.Add("text", taEmpresa, "UltimoNumeroCodigoArticulo")

            CheckBox58.DataBindings.Add("checked", taEmpresa, "AutonumeracionCodigoBarras")
            TextBox12.DataBindings.Add("text", taEmpresa, "UltimoNumeroCodigoBarras")
            ComboBox3.DataBindings.Add("text", taEmpresa, "FormatoCodigoDeBarras")
            ComboBox4.DataBindings.Add("text", taEmpresa, "ImpresoraDeEtiquetas")

            ' Each extended article field has a "Tratar" flag here and an "Etiqueta" caption
            ' further down. Control numbers do not follow column order; for example, CheckBox13 is
            ' Fecha3 and CheckBox12 is Numerador1. Check the exact pairing before editing.
            CheckBox10.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoFecha1")
            CheckBox11.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoFecha2")
            CheckBox13.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoFecha3")
            CheckBox14.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoObservaciones1")
            CheckBox15.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoObservaciones2")
            CheckBox16.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoObservaciones3")
            CheckBox17.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoNombre1")
            CheckBox18.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoNombre2")
            CheckBox19.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoNombre3")
            CheckBox20.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoNombreEx1")
            CheckBox21.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoNombreEx2")
            CheckBox12.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoNumerador1")
            CheckBox23.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoNumerador2")
            CheckBox24.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoNumerador3")
            CheckBox25.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoAcumulado1")
            CheckBox26.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoAcumulado2")
            CheckBox27.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoAcumulado3")
            CheckBox28.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoBooleano1")
            CheckBox29.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoBooleano2")
            CheckBox30.DataBindings.Add("checked", taEmpresa, "TratarArticulosExtendidoBooleano3")

            ' Captions for the extended article fields. TextBox24 is not in this run; it is used
            ' for the client Booleano3 caption.
            TextBox13.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoFecha1")
            TextBox14.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoFecha2")
            TextBox15.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoFecha3")
            TextBox16.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoObservaciones1")
            TextBox17.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoObservaciones2")
            TextBox18.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoObservaciones3")
            TextBox19.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoNombre1")
            TextBox20.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoNombre2")
            TextBox21.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoNombre3")
            TextBox22.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoNombreEx1")
            TextBox23.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoNombreEx2")
            TextBox25.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoNumerador1")
            TextBox26.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoNumerador2")
            TextBox27.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoNumerador3")
            TextBox28.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoAcumulado1")
            TextBox29.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoAcumulado2")
            TextBox30.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoAcumulado3")
            TextBox31.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoBooleano1")
            TextBox32.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoBooleano2")
            TextBox33.DataBindings.Add("text", taEmpresa, "EtiquetaArticulosExtendidoBooleano3")

            'Pestaña 6
            CheckBox31.DataBindings.Add("checked", taEmpresa, "AutonumeracionClientes")
            ' TextBox34, 36, 38, 40 and 42 hold the codes that BuscarValor looks up. The number in
            ' each piLupa sender name matches the number of its text box.
            TextBox34.DataBindings.Add("text", taEmpresa, "AgenciaTransporte")
            TextBox36.DataBindings.Add("text", taEmpresa, "TipoCliente")
            TextBox38.DataBindings.Add("text", taEmpresa, "FormaDePago")
            TextBox40.DataBindings.Add("text", taEmpresa, "Vendedor")
            TextBox42.DataBindings.Add("text", taEmpresa, "Tarifa")
            ' The choices for this combo come from SeriesDocumentos in RellenarCamposDesligados.
            ' Its text comes from SerieHabitual.
            ComboBox5.DataBindings.Add("text", taEmpresa, "SerieHabitual")
            CheckBox32.DataBindings.Add("checked", taEmpresa, "AlbaranValoradoCliente")
            CheckBox33.DataBindings.Add("checked", taEmpresa, "FacturaPorAlbaran")

            ' Client extended-field flags are numbered mostly downward: CheckBox52 is Fecha1 and
            ' CheckBox22 is Booleano3. CheckBox50, bound to Numerador1, breaks the sequence.
            CheckBox52.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoFecha1")
            CheckBox51.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoFecha2")
            CheckBox49.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoFecha3")

            CheckBox48.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoObservaciones1")
            CheckBox47.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoObservaciones2")
            CheckBox46.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoObservaciones3")

            CheckBox45.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoNombre1")
            CheckBox44.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoNombre2")
            CheckBox43.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoNombre3")
            CheckBox42.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoNombreEx1")
            CheckBox41.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoNombreEx2")

            CheckBox50.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoNumerador1")
            CheckBox40.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoNumerador2")
            CheckBox39.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoNumerador3")

            CheckBox38.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoAcumulado1")
            CheckBox37.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoAcumulado2")
            CheckBox36.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoAcumulado3")

            CheckBox35.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoBooleano1")
            CheckBox34.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoBooleano2")
            CheckBox22.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoBooleano3")


            ' Caption boxes also run downward from TextBox62 (Fecha1) to TextBox44, with TextBox24
            ' taking Booleano3.
            TextBox62.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoFecha1")
            TextBox61.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoFecha2")
            TextBox60.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoFecha3")
            TextBox59.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoObservaciones1")
            TextBox58.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoObservaciones2")
            TextBox57.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoObservaciones3")
            TextBox56.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoNombre1")
            TextBox55.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoNombre2")
            TextBox54.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoNombre3")
            TextBox53.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoNombreEx1")
            TextBox52.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoNombreEx2")
            TextBox51.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoNumerador1")
            TextBox50.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoNumerador2")
            TextBox49.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoNumerador3")
            TextBox48.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoAcumulado1")
            TextBox47.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoAcumulado2")
            TextBox46.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoAcumulado3")
            TextBox45.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoBooleano1")
            TextBox44.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoBooleano2")
            TextBox24.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoBooleano3")

            CheckBox53.DataBindings.Add("checked", taEmpresa, "AutonumeracionProveedores")
            CheckBox54.DataBindings.Add("checked", taEmpresa, "PedidoProveedorSuArticulo")
            CheckBox55.DataBindings.Add("checked", taEmpresa, "AlbaranValoradoProveedor")
            ' The two payment days are bound to numeric spinners, like DiasNovedad and
            ' DigitosArticulo.
            NumericUpDown3.DataBindings.Add("text", taEmpresa, "PrimerDiaPago")
            NumericUpDown4.DataBindings.Add("text", taEmpresa, "SegundoDiaPago")

            CheckBox56.DataBindings.Add("checked", taEmpresa, "AutonumeracionVendedores")


            ' Each of the two related client fields has a flag, a caption and a table name, bound
            ' in pairs: 99/103/92 for the first and 98/102/91 for the second.
            CheckBox99.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoRelacionado1")
            CheckBox98.DataBindings.Add("checked", taEmpresa, "TratarClientesExtendidoRelacionado2")
            TextBox103.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoRelacionado1")
            TextBox102.DataBindings.Add("text", taEmpresa, "EtiquetaClientesExtendidoRelacionado2")
            TextBox92.DataBindings.Add("text", taEmpresa, "TablaClientesExtendidoRelacionado1")
            TextBox91.DataBindings.Add("text", taEmpresa, "TablaClientesExtendidoRelacionado2")

            ' Only this binding passes formattingEnabled True. Values moving between the column
            ' and Checked therefore go through the binding's formatting and null handling instead
            ' of a plain conversion. RellenarCamposDesligados reads this check box to enable
            ' TextBox63.
            CheckBox59.DataBindings.Add("checked", taEmpresa, "TratarTablaAuxiliarPersonas", True)
            TextBox63.DataBindings.Add("text", taEmpresa, "EtiquetaTablaAuxiliarPersonas")

        Catch ex As Exception
            ' Any binding added before the failing line stays attached to its control.
            bRellenos = False
            MsgBox("Error rellenando DataBindings : " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

        Return bRellenos

    End Function

    ''' <summary>
    ''' Uses the Name of the clicked sender to pick which text box to read and which table to query.
    ''' It returns the descriptive column of the matching row, or an empty string. bEncontrado is
    ''' passed ByRef to ObtenerDatos. When the sender's name matches no case, bEncontrado and the
    ''' result stay at their starting values.
    ''' </summary>
    Private Function BuscarValor(ByVal sender As Object, Optional ByRef bEncontrado As Boolean = False) As String
        'Esta funcion que se carga desde un boton, busca el valor correspondiente al texto
        'introducido en un cuadro de texto correspondiente a un id unico

        Dim sDato As String = ""
        Dim sValores As String = ""


        ' Setting the result to empty first means an exception or an unmatched sender returns "".
        BuscarValor = ""

        Try
            ' Name is read late-bound, so a sender without a Name property raises an exception
            ' that the Catch reports. UCase on both sides makes the comparison case-insensitive.
            Select Case UCase(sender.name)

                Case UCase("piLupa34")
                    ' Single quotes in the typed code are doubled so they stay inside the literal:
                    ' A'B becomes 'A''B'. TOP 1 means at most one row comes back.
                    sSql = "SELECT TOP 1 AgenciaDeTransporte ,NombreDeLaAgencia FROM AgenciasDeTransporte WHERE AgenciaDeTransporte = '" & Replace(TextBox34.Text, "'", "''") & "'"
                    ' The third argument names the column whose value is placed in sDato: the
                    ' agency name, in this case.
                    ObtenerDatos(MiConexion, sSql, "NombreDeLaAgencia", sDato, bEncontrado)
                Case UCase("piLupa36")
                    ' Same pattern for client types. The description is returned for the code in
                    ' TextBox36.
                    sSql = "SELECT    top 1 TipoDeCliente, Descripcion FROM TiposDeCliente WHERE TipoDeCliente = '" & Replace(TextBox36.Text, "'", "''") & "'"
                    ObtenerDatos(MiConexion, sSql, "Descripcion", sDato, bEncontrado)
                Case UCase("piLupa38")
                    ' For forms of payment, the value returned is DocumentoDePago rather than a
                    ' name.
                    sSql = "SELECT TOP 1 FormaDePago, DocumentoDePago FROM FormasDePago WHERE FormaDePago = '" & Replace(TextBox38.Text, "'", "''") & "'"
                    ObtenerDatos(MiConexion, sSql, "DocumentoDePago", sDato, bEncontrado)
                Case UCase("piLupa40")
                    ' Sellers are matched by code, and their Nombre is returned.
                    sSql = "SELECT TOP 1 Vendedor, Nombre FROM Vendedores WHERE Vendedor = '" & Replace(TextBox40.Text, "'", "''") & "'"
                    ObtenerDatos(MiConexion, sSql, "Nombre", sDato, bEncontrado)
                Case UCase("piLupa42")
                    ' Rates are matched by code, and their Comentario is returned.
                    sSql = "SELECT TOP 1 Tarifa, Comentario FROM TiposDeTarifa WHERE Tarifa = '" & Replace(TextBox42.Text, "'", "''") & "'"
                    ObtenerDatos(MiConexion, sSql, "Comentario", sDato, bEncontrado)
            End Select

            ' Whatever ObtenerDatos left in sDato becomes the result. That is an empty string if
            ' it set nothing.
            BuscarValor = sDato

        Catch ex As Exception
            ' The error is shown under the caption "Buscar valor", and the method returns the
            ' empty string set at the start.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Buscar valor")
        End Try

    End Function

#End Region

End Class
