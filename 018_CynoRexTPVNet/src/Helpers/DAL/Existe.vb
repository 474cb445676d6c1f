' Answers yes-or-no existence questions for the point of sale: whether a customer exists, looked
' up by tax ID or by code, and whether messages are waiting for this store or PC. The customer
' checks ask the web service when blnUtilizarWS is set and the first store row's
' OnlineConsultaCliente is true. If that call throws, they run the same check as a local SQL query
' and set the shared blnDesactivadosWS flag. The message checks always query locally and return
' False on any exception.
Namespace Helpers.DAL

    Public Class Existe


  
        ''' <summary>
        ''' Returns True and writes the matched code into lNIFCliente; on no match lNIFCliente is
        ''' left unchanged. A new customer needs one matching row. Otherwise at least two are
        ''' needed: with one row this returns False, and with two it returns True with the first
        ''' row's code.
        ''' </summary>
        Public Shared Function ClienteNIF(ByVal sNIF As String, ByRef lNIFCliente As Long, ByVal bEsNuevo As Boolean) As Boolean

            Dim dttCliente As DataTable
            Dim strCliente As String = ""
            Dim strSQL As String

            ' Single quotes are doubled so the tax ID stays inside the SQL string literal.
            strSQL = "SELECT CodigoDeCliente FROM Clientes WHERE CIF='" & Replace(sNIF, "'", "''") & "'"
            If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineConsultaCliente") Then
                Try
                    ' Cleared before each call and set in the Catch, so the flag shows whether the
                    ' last web service attempt failed.
                    blnDesactivadosWS = False
                    dttCliente = WS.Obtener(iOfficeClienteID, strSQL).Tables(0).Copy
                Catch Err As Exception
                    blnDesactivadosWS = True
                    dttCliente = VGSQL.ExecuteSQL2DT(strSQL, , True)
                End Try
            Else
                dttCliente = VGSQL.ExecuteSQL2DT(strSQL, , True)
            End If


            If bEsNuevo Then
                If Not dttCliente Is Nothing AndAlso dttCliente.Rows.Count > 0 Then
                    strCliente = dttCliente.Rows(0)("CodigoDeCliente")
                Else
                    strCliente = ""
                End If
            Else
                If Not dttCliente Is Nothing AndAlso dttCliente.Rows.Count > 1 Then
                    strCliente = dttCliente.Rows(0)("CodigoDeCliente")
                Else
                    strCliente = ""
                End If

            End If

            If strCliente <> "" Then
                ' The code string is converted to Long implicitly by this assignment.
                lNIFCliente = strCliente
            End If

            Return (strCliente <> "")

        End Function

        Public Shared Function Cliente(ByVal CodigoDeCliente As Integer) As Boolean
            Dim dtCliente As DataTable
            If blnUtilizarWS AndAlso dttTienda.Rows(0)("OnlineConsultaCliente") Then
                Try
                    blnDesactivadosWS = False
                    ' The web service result is returned as is. Only an exception leads to the row
                    ' count check.
                    Return WS.ExisteCliente(iOfficeClienteID, CodigoDeCliente)
                Catch Err As Exception
                    blnDesactivadosWS = True
                    dtCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & CodigoDeCliente, , True)
                    If Not dtCliente Is Nothing AndAlso dtCliente.Rows.Count > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                End Try
            Else
                dtCliente = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & CodigoDeCliente, , True)
                If Not dtCliente Is Nothing AndAlso dtCliente.Rows.Count > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If


        End Function
        Public Shared Function CorreoPendiente() As Boolean
            Try
                Dim dtMensaje As DataTable
                Dim strSQL As String
                Dim i As Integer
                ' Matches messages for this store number or this PC name. The closing quote of the
                ' last literal is added at 86, after the optional user clause.
                strSQL = "SELECT Asunto FROM Mensajes WHERE (Tienda=" & intNumeroDeTienda & " OR PC= '" & Replace(ComprobarVersiones.NombrePC(), "'", "''")
                ' The seller's UsuarioVGE widens the match only when it holds a value. Vendedor
                ' must have at least one row, or the Catch returns False.
                If Not Vendedor.Rows(0)("UsuarioVGE") Is Nothing AndAlso Not Vendedor.Rows(0)("UsuarioVGE") Is System.DBNull.Value Then
                    strSQL = strSQL & "' OR Usuario='" & Replace(CStr(Vendedor.Rows(0)("UsuarioVGE")), "'", "''")
                End If
                strSQL = strSQL & "') AND (Leido=0 OR Leido is null) AND (Tipo<>'Proceso')  AND (Tipo <> 'PRTEstado')"

                ' A comma-separated list of letters, each hiding one Tipo. For example, "g,p"
                ' hides Mensaje and Promocion. Letters are not trimmed, so " P" matches nothing,
                ' and unknown letters are ignored.
                If CynoRex.TPV.Net.Parametros.General.Configuracion.strMensajesOcultar <> "" Then

                    Dim Tipos() As String

                    Tipos = Split(CynoRex.TPV.Net.Parametros.General.Configuracion.strMensajesOcultar, ",")
                    For i = 0 To UBound(Tipos)
                        Select Case Tipos(i).ToUpper
                            Case "G"
                                strSQL = strSQL & " AND (Tipo <>'Mensaje')"
                            Case "T"
                                strSQL = strSQL & " AND (Tipo <>'Tarifas')"
                            Case "P"
                                strSQL = strSQL & " AND (Tipo <>'Promocion')"
                            Case "R"
                                strSQL = strSQL & " AND (Tipo <>'Traspaso')"
                            Case "I"
                                strSQL = strSQL & " AND (Tipo <>'Inventario')"
                        End Select
                    Next

                End If

                dtMensaje = VGSQL.ExecuteSQL2DT(strSQL, , True)
                Return (dtMensaje.Rows.Count > 0)

            Catch Ex As Exception
                Return False
            End Try
        End Function


        ''' <summary>
        ''' Checks unprocessed rows that are Tipo Proceso or have subject TPV#SQL or TPV#ACT. It
        ''' filters by store or PC only and ignores Leido.
        ''' </summary>
        Public Shared Function CorreoPendienteProceso() As Boolean
            Try
                Dim dtMensaje As DataTable
                Dim strSQL As String
                strSQL = "SELECT Asunto FROM Mensajes WHERE (Tienda=" & intNumeroDeTienda & " OR PC= '" & Replace(ComprobarVersiones.NombrePC(), "'", "''")
                strSQL = strSQL & "') AND (Procesado=0 OR Procesado is null) AND (Tipo='Proceso' OR Asunto='TPV#SQL' OR Asunto='TPV#ACT')"


                dtMensaje = VGSQL.ExecuteSQL2DT(strSQL, , True)
                Return (dtMensaje.Rows.Count > 0)

            Catch Ex As Exception
                Return False
            End Try
        End Function


    End Class
End Namespace
