' Receives one cash-journal entry from a point of sale, taken from the first row of the first
' table of a DataSet, and records it in the client's database inside one transaction.
' TransferirDiarioCaja resolves the connection string for the client id and checks the SOAP
' credentials header against it. It then shifts the row's dates and runs the DiarioCaja insert,
' followed by up to three dependent writes: the store's last-upload date, the till's last ticket
' number and the till's tape position. All of these run on the same connection and transaction, so
' they are committed together or rolled back together, and the string result is a status code or
' an error text.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Data.SqlClient
Imports System.Web.Script.Services
Imports ICSharpCode.SharpZipLib.Zip
Imports Newtonsoft

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService


#Region "Funciones públicas"

#Region "Funciones para impresión y volcado de diario a nuestra BBDD"


''' <summary>
''' Returns "0" when everything committed and "-2" when the credentials check fails. When a
''' statement fails after the transaction opened, it returns the exception message followed by the
''' SQL last built. Failures outside the inner block return "Error conectar base".
''' </summary>
<WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function TransferirDiarioCaja(ByVal IdClienteSydeRel As Integer, ByVal dsCaja As DataSet) As String
        Dim sCadenaConexion As String = ""
        Dim sRes As String
        ' Created empty so the Finally block at the end has an object to close even when
        ' CadenaDeConexion or AbrirConexion throws before a real connection is assigned.
        Dim oConn As New SqlConnection
        ' Declared outside both Try blocks so the inner catch can append the statement that was
        ' being built or run when the error happened.
        Dim sSQL As String = ""
        Dim oTrans As SqlTransaction
        Try
            sCadenaConexion = CadenaDeConexion(IdClienteSydeRel)

            ' The credentials header is checked against this client's connection string, and
            ' nothing is written unless the check passes.
            If oCredenciales.ComprobarCredenciales(sCadenaConexion) Then
                'Corrijo las fechas quitándole el desface que hayáis metido:
                AdjustDSTimeZone(dsCaja)

                'Grabamos en la BBDD:
                oConn = AbrirConexion(sCadenaConexion)
                ' BeginTransaction sits outside the inner Try, so a failure here never reaches
                ' Rollback and is reported by the outer catch.
                oTrans = oConn.BeginTransaction

                Try
                    'Grabo el diario de caja:
                    With dsCaja.Tables(0)
                        ' Only Rows(0) is read, so further rows in the table are ignored. An empty
                        ' table makes Rows(0) throw, which rolls back and returns the message. The
                        ' column list here and the values appended below must stay in the same
                        ' order.
                        sSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, "
                        sSQL = sSQL & " FormaDePago, CobroOPago, Importe, "
                        sSQL = sSQL & " Situacion, Vendedor,ConceptoId, Cliente, Divisa,"
                        sSQL = sSQL & " CodigoDeCliente, Serie, Impreso, "
                        sSQL = sSQL & " Cancelado, ImporteZ, CodigoZ,"
                        sSQL = sSQL & " PosicionCinta, FormatoDocumento, EnviadoACentral, lUnico,"
                        sSQL = sSQL & " IdMovimientoCliente, CobradoACredito)"
                        ' Each text value has its single quotes doubled so it stays inside its
                        ' literal, N'...' marks a Unicode literal, and a DBNull column becomes the
                        ' SQL keyword null.
                        sSQL = sSQL & " VALUES (" & ValorNumericoSQL(.Rows(0).Item("Tienda")) & "," & ValorNumericoSQL(.Rows(0).Item("Caja")) & ",'" & FechaSQL(.Rows(0).Item("Fecha")) & "'," & ValorNumericoSQL(.Rows(0).Item("Ticket")) & ","
                        If .Rows(0).Item("Concepto") Is System.DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & "N'" & Replace(.Rows(0).Item("Concepto"), "'", "''") & "',"
                        End If
                        ' Importe is turned into text and any comma is swapped for a dot, so a
                        ' value rendered as 12,5 under a comma-decimal culture is written as 12.5.
                        sSQL = sSQL & "'" & .Rows(0).Item("FormaDePago").ToString.Replace("'", "''") & "','" & .Rows(0).Item("CobroOPago").ToString.Replace("'", "''") & "'," & Replace(.Rows(0).Item("Importe"), ",", ".") & ",'"
                        sSQL = sSQL & .Rows(0).Item("Situacion").ToString.Replace("'", "''") & "'," & ValorNumericoSQL(.Rows(0).Item("Vendedor")) & ",N'" & .Rows(0).Item("ConceptoId").ToString.Replace("'", "''") & "',"
                        sSQL = sSQL & If(.Rows(0).Item("Cliente") Is System.DBNull.Value, "null", ValorNumericoSQL(.Rows(0).Item("Cliente"))) & ",N'" & .Rows(0).Item("Divisa").ToString.Replace("'", "''") & "',"
                        sSQL = sSQL & If(.Rows(0).Item("CodigoDeCliente") Is System.DBNull.Value, "null", ValorNumericoSQL(.Rows(0).Item("CodigoDeCliente"))) & ",'"
                        ' Boolean flags become 1 or 0. Impreso and EnviadoACentral have no null
                        ' branch, unlike Cancelado below.
                        sSQL = sSQL & .Rows(0).Item("Serie").ToString.Replace("'", "''") & "'," & IIf(.Rows(0).Item("Impreso"), 1, 0) & ","
                        If .Rows(0).Item("Cancelado") Is System.DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & IIf(.Rows(0).Item("Cancelado"), 1, 0) & ","
                        End If
                        If .Rows(0).Item("ImporteZ") Is System.DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            ' ImporteZ and CodigoZ get the same comma-to-dot swap as Importe, or
                            ' null when missing.
                            sSQL = sSQL & Replace(.Rows(0).Item("ImporteZ"), ",", ".") & ","
                        End If

                        If .Rows(0).Item("CodigoZ") Is System.DBNull.Value Then
                            sSQL = sSQL & "null,"
                        Else
                            sSQL = sSQL & Replace(.Rows(0).Item("CodigoZ"), ",", ".") & ","
                        End If

                        sSQL = sSQL & If(.Rows(0).Item("PosicionCinta") Is System.DBNull.Value, "null", ValorNumericoSQL(.Rows(0).Item("PosicionCinta"))) & ",'" & .Rows(0).Item("FormatoDocumento").ToString.Replace("'", "''") & "'," & IIf(.Rows(0).Item("EnviadoACentral"), 1, 0) & ",'" & .Rows(0).Item("lUnico").ToString.Replace("'", "''") & "',"
                        ' IdMovimientoCliente and CobradoACredito are sent as quoted text, or null
                        ' when missing.
                        sSQL = sSQL & IIf(.Rows(0).Item("IdMovimientoCliente") Is System.DBNull.Value, "null", "'" & .Rows(0).Item("IdMovimientoCliente").ToString.Replace("'", "''") & "'") & ","
                        sSQL = sSQL & IIf(.Rows(0).Item("CobradoACredito") Is System.DBNull.Value, "null", "'" & .Rows(0).Item("CobradoACredito").ToString.Replace("'", "''") & "'") & ")"

                        Aplicacion.ExecuteSQL(oConn, sSQL, oTrans)

                        ' ISNULL turns a missing MasterFranquicia into 0, so a false or empty flag
                        ' refreshes the store's last-upload date and a true flag skips it.
                        If Not Aplicacion.ExecuteScalar(oConn, "SELECT ISNULL(MasterFranquicia,0) FROM Empresa", oTrans) Then
                            'Actualizo la fecha de última incorporación para que se sepa cuàndo han subido ventas por última vez:
                            sSQL = "UPDATE Tiendas SET FechaUltimaIncorporacion='" & Ahora(IdClienteSydeRel) & "' WHERE NumeroDeTienda=" & .Rows(0).Item("Tienda")
                            Aplicacion.ExecuteSQL(oConn, sSQL, oTrans)
                        End If

                        ' Only entries whose ConceptoId is TK move the till's ticket counter to
                        ' this entry's Ticket number.
                        If .Rows(0).Item("ConceptoId") = "TK" Then
                            sSQL = "UPDATE Cajas SET NumeroDeTicketCliente=" & ValorNumericoSQL(.Rows(0).Item("Ticket")) & " WHERE NumeroDeTienda=" & ValorNumericoSQL(.Rows(0).Item("Tienda")) & " AND NumeroDeCaja=" & ValorNumericoSQL(.Rows(0).Item("Caja"))
                            Aplicacion.ExecuteSQL(oConn, sSQL, oTrans)
                        End If

                        ' AndAlso keeps the numeric comparison from running on DBNull, and a tape
                        ' position of zero or below leaves TPVContadores untouched.
                        If Not .Rows(0).Item("PosicionCinta") Is System.DBNull.Value AndAlso .Rows(0).Item("PosicionCinta") > 0 Then
                            Dim oDtContadores As DataTable

                            ' The counter row for this store and till is looked up first, so the
                            ' next statement is an UPDATE when the row exists and an INSERT when
                            ' it does not, keeping one row per store and till.
                            oDtContadores = Aplicacion.ExecuteSQL2DT(oConn, "SELECT * FROM TPVContadores WHERE NumeroDeTienda=" & ValorNumericoSQL(.Rows(0).Item("Tienda")) & " AND NumeroDeCaja=" & ValorNumericoSQL(.Rows(0).Item("Caja")), oTrans)

                            If Not oDtContadores Is Nothing AndAlso oDtContadores.Rows.Count > 0 Then
                                sSQL = "UPDATE TPVContadores SET UltimaPosicionCinta=" & ValorNumericoSQL(.Rows(0).Item("PosicionCinta")) & " WHERE NumeroDeTienda=" & ValorNumericoSQL(.Rows(0).Item("Tienda")) & " AND NumeroDeCaja=" & ValorNumericoSQL(.Rows(0).Item("Caja"))
                            Else
                                sSQL = "INSERT INTO TPVContadores (NumeroDeTienda,NumeroDeCaja, UltimaPosicionCinta) VALUES (" & ValorNumericoSQL(.Rows(0).Item("Tienda")) & "," & ValorNumericoSQL(.Rows(0).Item("Caja")) & "," & ValorNumericoSQL(.Rows(0).Item("PosicionCinta")) & ")"
                            End If

                            Aplicacion.ExecuteSQL(oConn, sSQL, oTrans)
                        End If
                    End With

                    ' The commit runs only after every statement above succeeded, so the journal
                    ' row and the counter updates land together.
                    oTrans.Commit()
                    CerrarConexion(oConn)
                    sRes = "0"
                Catch ex As Exception
                    oTrans.Rollback()
                    CerrarConexion(oConn)
                    ' The returned text carries the last SQL built, which shows which of the steps
                    ' failed.
                    sRes = ex.Message & " SSQL: " & sSQL
                End Try
            Else
                sRes = "-2"
            End If
        Catch ex As Exception
            ' The outer catch covers the connection-string lookup, the credentials check, the date
            ' adjustment, opening the connection, starting the transaction and any error thrown by
            ' the inner catch itself.
            sRes = "Error conectar base"
        Finally
            ' This runs on every path, even after the inner blocks may already have closed the
            ' connection.
            CerrarConexion(oConn)
        End Try

        Return sRes
    End Function


#End Region

#End Region
End Class
