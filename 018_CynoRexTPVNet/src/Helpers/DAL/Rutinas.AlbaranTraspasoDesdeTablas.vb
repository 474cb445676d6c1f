' Writes an AlbaranTraspaso header and its DetalleAlbaranTraspaso lines to the local database from
' two in-memory tables. InsertarAlbaranDeTraspasoLocal builds one INSERT from the first header row
' and runs it. It then runs one INSERT per detail row, after looking up that row's article in
' Articulos. Numeric values pass through FormatearNumeroSQL, and text values have their single
' quotes doubled before they go into a literal. The series comes from Configuracion.dttTienda, not
' from the header table, so the header and its lines share that series along with the header's Año
' and Numero.
Imports CynoRex.TPV.Net.Parametros

Imports CynoRex.TPV.Net.Utilidades

Namespace Helpers.DAL

    Partial Public Class Rutinas

#Region "Albaranes de traspaso"

        Public Shared Function InsertarAlbaranDeTraspasoLocal(ByVal dttCabecera As DataTable, ByVal dttDetalles As DataTable) As Boolean

            ' Reused for the header statement, each article lookup and each detail statement; it
            ' is reassigned at the start of each one, then appended to.
            Dim sSqL As String = ""
            ' Holds the Articulos lookup result for the current detail line and is replaced on
            ' every pass of the loop.
            Dim dttArticulo As DataTable
            ' Zero-based index into dttDetalles; i + 1 becomes the stored line number.
            Dim i As Integer

            ' One Try covers the header and all detail lines, so any failure ends the whole method
            ' with False.
            Try

                '//Cabecera
                sSqL = "INSERT INTO AlbaranTraspaso (Año,Serie,Numero,NumeroAlbaranEnTienda,FechaDocumento,FechaUltimaModificacion,Vendedor,CodigoDeAlmacen,"
                ' Each block below appends exactly one value and a trailing comma, in the order of
                ' this column list. Adding, removing or reordering a column means changing both
                ' this list and the matching block, or the INSERT fails or stores values in the
                ' wrong columns.
                sSqL += " CodigoDeAlmacenDestino,EnviadoACentral,Franquicia,EsAlbaranOrigen,TipoDeIvaPorDefecto,PorIvaPorDefecto,PorRecargoPorDefecto,"
                sSqL += " AgenciaDeTransporte,Pais,NombreEnvio,DomicilioEnvio,PoblacionEnvio,CodigoPostalEnvio,TipoDeAlbaran,Retenido,DevolucionTienda,Recepcionado,"
                sSqL += " NumImpresiones,BaseImponible1,BaseImponible1a,PorIva1,CuotaIva1,CuotaIva1a,PorRecargo1,CuotaRecargo1,CuotaRecargo1a,"
                sSqL += " BaseImponible2,BaseImponible2a,PorIva2,CuotaIva2,CuotaIva2a,PorRecargo2,CuotaRecargo2,CuotaRecargo2a,"
                sSqL += " BaseImponible3,BaseImponible3a,PorIva3,CuotaIva3,CuotaIva3a,PorRecargo3,CuotaRecargo3,CuotaRecargo3a,"
                sSqL += " Total,Divisa,Divisa1,FactorCambio,EntregaACuentaA,TotalA,CodigoDeCliente)"
                ' The first three values are Año, the series read from the store's SerieFacturas
                ' setting, and Numero. Año and Numero have no DBNull branch, so they must hold
                ' numbers.
                sSqL += " VALUES (" & FormatearNumeroSQL(dttCabecera.Rows(0).Item("Año")) & ",'" & _
                                    Replace(Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), "'", "''") & "'," & _
                                    FormatearNumeroSQL(dttCabecera.Rows(0).Item("Numero")) & ","
                ' NumeroAlbaranEnTienda receives the same header Numero that was just written to
                ' Numero.
                sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("Numero")) & ","
                ' From here on, a column whose source cell is DBNull is written as the unquoted
                ' keyword null; otherwise it is written as a formatted literal.
                If dttCabecera.Rows(0).Item("FechaDocumento") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    ' Style 103 makes SQL Server read the text as dd/mm/yyyy, so the value is
                    ' written out in that day-first order.
                    sSqL += "CONVERT(Datetime,'" & FechaEstilo103(CDate(dttCabecera.Rows(0).Item("FechaDocumento"))) & "',103),"
                End If
                ' FechaUltimaModificacion follows the same null-or-CONVERT pattern as
                ' FechaDocumento.
                If dttCabecera.Rows(0).Item("FechaUltimaModificacion") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += "CONVERT(Datetime,'" & FechaEstilo103(CDate(dttCabecera.Rows(0).Item("FechaUltimaModificacion"))) & "',103),"
                End If
                ' Vendedor and both warehouse codes go through FormatearNumeroSQL, so a
                ' non-numeric value raises FormatException and ends in the catch.
                If dttCabecera.Rows(0).Item("Vendedor") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("Vendedor")) & ","
                End If
                If dttCabecera.Rows(0).Item("CodigoDeAlmacen") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CodigoDeAlmacen")) & ","
                End If
                ' The literal 0 after the destination warehouse fills EnviadoACentral in both
                ' branches, so every header inserted here has that column at 0.
                If dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino") Is DBNull.Value Then
                    sSqL += "null,0,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CodigoDeAlmacenDestino")) & ",0,"
                End If
                ' Boolean columns are stored as 1 or 0: CBool turns the cell into True or False
                ' and IIf picks the digit. For example, a cell holding True appends "1,".
                If dttCabecera.Rows(0).Item("Franquicia") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += IIf(CBool(dttCabecera.Rows(0).Item("Franquicia")), 1, 0) & ","
                End If
                ' Text columns are written as N'...' Unicode literals with each ' doubled, so a
                ' value O'Neil becomes N'O''Neil'.
                If (dttCabecera.Rows(0).Item("EsAlbaranOrigen")) Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += "N'" & Replace(dttCabecera.Rows(0).Item("EsAlbaranOrigen"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("TipoDeIvaPorDefecto") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += "N'" & Replace(dttCabecera.Rows(0).Item("TipoDeIvaPorDefecto"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("PorIvaPorDefecto") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("PorIvaPorDefecto")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorRecargoPorDefecto") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("PorRecargoPorDefecto")) & ","
                End If
                If dttCabecera.Rows(0).Item("AgenciaDeTransporte") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += "N'" & Replace(dttCabecera.Rows(0).Item("AgenciaDeTransporte"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("Pais") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += "N'" & Replace(dttCabecera.Rows(0).Item("Pais"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("NombreEnvio") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += "N'" & Replace(dttCabecera.Rows(0).Item("NombreEnvio"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("DomicilioEnvio") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += "N'" & Replace(dttCabecera.Rows(0).Item("DomicilioEnvio"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("PoblacionEnvio") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += "N'" & Replace(dttCabecera.Rows(0).Item("PoblacionEnvio"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("CodigoPostalEnvio") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += "N'" & Replace(dttCabecera.Rows(0).Item("CodigoPostalEnvio"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("TipoDeAlbaran") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("TipoDeAlbaran")) & ","
                End If
                If dttCabecera.Rows(0).Item("Retenido") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += IIf(CBool(dttCabecera.Rows(0).Item("Retenido")), 1, 0) & ","
                End If
                ' When SoyCentral() returns True, DevolucionTienda and Recepcionado are copied
                ' from the header. Otherwise the header cells are not read, and the fixed values 0
                ' and 1 are written for those two columns, in that order.
                If SoyCentral() Then
                    If dttCabecera.Rows(0).Item("DevolucionTienda") Is DBNull.Value Then
                        sSqL += "null,"
                    Else
                        sSqL += IIf(CBool(dttCabecera.Rows(0).Item("DevolucionTienda")), 1, 0) & ","
                    End If
                    If dttCabecera.Rows(0).Item("Recepcionado") Is DBNull.Value Then
                        sSqL += "null,"
                    Else
                        sSqL += IIf(CBool(dttCabecera.Rows(0).Item("Recepcionado")), 1, 0) & ","
                    End If
                Else
                    sSqL += "0,1,"
                End If
                ' NumImpresiones and every amount down to TotalA go through FormatearNumeroSQL.
                ' Any value that cannot be read as a number raises FormatException before anything
                ' is executed.
                If dttCabecera.Rows(0).Item("NumImpresiones") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("NumImpresiones")) & ","
                End If
                ' The three blocks with suffixes 1, 2 and 3 each write the same eight columns in
                ' the same order. A change to one block's order must be mirrored in the column
                ' list above.
                If dttCabecera.Rows(0).Item("BaseImponible1") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("BaseImponible1")) & ","
                End If
                If dttCabecera.Rows(0).Item("BaseImponible1a") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("BaseImponible1a")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorIva1") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("PorIva1")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaIva1") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CuotaIva1")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaIva1a") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CuotaIva1a")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorRecargo1") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("PorRecargo1")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaRecargo1") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CuotaRecargo1")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaRecargo1a") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CuotaRecargo1a")) & ","
                End If
                If dttCabecera.Rows(0).Item("BaseImponible2") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("BaseImponible2")) & ","
                End If
                If dttCabecera.Rows(0).Item("BaseImponible2a") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("BaseImponible2a")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorIva2") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("PorIva2")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaIva2") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CuotaIva2")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaIva2a") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CuotaIva2a")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorRecargo2") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("PorRecargo2")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaRecargo2") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CuotaRecargo2")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaRecargo2a") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CuotaRecargo2a")) & ","
                End If
                If dttCabecera.Rows(0).Item("BaseImponible3") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("BaseImponible3")) & ","
                End If
                If dttCabecera.Rows(0).Item("BaseImponible3a") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("BaseImponible3a")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorIva3") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("PorIva3")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaIva3") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CuotaIva3")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaIva3a") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CuotaIva3a")) & ","
                End If
                If dttCabecera.Rows(0).Item("PorRecargo3") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("PorRecargo3")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaRecargo3") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CuotaRecargo3")) & ","
                End If
                If dttCabecera.Rows(0).Item("CuotaRecargo3a") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CuotaRecargo3a")) & ","
                End If
                If dttCabecera.Rows(0).Item("Total") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("Total")) & ","
                End If
                ' Divisa and Divisa1 are text, so they take the N'...' form, unlike the numeric
                ' FactorCambio that follows.
                If (dttCabecera.Rows(0).Item("Divisa")) Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += "N'" & Replace(dttCabecera.Rows(0).Item("Divisa"), "'", "''") & "',"
                End If
                If (dttCabecera.Rows(0).Item("Divisa1")) Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += "N'" & Replace(dttCabecera.Rows(0).Item("Divisa1"), "'", "''") & "',"
                End If
                If dttCabecera.Rows(0).Item("FactorCambio") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("FactorCambio")) & ","
                End If
                If dttCabecera.Rows(0).Item("EntregaACuentaA") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("EntregaACuentaA")) & ","
                End If
                If dttCabecera.Rows(0).Item("TotalA") Is DBNull.Value Then
                    sSqL += "null,"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("TotalA")) & ","
                End If
                ' CodigoDeCliente is the last column, so neither branch adds the trailing comma
                ' that earlier blocks add; the next statement closes the VALUES list.
                If dttCabecera.Rows(0).Item("CodigoDeCliente") Is DBNull.Value Then
                    sSqL += "null"
                Else
                    sSqL += FormatearNumeroSQL(dttCabecera.Rows(0).Item("CodigoDeCliente"))
                End If
                sSqL += ")"
                ' The header runs before any detail row is read, so a failure inside the loop
                ' leaves the header row already written.
                VGSQL.ExecuteSQL(sSqL, False, True)

                ' When dttDetalles has no rows the loop runs zero times; only the header is
                ' inserted and the method still returns True.
                For i = 0 To dttDetalles.Rows.Count - 1

                    '//Obtenemos el articulo
                    sSqL = "SELECT * FROM Articulos WHERE CodigoDeArticulo='{0}'"
                    ' ToString turns a DBNull code into an empty string for the lookup. Doubling '
                    ' keeps a code containing a quote inside the literal.
                    sSqL = String.Format(sSqL, Replace(dttDetalles.Rows(i).Item("CodigoDeArticulo").ToString(), "'", "''"))
                    ' Only the first returned row is used below. If no article matches, Rows(0)
                    ' throws and the method returns False, with the header and earlier lines
                    ' already executed.
                    dttArticulo = VGSQL.ExecuteSQL2DT(sSqL, False, True)

                    '//Registro
                    sSqL = "INSERT INTO DetalleAlbaranTraspaso (Año,Serie,Numero,NumLinea,NumLineaPadre,Almacen,TratadoRecepcion,TratadoEnvio,Modelo,Color,"
                    sSqL += " Talla,TipoPromocion,CodigoDeArticulo,Descripcion,Cantidad,CantidadRecepcionada,PorDescuento,PrecioVenta,TipoDeIva,PorIva,"
                    sSqL += " PorRecargoDeEquivalencia,Importe,Comentario)"
                    ' Each line repeats the header's Año, the store series and the header's
                    ' Numero, linking it to the header inserted above.
                    sSqL += " VALUES (" & FormatearNumeroSQL(dttCabecera.Rows(0).Item("Año")) & ",'" & _
                                        Replace(Configuracion.dttTienda.Rows(0).Item("SerieFacturas"), "'", "''") & "'," & _
                                        FormatearNumeroSQL(dttCabecera.Rows(0).Item("Numero")) & ","
                    ' NumLinea and NumLineaPadre both get i + 1, so lines are numbered from 1 in
                    ' dttDetalles order; the third row gets 3 and 3. Almacen takes the header's
                    ' CodigoDeAlmacen with no DBNull branch, so that header value must be numeric
                    ' for any line to be written. TratadoRecepcion and TratadoEnvio both start at
                    ' 0.
                    sSqL += CStr(i + 1) & "," & CStr(i + 1) & "," & FormatearNumeroSQL(dttCabecera.Rows(0).Item("CodigoDeAlmacen")) & ",0,0,"
                    ' Modelo, Color, Talla and TipoPromocion are taken from the Articulos row, not
                    ' from the detail table.
                    If dttArticulo.Rows(0).Item("Modelo") Is DBNull.Value Then
                        sSqL += "null,"
                    Else
                        sSqL += "'" & Replace(dttArticulo.Rows(0).Item("Modelo"), "'", "''") & "',"
                    End If
                    If dttArticulo.Rows(0).Item("Color") Is DBNull.Value Then
                        sSqL += "null,"
                    Else
                        sSqL += "N'" & Replace(dttArticulo.Rows(0).Item("Color"), "'", "''") & "',"
                    End If
                    If dttArticulo.Rows(0).Item("Talla") Is DBNull.Value Then
                        sSqL += "null,"
                    Else
                        sSqL += "N'" & Replace(dttArticulo.Rows(0).Item("Talla"), "'", "''") & "',"
                    End If
                    If dttArticulo.Rows(0).Item("TipoPromocion") Is DBNull.Value Then
                        sSqL += "null,"
                    Else
                        sSqL += "N'" & Replace(dttArticulo.Rows(0).Item("TipoPromocion"), "'", "''") & "',"
                    End If
                    ' CodigoDeArticulo is taken from the detail row with no DBNull branch; a
                    ' DBNull code fails when Replace converts it to text.
                    sSqL += "N'" & Replace(dttDetalles.Rows(i).Item("CodigoDeArticulo"), "'", "''") & "',"
                    If dttDetalles.Rows(i).Item("Descripcion") Is DBNull.Value Then
                        sSqL += "null,"
                    Else
                        sSqL += "N'" & Replace(dttDetalles.Rows(i).Item("Descripcion"), "'", "''") & "',"
                    End If
                    ' Cantidad is written twice, to Cantidad and to CantidadRecepcionada, so both
                    ' columns start equal. A line with quantity 4 stores 4 and 4. Neither write
                    ' has a DBNull branch.
                    sSqL += FormatearNumeroSQL(dttDetalles.Rows(i).Item("Cantidad")) & ","
                    sSqL += FormatearNumeroSQL(dttDetalles.Rows(i).Item("Cantidad")) & ","
                    If dttDetalles.Rows(i).Item("PorDescuento") Is DBNull.Value Then
                        sSqL += "null,"
                    Else
                        sSqL += FormatearNumeroSQL(dttDetalles.Rows(i).Item("PorDescuento")) & ","
                    End If
                    If dttDetalles.Rows(i).Item("PrecioVenta") Is DBNull.Value Then
                        sSqL += "null,"
                    Else
                        sSqL += FormatearNumeroSQL(dttDetalles.Rows(i).Item("PrecioVenta")) & ","
                    End If
                    If dttDetalles.Rows(i).Item("TipoDeIva") Is DBNull.Value Then
                        sSqL += "null,"
                    Else
                        sSqL += "N'" & Replace(dttDetalles.Rows(i).Item("TipoDeIva"), "'", "''") & "',"
                    End If
                    If dttDetalles.Rows(i).Item("PorIva") Is DBNull.Value Then
                        sSqL += "null,"
                    Else
                        sSqL += FormatearNumeroSQL(dttDetalles.Rows(i).Item("PorIva")) & ","
                    End If
                    If dttDetalles.Rows(i).Item("PorRecargoDeEquivalencia") Is DBNull.Value Then
                        sSqL += "null,"
                    Else
                        sSqL += FormatearNumeroSQL(dttDetalles.Rows(i).Item("PorRecargoDeEquivalencia")) & ","
                    End If
                    If dttDetalles.Rows(i).Item("Importe") Is DBNull.Value Then
                        sSqL += "null,"
                    Else
                        sSqL += FormatearNumeroSQL(dttDetalles.Rows(i).Item("Importe")) & ","
                    End If
                    ' Comentario is the last column, so both branches close the VALUES list
                    ' instead of adding a comma.
                    If dttDetalles.Rows(i).Item("Comentario") Is DBNull.Value Then
                        sSqL += "null)"
                    Else
                        sSqL += "N'" & Replace(dttDetalles.Rows(i).Item("Comentario"), "'", "''") & "')"
                    End If
                    ' Each line is executed on its own as soon as its text is complete; the next
                    ' row's lookup runs only after this succeeds.
                    VGSQL.ExecuteSQL(sSqL, False, True)

                Next

                ' Reached only after the header and every detail statement ran without throwing.
                Return True

            Catch ex As Exception
                ' Any exception from building or running a statement is shown to the user in a
                ' warning box with the exception text. This includes FormatException from
                ' FormatearNumeroSQL and a missing row or column. The exception is not rethrown,
                ' so the caller sees only the False result.
                DevExpress.XtraEditors.XtraMessageBox.Show("Error InsertarAlbaranDeTraspasoLocal: " & ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End Try


        End Function

        ''' <summary>
        ''' Turns a numeric cell into text usable as a SQL number literal. CStr converts the value
        ''' with the current culture, then the application's decimal separator is replaced with ".".
        ''' For example, if Aplicacion.sSeparadorDecimales were ",", the value 12,5 would become
        ''' "12.5". The text is then checked by parsing it with the invariant culture.
        ''' </summary>
        Private Shared Function FormatearNumeroSQL(ByVal valor As Object) As String
            Dim sValor As String = Replace(CStr(valor), Aplicacion.sSeparadorDecimales, ".")
            Dim dValor As Double
            ' NumberStyles.Float accepts surrounding whitespace, a leading sign, a decimal point
            ' and an exponent, but no grouping separators. So "1E-05" passes unchanged, while an
            ' empty string or text that still holds a grouping separator fails. DBNull never
            ' reaches this parse, because CStr throws on it first; callers that may hold DBNull
            ' write null instead of calling here.
            If Not Double.TryParse(sValor, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, dValor) Then
                ' The message carries the text after separator replacement. In
                ' InsertarAlbaranDeTraspasoLocal this exception ends in its catch.
                Throw New FormatException("Valor numérico no válido: " & sValor)
            End If
            ' Returns the checked text itself rather than the parsed Double, so the digits reach
            ' the SQL exactly as CStr produced them, with no rounding through Double formatting.
            Return sValor
        End Function

#End Region

    End Class

End Namespace
