' Loads this till's parameter rows into one shared DataTable, then constructs the parameter-group
' classes in a fixed order so they can fill their shared fields from it. For each
' Ambito/Seccion/Clave key, the query keeps the row for this store and till and falls back to rows
' numbered 0. CargaValor is the lookup that the SubFamilias.Formulario constructor uses, and it
' returns a caller-supplied default when a key is missing. StrFont2Font turns a stored font string
' into a Font. The table must be loaded before any group constructor runs, and New does the query
' first.
Namespace Parametros

    Public Class [Shared]
        ''' <summary>
        ''' Guard flag: 0 until the query has run and 1 after it. Only the first New that finds 0
        ''' loads the table and constructs the groups.
        ''' </summary>
        Public Shared Instancia As Integer = 0
        ''' <summary>
        ''' Shared by every caller of CargaValor. It is Nothing until the first New runs, and
        ''' CargaValor then returns its default for every key.
        ''' </summary>
        Public Shared dttTPVParametros As DataTable

        Public Sub New()
            If Instancia = 0 Then
                ' Holds the label of the group being constructed, so the error message can name
                ' the constructor that threw.
                Dim strTraza As String = ""

                ' The flag is set once the query has run. If any class below throws, a later New
                ' will not try again.

                dttTPVParametros = New DataTable

                ' Aplicacion.blnSQLCompac picks the query form. Both forms apply the same
                ' store/till selection. One reads the view vTPVParametros, and the other builds
                ' equivalent rows from the two tables.
                Dim strSQL As String
                If Not Aplicacion.blnSQLCompac Then
                    strSQL = "SELECT * "
                    strSQL &= "FROM vTPVParametros AS T INNER JOIN ( "
                    ' Per key, the inner query keeps rows for this store or store 0 and this till
                    ' or till 0, then takes the MAX of each number. Example for store 3, till 2:
                    ' with rows at (0,0), (3,0) and (3,2) the maxima are (3,2), and the join
                    ' returns that row. With only (0,0) and (3,0), it returns (3,0). The two
                    ' maxima are taken separately, so the join matches only when a row with
                    ' exactly that pair exists.
                    strSQL &= vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, MAX(NumeroDeCaja) AS Caja, Ambito AS IdAmbito, "
                    strSQL &= "           Seccion AS IdSeccion, Clave AS IdClave"
                    ' The vbTab prefixes are the only whitespace between some fragments, for
                    ' example between "IdClave" and "FROM". Dropping them would fuse tokens and
                    ' break the SQL.
                    strSQL &= vbTab & vbTab & "FROM vTPVParametros AS B "
                    strSQL &= vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
                    strSQL &= vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
                    strSQL &= vbTab & vbTab & "GROUP BY B.Ambito, B.Seccion, B.Clave "
                    strSQL &= vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND "
                    strSQL &= "      A.IdAmbito = T.Ambito AND A.IdSeccion = T.Seccion AND A.IdClave = T.Clave "
                    ' Writes the store and till numbers into {0} and {1}. Any literal brace added
                    ' to this text must be doubled, or String.Format throws.
                    strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
                Else
                    strSQL = "SELECT * "
                    ' Base rows from TPVParametros are given store 0 and till 0, so they act as
                    ' the general defaults. TPVParametrosAlternativos supplies the overrides for
                    ' stores above 0. UNION also drops rows that are exact duplicates.
                    strSQL &= " FROM (SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad, Posicion, Sistema, "
                    strSQL &= " FechaUltimaModificacion, lUnico FROM TPVParametros"
                    strSQL &= " UNION"
                    strSQL &= " SELECT NumeroDeTienda, NumeroDeCaja, Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad, Posicion, Sistema, FechaUltimaModificacion, "
                    strSQL &= " lUnico FROM TPVParametrosAlternativos WHERE NumeroDeTienda > 0)"
                    strSQL &= " AS T INNER JOIN ( "
                    strSQL &= vbTab & vbTab & "SELECT MAX(NumeroDeTienda) AS Tienda, MAX(NumeroDeCaja) AS Caja, Ambito AS IdAmbito, "
                    strSQL &= "           Seccion AS IdSeccion, Clave AS IdClave"
                    strSQL &= vbTab & vbTab & "FROM "
                    ' The same union is rebuilt here as B for the grouping. A change to its column
                    ' list or filter has to be made in both copies.
                    strSQL &= vbTab & vbTab & "(SELECT 0 AS NumeroDeTienda, 0 AS NumeroDeCaja, Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad, Posicion, Sistema, "
                    strSQL &= "      FechaUltimaModificacion, lUnico FROM TPVParametros"
                    strSQL &= "      UNION"
                    strSQL &= "      SELECT NumeroDeTienda, NumeroDeCaja, Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad, Posicion, Sistema, FechaUltimaModificacion, "
                    strSQL &= "      lUnico FROM TPVParametrosAlternativos WHERE NumeroDeTienda > 0) AS B "
                    strSQL &= vbTab & vbTab & "WHERE (B.NumeroDeTienda = {0} OR B.NumeroDeTienda = 0) AND "
                    strSQL &= vbTab & vbTab & "      (B.NumeroDeCaja = {1} OR B.NumeroDeCaja = 0) "
                    strSQL &= vbTab & vbTab & "GROUP BY B.Ambito, B.Seccion, B.Clave "
                    strSQL &= vbTab & vbTab & ") AS A ON A.Tienda = T.NumeroDeTienda AND A.Caja = T.NumeroDeCaja AND "
                    strSQL &= "      A.IdAmbito = T.Ambito AND A.IdSeccion = T.Seccion AND A.IdClave = T.Clave "
                    strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
                End If
                ' The result replaces the empty table created above. If this call throws,
                ' Instancia stays 0 and the exception leaves New, so the next New runs the query
                ' again.
                dttTPVParametros = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                Instancia = 1

                ' The first constructor that throws ends this block, and every group after it is
                ' not constructed in this run.
                Try
                    strTraza = "oArqueoDeCaja_Configuracion"
                    ' The locals are not used afterwards; only the constructor calls matter.
                    ' Groups that read others' shared values depend on this order.
                    Dim o_1a As New Parametros.ArqueoDeCaja.Configuracion
                    strTraza = "oArqueoDeCaja_Formulario"
                    Dim o_1b As New Parametros.ArqueoDeCaja.Formulario
                    strTraza = "oArticulos_Formulario"
                    Dim o_2 As New Parametros.Articulos.Formulario
                    strTraza = "oCajon"
                    Dim o_3 As New Parametros.Cajon.Configuracion
                    strTraza = "oClientes_Formulario"
                    Dim o_4 As New Parametros.Clientes.Formulario
                    strTraza = "oCobros_Configuracion"
                    Dim o_5a As New Parametros.Cobros.Configuracion
                    strTraza = "oCobros_Formulario"
                    Dim o_5b As New Parametros.Cobros.Formulario
                    strTraza = "oConceptos_Configuracion"
                    Dim o_6 As New Parametros.Conceptos.Configuracion
                    strTraza = "oDiarioDeCaja_Formulario"
                    Dim o_7 As New Parametros.DiarioDeCaja.Formulario
                    strTraza = "oFormasDePago_Formulario"
                    ' A failure here is reported under the label oFormasDePago_Formulario.
                    Dim o_7a As New Parametros.FormasDePago.Configuracion
                    strTraza = "oGeneral_Configuracion"
                    ' General.Configuracion is constructed before most groups, including
                    ' SubFamilias.Formulario. This matters because StrFont2Font falls back to its
                    ' fntNormal.
                    Dim o_8 As New Parametros.General.Configuracion
                    strTraza = "oImpresion_AlbaranCliente"
                    Dim o_9a As New Parametros.Impresion.AlbaranCliente
                    strTraza = "oImpresion_AlbaranTraspaso"
                    Dim o_9b As New Parametros.Impresion.AlbaranTraspaso
                    strTraza = "oImpresion_PedidoCliente"
                    Dim o_9r As New Parametros.Impresion.PedidoCliente
                    strTraza = "oImpresion_PedidoClienteDetalle"
                    Dim o_9s As New Parametros.Impresion.PedidoClienteDetalle
                    strTraza = "oImpresion_ArqueoDeCaja"
                    Dim o_10a As New Parametros.Impresion.ArqueoDeCaja
                    strTraza = "oImpresion_Cobros"
                    Dim o_10b As New Parametros.Impresion.Cobros
                    strTraza = "oImpresion_DiarioDeCaja"
                    Dim o_10c As New Parametros.Impresion.DiarioDeCaja
                    strTraza = "oImpresion_Factura"
                    Dim o_10d As New Parametros.Impresion.Factura
                    strTraza = "oImpresion_General"
                    Dim o_10e As New Parametros.Impresion.General
                    strTraza = "oImpresion_InicioDeDia"
                    Dim o_10f As New Parametros.Impresion.InicioDeDia
                    strTraza = "oImpresion_Pagos"
                    Dim o_10g As New Parametros.Impresion.Pagos
                    strTraza = "oImpresion_SalidaDeFondos"
                    Dim o_10h As New Parametros.Impresion.SalidaDeFondos
                    strTraza = "oImpresion_Ticket"
                    Dim o_10i As New Parametros.Impresion.Ticket
                    strTraza = "oImpresion_Vale"
                    Dim o_10j As New Parametros.Impresion.Vale
                    strTraza = "oImpresion_Cocina"
                    Dim o_10k As New Parametros.Impresion.Cocina
                    strTraza = "oImpresion_VentasPorArticulo"
                    Dim o_10l As New Parametros.Impresion.VentasPorArticulo
                    strTraza = "oInicioDeDia_Formulario"
                    Dim o_11 As New Parametros.InicioDeDia.Formulario
                    strTraza = "oMovimientoDeFondos_Formulario"
                    Dim o_13 As New Parametros.MovimientoDeFondos.Formulario
                    strTraza = "oPantallaPrincipal_Acciones"
                    Dim o_14a As New Parametros.PantallaPrincipal.Acciones
                    strTraza = "oPantallaPrincipal_Articulos"
                    Dim o_14c As New Parametros.PantallaPrincipal.Articulos
                    strTraza = "oPantallaPrincipal_ArticulosHabituales"
                    Dim o_14d As New Parametros.PantallaPrincipal.ArticulosHabituales
                    strTraza = "oPantallaPrincipal_Familias"
                    Dim o_14f As New Parametros.PantallaPrincipal.Familias
                    strTraza = "oPantallaPrincipal_Grid"
                    Dim o_14g As New Parametros.PantallaPrincipal.Grid
                    strTraza = "oPantallaPrincipal_Menu"
                    Dim o_14h As New Parametros.PantallaPrincipal.Menu
                    strTraza = "oPantallaPrincipal_Sincronizar"
                    Dim o_14i As New Parametros.PantallaPrincipal.Sincronizar
                    strTraza = "oPantallaPrincipal_Teclado"
                    Dim o_14k As New Parametros.PantallaPrincipal.Teclado
                    strTraza = "oSeleccionMesa_Formulario"
                    Dim o_15 As New Parametros.SeleccionMesa.Formulario
                    strTraza = "oSubFamilias_Formulario"
                    Dim o_16 As New Parametros.SubFamilias.Formulario
                    strTraza = "oVendedores_Formulario"
                    Dim o_17 As New Parametros.Vendedores.Formulario
                    strTraza = "oPedidoCliente_Formulario"
                    Dim o_18 As New Parametros.PedidoCliente.Formulario
                    strTraza = "oPedidoCliente_Configuracion"
                    Dim o_18a As New Parametros.PedidoCliente.Configuracion
                    strTraza = "oNavegacion"
                    Dim o_19 As New Navegacion
                    ' Navegacion is the only group that also has a separate shared CargaValores
                    ' call, made right after its constructor.
                    Navegacion.CargaValores()
                    strTraza = "oPantallaPrincipal_BarraEstado"
                    Dim o_20 As New Parametros.PantallaPrincipal.BarraEstado
                    strTraza = "oVisorCliente"
                    Dim o_21 As New Parametros.VisorCliente.Configuracion
                    strTraza = "oCaja"
                    Dim o_22 As New Parametros.Caja.Configuracion
                    strTraza = "oBalanza"
                    Dim o_23 As New Parametros.Balanza.Configuracion
                    strTraza = "oEspeciales"
                    Dim o_24 As New Parametros.Especiales.Configuracion
                    strTraza = "oEspeciales_Fidelizacion"
                    Dim o_24b As New Parametros.Especiales.Fidelizacion
                    strTraza = "oImpresion_Mensajes"
                    Dim o_25a As New Parametros.Impresion.Mensajes
                    strTraza = "oLectorTarjetas_Lectura"
                    Dim o_26 As New Parametros.LectorTarjetas.Lectura
                    strTraza = "oLectorTarjetas_LecturaFidelizacion"
                    Dim o_27 As New Parametros.LectorTarjetas.Fidelizacion
                    strTraza = "oPantallaPrincipal_BarraWindows"
                    Dim o_28 As New Parametros.PantallaPrincipal.BarraWindows
                    strTraza = "oScanner"
                    Dim o_29 As New Parametros.Scanner.Configuracion
                    strTraza = "oModelos_Formulario"
                    ' A failure here is reported under the label oModelos_Formulario.
                    Dim o_30 As New Parametros.Articulos.Desglose
                    strTraza = "oPantallaPrincipal_Suplementos"
                    Dim o_31 As New Parametros.PantallaPrincipal.Suplementos
                    strTraza = "oImpresion_Menu"
                    Dim o_32 As New Parametros.Impresion.Menu
                    strTraza = "oMenu_Configuracion"
                    Dim o_33 As New Parametros.Menu.Configuracion
                    strTraza = "oImpresion_ControlHorario"
                    Dim o_34 As New Parametros.Impresion.ControlHorario
                    strTraza = "oPantallaPrincipal_Alternativos"
                    Dim o_35 As New Parametros.PantallaPrincipal.Alternativos
                    strTraza = "oPantallaPrincipal_BordePantalla"
                    Dim o_36 As New Parametros.PantallaPrincipal.BordePantalla
                    strTraza = "oImpresion_Etiquetas"
                    Dim o_37 As New Parametros.Impresion.Etiquetas
                    strTraza = "oPantallaPrincipal_Vendedores"
                    Dim o_38 As New Parametros.PantallaPrincipal.Vendedores
                    strTraza = "oEspeciales_Familias"
                    Dim o_39 As New Parametros.Especiales.Familias
                    strTraza = "oEspeciales_Ticket"
                    Dim o_40 As New Parametros.Especiales.Ticket
                    strTraza = "oEspeciales_PedidoCliente"
                    Dim o_41 As New Parametros.Especiales.PedidoCliente
                    strTraza = "oEspeciales_Venta"
                    Dim o_42 As New Parametros.Especiales.Venta
                    strTraza = "oEspeciales_Clientes"
                    Dim o_43 As New Parametros.Especiales.Clientes
                    strTraza = "oFacturas_Configuracion"
                    Dim o_44 As New Parametros.Facturas.Configuracion
                    strTraza = "oImpresion_Existencias"
                    Dim o_45 As New Parametros.Impresion.Existencias
                    strTraza = "oGeneral_SMS"
                    Dim o_46 As New Parametros.General.SMS
                    strTraza = "oLectorTarjetas_TarjetaRegalo"
                    Dim o_47 As New Parametros.LectorTarjetas.TarjetaRegalo
                    strTraza = "oImpresion_Presupuesto"
                    Dim o_48 As New Parametros.Impresion.Presupuesto
                    strTraza = "oImpresion_Inventario"
                    Dim o_49 As New Parametros.Impresion.Inventario
                    strTraza = "oAlbaranTraspaso_Configuracion"
                    Dim o_50 As New Parametros.AlbaranTraspaso.Configuracion
                    strTraza = "oPagos_Configuracion"
                    Dim o_51 As New Parametros.Pagos.Configuracion
                    strTraza = "oGeneral_Empresa"
                    Dim o_52 As New Parametros.General.Empresa
                Catch ex As Exception
                    ' The exception is not rethrown. New returns normally, and the program goes on
                    ' with the groups built before the failure.
                    MsgBox("Error instanciando parametros: " & ex.Message & " TRAZA: " & strTraza, MsgBoxStyle.Critical)
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Scans every row in order and returns the Valor of the first row whose Clave, Seccion and
        ''' Ambito all match. With the query above there should be one row per key. The cost grows
        ''' with the table size on every call. The default is set first and survives any exception:
        ''' a table that is still Nothing, or a DBNull Valor that cannot convert to String.
        ''' </summary>
        Public Shared Function CargaValor(ByVal Ambito As String, ByVal Seccion As String, ByVal Clave As String, ByVal ValorPorDefecto As String) As String
            CargaValor = ValorPorDefecto

            Try
                With dttTPVParametros
                    Dim i As Integer
                    For i = 0 To .Rows.Count - 1
                        If .Rows(i)("Clave") = Clave AndAlso .Rows(i)("Seccion") = Seccion AndAlso .Rows(i)("Ambito") = Ambito Then
                            CargaValor = .Rows(i)("Valor")
                            Exit For
                        End If
                    Next
                End With
            Catch ex As Exception
            End Try
        End Function

        ''' <summary>
        ''' Reads "family;size;style;style", for example "Arial;12.5;Bold;Italic", which becomes
        ''' Arial at 12.5 points, bold and italic. Any exception returns the fallback font. For
        ''' example, an empty string fails when the empty size is converted to Single.
        ''' </summary>
        Public Shared Function StrFont2Font(ByVal Fuente As String) As Font
            Try
                Dim Tipo As String
                Dim Tamano As Single
                Dim Estilo As FontStyle

                Tipo = TelviZa.Helpers.String.Token(Fuente, 1, ";")

                ' The "." becomes the current culture's decimal separator so that the size reads
                ' as a decimal under any culture. A non-numeric size throws and ends in the fallback
                ' font.
                Tamano = Replace(TelviZa.Helpers.String.Token(Fuente, 2, ";"), ".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)

                ' The third field sets the base style. An empty or unknown word gives Regular, and
                ' the match ignores case.
                Select Case UCase(TelviZa.Helpers.String.Token(Fuente, 3, ";"))
                    Case "REGULAR" : Estilo = FontStyle.Regular
                    Case "BOLD" : Estilo = FontStyle.Bold
                    Case "ITALIC" : Estilo = FontStyle.Italic
                    Case "UNDERLINE" : Estilo = FontStyle.Underline
                    Case "STRIKEOUT" : Estilo = FontStyle.Strikeout
                    Case Else : Estilo = FontStyle.Regular
                End Select

                ' The fourth field is added to the base style. FontStyle values are bit flags and
                ' Regular is 0, so two different styles give both, for example Bold 1 + Italic 2 =
                ' 3.
                Select Case UCase(TelviZa.Helpers.String.Token(Fuente, 4, ";"))
                    Case "REGULAR" : Estilo = Estilo + FontStyle.Regular
                    Case "BOLD" : Estilo = Estilo + FontStyle.Bold
                    Case "ITALIC" : Estilo = Estilo + FontStyle.Italic
                    Case "UNDERLINE" : Estilo = Estilo + FontStyle.Underline
                    Case "STRIKEOUT" : Estilo = Estilo + FontStyle.Strikeout
                    Case Else : Estilo = Estilo + FontStyle.Regular
                End Select

                ' The size is in points, and the character set byte is 0.
                StrFont2Font = New Font(Tipo, Tamano, Estilo, GraphicsUnit.Point, CType(0, Byte))
            Catch ex As Exception
                ' This returns the shared font held by General.Configuracion, not a new Font.
                StrFont2Font = Parametros.General.Configuracion.fntNormal
            End Try
        End Function
    End Class

End Namespace
