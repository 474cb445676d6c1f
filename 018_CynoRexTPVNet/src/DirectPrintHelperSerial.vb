' Drives a serial device. The constructor configures a SerialPort from the first row of a
' peripherals table, and Open and Close manage the port. Print sends text in 512-character pieces.
' LeerPuerto reads whatever bytes have arrived and stores them in BufferPuerto as text, with
' control bytes shown as backslash escapes. Open must run before Print, LimpiarBuffer and
' LeerPuerto, because they act on an open port. Errors are shown in message boxes, passed to the
' application error handler or ignored, except in LeerPuerto, which has no Try.
Imports System.Security
Imports System.IO
Imports System.IO.Ports
Imports System.Text

Public Class DirectPrintHelperSerial
    ''' <summary>
    ''' A copy of the configuration table, so later changes to the caller's table don't reach this
    ''' object.
    ''' </summary>
    Private odttTPVPerifericos As DataTable
    ''' <summary>
    ''' Last text decoded by LeerPuerto; it stays unchanged when a read finds no bytes.
    ''' </summary>
    Private sLeido As String
    Private WithEvents SerialPort As New System.IO.Ports.SerialPort

    Public Sub New(ByVal dttTPVPerifericos As DataTable)
        odttTPVPerifericos = dttTPVPerifericos.Copy()
        ' Settings are applied in order, so an exception on one column skips all the settings
        ' after it, including the encoding, and those keep their SerialPort defaults.
        Try
            With SerialPort
                .PortName = "COM" & dttTPVPerifericos.Rows(0)("NumeroDePuerto")
                .BaudRate = dttTPVPerifericos.Rows(0)("Velocidad")
                .DataBits = dttTPVPerifericos.Rows(0)("BitsDatos")
                ' Values other than 1, 1.5 and 2 leave the current StopBits untouched.
                Select Case dttTPVPerifericos.Rows(0)("BitsStop").ToString
                    Case "1"
                        .StopBits = System.IO.Ports.StopBits.One
                    Case "1.5"
                        .StopBits = System.IO.Ports.StopBits.OnePointFive
                    Case "2"
                        .StopBits = System.IO.Ports.StopBits.Two
                End Select

                ' Only the single letters N, O, E, M and S match, in either case; any other value
                ' keeps the current parity.
                Select Case UCase(dttTPVPerifericos.Rows(0)("Paridad"))
                    Case "N"
                        .Parity = System.IO.Ports.Parity.None
                    Case "O"
                        .Parity = System.IO.Ports.Parity.Odd
                    Case "E"
                        .Parity = System.IO.Ports.Parity.Even
                    Case "M"
                        .Parity = System.IO.Ports.Parity.Mark
                    Case "S"
                        .Parity = System.IO.Ports.Parity.Space
                End Select

                ' DSR and CTS only switch the DTR or RTS line on and leave Handshake as it was;
                ' any value not listed turns handshaking and DTR off.
                Select Case UCase(dttTPVPerifericos.Rows(0)("FlowControl"))
                    Case "DSR"
                        .DtrEnable = True
                    Case "CTS"
                        .RtsEnable = True
                    Case "XON"
                        .Handshake = System.IO.Ports.Handshake.XOnXOff
                    Case Else
                        .Handshake = System.IO.Ports.Handshake.None
                        .DtrEnable = False
                End Select
                ' Code page 850 is a single-byte encoding, so each character that Print sends
                ' becomes one byte on the line.
                .Encoding = System.Text.Encoding.GetEncoding(850)
            End With
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Public ReadOnly Property dttTPVPerifericos() As DataTable
        Get
            Return odttTPVPerifericos
        End Get
    End Property


    Public Property BufferPuerto() As String
        Get
            Return sLeido
        End Get
        Set(ByVal Value As String)
            sLeido = Value
        End Set
    End Property

    Public Sub Open()
        Try
            If Not SerialPort.IsOpen Then
                SerialPort.Open()
            End If
        Catch ex As Exception
            Aplicacion.ErrorHandler("Error abriendo puerto: " + ex.Message, Aplicacion.SeveridadError.Informacion)
        End Try
    End Sub

    Public Sub Print(ByVal Text As String)
        Try
            Dim i As Integer = 1
            Const p As Integer = 512 ' Largo buffer
            If Not Text Is Nothing Then
                ' Mid is 1-based, so i steps through 1, 513, 1025 and so on; a 1200-character text
                ' goes out as pieces of 512, 512 and 176 characters, and an empty text sends
                ' nothing.
                Do While i <= Text.Length
                    Dim sCadena As String = Mid(Text, i, p)
                    i = i + p
                    SerialPort.Write(sCadena)
                Loop
            Else
                Helpers.DAL.Rutinas.MsgT("Texto es nothing")
            End If
        Catch ex As Exception
            MsgBox("Error en Print: " & ex.Message)
        End Try
    End Sub

 
    Public Sub Close()
        Try
            If SerialPort.IsOpen Then
                SerialPort.Close()
            End If
        Catch ex As Exception
            MsgBox("error cerrando puerto serie : " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Drops pending input and output and flushes the stream; any failure, such as a closed port,
    ''' is ignored.
    ''' </summary>
    Public Sub LimpiarBuffer()
        Try
            SerialPort.DiscardInBuffer()
            SerialPort.DiscardOutBuffer()
            SerialPort.BaseStream.Flush()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub LeerPuerto()

        ' Wait time in milliseconds from the scanner configuration; zero or less reads only the
        ' bytes that have already arrived.
        Dim intEsperaLectura As Integer = Convert.ToInt32(Parametros.Scanner.Configuracion.intTiempoComprobacionLectura)
        Dim Longitud As Integer

        Longitud = SerialPort.BytesToRead
        If Longitud > 0 Then
            'Comprobamos si deseamos esperar a que se reciban más caracteres
            If (intEsperaLectura > 0) Then
                'Esperamos un tiempo hasta recibir todos los caracteres
                System.Threading.Thread.Sleep(intEsperaLectura)

                'Actualizamos la longitud del buffer del puerto
                Longitud = SerialPort.BytesToRead

            End If
            ' The array is sized from the count taken after the optional wait, so bytes that
            ' arrive later are left for the next call.
            Dim cad(Longitud - 1) As Byte
            Dim intLeidos As Integer = 0
            ' Read may return fewer bytes than requested, so it is repeated until the array is
            ' full; for example, 10 bytes may arrive as 6 and then 4.
            Do While intLeidos < cad.Length
                intLeidos += SerialPort.Read(cad, intLeidos, cad.Length - intLeidos)
            Loop
            Me.BufferPuerto = DecodificarScanner(cad)
        End If
    End Sub

    ''' <summary>
    ''' Codes 32 to 127 become their characters, the control codes 7 to 13 become two-character
    ''' escapes such as \r, and every other byte becomes "\x" followed by what Uri.HexEscape
    ''' returns. For the bytes 65, 13, 10 the result is the six characters A\r\n.
    ''' </summary>
    Private Function DecodificarScanner(ByVal array() As Byte) As String
        Dim swDestino As New System.IO.StringWriter
        'Procesamos cada carácter por separado
        For Each c As Byte In array
            'Si es un carácter imprimible, lo escribimos sin más.
            If (c >= 32 And c <= 127) Then
                swDestino.Write(ChrW(c))
            Else
                'Si no es un carácter imprimible, utilizamos el carácter "\"
                'para representar el carácter especial.
                Select Case c
                    Case 7 'Carácter "\a"
                        swDestino.Write("\a")
                    Case 8 'Carácter "\b"
                        swDestino.Write("\b")
                    Case 9 'Carácter "\t"
                        swDestino.Write("\t")
                    Case 13 'Carácter "\r"
                        swDestino.Write("\r")
                    Case 11 'Carácter "\v"
                        swDestino.Write("\v")
                    Case 12 'Carácter "\f"
                        swDestino.Write("\f")
                    Case 10 'Carácter "\n"
                        swDestino.Write("\n")
                    Case Else
                        swDestino.Write(String.Format("\x{0}", _
                        Uri.HexEscape(CStr(c))))
                End Select
            End If
        Next

        Return swDestino.ToString
    End Function

End Class
