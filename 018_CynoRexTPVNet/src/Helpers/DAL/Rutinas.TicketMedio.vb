' Computes average ticket figures for the shop in Aplicacion.intNumeroDeTienda from the DiarioCaja
' entries of type TK and FC, optionally limited to one till. It groups the entries per ticket and
' counts tickets with a positive total as operations. A refund that matches an existing sale
' cancels that sale. It then divides the net total by operations or, in the restaurant sector with
' per-diner averaging on, by diners read from Estadisticas. Results come back through ByRef
' parameters, and errors are logged rather than raised.
Imports System.Data
Imports TelviZa.DataAccessLayer
Imports System.Windows.Forms
Imports CynoRex.TPV.Net.Parametros
Imports System.Drawing.Printing


Namespace Helpers.DAL
    Partial Public Class Rutinas

        ''' <summary>
        ''' The filters have a fixed order of precedence: intZ &gt; 0 wins over intTicket &gt; 0,
        ''' which wins over a date range, and an empty start date selects entries with no CodigoZ
        ''' instead. iTotalTickets, dTicketMedio and iOperaciones are zeroed first, but iComensales
        ''' is set only in the per-diner branch.
        ''' </summary>
        Public Overloads Shared Sub TicketMedio(ByVal intNumeroDeCaja As Integer, ByVal intZ As Integer, ByVal intTicket As Integer, _
                                                ByVal dteFechaInicio As String, ByVal dteFechaFin As String, ByRef iTotalTickets As Integer, _
                                                ByRef dTicketMedio As Double, ByRef iOperaciones As Integer, ByRef iComensales As Integer)

            Try

                'Calculo el ticket medio usando cualquier formato de fecha (funcionando en SQL Server y SQL Server Compact)
                Dim dtTickets As DataTable
                Dim strSQL As String
                Dim aDRFiltro() As DataRow
                Dim dtAbonos As DataTable
                Dim a, iComensalesTotal, iComensalesAbono As Integer
                Dim iBase As Int64
                Dim iAbono As Int64
                Dim strSQLAux As String

                iTotalTickets = 0
                dTicketMedio = 0
                iOperaciones = 0

                strSQL = " SELECT  Ticket,Tienda,Caja,ConceptoId, SUM(Importe) as Total, "
                ' Contador marks each grouped ticket as +1 when its total is zero or positive and
                ' -1 when it is negative, so tickets can later be counted by sign.
                strSQL &= " CASE WHEN SUM(Importe)  < 0 THEN -1 ELSE 1 END Contador"
                strSQL &= " FROM DiarioCaja WHERE (ConceptoId='TK' OR ConceptoId='FC') AND " _
                & " Tienda = {0} AND "
                If intNumeroDeCaja > 0 Then
                    ' The till number is appended directly rather than through a placeholder, so
                    ' the {0}, {1} and {2} indexes stay the same whether or not this filter is
                    ' present.
                    strSQL &= " Caja=" & intNumeroDeCaja & " AND "
                End If
                If intZ > 0 Then
                    strSQL &= " CodigoZ ={1} GROUP BY Ticket,Tienda,Caja,ConceptoId"
                    strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, intZ)
                ElseIf intTicket > 0 Then
                    strSQL &= " Ticket ={1} GROUP BY Ticket,Tienda,Caja,ConceptoId"
                    strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, intTicket)
                Else
                    If dteFechaInicio = "" Then
                        ' With no Z and no start date, only entries not yet closed into a Z are
                        ' considered.
                        strSQL &= " CodigoZ is null GROUP BY Ticket,Tienda,Caja,ConceptoId"
                        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda)
                    Else
                        strSQL &= " Fecha >= '{1}' AND " _
                        & " Fecha <= '{2}' GROUP BY Ticket,Tienda,Caja,ConceptoId"
                        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, TelviZa.Helpers.DateTime.Date2StartDateTime(dteFechaInicio), TelviZa.Helpers.DateTime.Date2EndDateTime(dteFechaFin))
                    End If
                End If


                dtTickets = VGSQL.ExecuteSQL2DT(strSQL, False, True)
                If dtTickets IsNot Nothing AndAlso dtTickets.Rows.Count > 0 Then
                    iTotalTickets = dtTickets.Rows.Count
                    iAbono = 0
                    iBase = 0
                    iComensalesAbono = 0
                    iComensalesTotal = 0
                    Try
                        ' Counts the positive tickets. When no row matches, Compute returns
                        ' DBNull, the conversion throws, and the empty Catch leaves the value at
                        ' 0.
                        iAbono = dtTickets.Compute("SUM(Contador)", "Contador>0")
                    Catch ex As Exception

                    End Try
                    Try
                        iBase = dtTickets.Compute("SUM(Contador)", "Contador<0")
                    Catch ex As Exception

                    End Try

                    'Comprobamos si el ticket tiene abonos
                    strSQLAux = "SELECT * FROM (" & strSQL & ") t1 WHERE t1.Contador<0"
                    ' Reruns the same grouped query as a subquery, keeping only the negative
                    ' tickets, which are the refunds.
                    dtAbonos = VGSQL.ExecuteSQL2DT(strSQLAux, False, True)
                    For a = 0 To dtAbonos.Rows.Count - 1
                        ' Looks for a ticket of the same type whose total equals the refund's
                        ' absolute value. The amount is rounded to the company's decimals and
                        ' written with a dot as the decimal separator so the DataTable filter can
                        ' parse it.
                        aDRFiltro = dtTickets.Select("ConceptoId='" & dtAbonos.Rows(a).Item("ConceptoId") _
                        & "' AND Total=" & Replace(Math.Round(Math.Abs(dtAbonos.Rows(a).Item("Total")), Parametros.General.Empresa.intDecimalesImporte), Aplicacion.sSeparadorDecimales, "."))


                        If aDRFiltro.Length > 0 Then
                            ' A refund that matches a sale cancels it. For example, with tickets
                            ' +10, +20 and -10, iAbono starts at 2 and drops to 1.
                            iAbono -= 1
                            If Parametros.General.Configuracion.strSector = "RES" AndAlso Parametros.General.Configuracion.blnTicketMedioPorComensal Then
                                'Obtengo los comensales de los tickets
                                If Not Aplicacion.blnSQLCompac Then
                                    ' The refund's diners are added twice to the amount subtracted
                                    ' later: once because the refund ticket itself is counted in
                                    ' the diner total, and once for the sale it cancels. A null
                                    ' Comensales counts as 1.
                                    iComensalesAbono += 2 * Math.Abs(VGSQL.ExecuteSQLScalar("SELECT TOP 1 " & _
                                                                                     "CASE WHEN Comensales IS NULL THEN 1 ELSE Comensales" _
                                                                                     & " END FROM Estadisticas WHERE " & _
                                                                                     "NumeroDeTienda=" _
                                                                                     & dtAbonos.Rows(a).Item("Tienda") & " AND NumeroDeCaja=" _
                                                                                     & dtAbonos.Rows(a).Item("Caja") & " AND NumeroDeFactura=" _
                                                                                     & dtAbonos.Rows(a).Item("Ticket") & " AND TipoDocumento='" _
                                                                                     & dtAbonos.Rows(a).Item("ConceptoId") & "'", True))
                                Else
                                    ' This is the same lookup, written in the parenthesised TOP
                                    ' (1) form that is used when blnSQLCompac is set.
                                    iComensalesAbono += 2 * Math.Abs(VGSQL.ExecuteSQLScalar("SELECT TOP (1) " & _
                                                                                     "CASE WHEN Comensales IS NULL THEN 1 ELSE Comensales" _
                                                                                     & " END FROM Estadisticas WHERE " & _
                                                                                     "NumeroDeTienda=" _
                                                                                     & dtAbonos.Rows(a).Item("Tienda") & " AND NumeroDeCaja=" _
                                                                                     & dtAbonos.Rows(a).Item("Caja") & " AND NumeroDeFactura=" _
                                                                                     & dtAbonos.Rows(a).Item("Ticket") & " AND TipoDocumento='" _
                                                                                     & dtAbonos.Rows(a).Item("ConceptoId") & "'", True))
                                End If

                            End If
                        Else
                            ' A refund with no matching sale is counted as one more operation.
                            iAbono += 1
                        End If
                    Next

                    iOperaciones = iAbono


                    If Parametros.General.Configuracion.strSector = "RES" AndAlso Parametros.General.Configuracion.blnTicketMedioPorComensal Then
                        'Obtengo los comensales de los tickets
                        For a = 0 To dtTickets.Rows.Count - 1
                            If Not Aplicacion.blnSQLCompac Then
                                ' Sums the diners over every grouped ticket, refunds included,
                                ' taking absolute values.
                                iComensalesTotal += Math.Abs(VGSQL.ExecuteSQLScalar("SELECT TOP 1 CASE WHEN Comensales IS NULL THEN 1 ELSE Comensales" _
                                                                                     & " END FROM Estadisticas WHERE " & _
                                                                                     "NumeroDeTienda=" _
                                                                                     & dtTickets.Rows(a).Item("Tienda") & " AND NumeroDeCaja=" _
                                                                                     & dtTickets.Rows(a).Item("Caja") & " AND NumeroDeFactura=" _
                                                                                     & dtTickets.Rows(a).Item("Ticket") & " AND TipoDocumento='" _
                                                                                     & dtTickets.Rows(a).Item("ConceptoId") & "'", True))
                            Else
                                iComensalesTotal += Math.Abs(VGSQL.ExecuteSQLScalar("SELECT TOP (1) CASE WHEN Comensales IS NULL THEN 1 ELSE Comensales" _
                                                                                     & " END FROM Estadisticas WHERE " & _
                                                                                     "NumeroDeTienda=" _
                                                                                     & dtTickets.Rows(a).Item("Tienda") & " AND NumeroDeCaja=" _
                                                                                     & dtTickets.Rows(a).Item("Caja") & " AND NumeroDeFactura=" _
                                                                                     & dtTickets.Rows(a).Item("Ticket") & " AND TipoDocumento='" _
                                                                                     & dtTickets.Rows(a).Item("ConceptoId") & "'", True))
                            End If

                        Next
                        ' Example: sales of +10 with 2 diners and +20 with 3, plus a refund of -10
                        ' with 2 diners matching the first sale, give a total of 7, minus 2×2,
                        ' leaving 3 diners.
                        iComensales = iComensalesTotal - iComensalesAbono
                        If iComensales > 0 Then
                            ' Divides the net amount of all tickets, refunds included, by the
                            ' diners, so 20 / 3 gives 6.67 with two decimals. When the diner count
                            ' is zero or less there is no division, and dTicketMedio stays at 0.
                            dTicketMedio = Math.Round(dtTickets.Compute("SUM(Total)", "") / iComensales, Parametros.General.Empresa.intDecimalesImporte)
                        End If
                    Else
                        If iOperaciones > 0 Then
                            ' Without per-diner averaging, the net total is divided by operations
                            ' instead, so the example gives 20 / 1 = 20.
                            dTicketMedio = Math.Round(dtTickets.Compute("SUM(Total)", "") / iOperaciones, Parametros.General.Empresa.intDecimalesImporte)
                        End If
                    End If
                End If


            Catch ex As Exception
                ' Any failure, including a query error, is logged with its stack trace. The
                ' outputs keep whatever values were set before the exception.
                Aplicacion.GuardarError("Error obteniendo ticket medio: " & ex.Message, ex.StackTrace)
            End Try
        End Sub

    End Class

End Namespace
