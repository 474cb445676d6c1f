Namespace PasarelaPago
''' <summary>
''' Same flow as PayLINK, but through the SplashPayLINK form. Its reply is one fixed-width text,
''' parsed by position into the shared PayLINK fields.
''' </summary>
Public Class PayLINKEMV
    ''' <summary>
    ''' Mid$ positions are 1-based. A reply too short to reach a field gives an empty string for it
    ''' instead of an error.
    ''' </summary>
    Private Shared Function CompletarEMV(ByVal sResultado As String) As Boolean
        Dim blnResultado As Boolean = True
        PayLINK.NComercio = Trim(Mid$(sResultado, 9, 20))      'Código de comercio.    
        PayLINK.TCOD = Trim(Mid$(sResultado, 29, 10))          'ID.de la TPV dentro del comercio.
        If Trim(Mid$(sResultado, 39, 8)) <> "" Then
            Dim sFecha As String = Trim(Mid$(sResultado, 39, 8))
            PayLINK.Fecha = Mid$(sFecha, 1, 2) & "/" & Mid$(sFecha, 3, 2) & "/" & Mid$(sFecha, 5) ' Fecha de la operación. (Acepta formatos 0.1 y 102)
        Else
            PayLINK.Fecha = ""
        End If
        If Trim(Mid$(sResultado, 47, 4)) <> "" Then
            Dim sHora As String = Trim(Mid$(sResultado, 47, 4))
            PayLINK.Hora = Mid$(sHora, 1, 2) & ":" & Mid$(sHora, 3) ' Hora de la operación.
        Else
            PayLINK.Hora = ""
        End If
        PayLINK.NAutorizacion = Trim(Mid$(sResultado, 62, 10))  ' Número de autorización devuelto para toda operación aceptada por la entidad emisora.
        PayLINK.NOperacion = Trim(Mid$(sResultado, 72, 10))  ' Número de operación asignado por PayLINK. A utilizar en caso de tener que realizar posteriormente alguna anulación.
        ' A blank amount becomes 0; any other text must parse as a number, or CDbl throws. The
        ' value is divided by 100, so Importe holds currency units here, and "1250" gives 12.5.
        If Trim(Mid$(sResultado, 92, 10)) = "" Then          ' Código de importe. 
            PayLINK.Importe = 0
        Else
            PayLINK.Importe = CDbl(Trim(Mid$(sResultado, 92, 10))) / 100 ' Código de Importe en unidades monetarias. En caso de ser operación en moneda extranjera el importe irá expresado en la moneda del TCO.
        End If
        PayLINK.RespuestaHost = Trim(Mid$(sResultado, 74, 2))            ' Respuesta de autorización del host. Es el resultado real de la operación. Utilizar este campo para determinar el resultado de la operación.
        PayLINK.TarjetaOculto = Trim(Mid$(sResultado, 102, 20))         ' Número de tarjeta utilizada en la operación, con el punto de integración y la longitud especificada por el TCO
        PayLINK.FechaCaducidad = ""                                    ' Fecha de caducidad en la tarjeta EMV. Se devuelve vacío.
        PayLINK.TipoTransaccion = Trim(Mid$(sResultado, 8, 1))                      ' Tipo de la operación solicitada. (V: Venta D: Devolución)
        PayLINK.ModoAutorizacion = Trim(Mid$(sResultado, 173, 1))                   ' Flujo de autorización utilizado para la tarjeta. (O: Online F:Fuera de línea)
        PayLINK.ModoEntrada = Trim(Mid$(sResultado, 176, 1)).ToUpper                ' (&: Tarjeta EMV y CodeBar. M: Manual)
        ' A signature is requested only when this character is "F", in either case.
        PayLINK.PedirFirma = IIf(Trim(Mid$(sResultado, 177, 1)).ToUpper = "F", "S", "N") ' (F: Fuera de línea N: CVM no necesario para tarjetas EMV.)

        ' Cleared first, so only an "A" result marks the sale as paid by card. A letter other than
        ' "D", "F" or "A" returns True with nothing marked paid.
        Aplicacion.blnCobradoConPasarelaPago = False               'Resultado de la operación
        If Trim(Mid$(sResultado, 51, 1)) = "D" Then                'Respuesta del Host
            Dim sMsgError As String = ""
            Dim strResultado As String = Trim(Mid$(sResultado, 52, 10))
            If strResultado = "000" Then
                sMsgError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_VentaAprobada", False)
            ElseIf strResultado = "101" Then
                sMsgError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_TarjetaCaducada", False)
            ElseIf strResultado = "102" Then
                sMsgError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_TarjetaNegra", False)
            ElseIf strResultado = "107" Then
                sMsgError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_LlamarEmisor", False)
            ElseIf strResultado = "180" Then
                sMsgError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_TarjetaNoSoportada", False)
            ElseIf strResultado = "190" Then
                sMsgError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_TarjetaDenegada", False)
            ElseIf strResultado = "191" Then
                sMsgError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_TarjetaNoAcceso", False)
            ElseIf strResultado = "202" Then
                sMsgError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_TarjetaRetirar", False)
            ElseIf strResultado = "644" Then
                sMsgError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_ErrorFormato", False)
            ElseIf strResultado = "904" Then
                sMsgError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_ErrorFormato1", False)
            ElseIf strResultado = "909" Then
                sMsgError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_NoAcceso", False)
            Else
                ' Unknown codes show the terminal's own text from position 123 rather than a
                ' translated message.
                sMsgError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_ErrorResultado", False) & " :" & Trim(Mid$(sResultado, 123, 50))
            End If
            DevExpress.XtraEditors.XtraMessageBox.Show(sMsgError, Aplicacion.CadenaTraducida("Error", "String_Form_Text", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
            blnResultado = False
        ElseIf Trim(Mid$(sResultado, 51, 1)) = "F" Then
            blnResultado = False
            ' An "F" result shows the terminal's text as it is.
            DevExpress.XtraEditors.XtraMessageBox.Show(Trim(Mid$(sResultado, 123, 50)), Aplicacion.CadenaTraducida("Error", "String_Form_Text", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
        ElseIf Trim(Mid$(sResultado, 51, 1)) = "A" Then
            Aplicacion.blnCobradoConPasarelaPago = True
        End If
        Return blnResultado
    End Function

    Public Shared Function Enviar(ByVal dImporte As Double) As Boolean
        Dim strResultado As String = ""
        Dim MiPaylink As SplashPayLINK = New SplashPayLINK
        With MiPaylink
            .Importe = dImporte
            ' The reference is padded with spaces to 84 characters. Its amount part is in cents,
            ' as in PayLINK.Enviar.
            .Referencia = (Aplicacion.intNumeroDeTienda.ToString & (Math.Abs(dImporte) * 100).ToString).ToString.PadRight(84)
            If dImporte >= 0 Then
                .Operacion = "V"
            Else
                .Operacion = "D"
            End If
            .Show()
            ' Resultado is read before the form is closed and disposed.
            .CobrarPayLINKEMV()
            strResultado = .Resultado
            .Close()
        End With
        MiPaylink.Dispose()
        ' An empty reply returns False without touching the stored transaction or the paid flag.
        If strResultado <> "" Then
            Return CompletarEMV(strResultado)
        Else
            Return False
        End If
    End Function

    Public Shared Function EnviarAnulacion() As Boolean
        Dim strResultado As String = ""
        Dim MiPaylink As SplashPayLINK = New SplashPayLINK
        With MiPaylink
            .Importe = PayLINK.Importe
            ' Importe is in units here, so it is scaled back to cents for the reference.
            .Referencia = (Aplicacion.intNumeroDeTienda.ToString & (Math.Abs(PayLINK.Importe) * 100).ToString).ToString.PadRight(84)
            ' For a type other than "V" or "D", Operacion is not set.
            If PayLINK.TipoTransaccion = "V" Then
                .Operacion = "D"
            ElseIf PayLINK.TipoTransaccion = "D" Then
                .Operacion = "V"
            End If
            .Show()
            .CobrarPayLINKEMV()
            strResultado = .Resultado
            .Close()
        End With
        MiPaylink.Dispose()

        Dim bln As Boolean
        If strResultado <> "" Then
            bln = CompletarEMV(strResultado)
        Else
            bln = False
        End If
        ' This must follow CompletarEMV, which may set the paid flag. A successful cancellation
        ' clears it.
        If bln Then
            Aplicacion.blnCobradoConPasarelaPago = False
        End If
        Return bln
    End Function
End Class
End Namespace
