' Copies single master records (families, payment methods, company VAT rates, brands and
' dressmakers) from the remote web service into the local database. Each public function asks
' Aplicacion.WS for one record by its key and checks whether the matching local table already
' holds a row. It then passes every field, plus a flag for whether that lookup found nothing, to
' the matching AltaModificacion routine. Messages from the service call and the save routine come
' back through a local msg string, an exception's message replaces them, and each function returns
' True only when sMsg ends up empty.
Imports CynoRex.Helpers
Imports CynoRex.TPV.Helpers
Imports System.Data
Imports CynoRex.Win.Helpers
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Math
Imports System.Globalization.CultureInfo
Imports System.Management

Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Saves one family and then refreshes the description of its family entry in
    ''' TpvArticulosConfiguracion, but only when the save reported no message.
    ''' </summary>
    Public Shared Function GrabarFamilia(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttResultados As DataTable
        Dim msg As String = ""
        Dim dttData As DataTable

        Try
            ' Copy detaches the first service table, so overwriting Descripcion below changes only
            ' this copy; a missing result makes Tables(0) throw, and the Catch turns that into
            ' sMsg.
            dttResultados = Aplicacion.WS.ObtenerFamilia(Aplicacion.iOfficeClienteID, sCodigo, msg).Tables(0).Copy
            If dttResultados IsNot Nothing AndAlso dttResultados.Rows.Count > 0 Then
                With dttResultados
                    ' The local lookup uses the code returned by the service, not sCodigo, with
                    ' single quotes doubled, so O'X becomes 'O''X'.
                    dttData = VGSQL.ExecuteSQL2DT("SELECT * FROM FamiliasDeArticulos WHERE CodigoDeFamilia='" & Replace(.Rows(0)("CodigoDeFamilia").ToString, "'", "''") & "'", False, True)
                    ' For a franchise shop that hides family descriptions, the code itself is
                    ' stored as the description; DBNull is checked first because a null flag
                    ' cannot be tested as a Boolean.
                    If Aplicacion.dttTienda.Rows(0)("Franquicia") IsNot DBNull.Value AndAlso Aplicacion.dttTienda.Rows(0)("Franquicia") AndAlso Aplicacion.dttTienda.Rows(0)("OcultarDescripcionFamilia") IsNot System.DBNull.Value AndAlso Aplicacion.dttTienda.Rows(0)("OcultarDescripcionFamilia") Then
                        .Rows(0)("Descripcion") = dttResultados.Rows(0)("CodigoDeFamilia")
                    End If
                    ' The first argument is True exactly when the local query returned Nothing or
                    ' no rows.
                    AltaModificacionFamilia(dttData Is Nothing OrElse dttData.Rows.Count = 0, .Rows(0)("CodigoDeFamilia"), .Rows(0)("Descripcion"), .Rows(0)("CuentaContableVentas"), .Rows(0)("CuentaContableCompras"), .Rows(0)("TratarStock"), .Rows(0)("OcultarEnVentas"), .Rows(0)("OcultarEnCompras"), .Rows(0)("MargenComercial"), .Rows(0)("MargenCoste"), .Rows(0)("Redondeo"), .Rows(0)("EnInternet"), .Rows(0)("FechaAlta"), .Rows(0)("FechaBaja"), .Rows(0)("Imagen"), .Rows(0)("ProveedorHabitual"), msg)
                End With
                sMsg = msg
                ' Exit Try jumps straight to the Return, so a failed save leaves the TPV
                ' configuration untouched and the function returns False.
                If msg <> "" Then Exit Try
                Dim sSql As String = "UPDATE  TpvArticulosConfiguracion SET "
                ' This reads the possibly overwritten description, so with descriptions hidden the
                ' configuration row also receives the family code; a DBNull value is written as
                ' SQL NULL.
                If dttResultados.Rows(0)("Descripcion") Is DBNull.Value Then
                    sSql &= "Descripcion=" & "null"
                Else
                    sSql &= "Descripcion=N'" & Replace(dttResultados.Rows(0)("Descripcion"), "'", "''") & "'"
                End If
                ' Only configuration rows flagged EsFamilia=1 whose article code equals the family
                ' code are updated; if none match, nothing changes.
                sSql &= " WHERE EsFamilia=1 AND CodigoDeArticulo=N'" & Replace(dttResultados.Rows(0)("CodigoDeFamilia"), "'", "''") & "'"
                VGSQL.ExecuteSQL(sSql, False, True)
            Else
                ' When the service returned no rows and no message, sMsg keeps whatever the caller
                ' passed in, so the result depends on that incoming value.
                If msg <> "" Then sMsg = msg
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Follows the same fetch, look up and save sequence for a payment method, keyed on the
    ''' FormaDePago column.
    ''' </summary>
    Public Shared Function GrabarFormaDePago(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttResultados As DataTable
        Dim msg As String = ""
        Dim dttData As DataTable

        Try
            dttResultados = Aplicacion.WS.ObtenerFormaDePago(Aplicacion.iOfficeClienteID, sCodigo, msg).Tables(0).Copy
            If dttResultados IsNot Nothing AndAlso dttResultados.Rows.Count > 0 Then
                With dttResultados
                    dttData = VGSQL.ExecuteSQL2DT("SELECT * FROM FormasDePago WHERE FormaDePago='" & Replace(.Rows(0)("FormaDePago").ToString, "'", "''") & "'", False, True)
                    ' All instalment fields, from Por1Plazo to Por5Plazo and Dias2Plazo to
                    ' Dias5Plazo, are forwarded as raw column values, DBNull included.
                    AltaModificacionFormaDePago(dttData Is Nothing OrElse dttData.Rows.Count = 0, .Rows(0)("FormaDePago"), .Rows(0)("DocumentoDePago"), .Rows(0)("NumeroDeFracciones"), .Rows(0)("DiasPrimerPlazo"), .Rows(0)("DiasEntrePlazos"), .Rows(0)("Remesable"), .Rows(0)("TipoCarteraCobro"), .Rows(0)("TipoCarteraPago"), .Rows(0)("TipoDocumento"), .Rows(0)("TipoDeDocumento"), .Rows(0)("Por1Plazo"), .Rows(0)("Dias2Plazo"), .Rows(0)("Por2Plazo"), .Rows(0)("Dias3Plazo"), .Rows(0)("Por3Plazo"), .Rows(0)("Dias4Plazo"), .Rows(0)("Por4Plazo"), .Rows(0)("Dias5Plazo"), .Rows(0)("Por5Plazo"), .Rows(0)("EsDeVentas"), .Rows(0)("EsDeCompras"), .Rows(0)("EsDeTpv"), .Rows(0)("EsMoneda"), .Rows(0)("TEF"), msg)
                End With
                sMsg = msg
            Else
                If msg <> "" Then sMsg = msg
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Saves one company VAT rate, matching the local row on Tipo; the IGIC and second-rate columns
    ''' travel alongside the main value.
    ''' </summary>
    Public Shared Function GrabarIvaEmpresa(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttResultados As DataTable
        Dim msg As String = ""
        Dim dttData As DataTable

        Try
            dttResultados = Aplicacion.WS.ObtenerIvaEmpresa(Aplicacion.iOfficeClienteID, sCodigo, msg).Tables(0).Copy
            If dttResultados IsNot Nothing AndAlso dttResultados.Rows.Count > 0 Then
                With dttResultados
                    dttData = VGSQL.ExecuteSQL2DT("SELECT * FROM IvaEmpresa WHERE Tipo='" & Replace(.Rows(0)("Tipo").ToString, "'", "''") & "'", False, True)
                    AltaModificacionIvaEmpresa(dttData Is Nothing OrElse dttData.Rows.Count = 0, .Rows(0)("Tipo"), _
                        .Rows(0)("Valor"), .Rows(0)("RecargoEquivalencia"), .Rows(0)("ValorIgic"), _
                        .Rows(0)("RecargoEquivalenciaIgic"), .Rows(0)("FechaActivacion"), .Rows(0)("Valor2"), _
                        .Rows(0)("RecargoEquivalencia2"), msg)
                End With
                sMsg = msg
            Else
                If msg <> "" Then sMsg = msg
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' Brands are keyed on the maker and brand pair, and the local lookup is built from the
    ''' parameters rather than the service row.
    ''' </summary>
    Public Shared Function GrabarMarcas(ByVal sFabricante As String, ByVal sMarca As String, ByRef sMsg As String) As Boolean
        Dim dttResultados As DataTable
        Dim msg As String = ""
        Dim dttData As DataTable

        Try
            dttResultados = Aplicacion.WS.ObtenerMarca(Aplicacion.iOfficeClienteID, sFabricante, sMarca, msg).Tables(0).Copy
            If dttResultados IsNot Nothing AndAlso dttResultados.Rows.Count > 0 Then
                Dim sSql As String = "SELECT * FROM Marcas WHERE (Fabricante=N'" & Replace(sFabricante, "'", "''") & "'"
                ' An empty maker also matches local rows whose Fabricante is NULL, giving WHERE
                ' (Fabricante=N'' OR Fabricante IS NULL) AND Marca=N'X' for brand X.
                If sFabricante = "" Then sSql &= " OR Fabricante IS NULL"
                sSql &= ") AND Marca=N'" & Replace(sMarca, "'", "''") & "'"
                dttData = VGSQL.ExecuteSQL2DT(sSql, False, True)
                With dttResultados
                    ' Under the franchise hide-description setting, the brand name replaces the
                    ' description before saving.
                    If Aplicacion.dttTienda.Rows(0)("Franquicia") IsNot DBNull.Value AndAlso Aplicacion.dttTienda.Rows(0)("Franquicia") AndAlso Aplicacion.dttTienda.Rows(0)("OcultarDescripcionMarca") IsNot System.DBNull.Value AndAlso Aplicacion.dttTienda.Rows(0)("OcultarDescripcionMarca") Then
                        .Rows(0)("Descripcion") = dttResultados.Rows(0)("Marca")
                    End If
                    AltaModificacionMarca(dttData Is Nothing OrElse dttData.Rows.Count = 0, .Rows(0)("Fabricante"), .Rows(0)("Marca"), .Rows(0)("Descripcion"), .Rows(0)("EnInternet"), .Rows(0)("FechaAlta"), .Rows(0)("FechaBaja"), .Rows(0)("ProveedorHabitual"), .Rows(0)("Imagen"), msg)
                End With
                sMsg = msg
            Else
                If msg <> "" Then sMsg = msg
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

    ''' <summary>
    ''' The local dressmaker match is on Nombre, not on Codigo; Codigo is only forwarded to the save
    ''' routine as its last field.
    ''' </summary>
    Public Shared Function GrabarModista(ByVal sCodigo As String, ByRef sMsg As String) As Boolean
        Dim dttResultados As DataTable
        Dim msg As String = ""
        Dim dttData As DataTable

        Try
            dttResultados = Aplicacion.WS.ObtenerModista(Aplicacion.iOfficeClienteID, sCodigo, msg).Tables(0).Copy
            If dttResultados IsNot Nothing AndAlso dttResultados.Rows.Count > 0 Then
                With dttResultados
                    dttData = VGSQL.ExecuteSQL2DT("SELECT * FROM Modistas WHERE Nombre='" & Replace(.Rows(0)("Nombre").ToString, "'", "''") & "'", False, True)
                    ' A renamed dressmaker finds no local row by name, so the first argument
                    ' becomes True even if a row with the same Codigo exists.
                    AltaModificacionModista(dttData Is Nothing OrElse dttData.Rows.Count = 0, .Rows(0)("Nombre"), .Rows(0)("DniCif"), .Rows(0)("Domicilio"), .Rows(0)("Poblacion"), .Rows(0)("CodigoPostal"), .Rows(0)("Provincia"), .Rows(0)("Pais"), .Rows(0)("Tienda"), .Rows(0)("Telefono"), .Rows(0)("Movil"), .Rows(0)("Fax"), .Rows(0)("Email"), .Rows(0)("Obsoleto"), .Rows(0)("Observaciones"), .Rows(0)("Codigo"), msg)
                End With
                sMsg = msg
            Else
                If msg <> "" Then sMsg = msg
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return sMsg = ""
    End Function

End Class
