' Builds and prints a gift receipt for a sale. It either reuses the dataset of the last printed
' ticket with its amounts zeroed, or queries the sale's statistics lines and assembles General,
' Empresa, Tienda, Caja, Vendedor, Cliente, Cabecera and Lineas tables with prices forced to zero.
' The finished dataset is translated and saved with its schema as TicketRegalo.xml in the data
' folder. It is then either rendered as a text ticket, whose lines also go to the control tape
' file, or rendered as a report that may be exported once per document before printing. Alongside
' it are helpers that read and write text files line by line, join lines into one string, check
' stock and minimum-stock warnings before a quantity is sold, and show error messages only when
' configured.
Imports System.Data.SqlServerCe
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports System.Xml
Imports CynoRex.TPV.Net.Forms
Imports Microsoft.SqlServer.Management.Smo

Namespace Helpers.DAL

    Partial Public Class Rutinas

        ''' <summary>
        ''' iDoc and sTipoDoc select the sale's rows in Estadisticas. lngUltimaPosicionCinta becomes
        ''' the ticket's PosicionCinta and part of the exported report file name. When
        ''' dsTicketUltimaImpresion holds tables it replaces all database work. The current sale
        ''' must be loaded in Venta.Cabecera, because the store, till, vendor and customer are read
        ''' from its first row.
        ''' </summary>
        Public Shared Sub BaseImprimirTicketRegalo(ByVal iDoc As Integer, ByVal sTipoDoc As String, ByVal lngUltimaPosicionCinta As Long, Optional ByVal dsTicketUltimaImpresion As DataSet = Nothing)

            ' Named TicketRegalo; in the reuse branch this instance is replaced by a copy of the
            ' given dataset.
            Dim dsInforme As New DataSet("TicketRegalo")
            Dim dtbCabecera As New DataTable
            Dim drwNuevaFila As DataRow

            Dim dtbCabeceraDocumento As DataTable
            Dim dtbLineasDetalleVenta As DataTable
            Dim dtbArticulosDetalle As DataTable
            Dim dtbArticulo As DataTable
            Dim i As Integer
            Dim lngPosicionCinta As Long
            Dim strSQL As String
            Dim strWhere As String
            Dim strSelect As String = ""
            Dim strValorColor As String

            Try
                ' The copy keeps the caller's dataset unchanged by the zeroing and by the
                ' Tables.Clear at the end. The given dataset must contain a General table with at
                ' least one row and these four amount columns, or the error ends up in the Catch
                ' message.
                If (Not dsTicketUltimaImpresion Is Nothing AndAlso dsTicketUltimaImpresion.Tables.Count > 0) Then
                    dsInforme = dsTicketUltimaImpresion.Copy()
                    dsInforme.Tables("General").Rows(0)("ImporteTotalVenta") = 0
                    dsInforme.Tables("General").Rows(0)("ImporteTotalVentaDivisa1") = 0
                    dsInforme.Tables("General").Rows(0)("ImporteCambio") = 0
                    dsInforme.Tables("General").Rows(0)("ImporteCambioDivisa1") = 0

                    ' In the reuse branch the tape position comes straight from the parameter,
                    ' because no General row is built here.
                    lngPosicionCinta = lngUltimaPosicionCinta

                Else

                    ' Store and till come from the loaded sale and the document number from iDoc.
                    ' Single quotes in the document type are doubled so the literal stays closed.
                    strWhere = "NumeroDeTienda={0} AND NumeroDeCaja={1} AND NumeroDeFactura={2} AND TipoDocumento='{3}'"
                    strWhere = String.Format(strWhere, Venta.Cabecera.Rows(0).Item("NumeroDeTienda"), Venta.Cabecera.Rows(0).Item("NumeroDeCaja"), iDoc, Replace(sTipoDoc, "'", "''"))

                    ' Price, discount and amount are selected as constant zeros, so the lines
                    ' carry no prices. The filter is appended after AND inside the join's ON
                    ' clause, not in a WHERE.
                    strSQL = "SELECT FechaFactura,Estadisticas.CodigoDeArticulo as CodigoDeArticulo,Descripcion,Vendedor as CodigoDeVendedor, "
                    strSQL &= "Cantidad as CantidadFacturada,0 as PorDescuento,0 as PrecioVenta, 0 as Importe, Serie,CodigoDeCliente "
                    strSQL &= "FROM Estadisticas INNER JOIN Articulos ON Estadisticas.CodigoDeArticulo=Articulos.CodigoDeArticulo AND "
                    strSQL &= strWhere
                    ' If the document has no lines, the Rows(0) reads below throw and the Catch
                    ' shows the error.
                    dtbLineasDetalleVenta = VGSQL.ExecuteSQL2DT(strSQL, False, True)

                    'Estructura del DS Cabecera de Venta
                    With dtbCabecera
                        ' Column layout of the General table that the ticket and report formats
                        ' read; the reuse branch expects the same names.
                        .Columns.Add("FechaHoraOperacion", GetType(System.String))
                        .Columns.Add("FechaOperacion", GetType(System.String))
                        .Columns.Add("PosicionCinta", GetType(Long))
                        .Columns.Add("HoraOperacion", GetType(System.String))
                        .Columns.Add("ImporteTotalVenta", GetType(Double))
                        .Columns.Add("ImporteTotalVentaDivisa1", GetType(Double))
                        .Columns.Add("ImporteCambio", GetType(Double))
                        .Columns.Add("ImporteCambioDivisa1", GetType(Double))
                        .Columns.Add("TotalLineas", GetType(Integer))
                        .Columns.Add("TotalUnidades", GetType(Integer))
                        .Columns.Add("Copia", GetType(System.String)) 'Indica si el ticket es copia
                    End With
                    drwNuevaFila = dtbCabecera.NewRow

                    ' All date and time fields come from the first line's FechaFactura.
                    drwNuevaFila("FechaHoraOperacion") = dtbLineasDetalleVenta.Rows(0).Item("FechaFactura")
                    drwNuevaFila("FechaOperacion") = Format(dtbLineasDetalleVenta.Rows(0).Item("FechaFactura"), "dd/MM/yyyy")
                    ' The format keeps a leading space, so a time of 21:05:07 is stored as "
                    ' 21:05:07".
                    drwNuevaFila("HoraOperacion") = Format(dtbLineasDetalleVenta.Rows(0).Item("FechaFactura"), " HH:mm:ss")

                    drwNuevaFila("PosicionCinta") = lngUltimaPosicionCinta
                    ' Read back from the row so that both branches hold the position in
                    ' lngPosicionCinta for the export file name.
                    lngPosicionCinta = drwNuevaFila("PosicionCinta")

                    ' TotalLineas counts statistic rows while TotalUnidades sums their quantities,
                    ' so lines of 3 and 1 units give 2 and 4.
                    drwNuevaFila("TotalLineas") = dtbLineasDetalleVenta.Rows.Count
                    strSQL = "SELECT SUM(Cantidad) as Cantidad FROM Estadisticas WHERE " & strWhere
                    strSQL = String.Format(strSQL, iDoc)
                    ' Runs with the same store, till, document and type filter as the lines query.
                    drwNuevaFila("TotalUnidades") = VGSQL.ExecuteSQLScalar(strSQL, True)

                    'No mostrar importes
                    drwNuevaFila("ImporteTotalVenta") = 0
                    ' Amounts are zeroed so the gift receipt shows no prices or change.
                    drwNuevaFila("ImporteTotalVentaDivisa1") = 0
                    drwNuevaFila("ImporteCambio") = 0
                    drwNuevaFila("ImporteCambioDivisa1") = 0

                    dtbCabecera.Rows.Add(drwNuevaFila)
                    ' The name General is the key the reuse branch and the print formats look up.
                    dtbCabecera.TableName = "General"

                    dsInforme.Tables.Add(dtbCabecera)

                    'Añadir las tablas generales del informe
                    dsInforme.Tables.Add(Tablas.Empresa())
                    dsInforme.Tables.Add(Tablas.Tienda(0))

                    ' NombrePais is added only when the store has a country. The CASE turns a null
                    ' name into an empty string.
                    If (Not Tablas.Tienda(0).Rows(0).Item("Pais") Is DBNull.Value) Then
                        dsInforme.Tables("Tienda").Columns.Add("NombrePais", GetType(System.String))
                        dsInforme.Tables("Tienda").Rows(0).Item("NombrePais") = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN NombrePais IS NULL THEN '' ELSE NombrePais END FROM Paises WHERE Pais='" & Replace(CStr(Tablas.Tienda(0).Rows(0).Item("Pais")), "'", "''") & "'", True)
                    End If

                    dsInforme.Tables.Add(Tablas.Caja(0, 0))
                    ' The vendor printed is the last vendor recorded on the current sale.
                    dsInforme.Tables.Add(Tablas.Vendedor(CInt(Venta.Cabecera.Rows(0).Item("CodigoDeVendedorUltimo"))))

                    ' In text-ticket format, for types other than FC, the customer table is added
                    ' only when the sale's customer differs from the configured habitual customer.
                    ' In report format or for FC it is always added. The customer code itself
                    ' comes from the first statistics line.
                    If (Parametros.Impresion.Ticket.blnFormatoTicket AndAlso sTipoDoc <> "FC") Then
                        If (Venta.Cabecera.Rows(0)("CodigoDeCliente") <> Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente")) Then
                            dsInforme.Tables.Add(Tablas.Cliente(CInt(dtbLineasDetalleVenta.Rows(0).Item("CodigoDeCliente"))))
                        End If
                    Else
                        dsInforme.Tables.Add(Tablas.Cliente(CInt(dtbLineasDetalleVenta.Rows(0).Item("CodigoDeCliente"))))
                    End If

                    ' One-row Cabecera table with the document number and the series taken from
                    ' the first line.
                    dtbCabeceraDocumento = New DataTable
                    dtbCabeceraDocumento.Columns.Add("NumeroDeDocumento", GetType(Long))
                    dtbCabeceraDocumento.Columns.Add("Serie", GetType(System.String))
                    drwNuevaFila = dtbCabeceraDocumento.NewRow
                    drwNuevaFila("NumeroDeDocumento") = iDoc
                    drwNuevaFila("Serie") = dtbLineasDetalleVenta.Rows(0).Item("Serie")
                    dtbCabeceraDocumento.Rows.Add(drwNuevaFila)
                    dtbCabeceraDocumento.TableName = "Cabecera"
                    dsInforme.Tables.Add(dtbCabeceraDocumento)

                    ' Lineas is a copy of the queried lines with eleven descriptive columns added.
                    ' Both branches below set every one of them on every row, so the report never
                    ' sees them unset.
                    dtbArticulosDetalle = dtbLineasDetalleVenta.Copy
                    dtbArticulosDetalle.TableName = "Lineas"
                    With dtbArticulosDetalle
                        .Columns.Add("FabricantesFabricante", GetType(System.String))
                        .Columns.Add("FabricantesNombre", GetType(System.String))
                        .Columns.Add("FamiliasDeArticulosCodigoDeFamilia", GetType(System.String))
                        .Columns.Add("DescripcionFamilia", GetType(System.String))
                        .Columns.Add("ArticulosSubfamilia", GetType(System.String))
                        .Columns.Add("DescripcionSubFamilia", GetType(System.String))
                        .Columns.Add("ArticulosMarca", GetType(System.String))
                        .Columns.Add("DescripcionMarca", GetType(System.String))
                        .Columns.Add("Color", GetType(System.String))
                        .Columns.Add("DescripcionColor", GetType(System.String))
                        .Columns.Add("Talla", GetType(System.String))
                    End With
                    dsInforme.Tables.Add(dtbArticulosDetalle)

                    ' Extended description runs one joined query per line to fetch maker, family,
                    ' subfamily, brand, color and size with their descriptions.
                    If Parametros.Impresion.Ticket.blnDescripcionExtendida Then

                        strSelect = ""
                        strSelect &= "SELECT Articulos.CodigoDeArticulo, "
                        strSelect &= "     CASE WHEN Fabricantes.Fabricante IS NULL THEN '' ELSE Fabricantes.Fabricante END AS FabricantesFabricante, "
                        strSelect &= "     CASE WHEN Fabricantes.Nombre IS NULL THEN '' ELSE Fabricantes.Nombre END AS FabricantesNombre, "
                        strSelect &= "     CASE WHEN FamiliasDeArticulos.CodigoDeFamilia IS NULL THEN '' ELSE FamiliasDeArticulos.CodigoDeFamilia END AS FamiliasDeArticulosCodigoDeFamilia, "
                        strSelect &= "     CASE WHEN FamiliasDeArticulos.Descripcion IS NULL THEN '' ELSE FamiliasDeArticulos.Descripcion END AS DescripcionFamilia, "
                        strSelect &= "     CASE WHEN Articulos.Subfamilia IS NULL THEN '' ELSE Articulos.Subfamilia END AS ArticulosSubfamilia, "
                        strSelect &= "     CASE WHEN SubFamilias.Descripcion IS NULL THEN '' ELSE SubFamilias.Descripcion END AS DescripcionSubFamilia, "
                        strSelect &= "     CASE WHEN Articulos.Marca IS NULL THEN '' ELSE Articulos.Marca END AS ArticulosMarca, "
                        strSelect &= "     CASE WHEN Marcas.Descripcion IS NULL THEN '' ELSE Marcas.Descripcion END AS DescripcionMarca, "
                        strSelect &= "     CASE WHEN Articulos.Color IS NULL THEN '' ELSE Articulos.Color END AS Color, "
                        strSelect &= "     CASE WHEN Colores.Descripcion IS NULL THEN '' ELSE Colores.Descripcion END AS DescripcionColor, "
                        strSelect &= "     CASE WHEN Articulos.Talla IS NULL THEN '' ELSE Articulos.Talla END AS Talla "
                        ' Articulos is the core of the nested joins. The outer joins keep the
                        ' article row when any of its maker, family, color, brand or subfamily has
                        ' no match, and the CASE expressions turn those gaps into empty strings.
                        strSelect &= "FROM FamiliasDeArticulos RIGHT OUTER JOIN "
                        strSelect &= "     Fabricantes RIGHT OUTER JOIN "
                        strSelect &= "     Articulos LEFT OUTER JOIN "
                        strSelect &= "     Colores ON Articulos.Color = Colores.IdColor LEFT OUTER JOIN "

                        ' With the maker-brand hierarchy on, a brand is matched together with the
                        ' article's maker, so the same brand code under two makers resolves to the
                        ' right description.
                        If Parametros.General.Empresa.blnActivarJerarquiaFabricanteMarca Then
                            strSelect &= "     Marcas ON Articulos.Fabricante = Marcas.Fabricante AND Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "   'INICIO SAT 92463
                        Else
                            strSelect &= "     Marcas ON Articulos.Marca = Marcas.Marca LEFT OUTER JOIN "
                        End If

                        ' Likewise, with the family-subfamily hierarchy on, the subfamily is
                        ' matched within the article's family.
                        If Parametros.General.Empresa.blnActivarJerarquiaFamiliaSubfamilia Then
                            strSelect &= "     Subfamilias ON Articulos.Familia = Subfamilias.Familia AND Articulos.Subfamilia = Subfamilias.Subfamilia ON "   'INICIO SAT 92463
                        Else
                            strSelect &= "     Subfamilias ON Articulos.Subfamilia = Subfamilias.Subfamilia ON "
                        End If
                        strSelect &= "     Fabricantes.Fabricante = Articulos.Fabricante ON FamiliasDeArticulos.CodigoDeFamilia = Articulos.Familia "
                        ' The {0} placeholder is filled per line with the article code, with its
                        ' quotes doubled.
                        strSelect &= "WHERE Articulos.CodigoDeArticulo = '{0}' "


                        For i = 0 To dtbArticulosDetalle.Rows.Count - 1
                            dtbArticulo = VGSQL.ExecuteSQL2DT(String.Format(strSelect, Replace(CStr(dtbArticulosDetalle.Rows(i).Item("CodigoDeArticulo")), "'", "''")), False, True)
                            'Añadir filas de artículo
                            If (dtbArticulo.Rows.Count > 0) Then
                                dtbArticulosDetalle.Rows(i)("FabricantesFabricante") = dtbArticulo.Rows(0).Item("FabricantesFabricante")
                                dtbArticulosDetalle.Rows(i)("FabricantesNombre") = dtbArticulo.Rows(0).Item("FabricantesNombre")
                                dtbArticulosDetalle.Rows(i)("FamiliasDeArticulosCodigoDeFamilia") = dtbArticulo.Rows(0).Item("FamiliasDeArticulosCodigoDeFamilia")
                                dtbArticulosDetalle.Rows(i)("DescripcionFamilia") = dtbArticulo.Rows(0).Item("DescripcionFamilia")
                                dtbArticulosDetalle.Rows(i)("ArticulosSubfamilia") = dtbArticulo.Rows(0).Item("ArticulosSubfamilia")
                                dtbArticulosDetalle.Rows(i)("DescripcionSubFamilia") = dtbArticulo.Rows(0).Item("DescripcionSubFamilia")
                                dtbArticulosDetalle.Rows(i)("ArticulosMarca") = dtbArticulo.Rows(0).Item("ArticulosMarca")
                                dtbArticulosDetalle.Rows(i)("DescripcionMarca") = dtbArticulo.Rows(0).Item("DescripcionMarca")
                                dtbArticulosDetalle.Rows(i)("Color") = dtbArticulo.Rows(0).Item("Color")
                                dtbArticulosDetalle.Rows(i)("DescripcionColor") = dtbArticulo.Rows(0).Item("DescripcionColor")
                                dtbArticulosDetalle.Rows(i)("Talla") = dtbArticulo.Rows(0).Item("Talla")
                            Else     'No se encuentra artículo
                                dtbArticulosDetalle.Rows(i)("FabricantesFabricante") = ""
                                dtbArticulosDetalle.Rows(i)("FabricantesNombre") = ""
                                dtbArticulosDetalle.Rows(i)("FamiliasDeArticulosCodigoDeFamilia") = ""
                                dtbArticulosDetalle.Rows(i)("DescripcionFamilia") = ""
                                dtbArticulosDetalle.Rows(i)("ArticulosSubfamilia") = ""
                                dtbArticulosDetalle.Rows(i)("DescripcionSubFamilia") = ""
                                dtbArticulosDetalle.Rows(i)("ArticulosMarca") = ""
                                dtbArticulosDetalle.Rows(i)("DescripcionMarca") = ""
                                dtbArticulosDetalle.Rows(i)("Color") = ""
                                dtbArticulosDetalle.Rows(i)("DescripcionColor") = ""
                                dtbArticulosDetalle.Rows(i)("Talla") = ""
                            End If
                        Next
                    Else

                        ' Without extended description the maker, family, subfamily and brand
                        ' fields stay blank. Color, size and the color's description are fetched
                        ' with three scalar queries per line.
                        For i = 0 To dtbArticulosDetalle.Rows.Count - 1
                            dtbArticulosDetalle.Rows(i)("FabricantesFabricante") = ""
                            dtbArticulosDetalle.Rows(i)("FabricantesNombre") = ""
                            dtbArticulosDetalle.Rows(i)("FamiliasDeArticulosCodigoDeFamilia") = ""
                            dtbArticulosDetalle.Rows(i)("DescripcionFamilia") = ""
                            dtbArticulosDetalle.Rows(i)("ArticulosSubfamilia") = ""
                            dtbArticulosDetalle.Rows(i)("DescripcionSubFamilia") = ""
                            dtbArticulosDetalle.Rows(i)("ArticulosMarca") = ""
                            dtbArticulosDetalle.Rows(i)("DescripcionMarca") = ""
                            strValorColor = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Color IS NULL THEN '' ELSE Color END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtbArticulosDetalle.Rows(i)("CodigoDeArticulo"), "'", "''") & "'", True)
                            ' A Nothing result, meaning the article was not found, is stored as an
                            ' empty string.
                            dtbArticulosDetalle.Rows(i)("Color") = IIf(strValorColor Is Nothing, "", strValorColor)
                            strValorColor = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Talla IS NULL THEN '' ELSE Talla END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dtbArticulosDetalle.Rows(i)("CodigoDeArticulo"), "'", "''") & "'", True)
                            dtbArticulosDetalle.Rows(i)("Talla") = IIf(strValorColor Is Nothing, "", strValorColor)
                            ' Looks up the description by the color code just stored. A blank
                            ' color therefore queries IdColor equal to an empty string and usually
                            ' yields Nothing, stored as blank.
                            strValorColor = VGSQL.ExecuteSQLScalar("SELECT Descripcion FROM Colores WHERE IdColor='" & Replace(CStr(dtbArticulosDetalle.Rows(i).Item("Color")), "'", "''") & "'", True)
                            dtbArticulosDetalle.Rows(i)("DescripcionColor") = IIf(strValorColor Is Nothing, "", strValorColor)
                        Next

                    End If

                End If
                ' Translation runs on both branches' dataset before it is saved and printed.
                Traducir(dsInforme)
                ' The file is overwritten on each call and includes the schema, so it can be read
                ' back with its column types.
                dsInforme.WriteXml(Aplicacion.strDirectorioDatos & "TicketRegalo.xml", XmlWriteMode.WriteSchema)
                If Parametros.Impresion.Ticket.blnFormatoTicket Then
                    ' Text-ticket format: the document definition renders the dataset into a list
                    ' of lines.
                    Dim oDocTicket As New DocumentoTicket(Parametros.Impresion.Ticket.strFicheroDocumentoSV)
                    oDocTicket.Generar(dsInforme)
                    Dim ArrayTicket As ArrayList = oDocTicket.ArrayTicket
                    ' The rendered lines are written to the control tape file before the single
                    ' copy is printed.
                    CintaDeControl.EscribeAFichero(Aplicacion.strFicheroCintaDeControl, ArrayTicket)
                    oDocTicket.Imprimir(1, Parametros.Impresion.Ticket.dttTPVPeriferico)
                Else

                    ' Report format: the document definition is filled from the dataset and
                    ' targeted at the configured peripheral.
                    Dim objInforme As New DocumentoInforme(Parametros.Impresion.Ticket.strFicheroDocumentoSV, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.Ticket.dttTPVPeriferico)
                    objInforme.ActivarFormulasInforme()

                    ' Export happens only when generation succeeds and saving of printed reports
                    ' is enabled. The existence check uses a wildcard where the tape position
                    ' goes, so any earlier saved report for the same store, till, document file
                    ' and iDoc blocks a new export, whatever its position.
                    If objInforme.Generar(dsInforme) AndAlso Parametros.Impresion.Ticket.blnGuardarInformesImpresos Then
                        'Solo copiar si no existe ya el informe guardado (hay copia del original)

                        If UBound(System.IO.Directory.GetFiles(Parametros.Impresion.General.strDirectorioInformesImpresos, "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "*_" & Parametros.Impresion.Ticket.strFicheroDocumentoImpreso & "SV_" & iDoc & ".rpt")) < 0 Then
                            Dim strFichero As String
                            ' For store 3, till 1, position 120, document file X and iDoc 45 the
                            ' name is T3C1P120_XSV_45.rpt, which the earlier search pattern
                            ' T3C1*_XSV_45.rpt would match next time.
                            strFichero = "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "P" & lngPosicionCinta & "_" & Parametros.Impresion.Ticket.strFicheroDocumentoImpreso & "SV_" & iDoc & ".rpt"
                            strFichero = Parametros.Impresion.General.strDirectorioInformesImpresos & strFichero
                            objInforme.ExportToRPT(strFichero)
                        End If
                    End If

                    ' One copy is printed whether or not the report was exported.
                    objInforme.Imprimir(1)
                End If
                ' Clearing releases the tables; in the reuse branch this acts on the copy, not the
                ' caller's dataset.
                dsInforme.Tables.Clear()

            Catch ex As Exception
                ' Any failure, including a sale with no lines, ends here as a message box. Nothing
                ' is rethrown, so callers cannot tell that printing failed.
                MsgBox("Error imprimiendo Ticket Regalo: " & ex.Message)
            End Try

        End Sub

        ''' <summary>
        ''' Returns every line of the file, read with the system's default ANSI encoding. A missing
        ''' file gives an empty list. On a read error it shows a warning and returns the lines read
        ''' up to that point.
        ''' </summary>
        Public Shared Function LeeDeFichero(ByVal PathFichero As String) As System.Collections.ArrayList
            Dim _ArrayList As New System.Collections.ArrayList
            Dim B As Boolean
            Dim _Linea As String
            Dim Leer As Boolean = False
            Dim _B As Boolean = False

            Try
                If System.IO.File.Exists(PathFichero) Then
                    Dim sr As System.IO.StreamReader = New System.IO.StreamReader(PathFichero, System.Text.Encoding.Default)
                    Try
                        ' Peek returns -1 at end of stream, which ends the loop after the last
                        ' line.
                        While (sr.Peek() > -1)
                            _Linea = sr.ReadLine()
                            _ArrayList.Add(_Linea)
                        End While
                    Finally
                        ' The Finally block closes the reader even when a read throws, before the
                        ' outer Catch shows the warning.
                        sr.Close()
                        sr.Dispose()
                    End Try
                End If

                Return _ArrayList
            Catch ex As Exception
                DevExpress.XtraEditors.XtraMessageBox.Show("Fallo de lectura, pulse ACEPTAR para volver a intentarlo: " & ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try

            Return _ArrayList

        End Function

        ''' <summary>
        ''' Replaces the file's contents with the given lines, each followed by a newline. The file
        ''' is deleted if present, recreated empty and then opened in append mode, so no earlier
        ''' text survives.
        ''' </summary>
        Public Shared Sub EscribeAFichero(ByVal PathFichero As String, ByVal Texto As System.Collections.ArrayList)

            Dim stream As System.IO.Stream
            Dim Linea As String

            If System.IO.File.Exists(PathFichero) Then
                System.IO.File.Delete(PathFichero)
            End If
            ' The stream from Create is closed at once so the StreamWriter below can open the same
            ' file.
            stream = System.IO.File.Create(PathFichero)
            stream.Close()
            Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(PathFichero, True)
            ' Each list element is taken as a String; the last line also ends with a newline.
            For Each Linea In Texto
                sw.Write(Linea & vbNewLine)
            Next
            ' Closing flushes the buffered text to disk; without it the file could stay empty.
            sw.Close()
        End Sub

        ''' <summary>
        ''' Joins the lines with a newline after each one, including the last, so {"A","B"} gives
        ''' "A", newline, "B", newline. An empty list returns an empty string.
        ''' </summary>
        Public Shared Function EscribeArrayToString(ByVal Texto As System.Collections.ArrayList) As String
            Dim Cadena As String
            Cadena = ""
            Dim Linea As String

            For Each Linea In Texto
                Cadena = Cadena & Linea & vbNewLine
            Next
            Return Cadena

        End Function

        ''' <summary>
        ''' Returns False only when stock falls short and the company's RupturaStock is B, blocking
        ''' the sale; every other case returns True. When bVerMensaje is False the warning text is
        ''' returned in sMensaje instead of being shown. With inherited stock warnings turned off it
        ''' returns True at once.
        ''' </summary>
        Public Shared Function AvisarRupturaStockMinimos(ByVal sCodigoDeArticulo As String, ByVal dCantidad As Double, Optional ByVal bVerMensaje As Boolean = True, Optional ByRef sMensaje As String = "") As Boolean

            Dim blnSiguiente As Boolean = True

            'Si no se comprueba stocks salimos
            If Not Parametros.General.Configuracion.blnHeredarAvisosRupturaVGE Then Return True

            ' Checks run when RupturaStock is anything other than N, or when the company asks for
            ' below-minimum warnings.
            If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("RupturaStock").ToUpper <> "N" OrElse Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AvisarBajoMinimo") Then

                Dim dceDisponible As Double
                Dim dttArticulo As DataTable
                Dim strSQLStock As String
                'Ajuste MULTIALMACEN
                dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)

                ' An article that does not track stock counts as 0 available, so any positive
                ' quantity is short in the check below.
                If dttArticulo.Rows(0).Item("TratarStock") Then

                    'Ajuste MULTIALMACEN
                    strSQLStock = "SELECT " & ActualizarDisponible() &
                        " FROM Stocks WHERE CodigoDeArticulo=N'" & Replace(dttArticulo.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "' AND Almacen=" & Aplicacion.intNumeroDeTienda 'Almacen cambiado

                    'WS
                    If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineStocks") Then
                        ' When web services are used and the store has online stocks, the same
                        ' stock expression is evaluated remotely first.
                        Dim strValorWS As String = ""
                        Try
                            strValorWS = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQLStock)

                            ' An empty reply is treated as 0 available. An exception falls back to
                            ' the local query.
                            If strValorWS = "" Then 'Por si el WS nos devuelve una cadena vacía porque se produce algún error
                                dceDisponible = 0
                            Else
                                ' The string reply is converted implicitly to Double.
                                dceDisponible = strValorWS
                            End If
                        Catch ex As Exception
                            'Para la primera vez que todavía no haya tabla de Transaccionpendiente no de error
                            dceDisponible = VGSQL.ExecuteSQLScalar(strSQLStock, True)
                        End Try
                    Else
                        ' Local evaluation of the stock expression for the store's own warehouse,
                        ' whose number equals the store number.
                        dceDisponible = VGSQL.ExecuteSQLScalar(strSQLStock, True)
                    End If

                Else
                    dceDisponible = 0
                End If

                ' With 5 available and 7 requested, 5 minus 7 is -2, so the no-stock message shows
                ' "(5)". The sale is blocked only under RupturaStock B.
                If dceDisponible - dCantidad < 0 AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0).Item("RupturaStock").ToUpper <> "N" Then
                    If bVerMensaje Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_NoStock", False) & " (" & dceDisponible & ")", Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        sMensaje = Aplicacion.CadenaTraducida("Generico", "msg_NoStock", False) & " (" & dceDisponible & ")"
                    End If

                    If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("RupturaStock").ToUpper = "B" Then
                        blnSiguiente = False
                    End If

                ElseIf Parametros.General.Empresa.dttEmpresa.Rows(0).Item("AvisarBajoMinimo") AndAlso dttArticulo.Rows(0).Item("StockMinimo") IsNot DBNull.Value AndAlso dttArticulo.Rows(0).Item("StockMinimo") > 0 AndAlso (dceDisponible - dCantidad) < dttArticulo.Rows(0).Item("StockMinimo") Then
                    ' Reached only when stock is not short. With a minimum of 10, 12 available and
                    ' 3 requested, 9 is below 10, so it warns but still returns True. A null or
                    ' zero minimum never warns.
                    If bVerMensaje Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_BajoMinimos", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Else
                        sMensaje = Aplicacion.CadenaTraducida("Generico", "msg_BajoMinimos", False)
                    End If
                End If

            End If

            ' Stays True unless the RupturaStock B case above cleared it.
            Return blnSiguiente

        End Function

        ''' <summary>
        ''' Shows the message only when error messages are enabled in the general configuration;
        ''' otherwise it returns silently.
        ''' </summary>
        Public Shared Sub MsgT(ByVal sMensaje As String)
            If Not Parametros.General.Configuracion.blnMostrarMensajesError Then Return

            MsgBox(sMensaje)
        End Sub

    End Class

End Namespace
