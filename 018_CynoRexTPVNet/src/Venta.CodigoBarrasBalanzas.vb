' Decides whether a code entered at the till should be handled as a scale PLU. Lookups run in a
' fixed order, each only when the previous one found nothing: CodigosDeBarras by barcode,
' Articulos by the EAN-13 column, then Articulos by article code. The special weight or quantity
' barcode check comes last. True results only when barcode access is enabled, every lookup fails,
' the code is not special and PLU activation is on.
Imports CynoRex.TPV.Net.Globales
Imports CynoRex.TPV.Net.Datos
Imports CynoRex.TPV.Net.Conversor

Partial Public Class Venta

    Public Function ComprobarCodigoBarrasBalanzasInteligentes(ByVal CodigoDeArticulo As String) As Boolean

        'esta funcion comprueba si hay que buscar un articulo por precio
        Dim blnDevolver As Boolean

        ' Holds a Double despite its prefix; it is handed to the special-barcode check and not
        ' read again here.
        Dim intPesoOUnidades As Double = 0

        Dim blnExisteCodigo As Boolean = False
        Dim blnExisteCodigoArr As Boolean = False

        blnDevolver = False

        blnExisteCodigo = False
        blnExisteCodigoArr = False

        ' An empty code skips every query and returns False.
        If CodigoDeArticulo.Length > 0 Then

            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnAccesoPorCodigoDeBarras = True Then

                '--------------------------------
                'si entra en la base de datos con codigo de barras
                'comprobamos si existe codigo en CodigosDeBarras
                Dim dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM CodigosDeBarras WHERE CodigoBarras='" & _
                Replace(CodigoDeArticulo, "'", "''") & "'", False, True)

                If dt Is Nothing OrElse dt.Rows.Count = 0 Then

                    Dim strCodBarra As String
                    ' With a maximum length of 10 and a 13-character code, only the first 10
                    ' characters are compared; a maximum of 0 or less compares the whole code.
                    ' Quotes are doubled in every query so the SQL literal stays valid.
                    strCodBarra = "CodigoBarras_ean13='" & Microsoft.VisualBasic.IIf(CynoRex.TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > 0, Replace(CodigoDeArticulo.Substring(0, CInt(Microsoft.VisualBasic.IIf(CynoRex.TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras > CodigoDeArticulo.Length, CodigoDeArticulo.Length, CynoRex.TPV.Net.Parametros.Especiales.Configuracion.intLongitudMaxCodigoBarras))), "'", "''"), Replace(CodigoDeArticulo, "'", "''")) & "'"
                    dt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & strCodBarra, False, True)

                    If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                        ' The article code is compared as a Unicode literal.
                        dt = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CodigoDeArticulo, "'", "''") & "'", False, True)

                        If dt Is Nothing OrElse dt.Rows.Count = 0 Then

                            'comprobar si es código de barras especial
                            'con peso o cantidad que tenia que mirar en
                            'EstablecerArticulo()

                            If Not CynoRex.TPV.Net.Helpers.DAL.Rutinas.EsCodigoDeBarrasEspecial(CodigoDeArticulo, _
                            intPesoOUnidades, dt, blnExisteCodigo, blnExisteCodigoArr) Then
                                '---miramos si activamos la PLU
                                If CynoRex.TPV.Net.Parametros.Balanza.Configuracion.blnActivarPLU = True Then
                                    blnDevolver = True
                                End If
                            End If

                        End If

                    End If

                End If

            End If

        End If

        ' False unless the PLU branch was reached.
        Return blnDevolver

    End Function

End Class
