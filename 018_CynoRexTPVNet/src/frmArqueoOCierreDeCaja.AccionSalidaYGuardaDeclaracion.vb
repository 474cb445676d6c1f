' Closes a till count by first checking cash-out amounts against the declared amounts and then
' writing the declaration to the DiarioCaja cash journal. AccionSalidaDeFondos compares, per
' payment method, the rows of dttGridSalida with those of dttGridDeclaracion and warns the user at
' the first mismatch. GuardaDeclaracionDeFondos takes a new Z code and tape position from Rutinas,
' inserts declaration, outflow-difference and surplus rows stamped with both, closes pending
' journal rows under that Z and reloads the new rows into dttInformeDeclaracion. Both read the
' same grid tables and Parametros settings, so the grids must be filled before either is called.
Option Explicit On

Imports CynoRex.Helpers.vgSQL
Imports CynoRex.TPV.Net.Helpers.DAL

Imports System.Drawing.Printing
Imports System.Drawing
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class frmArqueoOCierreDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Declaraciones "

#End Region

#Region " Comprobaciones Previas "
    ''' <summary>
    ''' Returns True when each payment method's total outflow fits its declaration, and False after
    ''' showing a warning. For each declaration row it sums the matching outflow rows, then checks
    ''' by mode. With a fixed outflow the sum must equal Declaracion minus SaldoInicial. With a
    ''' total outflow it must equal Declaracion. With a variable outflow it may not exceed
    ''' Declaracion in absolute value. Checking stops at the first failing row.
    ''' </summary>
    Private Function AccionSalidaDeFondos() As Boolean
        Dim blnError As Boolean = False
        Dim nCont1 As Integer
        Dim nCont2 As Integer
        Dim dblPagoDeclarado As Double

        ' Recorremos los importes de declaracion...
        For nCont1 = 0 To dttGridDeclaracion.Rows.Count - 1
            ' Escaneamos la tabla de salidas de fondos en busca de importes por forma de pago
            dblPagoDeclarado = 0

            For nCont2 = 0 To dttGridSalida.Rows.Count - 1
                If dttGridSalida.Rows(nCont2)("FormaDePago") = dttGridDeclaracion.Rows(nCont1)("FormaDePago") Then
                    ' The running sum is rounded at each addition to the company's amount
                    ' decimals, so 30 plus 20 gives exactly 50 and compares cleanly with the
                    ' rounded target below.
                    dblPagoDeclarado = Math.Round(dblPagoDeclarado + dttGridSalida.Rows(nCont2)("Importe"), Parametros.General.Empresa.intDecimalesImporte)
                End If
            Next

            If Not Parametros.ArqueoDeCaja.Configuracion.blnSalidaVariable Then
                If Not Parametros.ArqueoDeCaja.Configuracion.blnSalidaDeFondosTotal Then
                    ' Example: Declaracion 150 and SaldoInicial 100 need outflows totalling 50 for
                    ' that method, so outflows of 30 and 20 pass and a single 40 fails.
                    If Math.Round(dblPagoDeclarado, Parametros.General.Empresa.intDecimalesImporte) <>
                            Math.Round(dttGridDeclaracion.Rows(nCont1)("Declaracion") - dttGridDeclaracion.Rows(nCont1)("SaldoInicial"),
                                       Parametros.General.Empresa.intDecimalesImporte) Then
                        ' Excepcion 1, si nos permiten que podamos asignar el efectivo sin declarar a una forma de pago
                        If dttGridDeclaracion.Rows(nCont1)("FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual AndAlso dblPagoDeclarado = 0 Then
                            ' Comprobamos que no hay un sobrante de importe declarado
                            If Math.Round(dttGridDeclaracion.Rows(nCont1)("Declaracion") - dttGridDeclaracion.Rows(nCont1)("SaldoInicial"),
                                          Parametros.General.Empresa.intDecimalesImporte) < 0 Then
                                ' The habitual payment method with no outflow is accepted when the
                                ' declared amount is below the opening balance, for example 80
                                ' declared against 100 gives -20. Any other mismatch falls through
                                ' to the error.
                                Continue For
                            End If
                        End If
                        blnError = True
                        Exit For
                    End If
                Else
                    ' With total outflow the whole declaration must be taken out, so Declaracion
                    ' 150 needs outflows of exactly 150, with the same exception for a negative
                    ' declaration.
                    If Math.Round(dblPagoDeclarado, Parametros.General.Empresa.intDecimalesImporte) <>
                            Math.Round(dttGridDeclaracion.Rows(nCont1)("Declaracion"), Parametros.General.Empresa.intDecimalesImporte) Then
                        ' Excepcion 1, si nos permiten que podamos asignar el efectivo sin declarar a una forma de pago
                        If dttGridDeclaracion.Rows(nCont1)("FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual AndAlso dblPagoDeclarado = 0 Then
                            ' Comprobamos que no hay un sobrante de importe declarado
                            If Math.Round(dttGridDeclaracion.Rows(nCont1)("Declaracion"), Parametros.General.Empresa.intDecimalesImporte) < 0 Then
                                Continue For
                            End If
                        End If
                        blnError = True
                        Exit For
                    End If
                End If
            Else
                ' In variable mode any outflow up to the declared amount is allowed, comparing
                ' absolute values: declared 100 accepts 60 but rejects 120.
                If Math.Abs(dblPagoDeclarado) >
                        Math.Abs(Math.Round(dttGridDeclaracion.Rows(nCont1)("Declaracion"), Parametros.General.Empresa.intDecimalesImporte)) Then
                    ' Excepcion 1, si nos permiten que podamos asignar el efectivo sin declarar a una forma de pago
                    If dttGridDeclaracion.Rows(nCont1)("FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual AndAlso dblPagoDeclarado = 0 Then
                        ' Comprobamos que no hay un sobrante de importe declarado
                        If Math.Round(dttGridDeclaracion.Rows(nCont1)("Declaracion"), Parametros.General.Empresa.intDecimalesImporte) < 0 Then
                            Continue For
                        End If
                    End If
                    blnError = True
                    Exit For
                End If
            End If
        Next

        ' The warning text is looked up by form name and key through the translation helper, and
        ' it is shown once whichever row failed.
        If blnError Then XtraMessageBox.Show(Aplicacion.CadenaTraducida(Me.Name, "msg_ImportesDiferentes", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Return Not blnError
    End Function
#End Region

#Region " Guarda Declaracion de Fondos "
    ''' <summary>
    ''' Writes the till declaration for the operation date. The Z code and tape position are fetched
    ''' first because every inserted row, the closing UPDATE and the report SELECT all carry them.
    ''' For each row of dttGridDeclaracion it writes up to three journal rows and then saves the
    ''' cash breakdown. Afterwards it closes the open journal and records an audit entry.
    ''' </summary>
    Private Sub GuardaDeclaracionDeFondos()
        Dim intFila As Integer
        Dim strSQL As String
        Dim strDescripcionConceptoID As String
        Dim strDescripcionConceptoCD As String
        Dim strDescripcionConceptoDE As String
        Dim strDescripcionConceptoSU As String

        ' Concept descriptions are looked up once by code and reused in each row's Concepto
        ' column.
        strDescripcionConceptoID = DescripcionConceptoCuenta("ID")
        strDescripcionConceptoCD = DescripcionConceptoCuenta("CD")
        strDescripcionConceptoDE = DescripcionConceptoCuenta("DE")
        strDescripcionConceptoSU = DescripcionConceptoCuenta("SU")

        ' These are stored in class fields rather than locals, so they stay available on the form
        ' after this method returns.
        intZ = Rutinas.NuevaZ(Me.dteFechaOperacion)
        lngPosicionCintaDeclaracion = Rutinas.NuevaPosicionCinta()

        With dttGridDeclaracion
            ' Guardamos, como concepto del ticket la cuenta del plan de configuracion
            '    que representa al concepto de declaracion
            '    Cuando la forma de pago es un vale de empleado, se realiza un cargo en el diario de caja

            For intFila = 0 To .Rows.Count - 1
                ' Guarda las formas de pago con declaracion mayor que 0 o  las que tengan un saldo positivo en el arqueo ciego 
                If .Rows(intFila)("Declaracion") <> 0 _
                        OrElse (Parametros.ArqueoDeCaja.Configuracion.blnArqueoCiego AndAlso .Rows(intFila)("SaldoCaja") > 0) Then
                    ' The declaration row writes 0 into Importe and puts the declared amount into
                    ' ImporteZ, with Ticket 0 and Situacion already 'C'.
                    strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,"
                    strSQL += "Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,"
                    strSQL += "ConceptoId, Divisa,"
                    strSQL += "ImporteZ,CodigoZ,PosicionCinta,FormatoDocumento)"
                    ' The date is concatenated as text and parsed by SQL Server with style 103,
                    ' which reads day/month/year, so its string form must follow that order.
                    strSQL += " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",CONVERT(Datetime,'" & dteFechaOperacion & "',103),0,"
                    strSQL += "N'" & TextoSQL(Parametros.General.Configuracion.dttTienda.Rows(0)("Serie")) & "',N'" & TextoSQL(strDescripcionConceptoCD) & "',N'" & TextoSQL(.Rows(intFila)("FormaDePago")) & "',"

                    ' Issued vouchers are booked with CobroOPago 'C' and every other payment
                    ' method with 'P'.
                    If .Rows(intFila)("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido Then
                        strSQL += "'C',"
                    Else
                        strSQL += "'P',"
                    End If

                    strSQL += "0,'C'," & Venta.Vendedor.Rows(0)("Vendedor") & ",'CD','" & TextoSQL(Aplicacion.strDivisa) & "',"

                    ' In a blind count, a method left undeclared takes its system balance as the
                    ' amount, so Declaracion 0 and SaldoCaja 45 stores 45. Amounts become text
                    ' with the local decimal separator replaced by a point for the SQL literal.
                    If Parametros.ArqueoDeCaja.Configuracion.blnArqueoCiego AndAlso .Rows(intFila)("Declaracion") = 0 Then
                        strSQL += Replace(.Rows(intFila)("SaldoCaja"), Aplicacion.sSeparadorDecimales, ".") & ","
                    Else
                        strSQL += Replace(.Rows(intFila)("Declaracion"), Aplicacion.sSeparadorDecimales, ".") & ","
                    End If

                    strSQL += intZ & "," & lngPosicionCintaDeclaracion & ",'" & TextoSQL(Parametros.Impresion.ArqueoDeCaja.strFormatoDocumentoDeclaracion) & "')"
                    ExecuteSQL(strSQL, False, True)
                End If

                ' Registramos el concepto de Salida de Fondos con el importe en diferencia  
                If .Rows(intFila)("SaldoCaja") > .Rows(intFila)("Declaracion") Then
                    ' Balance above declaration: a 'DE' row with CobroOPago 'P' records the
                    ' difference, so SaldoCaja 120 and Declaracion 100 write 20. Its Concepto gets
                    ' the suffix ' (Z)' and it has no ImporteZ column.
                    strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,"
                    strSQL += "Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,"
                    strSQL += "ConceptoId, Divisa,"
                    strSQL += "CodigoZ,PosicionCinta,FormatoDocumento)"
                    strSQL += " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",CONVERT(Datetime,'" & dteFechaOperacion & "',103),0,"
                    strSQL += "N'" & TextoSQL(Parametros.General.Configuracion.dttTienda.Rows(0)("Serie")) & "',N'" & TextoSQL(strDescripcionConceptoDE) & " (Z)',N'" & TextoSQL(.Rows(intFila)("FormaDePago")) & "',"
                    strSQL += "'P'," & Replace((.Rows(intFila)("SaldoCaja") - .Rows(intFila)("Declaracion")), Aplicacion.sSeparadorDecimales, ".") & ",'C'," & Venta.Vendedor.Rows(0)("Vendedor") & ",'DE','" & TextoSQL(Aplicacion.strDivisa) & "',"
                    strSQL += intZ & "," & lngPosicionCintaDeclaracion & ",'" & TextoSQL(Parametros.Impresion.ArqueoDeCaja.strFormatoDocumentoDeclaracion) & "')"
                    ExecuteSQL(strSQL, False, True)
                End If

                ' Registramos el concepto de Cuadre de Caja con el importe en sobrante
                If .Rows(intFila)("SaldoCaja") < .Rows(intFila)("Declaracion") Then
                    ' Balance below declaration: a 'SU' surplus row with CobroOPago 'C' records
                    ' Declaracion minus SaldoCaja, so 105 declared against 100 writes 5. When both
                    ' are equal, neither row is written, yet the breakdown is still saved for that
                    ' method.
                    strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,"
                    strSQL += "Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,"
                    strSQL += "ConceptoId, Divisa,"
                    strSQL += "CodigoZ,PosicionCinta,FormatoDocumento)"
                    strSQL += " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",CONVERT(Datetime,'" & dteFechaOperacion & "',103),0,"
                    strSQL += "N'" & TextoSQL(Parametros.General.Configuracion.dttTienda.Rows(0)("Serie")) & "',N'" & TextoSQL(strDescripcionConceptoSU) & " (Z)',N'" & TextoSQL(.Rows(intFila)("FormaDePago")) & "',"
                    strSQL += "'C'," & Replace((.Rows(intFila)("Declaracion") - .Rows(intFila)("SaldoCaja")), Aplicacion.sSeparadorDecimales, ".") & ",'C'," & Venta.Vendedor.Rows(0)("Vendedor") & ",'SU','" & TextoSQL(Aplicacion.strDivisa) & "',"
                    strSQL += intZ & "," & lngPosicionCintaDeclaracion & ",'" & TextoSQL(Parametros.Impresion.ArqueoDeCaja.strFormatoDocumentoDeclaracion) & "')"
                    ExecuteSQL(strSQL, False, True)
                End If

                ' Guardamos la distribucion del dinero en el desglose
                Rutinas.GuardarTPVDesglose(dttDesglose, .Rows(intFila)("FormaDePago"), "CD", dteFechaOperacion, lngPosicionCintaDeclaracion, intZ)
            Next
        End With

        ' Closes the journal under the new Z. Rows still pending ('P'), plus 'X' rows not yet tied
        ' to a Z, get Situacion 'C' and this CodigoZ.
        strSQL = "UPDATE DiarioCaja Set Situacion='C', CodigoZ={0} WHERE "

        ' Scope: only by vendor when counting per vendor. Otherwise by store, and also by till
        ' unless counts are unified across tills.
        If Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
            strSQL &= "  Vendedor = " & Venta.Vendedor.Rows(0)("Vendedor") & " AND "
        Else
            strSQL &= "    Tienda={1} AND "
            If Not Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
                strSQL &= "    Caja={2} AND "
            End If
        End If

        strSQL &= "    (Situacion='P'"
        strSQL &= "    OR (ConceptoID='X' AND CodigoZ IS NULL))"

        ' String.Format fills {0} to {2}, and any placeholder left out of the chosen scope is
        ' simply ignored.
        strSQL = String.Format(strSQL, intZ, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
        ExecuteSQL(strSQL, False, True)

        ' Registramos todos los movimientos bajo un mismo z
        If Aplicacion.blnUtilizarWS AndAlso Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
            ' The same UPDATE is replayed through the web service only when the service is in use,
            ' counting is per vendor and the store keeps its cash journal online.
            If Aplicacion.dttTienda.Rows(0)("OnlineDiarioCaja") Then
                Aplicacion.WS.EjecutarQuery(Aplicacion.iOfficeClienteID, strSQL)
            End If
        End If

        ' Reloads only the declaration rows (CD, SU, DE) for this Z into dttInformeDeclaracion,
        ' using the same scoping as the UPDATE.
        strSQL = "SELECT * FROM DiarioCaja WHERE   CodigoZ={0} AND "

        If Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
            strSQL &= "  Vendedor = " & Venta.Vendedor.Rows(0)("Vendedor") & " AND "
        Else
            If Not Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
                strSQL &= "    Caja={2} AND "
            End If
            strSQL &= "    Tienda={1} AND "
        End If

        strSQL &= "    ConceptoID IN ('CD','SU','DE') "
        strSQL = String.Format(strSQL, intZ, Aplicacion.intNumeroDeTienda, Aplicacion.intNumeroDeCaja)
        dttInformeDeclaracion = ExecuteSQL2DT(strSQL, False, True)

        ' Audit entry: the translated action caption is upper-cased with '&' removed, and the
        ' store and till are recorded in the form 'T3C1' with the Z as 'Z: 42'.
        Rutinas.GrabarAuditoria(Replace(Aplicacion.CadenaTraducidaT("Accion", "CajaArqueoOCierreDeCaja", False).ToUpper(), "&", ""), "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja, "Z: " & intZ, "A")

    End Sub

#End Region

End Class
