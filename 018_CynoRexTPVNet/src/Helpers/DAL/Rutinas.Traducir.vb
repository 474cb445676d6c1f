' Builds a one-row DataTable named Translate that holds the display captions used elsewhere, with
' one string column per caption key, and appends it to the caller's DataSet. A semicolon list of
' keys is split, sorted and turned into columns. A single loop then fills each column by name,
' mostly from Aplicacion.CadenaTraducidaT and, for a few keys, from company literals in
' Parametros.General.Empresa.dttEmpresa row 0. Some captions are derived rather than copied:
' uppercased, cut to a short prefix plus a dot, joined from two lookups, or trimmed. Any exception
' is caught and ignored, so the DataSet gains the table only when every step succeeds.
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports VB = Microsoft.VisualBasic


Namespace Helpers.DAL
    Partial Public Class Rutinas

        ''' <summary>
        ''' Adds the Translate table to ds, whose single row maps each caption key (column name) to
        ''' its text. Only ds.Tables is changed. If ds is Nothing, or already holds a table named
        ''' Translate, or any lookup throws, the catch swallows the exception and ds gets no new
        ''' table. Calling this twice on the same DataSet therefore leaves the first table in place.
        ''' </summary>
        Public Shared Sub Traducir(ByRef ds As DataSet)
            Dim drwT As DataRow
            Dim dttT As DataTable
            Dim i As Integer
            ' Holds the caption keys after Split; the same array supplies the column names in
            ' sorted order.
            Dim strColumns() As String
            Dim strTextos As String

            Try
                ' A new table is built on every call, so separate DataSets never share one
                ' instance.
                dttT = New DataTable

                ' Every key becomes a column name, so each key must appear once; a repeat makes
                ' Columns.Add throw, and the method then ends without adding the table. Each
                ' continued piece ends with ';' so that the += joins keep a separator between
                ' keys. Without it two keys would merge into one name that no Case matches.
                strTextos = "ArqueoDeCaja;FacturaSimplificada;Telefono;TelefonoAbr;Cantidad;CantidadAbr;Articulo;Precio;Dto;Importe;Total;ImpuestosIncluidos;Cambio;Base;"
                strTextos += "BaseImponible;Impuesto;Cuota;Cliente;LeHaAtendido;GraciasVisita;Nif;Factura;ACuenta;Mesa;Albaran;Encargo;Bulto;ArqueoDeclaracion;"
                strTextos += "DeclaracionFondos;FormaPago;Inicial;Saldo;Declaracion;Pago;Pagos;Cobros;OperacionesConcepto;Concepto;Operacion;OperacionAbr;Operaciones;"
                strTextos += "OperacionesFamilia;Familia;SobreVentas;DesgloseIva;Tipo;ImporteIva;Devoluciones;Anulaciones;Ticket;OperacionesVendedor;Vendedor;"
                strTextos += "AnulacionesAbr;Tienda;Caja;DescuentosPromociones;DesgloseMonetario;Moneda;IngresosYPagos;Ingresos;Superavit;Deficit;Ventas;VentasConIva;"
                strTextos += "DocumentosVentas;Final;TotalOperaciones;TotalCajon;TotalAnulaciones;TicketMedio;FechaInicial;FechaFinal;DiarioResumen;DiarioDetalle;"
                strTextos += "Fecha;ArqueoSalida;SalidaFondos;Ingresar;InicioDia;AlbaranTraspaso;De;Para;Mensajeria;Asunto;Tarifa;TarifaAbr;Anterior;Nuevo;Descripcion;"
                strTextos += "Puntos;Vender;Cobrar;Unidades;Regalo;Desde;Subfamilia;Temporada;Marca;Fabricante;Articulos;Todos;Entrega;PedidoClienteCentral;"
                strTextos += "PedidoReposicionTienda;Pendiente;Servida;Entrada;Salida;Stock;ImpuestosNoIncluidos;Vales;Vale;Presupuesto;Almacen;Existencias;ValoradoA;"
                ' The final key has no trailing ';', so Split yields no empty last element that
                ' would become an extra auto-named column.
                strTextos += "Inventario;Incorporado;Referencia;Filtro;Invitacion;Comensales;Impuestos"
                ' Split cuts at each ';', e.g. "Telefono;TelefonoAbr" gives two elements,
                ' "Telefono" and "TelefonoAbr".
                strColumns = Split(strTextos, ";")

                ' Sorting only changes the column order. Values are matched by column name in the
                ' Select Case below, so the order never changes which text a column receives.
                Array.Sort(strColumns)
                For i = 0 To strColumns.Length - 1
                    ' Every column is typed String. Company literals read as Object from
                    ' dttEmpresa are stored through this type.
                    dttT.Columns.Add(strColumns(i), GetType(System.String))
                Next

                ' One row is created and added before any value is written, so the loop can
                ' address it as Rows(0); columns that are never assigned stay DBNull.
                drwT = dttT.NewRow
                dttT.Rows.Add(drwT)

                ' This name identifies the table inside ds, and Tables.Add rejects it when ds
                ' already holds a table with the same name.
                dttT.TableName = "Translate"


                ' The loop runs by index so that Item(i) writes into the very column whose name is
                ' being tested. The name is uppercased, so matching ignores the mixed case of the
                ' key list, e.g. "ACuenta" matches "ACUENTA". Adding a caption needs both a key in
                ' the list and a Case here: a key with no Case keeps DBNull, and a Case with no
                ' key is never reached.
                For i = 0 To dttT.Columns.Count - 1
                    Select Case dttT.Columns(i).ColumnName.ToString.ToUpper

                        Case "ACUENTA"
                            ' Each value comes from Aplicacion.CadenaTraducidaT with two string
                            ' identifiers and a flag. The caption key and the lookup key often
                            ' differ, so these Case lines are the only place that ties a column to
                            ' its text.
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "ACuenta", False)
                        Case "ALBARAN"
                            ' Some captions are uppercased before being stored and the rest keep
                            ' the case returned, e.g. a lookup of "Albarán" is stored as
                            ' "ALBARÁN".
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Albaran", False).ToUpper
                        Case "ALBARANTRASPASO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "AlbaranTraspaso", False).ToUpper
                        Case "ALMACEN"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Almacen", False)
                        Case "ANTERIOR"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "pnbAnterior", False)
                        Case "ANULACIONES"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Anulaciones", False)
                        Case "ANULACIONESABR"
                            ' Abbreviations keep the first three characters and add a dot, e.g.
                            ' "Anulaciones" becomes "Anu.". Mid returns a shorter text whole, so
                            ' "Ab" becomes "Ab.".
                            dttT.Rows(0).Item(i) = Mid(Aplicacion.CadenaTraducidaT("Generico", "Anulaciones", False), 1, 3) & "."
                        Case "ARTICULOS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmArticulos", "FormText", False)
                        Case "ARTICULO"
                            ' The company literal takes priority over the translation, but only
                            ' when it is neither DBNull nor empty. AndAlso stops before the <>
                            ' comparison when the field is DBNull. dttEmpresa must have at least
                            ' one row; otherwise Rows(0) throws and the method ends without adding
                            ' the table.
                            If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") Is DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo") <> "" Then
                                dttT.Rows(0).Item(i) = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralModelo")
                            Else
                                dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmArticulos", "Lista_Grid_Col_CodigoArticulo", False)
                            End If
                        Case "ARQUEODECAJA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "ArqueoDeCaja", False).ToUpper
                        Case "ARQUEODECLARACION"
                            ' Shares its group with DeclaracionFondos and ArqueoSalida. It is
                            ' uppercased, while the plain Declaracion caption further down comes
                            ' from a different group and key and keeps its case.
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmArqueoOCierreDeCaja_FormText", "Declaracion", False).ToUpper
                        Case "ARQUEOSALIDA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmArqueoOCierreDeCaja_FormText", "Salida", False).ToUpper
                        Case "ASUNTO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Asunto", False)
                        Case "BASE"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Base", False)
                        Case "BASEIMPONIBLE"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "BaseImponible", False)
                        Case "BULTO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Bulto", False)
                        Case "CAJA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmINI", "Caja", False)
                        Case "CAMBIO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Cambio", False)
                        Case "CANTIDAD"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Cantidad", False)
                        Case "CANTIDADABR"
                            ' Same three-character-plus-dot rule as AnulacionesAbr, e.g.
                            ' "Cantidad" becomes "Can.".
                            dttT.Rows(0).Item(i) = Mid(Aplicacion.CadenaTraducidaT("Generico", "Cantidad", False), 1, 3) & "."
                        Case "CLIENTE"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmSeleccionClientes_Busqueda", "lblCodigoDeClienteBusqueda", False)
                        Case "COBRAR"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmCobrar", "FormText", False)
                        Case "COBROS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmMovimientoDeFondos_FormText", "Cobro", False)
                        Case "COMENSALES"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Comensales", False)
                        Case "CONCEPTO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmConsultaDiarioDeCaja", "lblConcepto", False)
                        Case "CUOTA"
                            ' Unlike DesgloseIva, ImporteIva and Impuesto, this caption does not
                            ' consult WLiteralImpuestos and always uses the translated text.
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "CuotaIva", False)
                        Case "DESDE"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Desde", False)
                        Case "DE"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "De", False)
                        Case "DECLARACION"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmArqueoOCierreDeCaja", "nbiDeclaracion", False)
                        Case "DEFICIT"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Deficit", False)
                        Case "DECLARACIONFONDOS"
                            ' Replace removes every "(X)" marker and leaves the surrounding
                            ' spaces, e.g. "Declaración (X)" becomes "Declaración " with the
                            ' trailing space kept. A text without the marker is stored unchanged.
                            dttT.Rows(0).Item(i) = Replace(Aplicacion.CadenaTraducidaT("frmArqueoOCierreDeCaja", "FormText_SolamenteDeclaracion", False), "(X)", "")
                        Case "DESGLOSEIVA"
                            ' When the company defines its own tax literal, it replaces the Iva
                            ' translation. The same DBNull-then-empty check used for LiteralModelo
                            ' applies here.
                            If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("WLiteralImpuestos") Is DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("WLiteralImpuestos") <> "" Then
                                dttT.Rows(0).Item(i) = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("WLiteralImpuestos")
                            Else
                                dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Iva", False)
                            End If
                        Case "DESGLOSEMONETARIO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmArqueoOCierreDeCaja", "pnbMonedas", False)
                        Case "DESCRIPCION"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Descripcion", False)
                        Case "DESCUENTOSPROMOCIONES"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "DescuentosPromociones", False)
                        Case "DEVOLUCIONES"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Devoluciones", False)
                        Case "DIARIODETALLE"
                            ' Two lookups are uppercased and joined with " - ", e.g. "Diario" and
                            ' "Detalle" give "DIARIO - DETALLE". DiarioResumen below follows the
                            ' same pattern with its own second key.
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmConsultaDiarioDeCaja", "FormText", False).ToUpper & " - " & Aplicacion.CadenaTraducidaT("Generico", "pnbDetalle", False).ToUpper
                        Case "DIARIORESUMEN"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmConsultaDiarioDeCaja", "FormText", False).ToUpper & " - " & Aplicacion.CadenaTraducidaT("Generico", "pnbResumen", False).ToUpper
                        Case "DTO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Dto", False)
                        Case "DOCUMENTOSVENTAS"
                            ' The two lookups are joined by a single space, and neither is
                            ' uppercased.
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Diseño", "Documentos", False) & " " & Aplicacion.CadenaTraducidaT("Generico", "Ventas", False)
                        Case "ENCARGO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Encargo", False).ToUpper
                        Case "ENTRADA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "pnbEntrada", False)
                        Case "ENTREGA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Entrega", False)
                        Case "EXISTENCIAS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Existencias", False).ToUpper
                        Case "FABRICANTE"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Fabricante", False)
                        Case "FACTURA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Factura", False).ToUpper
                        Case "FACTURASIMPLIFICADA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "FacturaSimplificada", False).ToUpper
                        Case "FAMILIA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Familia", False)
                        Case "FECHA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Fecha", False)
                        Case "FECHAINICIAL"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmConsultaDiarioDeCaja", "lblFechaInicial", False)
                        Case "FECHAFINAL"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmConsultaDiarioDeCaja", "lblFechaFinal", False)
                        Case "FILTRO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Filtro", False)
                        Case "FINAL"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Final", False)
                        Case "FORMAPAGO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "FormaPago", False)
                        Case "GRACIASVISITA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "GraciasPorSuVisita", False)
                        Case "IMPORTE"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Importe", False)
                        Case "IMPORTEIVA"
                            ' The Importe text and the tax name are joined by a space. The tax
                            ' name is the company literal when set, else the Iva translation, e.g.
                            ' "Importe" and "IVA" give "Importe IVA".
                            If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("WLiteralImpuestos") Is DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("WLiteralImpuestos") <> "" Then
                                dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Importe", False) & " " & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("WLiteralImpuestos")
                            Else
                                dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Importe", False) & " " & Aplicacion.CadenaTraducidaT("Generico", "Iva", False)
                            End If
                        Case "IMPUESTO"
                            If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("WLiteralImpuestos") Is DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("WLiteralImpuestos") <> "" Then
                                ' A percent sign is prefixed with no space between, e.g. a literal
                                ' "IVA" gives "%IVA". The else branch applies the same prefix to
                                ' the translated Iva text.
                                dttT.Rows(0).Item(i) = "%" & Parametros.General.Empresa.dttEmpresa.Rows(0).Item("WLiteralImpuestos")
                            Else
                                dttT.Rows(0).Item(i) = "%" & Aplicacion.CadenaTraducidaT("Generico", "Iva", False)
                            End If
                        Case "IMPUESTOS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Impuestos", False)
                        Case "IMPUESTOSINCLUIDOS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "IvaIncluido", False)
                        Case "IMPUESTOSNOINCLUIDOS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "NoIncluirImpuestos", False)
                        Case "INCORPORADO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Incorporado", False)
                        Case "INGRESAR"
                            ' Drops the last three characters of the text, e.g. a 12-character
                            ' text keeps its first 9. The lookup runs twice, once for the text and
                            ' once for its length. A text shorter than three characters gives Mid
                            ' a negative length, which throws and ends the method without adding
                            ' the table.
                            dttT.Rows(0).Item(i) = Mid(Aplicacion.CadenaTraducidaT("frmArqueoOCierreDeCaja_GridSalida_Col", "AIngresar", False), 1, Aplicacion.CadenaTraducidaT("frmArqueoOCierreDeCaja_GridSalida_Col", "AIngresar", False).Length - 3)
                        Case "INGRESOS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Ingresos", False)
                        Case "INGRESOSYPAGOS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "IngresosYPagos", False)
                        Case "INICIAL"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Inicial", False)
                        Case "INICIODIA"
                            ' The form title is uppercased, unlike most single-lookup captions.
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmInicioDiaTurno", "FormText", False).ToUpper
                        Case "INVENTARIO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Inventario", False)
                        Case "INVITACION"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Invitacion", False)
                        Case "LEHAATENDIDO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "LeHaAtendido", False)
                        Case "MARCA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Marca", False)
                        Case "MESA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Accion", "OcultoMesa", False)
                        Case "MONEDA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Moneda", False)
                        Case "MENSAJERIA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmMensajes", "FormText", False).ToUpper
                        Case "NOMBREEMPRESA"
                            dttT.Rows(0).Item(i) = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("Nombre")
                        Case "NUEVO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "pnbNuevo", False)
                        Case "NIF"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "NIF", False)
                        Case "OPERACION"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Operacion", False)
                        Case "OPERACIONES"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Operaciones", False)
                        Case "OPERACIONABR"
                            ' Keeps only two characters, not three like the other abbreviations,
                            ' e.g. "Operación" becomes "Op.".
                            dttT.Rows(0).Item(i) = Mid(Aplicacion.CadenaTraducidaT("Generico", "Operacion", False), 1, 2) & "."
                        Case "OPERACIONESCONCEPTO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "OperacionesPorConcepto", False)
                        Case "OPERACIONESFAMILIA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "OperacionesFamilia", False)
                        Case "OPERACIONESVENDEDOR"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "OperacionesPorVendedor", False)
                        Case "PARA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Para", False)
                        Case "PAGO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmSeleccionRecibos", "Grid_Col_Forma", False)
                        Case "PAGOS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmMovimientoDeFondos_FormText", "Pago", False)
                        Case "PEDIDOCLIENTECENTRAL"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "PedidoClienteCentral", False).ToUpper
                        Case "PEDIDOREPOSICIONTIENDA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "PedidoReposicionTienda", False).ToUpper
                        Case "PENDIENTE"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Pendiente", False)
                        Case "PRECIO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmArticulos_Lista_Grid_Col", "Precio", False)
                        Case "PRESUPUESTO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmPresupuestos", "Presupuesto", False).ToUpper
                        Case "PUNTOS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Puntos", False)
                        Case "REFERENCIA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Referencia", False)
                        Case "REGALO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmArticulos", "Regalo", False)
                        Case "SALDO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmConsultaDiarioDeCaja_GridResumen_Col", "Saldo", False)
                        Case "SALIDA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "pnbSalida", False)
                        Case "SALIDAFONDOS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmArqueoOCierreDeCaja", "nbiSalida", False)
                        Case "SERVIDA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmPedidoDeClienteSeleccion", "Grid_Col_CantidadServida", False)
                        Case "SOBREVENTAS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "SobreVentas", False)
                        Case "STOCK"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmArticulos", "Lista_Grid_Col_Stock", False)
                        Case "SUBFAMILIA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Subfamilia", False)
                        Case "SUPERAVIT"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Superavit", False)
                        Case "TARIFA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Tarifa", False)
                        Case "TARIFAABR"
                            ' Same three-character-plus-dot rule, e.g. "Tarifa" becomes "Tar.".
                            dttT.Rows(0).Item(i) = Mid(Aplicacion.CadenaTraducidaT("Generico", "Tarifa", False), 1, 3) & "."
                        Case "TELEFONO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Telefono", False)
                        Case "TELEFONOABR"
                            ' Same rule, e.g. "Telefono" becomes "Tel.".
                            dttT.Rows(0).Item(i) = Mid(Aplicacion.CadenaTraducidaT("Generico", "Telefono", False), 1, 3) & "."
                        Case "TEMPORADA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmArticulos", "Ficha_lblTemporadaFicha", False)
                        Case "TICKET"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Ticket", False)
                        Case "TICKETMEDIO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "TicketMedio", False)
                        Case "TIENDA"
                            ' The company's LiteralTienda, when neither DBNull nor empty, takes
                            ' priority over the translation, following the same pattern as
                            ' Articulo.
                            If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralTienda") Is DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralTienda") <> "" Then
                                dttT.Rows(0).Item(i) = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("LiteralTienda")
                            Else
                                dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmINI", "Tienda", False)
                            End If
                        Case "TIPO"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Tipo", False)
                        Case "TODOS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Todos", False)
                        Case "TOTAL"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Total", False)
                        Case "TOTALOPERACIONES"
                            ' The Total text and the Operaciones text are joined by one space,
                            ' neither uppercased.
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Total", False) & " " & Aplicacion.CadenaTraducidaT("Generico", "Operaciones", False)
                        Case "TOTALCAJON"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "AperturaCajon", False) ' Traducción de la Apertura
                        Case "TOTALANULACIONES"
                            ' Same join as TotalOperaciones, with the Anulaciones text as the
                            ' second part.
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Total", False) & " " & Aplicacion.CadenaTraducidaT("Generico", "Anulaciones", False)
                        Case "UNIDADES"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("frmVentas", "Grid_Col_CantidadFacturada", False)
                        Case "VALE"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Vale", False).ToUpper
                        Case "VALES"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Vales", False)
                        Case "VALORADOA"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "ValoradoA", False)
                        Case "VENDEDOR"
                            ' This is the only lookup here that passes True as the third argument;
                            ' every other call passes False.
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Vendedor", True)
                        Case "VENDER"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Vender", False)
                        Case "VENTAS"
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Ventas", False)
                        Case "VENTASCONIVA"
                            ' The Ventas and IvaIncluido texts are joined by a space. Like
                            ' ImpuestosIncluidos, this caption does not consult WLiteralImpuestos.
                            dttT.Rows(0).Item(i) = Aplicacion.CadenaTraducidaT("Generico", "Ventas", False) & " " & Aplicacion.CadenaTraducidaT("Generico", "IvaIncluido", False)
                    End Select
                Next

                ' The table is added only after every column has its value, so an exception at any
                ' earlier step leaves ds unchanged. If ds already contains a Translate table, Add
                ' throws and the catch leaves the existing table as it is.
                ds.Tables.Add(dttT)

            Catch ex As Exception

            End Try

        End Sub

    End Class
End Namespace
