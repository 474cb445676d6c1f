' Runs card payments through TalleLix.CCardTransaction and keeps the details of the latest
' transaction in shared properties. Enviar turns a signed amount into an operation code and a cent
' value, runs the transaction, and hands the result to Completar. Completar copies the terminal's
' fields into the properties and decides success. EnviarAnulacion reverses the stored transaction
' from those same properties, so it depends on the last Completar call; PayLINKEMV also writes
' them.
Namespace PasarelaPago
Public Class PayLINK
	''' <summary>
	''' These fields form one application-wide record, and each Completar call overwrites it.
	''' </summary>
	Private Shared sNComercio As String
	Private Shared sTCOD As String
	Private Shared sFecha As String
	Private Shared sHora As String
	Private Shared sNAutorizacion As String
	Private Shared sNOperacion As String
	Private Shared dblImporte As Double
	Private Shared sRespuestaHost As String
	Private Shared sTarjetaOculto As String
	Private Shared sFechaCaducidad As String
	Private Shared sTipoTransaccion As String
	Private Shared sModoAutorizacion As String
	Private Shared sModoEntrada As String
	Private Shared sPedirFirma As String
	Private Shared sSEQRersReference As String

    Public Shared Property NComercio() As String
		Get
			Return sNComercio
		End Get
		Set(ByVal value As String)
			sNComercio = value
		End Set
	End Property

    Public Shared Property TCOD() As String
		Get
			Return sTCOD
		End Get
		Set(ByVal value As String)
			sTCOD = value
		End Set
	End Property

	Public Shared Property Fecha() As String
		Get
			Return sFecha
		End Get
		Set(ByVal value As String)
			sFecha = value
		End Set
	End Property

	Public Shared Property Hora() As String
		Get
			Return sHora
		End Get
		Set(ByVal value As String)
			sHora = value
		End Set
	End Property

	Public Shared Property NAutorizacion() As String
		Get
			Return sNAutorizacion
		End Get
		Set(ByVal value As String)
			sNAutorizacion = value
		End Set
	End Property

	Public Shared Property NOperacion() As String
		Get
			Return sNOperacion
		End Get
		Set(ByVal value As String)
			sNOperacion = value
		End Set
	End Property

	Public Shared Property Importe() As Double
		Get
			Return dblImporte
		End Get
		Set(ByVal value As Double)
			dblImporte = value
		End Set
	End Property

	Public Shared Property RespuestaHost() As String
		Get
			Return sRespuestaHost
		End Get
		Set(ByVal value As String)
			sRespuestaHost = value
		End Set
	End Property

	Public Shared Property TarjetaOculto() As String
		Get
			Return sTarjetaOculto
		End Get
		Set(ByVal value As String)
			sTarjetaOculto = value
		End Set
	End Property

	Public Shared Property FechaCaducidad() As String
		Get
			Return sFechaCaducidad
		End Get
		Set(ByVal value As String)
			sFechaCaducidad = value
		End Set
	End Property

	Public Shared Property TipoTransaccion() As String
		Get
			Return sTipoTransaccion
		End Get
		Set(ByVal value As String)
			sTipoTransaccion = value
		End Set
	End Property

	Public Shared Property ModoAutorizacion() As String
		Get
			Return sModoAutorizacion
		End Get
		Set(ByVal value As String)
			sModoAutorizacion = value
		End Set
	End Property

	Public Shared Property ModoEntrada() As String
		Get
			Return sModoEntrada
		End Get
		Set(ByVal value As String)
			sModoEntrada = value
		End Set
	End Property

	Public Shared Property PedirFirma() As String
		Get
			Return sPedirFirma
		End Get
		Set(ByVal value As String)
			sPedirFirma = value
		End Set
	End Property

	Public Shared Property SEQRersReference() As String
		Get
			Return sSEQRersReference
		End Get
		Set(ByVal value As String)
			sSEQRersReference = value
		End Set
	End Property

	''' <summary>
	''' Returns False on result "D" (after showing a translated error) or on "F". It returns True on
	''' "A" or any other code, and only "A" marks the sale as charged through the gateway.
	''' </summary>
	Private Shared Function Completar(ByVal MiPasarela As TalleLix.CCardTransaction, ByVal sResultado As String) As Boolean
		Dim blResultado As Boolean = True
		Dim sMsgError As String
        
        With MiPasarela
			NComercio = .CodigoMerchant
            TCOD = .TCOD
            Fecha = .FechaTransaccion
            ' A six-character value such as "abcdef" becomes "ab/cd/ef". An empty value is left
            ' empty.
            If Fecha <> "" Then
				Fecha = Mid(Fecha, 1, 2) & "/" & Mid(Fecha, 3, 2) & "/" & Mid(Fecha, 5)
			End If
            Hora = .HoraTransaccion
            If Hora <> "" Then
				' "abcd" becomes "ab:cd".
				Hora = Mid(Hora, 1, 2) & ":" & Mid(Hora, 3)
			End If
            NAutorizacion = .NumeroAutorizacion
            NOperacion = .NumeroTransaccionPayLINK
            ' Importe keeps the terminal's value in cents, unchanged. EnviarAnulacion sends it
            ' back as the amount as is.
            Importe = .ImporteCentimos
            RespuestaHost = .RespuestaHost
            TarjetaOculto = .NumeroTarjeta
            FechaCaducidad = .CaducidadTarjeta
            TipoTransaccion = .TipoTransaccion
            ' This path always asks for a signature.
            PedirFirma = "S"
            ' The flag is cleared first, so any result other than "A" leaves it False.
            Aplicacion.blnCobradoConPasarelaPago = False

            If sResultado = "D" Then
                Dim strResultado As String = .CodigoResultado.ToString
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
                    sMsgError = Aplicacion.CadenaTraducida("PasarelaPago", "msg_ErrorResultado", False) & " :" & .CodigoResultado.ToString
                End If

                ' The box is shown for every "D" result, including code "000".
                DevExpress.XtraEditors.XtraMessageBox.Show(sMsgError, Aplicacion.CadenaTraducida("Error", "String_Form_Text", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
				blResultado = False
			ElseIf sResultado = "F" Then
				blResultado = False
			ElseIf sResultado = "A" Then
				Aplicacion.blnCobradoConPasarelaPago = True
			End If
			End With
		Return blResultado
	End Function

    ''' <summary>
    ''' An amount of -12.5 at store 3 gives operation "D", 1250 cents and the reference "31250". The
    ''' result is whatever Completar returns.
    ''' </summary>
    Public Shared Function Enviar(ByVal dImporte As Double) As Boolean
        Dim blResultado As Boolean
        Dim sOperacion As String
        Dim sResultado As String
        Dim sReferencia As String

        Dim MiPasarela As New TalleLix.CCardTransaction

        sResultado = ""

        sReferencia = Aplicacion.intNumeroDeTienda.ToString & (Math.Abs(dImporte) * 100).ToString

		' Zero counts as a sale ("V").
		If dImporte >= 0 Then
			sOperacion = "V"
		Else
			sOperacion = "D"
        End If

        With MiPasarela
            sResultado = .Ejecutar(sOperacion, Math.Abs(dImporte) * 100, sReferencia)
            blResultado = Completar(MiPasarela, sResultado)
        End With

        Return blResultado
    End Function

    Public Shared Function EnviarAnulacion() As Boolean
        Dim blResultado As Boolean
        Dim sOperacion As String
        Dim sResultado As String
        Dim sReferencia As String

        Dim MiPasarela As New TalleLix.CCardTransaction

        sOperacion = ""

        ' This reference is built from the stored cent value, so Importe 1250 at store 3 again
        ' gives "31250", matching the reference Enviar built.
        sReferencia = Aplicacion.intNumeroDeTienda.ToString & Importe.ToString
        ' The reversal swaps the stored type. If TipoTransaccion is neither "V" nor "D", an empty
        ' operation is sent.
        If TipoTransaccion = "V" Then
            sOperacion = "D"
        ElseIf TipoTransaccion = "D" Then
            sOperacion = "V"
        End If

        sResultado = MiPasarela.Ejecutar(sOperacion, Importe, sReferencia)
        blResultado = Completar(MiPasarela, sResultado)
        ' Completar sets the flag on "A", so a successful reversal clears it again.
        If blResultado Then
            Aplicacion.blnCobradoConPasarelaPago = False
        End If
        Return blResultado
    End Function
End Class
End Namespace
