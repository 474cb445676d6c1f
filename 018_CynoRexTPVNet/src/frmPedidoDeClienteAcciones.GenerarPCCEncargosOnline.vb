' Turns an online customer encargo into a local PCC customer order: it reads the encargo header
' and lines through the web service and writes them into the local PedidosClientes and
' DetallePedidosCliente tables under a new number. Any advance payment on the encargo is carried
' over as a treasury movement and a receipt, and the matching DiarioCaja rows are relinked to the
' new order. All local writes share one transaction kept in the Aplicacion fields. It is committed
' only after the web service has deleted the online encargo without reporting an error, and the
' new order is printed only after the commit. TextoSQL doubles single quotes for the text values
' built into the SQL strings.
Imports Microsoft.Win32
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.web
Imports System.Web
Imports System.Web.Services.Protocols
Imports System.Data.DataTable
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Partial Public Class frmPedidoDeClienteAcciones
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Returns True once the local transaction is committed, even if printing fails afterwards, and
    ''' False whenever it rolls back. Every False path first restores the default cursor and rolls
    ''' back whichever transaction was started.
    ''' </summary>
    Private Function GenerarDocumentoPCCEncargosOnline() As Boolean

        Dim dttVentaInsertar As DataTable
        Dim dttLineasInsertar As DataTable
        Dim dttCliente As DataTable
        Dim gintEjercicio As Integer
        Dim gstrSerie As String = ""
        ' Number of the online encargo, used for every web-service query. lngNumeroDocumentoPCC is
        ' the new local order number written into all inserted rows.
        Dim glngNumeroDocumento As Long
        Dim lngNumeroDocumentoPCC As Long
        Dim strObs As String
        Dim strError As String
        strError = ""

        Dim strSQL As String
        Dim dblAnticipo As Double
        Dim dttRecibos As DataTable

        Dim intAlmacenDestino As Integer
        ' Running line number for the inserted detail lines, counting only the lines that are
        ' actually written.
        Dim j As Integer

        Dim gstrSerieDestino As String
        Dim gstrSerieConMarca As String
        ' Set only after the commit, so the Catch block can tell whether the data is already
        ' saved.
        Dim blnConfirmado As Boolean = False

        Try

            'Iniciar tansaccion
            If Aplicacion.blnSQLCompac Then
                ' The transaction is kept in the shared Aplicacion fields, so the same field is
                ' rolled back or committed on every exit path below. The blnSQLCompac test must
                ' pick the same field each time.
                Aplicacion.TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                Aplicacion.TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If

            ' A wait cursor is shown for the duration of the web-service calls; every return path
            ' sets it back to Cursors.Default.
            Me.Cursor = Helpers.DAL.Rutinas.CargarCursorWS(True)

            ' Fills year, serie and number from CodigoEncargo; these three values identify the
            ' online encargo in the header, line and advance queries.
            Helpers.DAL.Rutinas.CodigoDeDocumento(Me.CodigoEncargo, gstrSerie, glngNumeroDocumento, gintEjercicio)

            ' Copy detaches the header table from the DataSet the service returned. Row 0 is the
            ' header used throughout; if the service returns no rows, the first Rows(0) access
            ' throws and ends in the Catch rollback.
            dttVentaInsertar = Aplicacion.WS.CargarPedidoCliente(Aplicacion.iOfficeClienteID, gintEjercicio, gstrSerie, glngNumeroDocumento).Tables(0).Copy

            ' Serie is the only quoted placeholder; year and number are inserted as bare numbers.
            strSQL = "SELECT * FROM DetallePedidosCliente WHERE Año={0} AND Serie='{1}' AND Numero={2}"
            strSQL = String.Format(strSQL, gintEjercicio, gstrSerie, glngNumeroDocumento)

            ' The lines are fetched from the online database with the same year, serie and number
            ' as the header.
            dttLineasInsertar = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, strSQL).Tables(0).Copy
            Helpers.DAL.Rutinas.AdjustDSTimeZone(dttLineasInsertar)

            ' The client is looked up in the local database by the encargo's client code. Its row
            ' 0 is only read later when an advance exists, so a missing client fails only in that
            ' branch.
            dttCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & dttVentaInsertar.Rows(0).Item("CodigoDeCliente"))


            'EL PEDIDO SE CREA EN TRES PARTES:
            '   1ªCOMUN
            '   2ªPOR CADA LINEA DEL PEDIDO
            '   3ªCOMUN
            'CALCULAMOS NUEVO NUMERO DE PEDIDO PCC
            lngNumeroDocumentoPCC = Helpers.DAL.Rutinas.NuevoNumeroPedidoCliente(dttVentaInsertar.Rows(0).Item("Serie"))

            ' A zero number means no new order number could be obtained for the encargo's serie.
            ' The transaction is rolled back before anything has been inserted.
            If lngNumeroDocumentoPCC = 0 Then
                'normalmente porque no se encuentra la serie
                MsgBox("No existe la serie: " & dttVentaInsertar.Rows(0).Item("Serie"), MsgBoxStyle.Critical)
                If Aplicacion.blnSQLCompac Then
                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                Else

                    Aplicacion.TransactionCobrarSQL.Rollback()
                End If
                Me.Cursor = Cursors.Default
                Return False

            End If

            ' The CASE turns a NULL Valor into 0. If no parameter row exists, the String is
            ' Nothing, which VB treats as equal to "", so the store number is used too.
            gstrSerieDestino = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Valor IS NULL THEN 0 ELSE Valor END FROM EmpresaParametros WHERE Seccion='Almacen' AND Clave='AlmacenDestinoPCC'", True)
            ' Example: parameter "3" and store 7 give warehouse 3; parameter "0" or missing gives
            ' 7.
            If gstrSerieDestino = "" OrElse gstrSerieDestino = "0" Then
                intAlmacenDestino = Aplicacion.intNumeroDeTienda
            Else
                ' Implicit conversion of the parameter text to Integer; a non-numeric value throws
                ' and ends in the Catch rollback.
                intAlmacenDestino = gstrSerieDestino
            End If

            ' A positive output warehouse in the general configuration overrides both previous
            ' choices. For example, intAlmacenSalida 5 gives warehouse 5 whatever the parameter
            ' says.
            If Parametros.General.Configuracion.intAlmacenSalida > 0 Then
                intAlmacenDestino = Parametros.General.Configuracion.intAlmacenSalida
            End If

            ' Value stored in SuPedido. For store 12 it is "PCC12", and "PCC12#" followed by
            ' MiFabricante when the single-catalogue check below passes.
            gstrSerieConMarca = "PCC" & Aplicacion.intNumeroDeTienda

            'INSERTAR FABRICANTE CUANDO SE PUEDAN VARIOS DE PROVEEDOR EN PEDIDO.
            Helpers.DAL.Rutinas.ComprobarPosibilidadDeCatalogosDiferentes(EsUnicoCatalogo, MiFabricante, Nothing)
            ' Both EsUnicoCatalogo and MiFabricante are read after the call above. The marker is
            ' appended only when the flag is "S" in any case and a manufacturer is present.
            If (Not EsUnicoCatalogo Is Nothing) AndAlso (EsUnicoCatalogo.ToUpper = "S") AndAlso (Not MiFabricante Is Nothing) Then
                gstrSerieConMarca &= "#" & MiFabricante
            End If


            '1ºCOMUN QUE SIRVE TAMBIEN COMO ENCABEZADO
            With dttVentaInsertar

                ' Column order here must match the order in which values are appended below.
                ' Adding or removing a column means changing its value at exactly the same
                ' position in the VALUES part.
                strSQL = "INSERT INTO PedidosClientes (Año, Serie, Numero, CodigoDeCliente, FechaDocumento, FechaEntrega, "
                strSQL = strSQL & " NombreEnvio, DomicilioEnvio, PoblacionEnvio, CodigoPostalEnvio, PaisEnvio,"
                strSQL = strSQL & " Vendedor, CodigoDeAlmacen, FormaDePago, ClienteExentoDeIva, ClienteConRecargoDeEquivalencia,"
                strSQL = strSQL & " ClienteConVentasIvaIncluido, Portes,  Descuento1, ImporteDto1,"
                strSQL = strSQL & " EntregaACuenta, BaseImponible1, PorIva1, "
                strSQL = strSQL & " CuotaIva1, PorRecargo1, CuotaRecargo1, "
                strSQL = strSQL & " BaseImponible2, PorIva2, CuotaIva2, "
                strSQL = strSQL & " PorRecargo2, CuotaRecargo2, BaseImponible3,"
                strSQL = strSQL & " PorIva3, CuotaIva3, PorRecargo3, "
                strSQL = strSQL & " CuotaRecargo3, Total, Divisa, Divisa1, "
                strSQL = strSQL & " BaseImponible1a, CuotaIva1a, CuotaRecargo1a, "
                strSQL = strSQL & " BaseImponible2a, CuotaIva2a, CuotaRecargo2a, "
                strSQL = strSQL & " BaseImponible3a, CuotaIva3a, CuotaRecargo3a, "
                strSQL = strSQL & " TotalA,  ImporteDto1a, FactorCambio, Observaciones, "
                strSQL = strSQL & " Situacion,  SuPedido, EsPedidoTienda, TipoPedidoTienda, Pais, "
                strSQL = strSQL & " Provincia,  Nombre,  Tienda, NumeroDeEmpresa, NotasPie, EnviadoACentral)"

                ' The header keeps the encargo's year and serie but takes the new PCC number
                ' instead of the encargo number.
                strSQL = strSQL & " VALUES ( " & .Rows(0).Item("Año") & ",'" & TextoSQL(.Rows(0).Item("Serie")) & "'," & lngNumeroDocumentoPCC
                strSQL = strSQL & "," & .Rows(0).Item("CodigoDeCliente") & ",CONVERT(Datetime,'"
                ' CONVERT style 103 reads the text as day/month/year. The date is turned into text
                ' by VB's implicit conversion, so it must come out in that order for the insert to
                ' succeed.
                strSQL = strSQL & TextoSQL(.Rows(0).Item("FechaDocumento")) & "',103),"

                ' Pattern used for each nullable field: DBNull becomes the SQL literal null. Any
                ' other text is quoted with its single quotes doubled.
                If .Rows(0).Item("FechaEntrega") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else

                    strSQL = strSQL & "CONVERT(Datetime,'" & Replace(.Rows(0).Item("FechaEntrega"), "'", "''") & "',103),"
                End If

                If .Rows(0).Item("NombreEnvio") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "'" & Replace(.Rows(0).Item("NombreEnvio"), "'", "''") & "',"
                End If

                If .Rows(0).Item("DomicilioEnvio") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "'" & Replace(.Rows(0).Item("DomicilioEnvio"), "'", "''") & "',"
                End If

                If .Rows(0).Item("PoblacionEnvio") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "'" & Replace(.Rows(0).Item("PoblacionEnvio"), "'", "''") & "',"
                End If

                If .Rows(0).Item("CodigoPostalEnvio") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "'" & Replace(.Rows(0).Item("CodigoPostalEnvio"), "'", "''") & "',"
                End If

                If .Rows(0).Item("PaisEnvio") Is DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "'" & Replace(.Rows(0).Item("PaisEnvio"), "'", "''") & "',"
                End If


                ' Vendedor is written unquoted as a number, and CodigoDeAlmacen takes the
                ' destination warehouse chosen above, not the encargo's own.
                strSQL = strSQL & .Rows(0).Item("Vendedor") & "," & intAlmacenDestino & ",'"

                ' Boolean flags are written as 1 or 0 through IIf.
                strSQL = strSQL & TextoSQL(.Rows(0).Item("FormaDePago")) & "'," & IIf(.Rows(0).Item("ClienteExentoDeIva"), 1, 0) & "," & IIf(.Rows(0).Item("ClienteConRecargoDeEquivalencia"), 1, 0) & ","
                strSQL = strSQL & IIf(.Rows(0).Item("ClienteConVentasIvaIncluido"), 1, 0) & ",'" & TextoSQL(.Rows(0).Item("Portes")) & "',"

                If .Rows(0).Item("Descuento1") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    ' Numbers are turned into text using the current culture, and its decimal
                    ' separator is swapped for the dot SQL expects. With a comma separator, 12,5
                    ' becomes 12.5.
                    strSQL = strSQL & Replace(.Rows(0).Item("Descuento1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("ImporteDto1") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("ImporteDto1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("EntregaACuenta") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("EntregaACuenta"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("BaseImponible1") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("BaseImponible1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("PorIva1") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("PorIva1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("CuotaIva1") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("CuotaIva1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("PorRecargo1") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("PorRecargo1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("CuotaRecargo1") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("CuotaRecargo1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("BaseImponible2") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("BaseImponible2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("PorIva2") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("PorIva2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("CuotaIva2") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("CuotaIva2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("PorRecargo2") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("PorRecargo2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("CuotaRecargo2") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("CuotaRecargo2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("BaseImponible3") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("BaseImponible3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("PorIva3") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("PorIva3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("CuotaIva3") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("CuotaIva3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("PorRecargo3") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("PorRecargo3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("CuotaRecargo3") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("CuotaRecargo3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("Total") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("Total"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                ' Both currency codes are written as quoted text without a DBNull branch; TextoSQL
                ' turns Nothing into an empty string.
                strSQL = strSQL & "'" & TextoSQL(.Rows(0).Item("Divisa")) & "','" & TextoSQL(.Rows(0).Item("Divisa1")) & "',"

                If .Rows(0).Item("BaseImponible1a") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("BaseImponible1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("CuotaIva1a") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("CuotaIva1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("CuotaRecargo1a") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("CuotaRecargo1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("BaseImponible2a") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("BaseImponible2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("CuotaIva2a") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("CuotaIva2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("CuotaRecargo2a") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("CuotaRecargo2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("BaseImponible3a") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("BaseImponible3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("CuotaIva3a") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("CuotaIva3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("CuotaRecargo3a") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("CuotaRecargo3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If .Rows(0).Item("TotalA") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("TotalA"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If .Rows(0).Item("ImporteDto1a") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("ImporteDto1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If .Rows(0).Item("FactorCambio") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & Replace(.Rows(0).Item("FactorCambio"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If
                If .Rows(0).Item("Observaciones") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "'" & Replace(.Rows(0).Item("Observaciones"), "'", "''") & "',"
                End If
                ' Situacion is fixed to 'P' and SuPedido carries the marker built above.
                ' TipoPedidoTienda, written next, is fixed to 'PCC'.
                strSQL = strSQL & "'P','" & gstrSerieConMarca & "'," & IIf(.Rows(0).Item("EsPedidoTienda"), 1, 0) & ","

                strSQL = strSQL & "'PCC','" & TextoSQL(.Rows(0).Item("Pais")) & "',"

                If .Rows(0).Item("Provincia") Is System.DBNull.Value Then
                    strSQL = strSQL & "null,"
                Else
                    strSQL = strSQL & "'" & TextoSQL(.Rows(0).Item("Provincia")) & "',"
                End If

                ' Nombre has no DBNull branch, unlike the other text fields.
                strSQL = strSQL & "'" & Replace(.Rows(0).Item("Nombre"), "'", "''") & "',"

                strSQL = strSQL & .Rows(0).Item("Tienda") & "," & .Rows(0).Item("NumeroDeEmpresa") & ","

                If .Rows(0).Item("NotasPie") Is System.DBNull.Value Then
                    ' The last value, EnviadoACentral, is always 0; these branches also close the
                    ' VALUES list.
                    strSQL = strSQL & "null,0)"
                Else
                    strSQL = strSQL & "'" & Replace(.Rows(0).Item("NotasPie"), "'", "''") & "',0)"
                End If
            End With

            ' The header is inserted before any line, inside the open transaction.
            VGSQL.ExecuteSQL(strSQL)

            '2ºTODAS LAS LINEAS
            j = 0
            For i = 0 To dttLineasInsertar.Rows.Count - 1

                ' The article code is checked against the local Articulos table.
                strSQL = "SELECT CodigoDeArticulo FROM Articulos WHERE CodigoDeArticulo='" & TextoSQL(dttLineasInsertar.Rows(i).Item("CodigoDeArticulo")) & "'"
                strObs = VGSQL.ExecuteSQLScalar(strSQL, True)

                ' A Nothing or empty result means the article is unknown locally, and that line is
                ' skipped without any message.
                If Not strObs Is Nothing AndAlso strObs <> "" Then
                    j = j + 1
                    With dttLineasInsertar

                        strSQL = "INSERT INTO DetallePedidosCliente (Año,Serie,Numero,Almacen,NumLinea,CodigoDeArticulo,"
                        strSQL = strSQL & " Modelo,Comentario,Descripcion,Cantidad,"
                        strSQL = strSQL & " CantidadPteServir, PorDescuento,"
                        strSQL = strSQL & " PrecioVenta,TipoDeIva,PorIva,"
                        strSQL = strSQL & " PorRecargoDeEquivalencia, Precio1,"
                        strSQL = strSQL & " Importe,Importe1,ImportePte,ImportePte1,ComentarioImpreso)"

                        ' Each line keeps its own year and serie but takes the new order number
                        ' and the destination warehouse, so it always belongs to the header
                        ' inserted above.
                        strSQL = strSQL & " VALUES( " & .Rows(i).Item("Año") & ",'" & TextoSQL(.Rows(i).Item("Serie")) & "'," & _
                lngNumeroDocumentoPCC & "," & intAlmacenDestino & "," & j & ",'"

                        strSQL = strSQL & TextoSQL(.Rows(i).Item("CodigoDeArticulo")) & "','" & TextoSQL(.Rows(i).Item("Modelo")) & "',"

                        If .Rows(i).Item("Comentario") Is System.DBNull.Value Then
                            strSQL = strSQL & "null,"
                        Else
                            ' Comentario and Descripcion are written as N'' literals, so their
                            ' text is sent as Unicode.
                            strSQL = strSQL & "N'" & Replace(.Rows(i).Item("Comentario"), "'", "''") & "',"
                        End If

                        If .Rows(i).Item("Descripcion") Is System.DBNull.Value Then
                            strSQL = strSQL & "null,"
                        Else
                            strSQL = strSQL & "N'" & Replace(.Rows(i).Item("Descripcion"), "'", "''") & "',"
                        End If

                        ' Cantidad has no DBNull branch and must hold a number for the statement
                        ' to be valid.
                        strSQL = strSQL & Replace(.Rows(i).Item("Cantidad"), Aplicacion.sSeparadorDecimales, ".") & ","


                        If .Rows(i).Item("CantidadPteServir") Is System.DBNull.Value Then
                            strSQL = strSQL & "null,"
                        Else
                            strSQL = strSQL & Replace(.Rows(i).Item("CantidadPteServir"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If


                        If .Rows(i).Item("PorDescuento") Is System.DBNull.Value Then
                            strSQL = strSQL & "null,"
                        Else
                            strSQL = strSQL & Replace(.Rows(i).Item("PorDescuento"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If

                        If .Rows(i).Item("PrecioVenta") Is System.DBNull.Value Then
                            strSQL = strSQL & "null,"
                        Else
                            strSQL = strSQL & Replace(.Rows(i).Item("PrecioVenta"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If

                        ' TipoDeIva is written as quoted text; a missing value becomes ''.
                        strSQL = strSQL & "'" & TextoSQL(.Rows(i).Item("TipoDeIva")) & "',"

                        If .Rows(i).Item("PorIva") Is System.DBNull.Value Then
                            strSQL = strSQL & "null,"
                        Else
                            strSQL = strSQL & Replace(.Rows(i).Item("PorIva"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If

                        If .Rows(i).Item("PorRecargoDeEquivalencia") Is System.DBNull.Value Then
                            strSQL = strSQL & "null,"
                        Else
                            strSQL = strSQL & Replace(.Rows(i).Item("PorRecargoDeEquivalencia"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If

                        If .Rows(i).Item("Precio1") Is System.DBNull.Value Then
                            strSQL = strSQL & "null,"
                        Else
                            strSQL = strSQL & Replace(.Rows(i).Item("Precio1"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If

                        If .Rows(i).Item("Importe") Is System.DBNull.Value Then
                            strSQL = strSQL & "null,"
                        Else
                            strSQL = strSQL & Replace(.Rows(i).Item("Importe"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If

                        If .Rows(i).Item("Importe1") Is System.DBNull.Value Then
                            strSQL = strSQL & "null,"
                        Else
                            strSQL = strSQL & Replace(.Rows(i).Item("Importe1"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If


                        If .Rows(i).Item("ImportePte") Is System.DBNull.Value Then
                            strSQL = strSQL & "null,"
                        Else
                            strSQL = strSQL & Replace(.Rows(i).Item("ImportePte"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If

                        If .Rows(i).Item("ImportePte1") Is System.DBNull.Value Then
                            strSQL = strSQL & "null,"
                        Else
                            strSQL = strSQL & Replace(.Rows(i).Item("ImportePte1"), Aplicacion.sSeparadorDecimales, ".") & ","
                        End If

                        ' A missing ComentarioImpreso is stored as 0; either branch closes the
                        ' VALUES list.
                        If .Rows(i).Item("ComentarioImpreso") Is System.DBNull.Value Then
                            strSQL = strSQL & "0)"
                        Else
                            strSQL = strSQL & IIf(.Rows(i).Item("ComentarioImpreso"), 1, 0) & ")"
                        End If
                    End With
                    ' Each line is inserted on its own, inside the same transaction as the header.
                    VGSQL.ExecuteSQL(strSQL)
                End If
            Next

            '3ºINFORMACION COMUN

            '3.1-SI EXISTE ANTICIPO LO DESCONTAMOS 
            strSQL = "SELECT CASE WHEN SUM(Importe) IS NULL THEN 0 ELSE SUM(Importe) END AS TotImporte FROM Recibos WHERE"
            ' The sum is taken in the online database over receipts with Situacion 'AN' for this
            ' encargo: its number, TPVEncargo type, serie, year, client and this store. The CASE
            ' returns 0 instead of NULL when none match.
            strSQL = strSQL & " Situacion='{0}' AND NumeroDocumento={1} AND TipoDocumento={2} AND Serie='{3}' AND DATEPART(year,FechaDocumento)={4} AND CodigoDeCliente={5} AND NumeroDeTienda={6}"
            strSQL = String.Format(strSQL, "AN", glngNumeroDocumento, TipoDocumento.TPVEncargo, gstrSerie, gintEjercicio, dttVentaInsertar.Rows(0).Item("CodigoDeCliente"), Aplicacion.intNumeroDeTienda)

            ' Math.Abs makes the sign of the stored sum irrelevant; -50 and 50 both give 50. CDbl
            ' throws on a non-numeric reply, which ends in the Catch rollback.
            dblAnticipo = Math.Abs(CDbl(Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)))

            ' With no advance, no treasury movement, receipt or DiarioCaja change is made, and
            ' dblAnticipo 0 is passed on to EliminarPedido.
            If dblAnticipo <> 0 Then
                'VAMOS A INSERTAR RECIBO EN NUEVO ENTREGA A CUENTA
                'ACCESOS EL REGISTRO EN DIARIOCAJA Y SACAMOS LOS DATOS PARA CONTABILIZAR
                'busco en diariocaja el asiento en tesoreria
                strSQL = "SELECT * FROM DiarioCaja WHERE Ticket={0} AND Tienda={1} AND DATEPART(year,Fecha)={2} AND CodigoDeCliente={3} AND Serie='{4}' AND ConceptoId='{5}'"
                ' DiarioCaja rows are looked up locally by the encargo number as Ticket, this
                ' store, the document year, client, serie and ConceptoId 'AC'. The amounts moved
                ' below come from these rows, not from dblAnticipo.
                strSQL = String.Format(strSQL, dttVentaInsertar.Rows(0).Item("Numero"), Aplicacion.intNumeroDeTienda, dttVentaInsertar.Rows(0).Item("FechaDocumento").Year, dttVentaInsertar.Rows(0).Item("CodigoDeCliente"), TextoSQL(dttVentaInsertar.Rows(0).Item("Serie")), "AC")
                dttRecibos = VGSQL.ExecuteSQL2DT(strSQL)

                ' Each matching DiarioCaja row gives one treasury movement, one receipt and one
                ' update; with no matching rows nothing is carried over.
                For i = 0 To dttRecibos.Rows.Count - 1

                    'GENERAR NUEVO RECIBO EN NUEVO ENTREGA A CUENTA===========================================
                    Dim strMovimientoCliente As String
                    Dim strIdentificacion As String
                    ' Reset on every row so a movement from a previous row can never reach this
                    ' row's receipt identifier.
                    strMovimientoCliente = ""
                    ' The movement goes first; its receipt, identified by the movement it returns, follows.
                    If Not Helpers.DAL.Rutinas.GrabarTesoreriaWS(dttCliente.Rows(0).Item("CodigoDeCliente"), dttCliente.Rows(0).Item("CuentaContable"), dttVentaInsertar.Rows(0).Item("FechaDocumento"), Parametros.Conceptos.Configuracion.strCodigoAnticipo, _
                    Parametros.Conceptos.Configuracion.strDescripcionAnticipo & " " & Aplicacion.CadenaTraducida("Generico", "Pedido", False) & " " & dttVentaInsertar.Rows(0).Item("Serie") & "-" & lngNumeroDocumentoPCC & "/" & Mid(dttVentaInsertar.Rows(0).Item("Año").ToString, 3), _
                    dttVentaInsertar.Rows(0).Item("Serie"), lngNumeroDocumentoPCC, dttRecibos.Rows(i).Item("Importe"), "H", "", TipoDocumento.TPVPCC, Aplicacion.intNumeroDeTienda, strMovimientoCliente, 0, _
                    dttVentaInsertar.Rows(0).Item("FechaDocumento"), lngNumeroDocumentoPCC, dttVentaInsertar.Rows(0).Item("FechaDocumento"), dttVentaInsertar.Rows(0).Item("FechaDocumento"), _
                    dttRecibos.Rows(i).Item("Importe") * -1, dttCliente.Rows(0).Item("CodigoDeCliente"), dttRecibos.Rows(i).Item("FormaDePago"), False, 0, False, Venta.Vendedor.Rows(0).Item("Vendedor"), "AN", _
                    dttVentaInsertar.Rows(0).Item("Divisa"), dttRecibos.Rows(i).Item("Importe") * -1, dttVentaInsertar.Rows(0).Item("Divisa1"), dttRecibos.Rows(i).Item("Importe") * -1 * Aplicacion.dblFactorCambioDeDivisaADivisa1, _
                    dttVentaInsertar.Rows(0).Item("Serie"), "", Aplicacion.intNumeroDeTienda, TipoDocumento.TPVPCC, dttVentaInsertar.Rows(0).Item("Año"), dttVentaInsertar.Rows(0).Item("Serie"), lngNumeroDocumentoPCC, True, False, "") Then


                        'FALLO o NO GENERADA CONTABILIZACION
                        If Aplicacion.blnSQLCompac Then
                            ' A failed treasury write undoes the whole order, including header and
                            ' lines already inserted.
                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                        Else
                            Aplicacion.TransactionCobrarSQL.Rollback()
                        End If
                        Me.Cursor = Cursors.Default
                        Return False

                    End If
                    ' Builds "MC", then the serie cut or padded to 3 characters, the last two
                    ' digits of Año, and the text after the movement's first "-" padded to 8
                    ' digits. InStr is 1-based, so used as a 0-based Substring index it starts
                    ' just after the dash. Serie "A" and movement "T1-457" give "MCA00", the two
                    ' year digits, then "00000457". With no dash, InStr is 0 and the whole
                    ' movement text is used.
                    strIdentificacion = "MC" & Strings.Left(dttVentaInsertar.Rows(0).Item("Serie") & "000", 3) & Strings.Right(dttVentaInsertar.Rows(0).Item("Año"), 2) & Strings.Right("00000000" & strMovimientoCliente.Substring(InStr(strMovimientoCliente, "-")), 8)
                    ' The receipt repeats the movement's amounts with the sign reversed. The
                    ' Divisa1 amount is scaled by the exchange factor: Importe 50 with factor 1.2
                    ' gives -50 and -60.
                    If Not Helpers.DAL.Rutinas.InsertarReciboWS(dttVentaInsertar.Rows(0).Item("FechaDocumento"), lngNumeroDocumentoPCC, dttVentaInsertar.Rows(0).Item("FechaDocumento"), dttVentaInsertar.Rows(0).Item("FechaDocumento"), _
                    dttRecibos.Rows(i).Item("Importe") * -1, dttCliente.Rows(0).Item("CodigoDeCliente"), dttRecibos.Rows(i).Item("FormaDePago"), False, 0, False, Venta.Vendedor.Rows(0).Item("Vendedor"), "AN", _
                    dttVentaInsertar.Rows(0).Item("Divisa"), dttRecibos.Rows(i).Item("Importe") * -1, dttVentaInsertar.Rows(0).Item("Divisa1"), dttRecibos.Rows(i).Item("Importe") * -1 * Aplicacion.dblFactorCambioDeDivisaADivisa1, _
                    dttVentaInsertar.Rows(0).Item("Serie"), strIdentificacion, Aplicacion.intNumeroDeTienda, TipoDocumento.TPVPCC, dttVentaInsertar.Rows(0).Item("Año"), dttVentaInsertar.Rows(0).Item("Serie"), lngNumeroDocumentoPCC, True) Then
                        ' A failed receipt rolls back everything, including the treasury movement
                        ' just written for this row.
                        If Aplicacion.blnSQLCompac Then
                            Aplicacion.TransactionCobrarCOMPACT.Rollback()
                        Else
                            Aplicacion.TransactionCobrarSQL.Rollback()
                        End If
                        Me.Cursor = Cursors.Default
                        Return False
                    End If
                    'GENERAR NUEVO RECIBO EN ENTREGA A CUENTA===========================================


                    strSQL = "UPDATE DiarioCaja SET IdMovimientoCliente='{0}', Concepto='{1}', Ticket={2} WHERE Posicion={3}"
                    ' The DiarioCaja row, found by Posicion, is linked to the new movement, given
                    ' a translated concept with the new order reference, and has Ticket set to the
                    ' PCC number. The reference is serie, "-", the PCC number, "/" and Mid from
                    ' the third character of Año, for example A-15/ followed by the last two year
                    ' digits.
                    strSQL = String.Format(strSQL, TextoSQL(strMovimientoCliente), TextoSQL(String.Format(Aplicacion.CadenaTraducida("Generico", "PedidoN", False), dttVentaInsertar.Rows(0).Item("Serie") & "-" & lngNumeroDocumentoPCC & "/" & Mid(dttVentaInsertar.Rows(0).Item("Año").ToString, 3))), lngNumeroDocumentoPCC, dttRecibos.Rows(i).Item("Posicion"))
                    VGSQL.ExecuteSQL(strSQL)
                Next i
            End If

            ' Reserve stock movements are generated only for encargos in situation "RE" and when
            ' the configuration asks for it.
            If Not dttVentaInsertar Is Nothing AndAlso dttVentaInsertar.Rows.Count > 0 Then
                If dttVentaInsertar.Rows(0).Item("Situacion") = "RE" Then
                    If Parametros.General.Configuracion.blnActualizarStockEnReserva Then
                        ' This loop covers every online line, including those skipped above
                        ' because their article was missing locally.
                        For Each rowPedidoCliente As DataRow In dttLineasInsertar.Rows
                            Helpers.DAL.Rutinas.GenerarMovimientoAlmacenReserva(dttVentaInsertar, rowPedidoCliente, True)
                        Next
                    End If
                End If
            End If

            'ELIMINARLO DE LA BASE DE DATOS ONLINE
            Aplicacion.WS.EliminarPedido(Aplicacion.iOfficeClienteID, dttVentaInsertar.Rows(0).Item("Numero"), dttVentaInsertar.Rows(0).Item("Serie"), dttVentaInsertar.Rows(0).Item("Año"), _
                    Aplicacion.intNumeroDeTienda, dblAnticipo, True, dttVentaInsertar.Rows(0).Item("CodigoDeCliente"), Parametros.Conceptos.Configuracion.strCodigoDevolucionACuenta, _
                    Parametros.Conceptos.Configuracion.strDescripcionDevolucionACuenta & " " & Aplicacion.CadenaTraducida("Generico", "Encargo", False) & " " & dttVentaInsertar.Rows(0).Item("Numero"), Parametros.FormasDePago.Configuracion.strCodigoValeEmitido, Aplicacion.strDivisa, Aplicacion.strDivisa1, _
                    Parametros.Conceptos.Configuracion.strCodigoAnticipo, Aplicacion.dttTienda.Rows(0).Item("SerieFacturas"), Parametros.Conceptos.Configuracion.strDescripcionAnticipo, Nothing, Nothing, strError)
            ' strError is set by the EliminarPedido call just above. A non-empty value rolls back
            ' the local order, so the local commit depends on the online deletion succeeding.
            If Not strError = "" Then
                Me.Cursor = Cursors.Default
                Aplicacion.ErrorHandler(strError, Aplicacion.SeveridadError.Critico)
                If Aplicacion.blnSQLCompac Then
                    Aplicacion.TransactionCobrarCOMPACT.Rollback()
                Else
                    Aplicacion.TransactionCobrarSQL.Rollback()
                End If
                Return False
            Else
                If Aplicacion.blnSQLCompac Then
                    ' Only point where the order, lines, receipts and DiarioCaja updates become
                    ' permanent.
                    Aplicacion.TransactionCobrarCOMPACT.Commit()
                Else
                    Aplicacion.TransactionCobrarSQL.Commit()
                End If
                ' From here on a failure must not roll back; the Catch block checks this flag.
                blnConfirmado = True
            End If

            '4ºIMPRIMIR PEDIDO CLIENTE GENERADO A PARTIR DE UN ENCARGO
            Helpers.DAL.Rutinas.ImprimirPedido(dttVentaInsertar.Rows(0).Item("Año"), dttVentaInsertar.Rows(0).Item("Serie"), lngNumeroDocumentoPCC, 2, 0)

            ' Printing runs after the commit, so a print error reaches the Catch block with
            ' blnConfirmado set and the function still returns True.
            Me.Cursor = Cursors.Default
            Return True

        Catch ex As Exception

            ' The cursor is restored and the error is reported before deciding whether a rollback
            ' is still possible.
            Me.Cursor = Cursors.Default
            Aplicacion.ErrorHandler(ex.Message, Aplicacion.SeveridadError.Critico)

            ' After a commit the transaction can no longer be rolled back, so the saved order is
            ' reported as a success.
            If blnConfirmado Then Return True

            ' Any other exception undoes every local write made since the transaction began.
            If Aplicacion.blnSQLCompac Then
                Aplicacion.TransactionCobrarCOMPACT.Rollback()
            Else
                Aplicacion.TransactionCobrarSQL.Rollback()
            End If
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Converts the value to text and doubles each single quote so it can sit inside a quoted SQL
    ''' literal: O'Neil becomes O''Neil. Concatenating with "" turns Nothing into an empty string.
    ''' It is Shared and uses no form state.
    ''' </summary>
    Private Shared Function TextoSQL(ByVal valor As Object) As String
        Return Replace(CStr("" & valor), "'", "''")
    End Function

End Class
