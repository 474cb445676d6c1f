' Writes the cash-journal (DiarioCaja) entries of a till count. It books the declared amount per
' payment method with a surplus or shortage line, books fund withdrawals, and creates the
' opening-of-day rows that carry the counted amounts forward. Each routine takes a fresh tape
' position from Rutinas.NuevaPosicionCinta and stamps it on every row it inserts. It builds each
' INSERT by concatenating text, with TextoSql escaping the string values. The declaration and
' withdrawal routines then read their rows back, by that tape position, into dttInformeDeclaracion
' and dttInformeSalida. All three share form state: the grids, the store and till numbers,
' dteFechaOperacion, strDivisa and the seller in Venta.Vendedor.Rows(0).
Imports System.Web.Services
Imports Microsoft.PointOfService
Imports System.Data.SqlServerCe
Imports System.Data.SqlClient

Imports CynoRex.TPV.Net.Helpers.DAL

Partial Public Class frmArqueoOCierreDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Variables Privadas "

#End Region

#Region " Rutinas Privadas "

    ''' <summary>
    ''' Turns a value into text for a single-quoted SQL literal. Nothing and DBNull become an empty
    ''' string. Every single quote is doubled, so O'Neil becomes O''Neil and cannot end the literal
    ''' early.
    ''' </summary>
    Private Shared Function TextoSql(ByVal valor As Object) As String
        If valor Is Nothing OrElse valor Is DBNull.Value Then
            Return String.Empty
        End If
        Return Replace(CStr(valor), "'", "''")
    End Function

    ''' <summary>
    ''' Covers the declaration side of the count, and is the only routine here that catches its own
    ''' exceptions. A failure part way through leaves the rows already inserted in place and shows a
    ''' message box. The other two routines let errors reach their caller.
    ''' </summary>
    Private Sub GuardaDeclaracionDeFondosX()
        ' Función movida a clase DAL.Rutinas.vb y pasado dttDesglose como parámetro.

        '
        ' Inserta una X en el diario de caja cada vez que
        ' el usuario realiza una declaración de fondos.
        '
        Dim intFila As Integer
        Dim strSql As String
        Dim strDescripcionDeConceptoX As String
        Dim strDescripcionDeConceptoDe As String
        Dim strDescripcionDeConceptoSu As String
        ' These are the display texts for the concept ids X (declaration), DE (shortage) and SU
        ' (surplus). The ids themselves are written literally in ConceptoId.
        strDescripcionDeConceptoX = DescripcionConceptoCuenta("X")
        strDescripcionDeConceptoDe = DescripcionConceptoCuenta("DE")
        strDescripcionDeConceptoSu = DescripcionConceptoCuenta("SU")
        Dim e As Exception

        ' Every row written in this call shares this one tape position, which is later the key for
        ' reading them back.
        Try
            '
            ' Obtiene posición de cinta.
            '
            lngPosicionCintaDeclaracion = Rutinas.NuevaPosicionCinta()
            '
            ' Para cada item de la lista de formas de pago, crear una X.
            '
            With dttGridDeclaracion

                ' Each payment-method row can produce up to three journal lines: X when something
                ' was declared, then DE or SU for the difference against the book balance
                ' SaldoCaja. Its value breakdown is saved after the if blocks for every row, even
                ' one with nothing declared.
                For intFila = 0 To .Rows.Count - 1
                    '
                    ' Comprueba si ha hecho una declaracion de fondos.
                    ' En caso contrario, no crear X.
                    '
                    If .Rows(intFila)("Declaracion") <> 0 Then
                        '
                        '   Arqueos de caja: registro de sobrantes y faltantes.
                        '
                        '       Ampliación:
                        '       ImporteZ,
                        '       PosicionCinta,
                        strSql = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,"
                        strSql &= "Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,"
                        strSql &= "ConceptoId, Divisa,"
                        strSql &= "ImporteZ,PosicionCinta,FormatoDocumento)"

                        strSql &= " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja
                        ' Style 103 reads the text as dd/mm/yyyy, so the implicit string form of
                        ' dteFechaOperacion must follow that day-month order.
                        strSql &= ",CONVERT(Datetime,'" & dteFechaOperacion & "',103),0,"
                        strSql &= "N'" & TextoSql(Parametros.General.Configuracion.dttTienda.Rows(0)("Serie")) & "',N'" & TextoSql(strDescripcionDeConceptoX) & "',N'" & TextoSql(.Rows(intFila)("FormaDePago")) & "',"
                        ' The declared amount is both the collected Importe and ImporteZ.
                        ' Replacing the locale decimal separator with a point gives SQL a valid
                        ' number, for example 95,50 becomes 95.50 when sSeparadorDecimales is a
                        ' comma.
                        strSql &= "'C'," & Replace(.Rows(intFila)("Declaracion"), sSeparadorDecimales, ".") & ",'C',"
                        strSql &= Venta.Vendedor.Rows(0)("Vendedor") & ",'X','" & TextoSql(strDivisa) & "',"
                        strSql &= Replace(.Rows(intFila)("Declaracion"), sSeparadorDecimales, ".") & "," & lngPosicionCintaDeclaracion & ",'"
                        strSql &= TextoSql(Parametros.Impresion.ArqueoDeCaja.strFormatoDocumentoDeclaracion) & "')"

                        VGSQL.ExecuteSQL(strSql, False, True)
                    End If

                    ' This test does not depend on a declaration having been made. A book balance
                    ' of 50 with 0 declared still books a 50 shortage, with no X line.
                    If .Rows(intFila)("SaldoCaja") > .Rows(intFila)("Declaracion") Then

                        strSql = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,"
                        strSql &= "Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,"
                        strSql &= "ConceptoId,"
                        strSql &= "Divisa,PosicionCinta,FormatoDocumento)"

                        strSql &= " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja
                        strSql &= ",CONVERT(Datetime,'" & dteFechaOperacion & "',103),0,"
                        strSql &= "N'" & TextoSql(Parametros.General.Configuracion.dttTienda.Rows(0)("Serie")) & "',N'" & TextoSql(strDescripcionDeConceptoDe) & " (X)',N'" & TextoSql(.Rows(intFila)("FormaDePago")) & "',"
                        ' A shortage is booked as a payment ('P') of SaldoCaja minus Declaracion.
                        ' For example, 100 on the books and 95 counted gives an X of 95 and a DE
                        ' of 5.
                        strSql &= "'P'," & Replace((.Rows(intFila)("SaldoCaja") - .Rows(intFila)("Declaracion")), sSeparadorDecimales, ".") & ",'C',"
                        strSql &= Venta.Vendedor.Rows(0)("Vendedor") & ",'DE','" & TextoSql(strDivisa) & "',"
                        strSql &= lngPosicionCintaDeclaracion & ",'"
                        strSql &= TextoSql(Parametros.Impresion.ArqueoDeCaja.strFormatoDocumentoDeclaracion) & "')"

                        VGSQL.ExecuteSQL(strSql, False, True)

                    End If

                    ' When the two amounts are equal, neither branch runs and only the X line
                    ' exists.
                    If .Rows(intFila)("SaldoCaja") < .Rows(intFila)("Declaracion") Then
                        strSql = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,"
                        strSql &= "Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,"
                        strSql &= "ConceptoId,"
                        strSql &= "Divisa,PosicionCinta,FormatoDocumento)"

                        strSql &= " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja
                        strSql &= ",CONVERT(Datetime,'" & dteFechaOperacion & "',103),0,"
                        strSql &= "N'" & TextoSql(Parametros.General.Configuracion.dttTienda.Rows(0)("Serie")) & "',N'" & TextoSql(strDescripcionDeConceptoSu) & " (X)',N'" & TextoSql(.Rows(intFila)("FormaDePago")) & "',"
                        ' A surplus is booked as a collection ('C') of the excess. For example,
                        ' 100 on the books and 103 counted gives an X of 103 and an SU of 3.
                        strSql &= "'C'," & Replace((.Rows(intFila)("Declaracion") - .Rows(intFila)("SaldoCaja")), sSeparadorDecimales, ".") & ",'C',"
                        strSql &= Venta.Vendedor.Rows(0)("Vendedor") & ",'SU','" & TextoSql(strDivisa) & "',"
                        strSql &= lngPosicionCintaDeclaracion & ",'"
                        strSql &= TextoSql(Parametros.Impresion.ArqueoDeCaja.strFormatoDocumentoDeclaracion) & "')"

                        VGSQL.ExecuteSQL(strSql, False, True)
                    End If

                    '
                    ' Guardar desglose de valores.
                    '
                    Rutinas.GuardarTPVDesglose(dttDesglose, CStr(.Rows(intFila)("FormaDePago")), "X", dteFechaOperacion, lngPosicionCintaDeclaracion, 0)
                Next

                '
                ' Obtiene la inserción que se acaba de realizar en el diario de caja.
                '
                strSql = "SELECT * FROM DiarioCaja WHERE "

                strSql &= "    PosicionCinta={0} AND "

                ' In per-seller mode the read-back filters only on seller, tape position and
                ' concept, not on store or till. Otherwise it filters on store, and also on till
                ' unless the count is unified across tills.
                If Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                    '
                    ' Arqueo por vendedor.
                    '
                    strSql &= "  Vendedor = " & Venta.Vendedor.Rows(0)("Vendedor") & " AND "

                Else

                    If Not Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
                        strSql &= "    Caja={2} AND "
                    End If

                    strSql &= "    Tienda={1} AND "

                End If

                strSql &= "    ConceptoID IN ('X','SU','DE') "

                ' The placeholders map in order: {0} is the tape position, {1} the store and {2}
                ' the till.
                strSql = String.Format(strSql, lngPosicionCintaDeclaracion, intNumeroDeTienda, intNumeroDeCaja)

                ' The printed declaration report is built from this table, so it reflects exactly
                ' the X, SU and DE rows found for this tape position.
                dttInformeDeclaracion = VGSQL.ExecuteSQL2DT(strSql, False, True)

            End With

        Catch e
            ' The exception is swallowed here, so the caller carries on with whatever
            ' dttInformeDeclaracion held before.
            MsgBox("Error Guardando la X: " & e.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Books one withdrawal ('P') per payment method with a non-zero Importe. Each row is tagged
    ''' with the current Z code intZ and a new tape position.
    ''' </summary>
    Private Sub GuardaSalidaDeFondos()
        Dim intFila As Integer
        Dim strSql As String
        Dim strDescripcionDeConceptoSf As String

        strDescripcionDeConceptoSf = DescripcionConceptoCuenta("SF")
        '
        ' Captura posición de cinta.
        '
        lngPosicionCintaSalida = Rutinas.NuevaPosicionCinta()
        ' Both totals are reset even though only the withdrawal total is accumulated here. Other
        ' code reading dblImporteDeclaracionDeFondos sees zero after this call.
        dblImporteSalidaDeFondos = 0
        dblImporteDeclaracionDeFondos = 0
        '
        ' Para cada forma de pago, crear salida de fondos.
        '
        With dttGridSalida

            For intFila = 0 To dttGridSalida.Rows.Count - 1

                If .Rows(intFila)("Importe") <> 0 Then

                    strSql = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,"
                    strSql &= "Concepto, ConceptoId,FormaDePago, CobroOPago, Importe, Situacion, Vendedor,Divisa,"
                    strSql &= "CodigoZ,PosicionCinta,FormatoDocumento)"

                    strSql &= " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja
                    strSql &= ",CONVERT(Datetime,'" & dteFechaOperacion & "',103),0,"
                    strSql &= "N'" & TextoSql(Parametros.General.Configuracion.dttTienda.Rows(0)("Serie")) & "',"

                    ' With no destination account given, the row uses the standard SF concept.
                    ' Otherwise the AIngresar text becomes the concept description, and its id
                    ' comes from ObtenerIdConceptoCuenta.
                    If (.Rows(intFila)("AIngresar") Is DBNull.Value OrElse TelviZa.Helpers.String.TrimmedLen(CStr(.Rows(intFila)("AIngresar"))) <= 0) Then
                        '
                        ' No se ha rellenado el campo cuenta a ingresar.
                        '
                        strSql &= "N'" & TextoSql(strDescripcionDeConceptoSf) & "','SF',"
                    Else
                        strSql &= "N'" & Replace(CStr(.Rows(intFila)("AIngresar")), "'", "''") & "',N'" & TextoSql(ObtenerIdConceptoCuenta(CStr(.Rows(intFila)("AIngresar")))) & "',"
                    End If

                    strSql &= "'" & TextoSql(.Rows(intFila)("FormaDePago")) & "','P',"
                    strSql &= Replace(.Rows(intFila)("Importe"), sSeparadorDecimales, ".") & ",'C',"
                    strSql &= Venta.Vendedor.Rows(0)("Vendedor") & ",'" & TextoSql(strDivisa) & "',"
                    ' Unlike the declaration rows, withdrawals fill CodigoZ with intZ and leave
                    ' ImporteZ unset.
                    strSql &= intZ & "," & lngPosicionCintaSalida & ",N'"
                    strSql &= TextoSql(Parametros.Impresion.ArqueoDeCaja.strFormatoDocumentoSalida) & "')"

                    VGSQL.ExecuteSQL(strSql, False, True)

                    ' The running total adds only the rows that were inserted; rows with an
                    ' Importe of zero are skipped.
                    dblImporteSalidaDeFondos += .Rows(intFila)("Importe")
                End If
            Next

        End With

        '
        ' Obtiene las inserciones que se acaban de realizar en el diario de caja.
        '
        strSql = "SELECT * FROM DiarioCaja WHERE "

        ' {3} is intZ, so the read-back also requires the current Z code in addition to the tape
        ' position.
        strSql &= "    CodigoZ={3} AND "

        If Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
            '
            ' Arqueo por vendedor.
            '
            strSql &= "  Vendedor = " & Venta.Vendedor.Rows(0)("Vendedor") & " AND "

        ElseIf Not Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
            strSql &= "    Caja={2} AND "

        End If

        strSql &= "    Tienda={1} AND "

        strSql &= "    PosicionCinta={0} "

        ' Like the declaration report, this filters by tape position, so only the rows inserted
        ' by this call are returned, including those booked under an id taken from AIngresar.
        strSql = String.Format(strSql, lngPosicionCintaSalida, intNumeroDeTienda, intNumeroDeCaja, intZ)

        ' Unlike the declaration routine, errors from the inserts or from this query propagate to
        ' the caller.
        dttInformeSalida = VGSQL.ExecuteSQL2DT(strSql, False, True)

    End Sub

    ''' <summary>
    ''' Carries the counted amounts into the next day. For each qualifying payment method it adds a
    ''' row to dttImportesInicioDia and inserts an ID journal line with the amount in ImporteZ.
    ''' Importe itself is 0.
    ''' </summary>
    Private Sub CreaInicioDiaSaldoVivo()
        Dim drwFila As DataRow
        Dim intFila As Integer
        Dim strSql As String
        Dim strDescripcionDeConceptoID As String

        strDescripcionDeConceptoID = DescripcionConceptoCuenta("ID")

        ' The running total dblImporteInicioDia starts from zero on each call and sums the same
        ' rounded amounts that are written to the journal.
        lngPosicionCintaInicioDia = Rutinas.NuevaPosicionCinta()
        dblImporteInicioDia = 0

        '
        ' Guardar ID para cada item de forma de pago.
        '
        For intFila = 0 To dttGridDeclaracion.Rows.Count - 1

            ' A row with nothing declared is skipped, unless in blind-count mode with a positive
            ' book balance, in which case the book balance is carried forward instead of a count.
            If dttGridDeclaracion.Rows(intFila)("Declaracion") <> 0 _
            OrElse (Parametros.ArqueoDeCaja.Configuracion.blnArqueoCiego AndAlso dttGridDeclaracion.Rows(intFila)("SaldoCaja") > 0) Then
                drwFila = dttImportesInicioDia.NewRow
                drwFila("FormaDePago") = dttGridDeclaracion.Rows(intFila)("FormaDePago")
                drwFila("DocumentoDePago") = Rutinas.DescripcionFormaDePago(CStr(dttGridDeclaracion.Rows(intFila)("FormaDePago")))
                ' In blind mode this stores the rounded book balance, as the journal row does.
                drwFila("ImporteDivisaOrigen") = If(Parametros.ArqueoDeCaja.Configuracion.blnArqueoCiego, Math.Round(dttGridDeclaracion.Rows(intFila)("SaldoCaja"), Parametros.General.Empresa.intDecimalesImporte), dttGridDeclaracion.Rows(intFila)("Declaracion"))
                ' In-memory rows are added before the insert, so a failing insert leaves
                ' dttImportesInicioDia with a row that has no journal counterpart.
                dttImportesInicioDia.Rows.Add(drwFila)

                strSql = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,"
                strSql &= "ConceptoId, Divisa,"
                strSql &= "Serie,Impreso,Cancelado,ImporteZ,PosicionCinta,FormatoDocumento)"
                strSql &= " VALUES (" & intNumeroDeTienda & "," & intNumeroDeCaja & ","

                ' When this option is set, the opening row is dated one second after midnight of
                ' the following day. For example, an operation on 31/01 yields 01/02 00:00:01.
                ' This relies on the short date format being day-first for style 103.
                If Parametros.ArqueoDeCaja.Configuracion.blnInicioDeDiaConFechaAlDiaSiguiente Then
                    strSql &= "CONVERT(Datetime,'" & DateAdd(DateInterval.Day, 1, dteFechaOperacion.Date).ToShortDateString & " 00:00:01',103),"
                Else
                    strSql &= "CONVERT(Datetime,'" & dteFechaOperacion & "',103),"
                End If

                strSql &= "0,N'" & TextoSql(strDescripcionDeConceptoID) & "',"
                strSql &= "N'" & TextoSql(dttGridDeclaracion.Rows(intFila)("FormaDePago")) & "',"

                '
                ' 3.1.34 Devolución de Vale Emitido.
                '
                If dttGridDeclaracion.Rows(intFila)("FormaDePago") = Parametros.FormasDePago.Configuracion.strCodigoValeEmitido Then
                    ' The payment method whose code equals strCodigoValeEmitido is booked as a
                    ' payment ('P'); every other method is booked as a collection.
                    strSql &= "'P',"

                Else
                    strSql &= "'C',"

                End If

                ' The zero goes to Importe and 'P' to Situacion. The carried amount is written
                ' further on, into ImporteZ.
                strSql &= "0,'P',"
                strSql &= Venta.Vendedor.Rows(0)("Vendedor") & ",'ID',N'" & TextoSql(strDivisa) & "',N'"
                strSql &= TextoSql(Parametros.General.Configuracion.dttTienda.Rows(0)("Serie")) & "',"
                strSql &= "0" & ",0,"

                ' Rounding uses intDecimalesImporte places, so with 2 places a book balance of
                ' 10.126 is stored and summed as 10.13.
                If Parametros.ArqueoDeCaja.Configuracion.blnArqueoCiego Then
                    strSql &= Replace(Math.Round(dttGridDeclaracion.Rows(intFila)("SaldoCaja"), Parametros.General.Empresa.intDecimalesImporte), sSeparadorDecimales, ".") & ","
                    dblImporteInicioDia += Math.Round(dttGridDeclaracion.Rows(intFila)("SaldoCaja"), Parametros.General.Empresa.intDecimalesImporte)
                Else
                    strSql &= Replace(Math.Round(dttGridDeclaracion.Rows(intFila)("Declaracion"), Parametros.General.Empresa.intDecimalesImporte), sSeparadorDecimales, ".") & ","
                    dblImporteInicioDia += Math.Round(dttGridDeclaracion.Rows(intFila)("Declaracion"), Parametros.General.Empresa.intDecimalesImporte)

                End If

                '
                ' Actualiza la posición de cinta del informe de inicio de día.
                '
                strSql &= lngPosicionCintaInicioDia & ",'" & TextoSql(Parametros.Impresion.InicioDeDia.strFormatoDocumento) & "')"

                ' Each payment method is committed by its own statement, with no surrounding
                ' transaction in this routine.
                VGSQL.ExecuteSQL(strSql, False, True)
            End If
        Next

    End Sub

#End Region

End Class
