' Shows a small waiting dialog while a card payment is sent to a terminal server over TCP, and
' keeps the server's reply. The load handler places the form near the sales area and shows the
' amount and reference. CobrarPayLINKEMV builds a fixed-layout ASCII message from Operacion,
' Referencia and Importe plus the till's settings, sends it, waits for the answer, stores it in
' Resultado and closes the dialog with OK.
Imports DevExpress.XtraEditors

Public Class SplashPayLINK

    ''' <summary>
    ''' These backing fields are Shared, so each property holds one value for the whole application
    ''' rather than one per form, and Resultado can still be read through any instance after the
    ''' dialog closes.
    ''' </summary>
    Private Shared sOperacion As String
    Private Shared sReferencia As String
    Private Shared sResultado As String
    Private Shared dblImporte As Double

    Public Property Operacion() As String
        Get
            Return sOperacion
        End Get
        Set(ByVal value As String)
            sOperacion = value
        End Set
    End Property
    Public Property Referencia() As String
        Get
            Return sReferencia
        End Get
        Set(ByVal value As String)
            sReferencia = value
        End Set
    End Property
    Public Property Resultado() As String
        Get
            Return sResultado
        End Get
        Set(ByVal value As String)
            sResultado = value
        End Set
    End Property
    Public Property Importe() As Double
        Get
            Return dblImporte
        End Get
        Set(ByVal value As Double)
            dblImporte = value
        End Set
    End Property

    Private Sub SplashPayLINK_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Sits the form above the status bar near the lower right of the sales area, e.g. area
        ' height 600, status 30, form height 100 and area top 0 give Top = 600 - (30 + 150) - 30 +
        ' 0 = 390.
        Top = CInt((frmCobrar.intHeightVenta - (frmCobrar.intAlturaStatus + (1.5 * Height)) - frmCobrar.intAlturaStatus) + frmCobrar.intTopVenta)
        Left = CInt(((frmCobrar.intWidthVenta) - (1.5 * Width)) + frmCobrar.intLeftVenta)
        ' If either coordinate goes negative, for example with a small sales area, the computed
        ' place is dropped and the form is centred instead.
        If Top < 0 OrElse Left < 0 Then Me.CenterToScreen()

        ' The label shows the amount as currency with two decimals, with the reference on the next
        ' line.
        lbInf.Text = FormatCurrency(Importe, 2) & ControlChars.NewLine & "Ref. " & Referencia
        lb1.Text = Aplicacion.CadenaTraducida("PasarelaPago", "msg_Esperando", False)
        Refresh()
    End Sub

    Public Sub CobrarPayLINKEMV()
        Dim oTcpClient As System.Net.Sockets.TcpClient
        ' Ten blanks are used when the till row has no IDPinPad, so the message layout keeps its
        ' width.
        Dim sIDPinPad As String = "".PadRight(10)
        Dim sMensajeEnviar As String
        Dim sImporte As String
        Dim stTPV_IP_Servidor As String = ""
        Dim oNetStream As System.Net.Sockets.NetworkStream
        Dim oEnviar As Byte()
        Dim oLeer As Byte()

        Refresh()

        '   enviar mensaje a tpv
        '   mensaje "#EMV01#" + ID_Terminal + Importe*100 +referencia(10 espacios, hueco en blanco)

        Dim d As Double = Math.Abs(Importe) * 100
        ' The amount is sent in hundredths as ten digits with no sign, e.g. 12.5 or -12.5 both
        ' give "0000001250".
        sImporte = Math.Round(d).ToString("0", System.Globalization.CultureInfo.InvariantCulture).PadLeft(10, "0"c)

        ' Only the first row of the till table is read; a null IPServidor leaves the host empty.
        If Aplicacion.dttCaja.Rows(0)("IPServidor") IsNot Nothing AndAlso Not IsDBNull(Aplicacion.dttCaja.Rows(0)("IPServidor")) Then stTPV_IP_Servidor = CStr(Aplicacion.dttCaja.Rows(0)("IPServidor"))
        If Aplicacion.dttCaja.Rows(0)("IDPinPad") IsNot Nothing AndAlso Not IsDBNull(Aplicacion.dttCaja.Rows(0)("IDPinPad")) Then sIDPinPad = CStr(Aplicacion.dttCaja.Rows(0)("IDPinPad").PadRight(10))

        ' Layout: "#EMV01#", the operation code, the 10-character pad ID, 134 blanks, the 10-digit
        ' amount, the reference and 10 trailing blanks.
        sMensajeEnviar = "#EMV01#" + Operacion + sIDPinPad + Space(134) + sImporte + Referencia + Space(10)

        oTcpClient = New System.Net.Sockets.TcpClient

        Try
            ' The port is fixed. On a connect failure the error is shown, Resultado is left empty
            ' and the dialog still closes with OK, so callers tell failure apart by the empty
            ' result.
            oTcpClient.Connect(stTPV_IP_Servidor, 8888)
        Catch ex As Exception
            XtraMessageBox.Show(ex.Message, "PayLINK")
            oTcpClient.Close()
            Resultado = ""
            DialogResult = System.Windows.Forms.DialogResult.OK
            Exit Sub
        End Try

        Try
        If oTcpClient.Connected Then

            oNetStream = oTcpClient.GetStream
            oEnviar = System.Text.Encoding.ASCII.GetBytes(sMensajeEnviar)
            oNetStream.Write(oEnviar, 0, oEnviar.Length)
            oNetStream.Flush()

            ' The timeout is 300000 ms, five minutes. It is set before reading.
            oTcpClient.ReceiveTimeout = 300000

            ' New Byte(256) holds 257 bytes. Only the bytes actually received are decoded.
            oLeer = New Byte(256) {}

            Try
                Dim iLeidos As Integer = 0
                Dim iBytes As Integer
                Do
                    ' Keeps reading until the server closes the connection (Read returns 0) or 256
                    ' bytes have arrived.
                    iBytes = oNetStream.Read(oLeer, iLeidos, oLeer.Length - 1 - iLeidos)
                    iLeidos += iBytes
                Loop While iBytes > 0 AndAlso iLeidos < oLeer.Length - 1
                Resultado = System.Text.Encoding.ASCII.GetString(oLeer, 0, iLeidos)
            Catch ex As Exception
                ' Any read error, such as the receive timeout, yields a fixed reply in the
                ' server's own layout carrying "Operacion cancelada", so callers can parse it like
                ' a real answer.
                Me.Resultado = "#EMV01#V" & Space(42) & "FXXX" & Space(67) & "SOperacion cancelada" & Space(31) & "O" & Space(3) & "F" & Space(60) & "??" & Space(17)
            End Try

            oTcpClient.Close()

        End If
        Finally
            oTcpClient.Close()
        End Try


        ' Setting DialogResult on a form shown modally closes it and returns OK to the caller.
        DialogResult = System.Windows.Forms.DialogResult.OK


    End Sub

End Class
