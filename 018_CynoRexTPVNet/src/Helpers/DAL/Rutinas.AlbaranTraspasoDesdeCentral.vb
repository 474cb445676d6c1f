' Copies a transfer delivery note that the central office holds into this store's local tables.
' The header row is read from the central through the Aplicacion.WS service. A missing country is
' filled from company or store settings. NuevoNumeroAlbaranTraspaso supplies a fresh local number,
' and one INSERT is then run for the header and one for each detail row. Each detail row is
' completed with model, colour, size and promotion from the local Articulos table. All SQL is
' built by concatenation, and no transaction is opened here, so rows already inserted stay when a
' later step throws.
Imports System
Imports System.ServiceProcess
Imports System.Data
Imports System.Data.SqlServerCe
Imports Microsoft.Win32

Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Parametros

Imports System.Drawing.Printing

Imports DevExpress.XtraEditors

Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared


Namespace Helpers.DAL

    Partial Public Class Rutinas


#Region "Albaranes"

        ''' <summary>
        ''' Reads the central note identified by iAño, iNumero and sSerie, writes it locally under a
        ''' new number, then writes one detail line for each row of dttDetalles. It returns True
        ''' only after every INSERT has run. Any exception shows a warning and returns False instead
        ''' of propagating. dttDetalles must supply CodigoDeArticulo, Descripcion, Cantidad,
        ''' PorDescuento, PrecioVenta, TipoDeIva, PorIva, PorRecargoDeEquivalencia, Importe and
        ''' Comentario.
        ''' </summary>
        Public Shared Function InsertarAlbaranDeTraspasoLocal(ByVal sSerie As String, ByVal iNumero As Long, _
                                                                          ByVal iAño As Integer, ByVal dttDetalles As DataTable) As Boolean

            ' One buffer is reused for the central query, the header INSERT, each article lookup
            ' and each detail INSERT, and it is rebuilt from scratch each time.
            Dim sSQL As String = ""

            Try
                '' Obtenemos el albaran que nos han enviado de la central
                sSQL = "SELECT * FROM AlbaranTraspaso WHERE Año={0} AND Numero={1} AND Serie='{2}'"
                ' Year and number go in as bare numbers, while the series is quoted with its
                ' apostrophes doubled, so a series such as A'B becomes 'A''B' and cannot end the
                ' literal early.
                sSQL = String.Format(sSQL, iAño, iNumero, Replace(sSerie, "'", "''"))
                ' Only Rows(0) is used from here on, with no count check. If the central has no
                ' matching note, Rows(0) throws and the catch returns False before anything is
                ' written locally.
                Dim con As DataTable = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy
                ' Runs on the copy before any field is read, so whatever it changes in con is what
                ' the header INSERT writes.
                AdjustDSTimeZone(con)

                ' OrElse stops the comparison with "" from being evaluated on DBNull. The fallback
                ' order is the company country first, then the store country. If both are null,
                ' Pais keeps its original null or empty value.
                If con.Rows(0)("Pais") Is DBNull.Value OrElse con.Rows(0)("Pais") = "" Then
                    '' Si es null o esta vacio se pone el pais de la empresa
                    If General.Empresa.dttEmpresa.Rows(0)("Pais") IsNot DBNull.Value Then
                        con.Rows(0)("Pais") = General.Empresa.dttEmpresa.Rows(0)("Pais")
                    Else
                        '' Si no esta informado en ningun lugar se pone por defecto el de una autoventa
                        If General.Configuracion.dttTienda.Rows(0)("Pais") IsNot DBNull.Value Then
                            con.Rows(0)("Pais") = General.Configuracion.dttTienda.Rows(0)("Pais")
                        End If
                    End If
                End If

                ' Fetched before any INSERT and reused for Numero, NumeroAlbaranEnTienda and the
                ' Numero of every detail line, which is what links the lines to this header.
                Dim iNuevoNumeroAlbaran As Long = NuevoNumeroAlbaranTraspaso()

                ' The VALUES part below must append exactly one value per column in this same
                ' order. Adding or moving a column means changing both lists together.
                sSQL = "INSERT INTO AlbaranTraspaso (Año,Serie,Numero,NumeroAlbaranEnTienda,FechaDocumento,FechaUltimaModificacion,Vendedor,CodigoDeAlmacen,"
                sSQL &= " CodigoDeAlmacenDestino,EnviadoACentral,Franquicia,EsAlbaranOrigen,TipoDeIvaPorDefecto,PorIvaPorDefecto,PorRecargoPorDefecto,"
                sSQL &= " AgenciaDeTransporte,Pais,NombreEnvio,DomicilioEnvio,PoblacionEnvio,CodigoPostalEnvio,TipoDeAlbaran,Retenido,DevolucionTienda,Recepcionado,"
                sSQL &= " NumImpresiones,BaseImponible1,BaseImponible1a,PorIva1,CuotaIva1,CuotaIva1a,PorRecargo1,CuotaRecargo1,CuotaRecargo1a,"
                sSQL &= " BaseImponible2,BaseImponible2a,PorIva2,CuotaIva2,CuotaIva2a,PorRecargo2,CuotaRecargo2,CuotaRecargo2a,"
                sSQL &= " BaseImponible3,BaseImponible3a,PorIva3,CuotaIva3,CuotaIva3a,PorRecargo3,CuotaRecargo3,CuotaRecargo3a,"
                sSQL &= " Total,Divisa,Divisa1,FactorCambio,EntregaACuentaA,TotalA,CodigoDeCliente,SuPedido)"

                ' Año and Serie come from the local company year and store invoice series, not
                ' from the central note. The central series and number survive only in SuPedido at
                ' the end.
                sSQL = sSQL & " VALUES (" & General.Empresa.dttEmpresa.Rows(0)("EjercicioActual") & ",'" & General.Configuracion.dttTienda.Rows(0)("SerieFacturas") & "'," & iNuevoNumeroAlbaran & ","

                ' NumeroAlbaranEnTienda repeats the new local number.
                sSQL = sSQL & iNuevoNumeroAlbaran & ","

                ' Dates are sent as text and parsed by SQL Server's CONVERT with style 103, which
                ' expects day/month/year. The string from FechaEstilo103 therefore has to follow
                ' that layout for the date to be read correctly.
                If con.Rows(0)("FechaDocumento") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "CONVERT(Datetime,'" & FechaEstilo103(CDate(con.Rows(0)("FechaDocumento"))) & "',103),"
                End If

                ' Same null-or-style-103 handling as FechaDocumento.
                If con.Rows(0)("FechaUltimaModificacion") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "CONVERT(Datetime,'" & FechaEstilo103(CDate(con.Rows(0)("FechaUltimaModificacion"))) & "',103),"
                End If

                ' Numeric fields go in unquoted. The value is turned into text in the current
                ' culture, and the local decimal separator is swapped for a point so SQL can parse
                ' it. For example, with sSeparadorDecimales "," a value 21,5 is written as 21.5,
                ' while whole numbers pass through unchanged.
                If con.Rows(0)("Vendedor") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("Vendedor"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("CodigoDeAlmacen") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CodigoDeAlmacen"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                ' Both branches also append the fixed 1 for EnviadoACentral, so that column is
                ' never taken from the central row.
                If con.Rows(0)("CodigoDeAlmacenDestino") Is DBNull.Value Then
                    sSQL = sSQL & "null,1,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CodigoDeAlmacenDestino"), Aplicacion.sSeparadorDecimales, ".") & ",1,"
                End If

                ' The boolean is written as a 1 or 0 literal for the bit column. A null stays null
                ' instead of defaulting to 0.
                If con.Rows(0)("Franquicia") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(con.Rows(0)("Franquicia"), 1, 0) & ","
                End If

                ' Text fields use an N'' Unicode literal with apostrophes doubled, so a value such
                ' as O'Neil becomes N'O''Neil'.
                If con.Rows(0)("EsAlbaranOrigen") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(con.Rows(0)("EsAlbaranOrigen"), "'", "''") & "',"
                End If

                If con.Rows(0)("TipoDeIvaPorDefecto") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(con.Rows(0)("TipoDeIvaPorDefecto"), "'", "''") & "',"
                End If

                If con.Rows(0)("PorIvaPorDefecto") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("PorIvaPorDefecto"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("PorRecargoPorDefecto") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("PorRecargoPorDefecto"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("AgenciaDeTransporte") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(con.Rows(0)("AgenciaDeTransporte"), "'", "''") & "',"
                End If

                ' This writes the country after the fallback above, so an empty central value may
                ' already have been replaced here.
                If con.Rows(0)("Pais") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(con.Rows(0)("Pais"), "'", "''") & "',"
                End If

                If con.Rows(0)("NombreEnvio") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(con.Rows(0)("NombreEnvio"), "'", "''") & "',"
                End If

                If con.Rows(0)("DomicilioEnvio") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(con.Rows(0)("DomicilioEnvio"), "'", "''") & "',"
                End If

                If con.Rows(0)("PoblacionEnvio") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(con.Rows(0)("PoblacionEnvio"), "'", "''") & "',"
                End If

                If con.Rows(0)("CodigoPostalEnvio") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(con.Rows(0)("CodigoPostalEnvio"), "'", "''") & "',"
                End If

                If con.Rows(0)("TipoDeAlbaran") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("TipoDeAlbaran"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                ' Retenido follows the same 1/0/null pattern as Franquicia.
                If con.Rows(0)("Retenido") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & IIf(con.Rows(0)("Retenido"), 1, 0) & ","
                End If

                ' DevolucionTienda is always 0 and Recepcionado is always 1, so the local copy is
                ' stored as received and not as a store return.
                sSQL = sSQL & "0,1,"

                ' Print count is copied from the central instead of being reset.
                If con.Rows(0)("NumImpresiones") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("NumImpresiones"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                ' The three tax brackets, 1 to 3, are copied column by column, each with base, VAT
                ' percent, VAT amount and surcharge values plus their "a" counterparts, all using
                ' the decimal-point conversion.
                If con.Rows(0)("BaseImponible1") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("BaseImponible1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("BaseImponible1a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("BaseImponible1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("PorIva1") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("PorIva1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("CuotaIva1") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CuotaIva1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("CuotaIva1a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CuotaIva1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("PorRecargo1") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("PorRecargo1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("CuotaRecargo1") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CuotaRecargo1"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("CuotaRecargo1a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CuotaRecargo1a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("BaseImponible2") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("BaseImponible2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("BaseImponible2a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("BaseImponible2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("PorIva2") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("PorIva2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("CuotaIva2") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CuotaIva2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("CuotaIva2a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CuotaIva2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("PorRecargo2") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("PorRecargo2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("CuotaRecargo2") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CuotaRecargo2"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("CuotaRecargo2a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CuotaRecargo2a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("BaseImponible3") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("BaseImponible3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("BaseImponible3a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("BaseImponible3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("PorIva3") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("PorIva3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("CuotaIva3") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CuotaIva3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("CuotaIva3a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CuotaIva3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("PorRecargo3") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("PorRecargo3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("CuotaRecargo3") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CuotaRecargo3"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("CuotaRecargo3a") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CuotaRecargo3a"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                ' Totals and currency fields follow, again copied unchanged from the central row.
                If con.Rows(0)("Total") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("Total"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("Divisa") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(con.Rows(0)("Divisa"), "'", "''") & "',"
                End If

                If con.Rows(0)("Divisa1") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & "N'" & Replace(con.Rows(0)("Divisa1"), "'", "''") & "',"
                End If

                ' The exchange factor is numeric, so it goes through the decimal-point swap
                ' instead of being quoted.
                If con.Rows(0)("FactorCambio") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("FactorCambio"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("EntregaACuentaA") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("EntregaACuentaA"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                If con.Rows(0)("TotalA") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("TotalA"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                ' CodigoDeCliente is written unquoted, so the central value must be numeric text
                ' or the INSERT fails.
                If con.Rows(0)("CodigoDeCliente") Is DBNull.Value Then
                    sSQL = sSQL & "null,"
                Else
                    sSQL = sSQL & Replace(con.Rows(0)("CodigoDeCliente"), Aplicacion.sSeparadorDecimales, ".") & ","
                End If

                ' SuPedido records where the note came from, as DOC. plus the central series, a
                ' dash and the central number. For example, series T and number 125 give
                ' 'DOC.T-125'. This value also closes the VALUES list.
                sSQL = sSQL & "'DOC." & Replace(sSerie, "'", "''") & "-" & iNumero & "')"
                ' The header is written before any line. If a later line fails, the header remains
                ' without all of its lines.
                VGSQL.ExecuteSQL(sSQL, False, True)

                ' Insertamos cada línea de albarán
                For i As Integer = 0 To dttDetalles.Rows.Count - 1

                    ' Each article is looked up in the local Articulos table. If the code does not
                    ' exist locally, conAux.Rows(0) throws, the catch returns False, and the
                    ' header plus any earlier lines remain.
                    sSQL = "SELECT * FROM Articulos WHERE CodigoDeArticulo='{0}'"
                    sSQL = String.Format(sSQL, Replace(dttDetalles.Rows(i)("CodigoDeArticulo"), "'", "''"))
                    Dim conAux As DataTable = VGSQL.ExecuteSQL2DT(sSQL, False, True)

                    sSQL = "INSERT INTO DetalleAlbaranTraspaso (Año,Serie,Numero,NumLinea,NumLineaPadre,Almacen,TratadoRecepcion,TratadoEnvio,Modelo,Color,"
                    sSQL &= " Talla,TipoPromocion,CodigoDeArticulo,Descripcion,Cantidad,CantidadRecepcionada,PorDescuento,PrecioVenta,TipoDeIva,PorIva,"
                    sSQL &= " PorRecargoDeEquivalencia,Importe,Comentario)"

                    sSQL = sSQL & " VALUES (" & General.Empresa.dttEmpresa.Rows(0)("EjercicioActual") & ",'" & General.Configuracion.dttTienda.Rows(0)("SerieFacturas") & "'," & iNuevoNumeroAlbaran & ","

                    ' NumLinea and NumLineaPadre are both the 1-based position, so the first row
                    ' gets 1,1. Almacen is the warehouse of the central header, and both Tratado
                    ' flags start at 0.
                    sSQL = sSQL & i + 1 & "," & i + 1 & "," & con.Rows(0)("CodigoDeAlmacen") & ",0,0,"

                    ' Model, colour, size and promotion come from the local article record, not
                    ' from dttDetalles.
                    If conAux.Rows(0)("Modelo") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "'" & Replace(conAux.Rows(0)("Modelo"), "'", "''") & "',"
                    End If

                    If conAux.Rows(0)("Color") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(conAux.Rows(0)("Color"), "'", "''") & "',"
                    End If

                    If conAux.Rows(0)("Talla") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(conAux.Rows(0)("Talla"), "'", "''") & "',"
                    End If

                    If conAux.Rows(0)("TipoPromocion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(conAux.Rows(0)("TipoPromocion"), "'", "''") & "',"
                    End If

                    ' The article code has no null check, and a DBNull here would make the Replace
                    ' call fail.
                    sSQL = sSQL & "N'" & Replace(dttDetalles.Rows(i)("CodigoDeArticulo"), "'", "''") & "',"

                    If dttDetalles.Rows(i)("Descripcion") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttDetalles.Rows(i)("Descripcion"), "'", "''") & "',"
                    End If

                    ' Cantidad is also unchecked for null. The same amount is written again as
                    ' CantidadRecepcionada, which agrees with the header being stored as received.
                    sSQL = sSQL & Replace(dttDetalles.Rows(i)("Cantidad"), Aplicacion.sSeparadorDecimales, ".") & ","

                    '' Cantidad recepcionada
                    sSQL = sSQL & Replace(dttDetalles.Rows(i)("Cantidad"), Aplicacion.sSeparadorDecimales, ".") & ","

                    ' The price, discount, tax and amount fields are taken from the incoming
                    ' detail row with the same null and decimal-point handling used in the header.
                    If dttDetalles.Rows(i)("PorDescuento") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(dttDetalles.Rows(i)("PorDescuento"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If dttDetalles.Rows(i)("PrecioVenta") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(dttDetalles.Rows(i)("PrecioVenta"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If dttDetalles.Rows(i)("TipoDeIva") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttDetalles.Rows(i)("TipoDeIva"), "'", "''") & "',"
                    End If

                    If dttDetalles.Rows(i)("PorIva") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(dttDetalles.Rows(i)("PorIva"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If dttDetalles.Rows(i)("PorRecargoDeEquivalencia") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(dttDetalles.Rows(i)("PorRecargoDeEquivalencia"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    If dttDetalles.Rows(i)("Importe") Is DBNull.Value Then
                        sSQL = sSQL & "null,"
                    Else
                        sSQL = sSQL & Replace(dttDetalles.Rows(i)("Importe"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    ' As the last value, both branches close the VALUES parenthesis.
                    If dttDetalles.Rows(i)("Comentario") Is DBNull.Value Then
                        sSQL = sSQL & "null)"
                    Else
                        sSQL = sSQL & "N'" & Replace(dttDetalles.Rows(i)("Comentario"), "'", "''") & "')"
                    End If

                    ' Each line runs as its own statement, so lines that were already inserted
                    ' stay even if a later one fails.
                    VGSQL.ExecuteSQL(sSQL, False, True)

                    ''''''''' Fin insertar línea de detalle
                Next


                ' Reached only when the header and every detail line have been executed without an
                ' exception.
                Return True

            Catch ex As Exception
                ' The raw exception text is shown with a translated caption. No rethrow follows,
                ' so callers learn of the failure only through the False return.
                XtraMessageBox.Show("Error InsertarAlbaranDeTraspasoLocal: " & ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End Try

        End Function

#End Region   '' Fin Albaranes

    End Class

End Namespace
