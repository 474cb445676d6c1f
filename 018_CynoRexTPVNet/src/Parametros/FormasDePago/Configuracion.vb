' Loads the till's payment-method settings into shared fields the first time a Configuracion is
' constructed, so other code reads them without holding an instance. Each setting is read from the
' "FormasDePago"/"Configuracion" section, trimmed and stripped of CR-LF pairs. The hidden-methods
' setting becomes the NOT IN filter of the query that fills dttFormasDePago. Voucher and points
' names are then looked up by code across the whole payment-method table.
Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Parametros.FormasDePago

Namespace Parametros.FormasDePago

    Public Class Configuracion

        Public Shared strCodigoValeEmitido, strCodigoValeRecibido, strCodigoCambio As String
        Public Shared strDescripcionValeEmitido, strDescripcionValeRecibido, strDescripcionCambio As String
        Public Shared strFormaDePagoHabitual As String
        Public Shared strTeclasFormasDePago As String
        Public Shared strCodigoCredito As String

        Public Shared strCodigoPagoEntregaACuenta, strDescripcionPagoEntregaACuenta As String

        Public Shared strCodigoPuntos, strDescripcionPuntos As String

        ''' <summary>
        ''' Till payment methods (EsDeTPV=1) minus hidden ones, ordered by DocumentoDePago, plus
        ''' three Double columns that the constructor adds and fills.
        ''' </summary>
        Public Shared dttFormasDePago As Data.DataTable

        Public Shared strFormaDePagoTarjetaHabitual As String

        ''' <summary>
        ''' List built from the Ocultar setting for use inside a NOT IN clause; empty string when
        ''' nothing is hidden.
        ''' </summary>
        Public Shared strOcultar As String

        ''' <summary>
        ''' Stays 0 until the first constructor run sets it to 1, after which constructors load
        ''' nothing.
        ''' </summary>
        Public Shared Instancia As Integer = 0

        Public Shared blnActivarFENVOBEX As Boolean
        ''' <summary>
        ''' Work happens only on the first construction; later constructions leave the shared fields
        ''' as first loaded, so settings changed afterwards are not picked up.
        ''' </summary>
        Sub New()
            Dim strTabla As String = "FormasDePago"
            Dim strSeccion As String = "Configuracion"
            Dim strTemporal, strResult As String
            Dim Instancia As Integer = Configuracion.Instancia

            If Instancia = 0 Then
                Configuracion.Instancia = 1

                strCodigoCambio = "CA"

                strCodigoPuntos = Trim(CargaValor(strTabla, strSeccion, "CodigoPuntos", ""))
                If strCodigoPuntos.Length > 0 Then
                    ' VB Trim removes spaces only, so line breaks survive it: " VE" & vbCrLf trims
                    ' to "VE" & vbCrLf and this Replace leaves "VE".
                    strCodigoPuntos = Replace(strCodigoPuntos, vbCrLf, "")
                End If

                strCodigoValeEmitido = Trim(CargaValor(strTabla, strSeccion, "CodigoValeEmitido", ""))
                If strCodigoValeEmitido.Length > 0 Then
                    strCodigoValeEmitido = Replace(strCodigoValeEmitido, vbCrLf, "")
                End If
                strCodigoValeRecibido = Trim(CargaValor(strTabla, strSeccion, "CodigoValeRecibido", ""))
                If strCodigoValeRecibido.Length > 0 Then
                    strCodigoValeRecibido = Replace(strCodigoValeRecibido, vbCrLf, "")
                End If

                strCodigoCredito = Trim(CargaValor(strTabla, strSeccion, "CodigoCredito", ""))
                If strCodigoCredito.Length > 0 Then
                    strCodigoCredito = Replace(strCodigoCredito, vbCrLf, "")
                End If

                strFormaDePagoHabitual = Trim(CargaValor(strTabla, strSeccion, "FormaDePagoHabitual", ""))
                If strFormaDePagoHabitual.Length > 0 Then
                    strFormaDePagoHabitual = Replace(strFormaDePagoHabitual, vbCrLf, "")
                End If

                strFormaDePagoTarjetaHabitual = Trim(CargaValor(strTabla, strSeccion, "FormaDePagoTarjetaHabitual", ""))
                If strFormaDePagoTarjetaHabitual.Length > 0 Then
                    strFormaDePagoTarjetaHabitual = Replace(strFormaDePagoTarjetaHabitual, vbCrLf, "")
                End If

                ' Fixed internal code, not read from settings; only its description is
                ' configurable.
                strCodigoPagoEntregaACuenta = "~EAC"
                strDescripcionPagoEntregaACuenta = Trim(CargaValor(strTabla, strSeccion, "DescripcionPagoEntregaACuenta", ""))
                If strDescripcionPagoEntregaACuenta.Length > 0 Then
                    strDescripcionPagoEntregaACuenta = Replace(strDescripcionPagoEntregaACuenta, vbCrLf, "")
                End If
                ' Checked after the CR-LF removal, so a stored value made only of line breaks also
                ' falls back to the translated text.
                If strDescripcionPagoEntregaACuenta.Length = 0 Then
                    strDescripcionPagoEntregaACuenta = Aplicacion.CadenaTraducida("frmCobrar", "DescripcionPagoEntregaACuenta", False)
                End If

                strTemporal = Trim(CargaValor(strTabla, strSeccion, "Ocultar", ""))
                strTemporal = Replace(strTemporal, vbCrLf, "")
                If Not strTemporal Is Nothing AndAlso strTemporal.Length > 0 Then
                    strResult = ""
                    TelviZa.Helpers.SQL.String2INClause(strTemporal, TelviZa.Helpers.SQL.Tipo.Texto, strResult, ",")
                    strOcultar = strResult
                Else
                    strOcultar = ""
                End If


                ' Only a stored value equal to "1" turns the flag on; anything else, or the
                ' default 0, leaves it off.
                blnActivarFENVOBEX = CargaValor(strTabla, strSeccion, "ActivarFENVOBEX", 0) = "1"

                ' The till's payment methods, as the payment grids show them (amounts at 0).
                Dim strSQL As String = "SELECT FormaDePago, DocumentoDePago, EsMoneda FROM FormasDePago WHERE EsDeTPV=1"
                ' With nothing hidden the query takes every till method; otherwise strOcultar goes
                ' unchanged between the parentheses.
                If strOcultar.Length > 0 Then strSQL &= " AND FormaDePago NOT IN (" & strOcultar & ")"
                dttFormasDePago = VGSQL.ExecuteSQL2DT(strSQL & " ORDER BY DocumentoDePago", False, True)
                ' Added after the query because they are not table columns; each row gets its
                ' exchange factor to the application currency and zero amounts.
                dttFormasDePago.Columns.Add("FactorCambioDivisa", GetType(Double))
                dttFormasDePago.Columns.Add("Importe", GetType(Double))
                dttFormasDePago.Columns.Add("ImporteDivisaOrigen", GetType(Double))
                For Each oFila As Data.DataRow In dttFormasDePago.Rows
                    oFila("FactorCambioDivisa") = Aplicacion.FactorCambioDeDivisa(oFila("FormaDePago").ToString, Aplicacion.strDivisa)
                    oFila("Importe") = 0
                    oFila("ImporteDivisaOrigen") = 0
                Next
                ' Makes the filled-in values the rows' original values, so rows start Unchanged
                ' and later edits to amounts show as changes.
                dttFormasDePago.AcceptChanges()

                ' The voucher and points codes are shown under their payment methods' names.
                For Each oFila As Data.DataRow In VGSQL.ExecuteSQL2DT("SELECT FormaDePago, DocumentoDePago FROM FormasDePago", False, True).Rows
                    ' Scans every payment method, hidden or not on the till, so a voucher or
                    ' points code still gets its name; with no matching row the description keeps
                    ' its earlier value, and with duplicate codes the last row read wins.
                    If oFila("FormaDePago").ToString = strCodigoValeEmitido Then strDescripcionValeEmitido = oFila("DocumentoDePago").ToString
                    If oFila("FormaDePago").ToString = strCodigoValeRecibido Then strDescripcionValeRecibido = oFila("DocumentoDePago").ToString
                    If oFila("FormaDePago").ToString = strCodigoPuntos Then strDescripcionPuntos = oFila("DocumentoDePago").ToString
                Next

            End If
        End Sub

    End Class

End Namespace
