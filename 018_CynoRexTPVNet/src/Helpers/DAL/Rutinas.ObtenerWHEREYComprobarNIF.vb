' Builds SQL text that limits the article and customer lists to what the current store may show,
' and checks a NIF against its control letter. Both filter builders read the current store's row
' from Aplicacion.dttTienda and its number from Aplicacion.intNumeroDeTienda, and they may query
' the database through VGSQL while building. The article filter returns an optional join followed
' by a WHERE clause, while the customer filter returns only a WHERE clause. The NIF check returns
' whether the NIF is valid and passes back a normalised NIF through a ByRef argument.
Imports CynoRex.TPV.Net.Helpers.BLL
Imports System.Data.SqlClient
Imports DevExpress.Utils
Imports DevExpress.XtraEditors

Imports System
Imports System.Data
Imports System.Drawing

Namespace Helpers.DAL

    Partial Public Class Rutinas

#Region "Posición de la consulta"

        ''' <summary>
        ''' The result starts with either an INNER JOIN or WHERE, so callers must place it directly
        ''' after the Articulos table with no other clause between.
        ''' </summary>
        Public Shared Function ObtenerWHEREArticulos() As String
            Dim blnCatalogoTiendas As Boolean
            ObtenerWHEREArticulos = ""

            ' The store catalog applies only when this company parameter equals 'S'; a NULL value
            ' is read as 'N'.
            blnCatalogoTiendas = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Valor IS NULL THEN 'N' ELSE Valor END FROM EmpresaParametros WHERE Seccion='Tiendas' AND Clave='CatalogoTiendas'", True) = "S"

            If blnCatalogoTiendas Then
                Dim dttRegistrosArticulosTiendas As DataTable
                Dim sSQL As String

                ' Both syntaxes fetch one row, because the query only tests whether this store has
                ' any catalog entry at all.
                If Aplicacion.blnSQLCompac = False Then
                    sSQL = "SELECT TOP 1 * FROM ArticulosTienda WHERE " &
                           "NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
                Else
                    sSQL = "SELECT TOP (1) * FROM ArticulosTienda WHERE " &
                           "NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
                End If

                ' The web service is used only when it is enabled and the store row has
                ' OnlineArticulos set; any exception from the service falls back to the local
                ' database query.
                If Not (Not Aplicacion.blnUtilizarWS OrElse Not Aplicacion.dttTienda.Rows(0).Item("OnlineArticulos")) Then
                    Try
                        dttRegistrosArticulosTiendas = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, sSQL).Tables(0).Copy
                    Catch ex As Exception
                        dttRegistrosArticulosTiendas = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                    End Try
                Else
                    dttRegistrosArticulosTiendas = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                End If

                If dttRegistrosArticulosTiendas Is Nothing OrElse dttRegistrosArticulosTiendas.Rows.Count = 0 Then
                    'NO HAY REGISTRO CON ESTA TIENDA EN LA TABLA ARTICULOSTIENDA
                    'ENTONCES NO HAY FILTRO
                    blnCatalogoTiendas = False
                End If

                If blnCatalogoTiendas Then
                    ' The join keeps only the articles listed in ArticulosTienda for this store.
                    ObtenerWHEREArticulos &= " INNER JOIN ArticulosTienda ON " &
                                                 "Articulos.CodigoDeArticulo=ArticulosTienda.CodigoDeArticulo AND " &
                                                 "ArticulosTienda.NumeroDeTienda=" & Aplicacion.intNumeroDeTienda
                End If
            End If

            ObtenerWHEREArticulos &= " WHERE " &
                                     "Articulos.OcultarEnTPV=0 AND Articulos.Obsoleto=0 "

            ' A NULL store type adds no restriction; otherwise an article passes if it has no
            ' TipoTienda or its TipoTienda text contains the store type, e.g. type 'B' matches
            ' 'A,B'. Quotes are doubled so the literal stays intact.
            If Not Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") Is Nothing AndAlso
                Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda") IsNot DBNull.Value Then
                ObtenerWHEREArticulos &= " AND (Articulos.TipoTienda is null OR Articulos.TipoTienda = '' OR " &
                                            "CHARINDEX('" & Replace(Aplicacion.dttTienda.Rows(0).Item("TipoDeTienda").ToString(), "'", "''") & "',Articulos.TipoTienda)>0)"
            End If
        End Function

        ''' <summary>
        ''' Unlike the article filter, this returns a bare WHERE clause with no join.
        ''' </summary>
        Public Shared Function ObtenerWHEREClientes() As String
            ObtenerWHEREClientes = " WHERE " &
                                   "ClienteObsoleto=0 "

            ' With the filter on, a non-obsolete customer passes if any of these holds: its code
            ' starts with the store prefix, it belongs to this store or a group store, or,
            ' optionally, it has a loyalty card. All of these are wrapped in the parentheses
            ' closed at the end.
            If Parametros.Clientes.Formulario.blnFiltrarTipoTienda Then
                ObtenerWHEREClientes &= " AND ( " &
                                            "CodigoDeCliente like '" & Replace(Aplicacion.dttTienda.Rows(0).Item("PrefijoClientes").ToString(), "'", "''") & "%'"

                'Proceso Clientes de Grupo
                ObtenerWHEREClientes &= " OR Tienda=" & Aplicacion.intNumeroDeTienda
                ' Each store that belongs to this one as its master adds another OR term; with no
                ' rows, only the store's own number applies.
                Dim dttTiendas2 As DataTable = VGSQL.ExecuteSQL2DT("SELECT Tienda FROM TiendasGrupo WHERE TiendaMaster=" & Aplicacion.intNumeroDeTienda & " AND Pertenece=1", False, True)

                If Not dttTiendas2 Is Nothing AndAlso dttTiendas2.Rows.Count > 0 Then
                    For i As Integer = 0 To dttTiendas2.Rows.Count - 1
                        ObtenerWHEREClientes &= " OR Tienda = " & dttTiendas2.Rows(i).Item("Tienda")
                    Next
                End If
                'Fin Proceso Clientes de Grupo

                If Aplicacion.blnUtilizarWS AndAlso
                   Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente") AndAlso
                   Parametros.Clientes.Formulario.blnMostrarClientesFidelizacionWS Then
                    ' Loyalty card holders from any store are shown only when the web service, the
                    ' store's online customer lookup and the form parameter are all enabled.
                    ObtenerWHEREClientes &= " OR (NOT TarjetaFidelizacion IS NULL AND TarjetaFidelizacion<>'')"
                End If

                ObtenerWHEREClientes &= " )"
            End If

        End Function


        ''' <summary>
        ''' Returns True only when the input ends in a letter that matches the modulo-23 control
        ''' letter of its number. In that case, sNifCalculado gets the number padded to eight digits
        ''' plus that letter. Otherwise it gets the computed form.
        ''' </summary>
        Public Shared Function ComprobarNIFValido(sNif As String, ByRef sNifCalculado As String) As Boolean

            Dim letra As String
            Dim blnError As Boolean
            Dim blnLetraDevuelta As Boolean
            Dim blnRet As Boolean = True
            Dim nif As Long
            Dim nifFinal As String
            Dim letraNif As String
            Dim sNif_Sin_Letra As String = ""

            blnError = False

            ' An empty input yields an empty string here, which counts as having no letter.
            letraNif = UCase(Microsoft.VisualBasic.Right(sNif, 1))
            blnLetraDevuelta = letraNif <> "" AndAlso Not IsNumeric(letraNif)

            ' Asigna el número y letra del NIF
            If blnLetraDevuelta Then ' Si contiene una letra
                ' Drops the trailing letter so that only the numeric part is converted below.
                sNif_Sin_Letra = Mid(sNif, 1, sNif.Length - 1)
            Else
                sNif_Sin_Letra = sNif
            End If

            ' A conversion failure, such as a number too large for Long, is caught and the input
            ' is passed back unchanged in sNifCalculado.
            Try
                ' Se obtiene el resto de dividir el número por 23 y se sustituye por
                ' el carácter correspondiente.
                nif = CLng(Val(sNif_Sin_Letra))
                ' Example: 12345678 Mod 23 is 14, which the table below maps to Z, giving
                ' 12345678Z.
                Dim resto As Long = nif Mod 23 + 1
                If resto <= 23 AndAlso resto >= 1 Then
                    Select Case resto - 1
                        Case 0
                            letra = "T"
                        Case 1
                            letra = "R"
                        Case 2
                            letra = "W"
                        Case 3
                            letra = "A"
                        Case 4
                            letra = "G"
                        Case 5
                            letra = "M"
                        Case 6
                            letra = "Y"
                        Case 7
                            letra = "F"
                        Case 8
                            letra = "P"
                        Case 9
                            letra = "D"
                        Case 10
                            letra = "X"
                        Case 11
                            letra = "B"
                        Case 12
                            letra = "N"
                        Case 13
                            letra = "J"
                        Case 14
                            letra = "Z"
                        Case 15
                            letra = "S"
                        Case 16
                            letra = "Q"
                        Case 17
                            letra = "V"
                        Case 18
                            letra = "H"
                        Case 19
                            letra = "L"
                        Case 20
                            letra = "C"
                        Case 21
                            letra = "K"
                        Case 22
                            letra = "E"
                    End Select
                End If

                'Nif a final parámetro debe ser 8 dígitos
                nifFinal = Format(nif, "00000000") & letra

                ' Comprueba que la letra obtenida coincida con la que le sigue al número
                ' y si no coincide obliga a que sea asignada.

                If blnLetraDevuelta Then

                    ' A number of zero skips the comparison and keeps the typed letter.
                    If nif > 0 AndAlso letra <> letraNif Then
                        blnError = True
                        blnRet = False
                    Else
                        ' A matching letter is kept and the number is padded, e.g. "123P" becomes
                        ' "00000123P".
                        sNifCalculado = Format(nif, "00000000") & UCase(letraNif)
                    End If
                Else
                    ' Input without a letter is invalid, but the computed number and letter are
                    ' still passed back below.
                    blnError = True
                    blnRet = False
                End If

                If blnError Then
                    ' On any mismatch, the caller receives the correctly lettered NIF to offer
                    ' instead.
                    sNifCalculado = nifFinal
                End If


            Catch ex As Exception
                'ERROR PARSEANDO
                sNifCalculado = sNif
            End Try

            Return blnRet
        End Function


#End Region


    End Class

End Namespace
