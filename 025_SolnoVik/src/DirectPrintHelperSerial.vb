Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Text
Imports System.IO
Imports System.IO.Ports

''' <summary>
''' Clase para imprimir por el puerto serie
''' </summary>
Public Class DirectPrintHelperSerial

    ''' <summary>
    ''' This holds the last decoded scanner read. It keeps its value until the next read that finds
    ''' bytes.
    ''' </summary>
    Dim sLeido As String

    ''Varible de conexion en el modulo
    Private WithEvents SerialPort As SerialPort

    ''' <summary>
    ''' Crea el objeto con el que salida el documento
    ''' </summary>
    ''' <param name="PortName">Puerto de la impresora, sin las siglas.</param>
    ''' <param name="Velocidad">Velocidad del puerto serie</param>
    ''' <param name="BitsDatos">Bitis de datos</param>
    ''' <param name="BitsParada">Bits de parada</param>
    ''' <param name="Paridad">Tipo de paridad</param>
    ''' <param name="FlowControl">Tipo de control de flujo, si se selecciona Xon/Xoff se ha de pasar el cadena "XON"</param>
    Public Sub New(ByVal PortName As Integer, ByVal Velocidad As Integer, ByVal BitsDatos As Integer, ByVal BitsParada As Double, ByVal Paridad As String, ByVal FlowControl As String)
        ' The port is only configured here. Open must be called before Print or LeerPuerto.
        SerialPort = New SerialPort
        Try
            With SerialPort
                ' The number becomes the port name. For example, 2 gives "COM2".
                .PortName = "COM" & PortName
                .BaudRate = Velocidad
                .DataBits = BitsDatos
                ' Values other than 1, 1.5 and 2 leave StopBits at the SerialPort default. Parity
                ' works the same way for letters other than N, O, E, M and S. Both letters and
                ' FlowControl are compared in upper case.
                Select Case BitsParada
                    Case 1
                        .StopBits = StopBits.One
                    Case 1.5
                        .StopBits = StopBits.OnePointFive
                    Case 2
                        .StopBits = StopBits.Two
                End Select
                Select Case UCase(Paridad)
                    Case "N"
                        .Parity = Parity.None
                    Case "O"
                        .Parity = Parity.Odd
                    Case "E"
                        .Parity = Parity.Even
                    Case "M"
                        .Parity = Parity.Mark
                    Case "S"
                        .Parity = Parity.Space
                End Select
                Select Case UCase(FlowControl)
                    ' "DSR" only raises DTR and "CTS" only raises RTS. Neither sets Handshake, so
                    ' Handshake keeps its default. Only the Else branch sets None and drops DTR.
                    Case "DSR"
                        .DtrEnable = True
                    Case "CTS"
                        .RtsEnable = True
                    Case "XON"
                        .Handshake = Handshake.XOnXOff
                    Case Else
                        .Handshake = Handshake.None
                        .DtrEnable = False
                End Select
                ' Write(String) uses this encoding, so receipt text leaves in code page 850, the
                ' same as the parallel helper.
                .Encoding = Encoding.GetEncoding(850)
            End With
        Catch ex As Exception
            ' If an error occurs, the object is still created, with only the settings made before
            ' the failure.
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Contiene toda la informacion que proviene del scanner
    ''' </summary>
    Public Property BufferPuerto() As String
        Get
            Return sLeido
        End Get
        Set(ByVal value As String)
            sLeido = value
        End Set
    End Property

    ''' <summary>
    ''' Abre el puerto serie, direccionando a la classe IO.Ports.SerialPort, se usa en callejones especiales
    ''' </summary>
    Public Sub Open()
        Try
            ' Calling Open again on an open port does nothing. Errors are swallowed, so the caller
            ' cannot tell whether the port opened.
            If SerialPort.IsOpen = False Then
                SerialPort.Open()
            End If

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Imprime por el puerto serie, se le manda la cadena y se imprime
    ''' </summary>
    Public Sub Print(ByVal Text As String)
        Try

            Dim sProceso As String
            Dim x As Integer = 1
            ' Nothing sends nothing. Mid is 1-based, so 1100 characters go out as writes of 512,
            ' 512 and 76.
            If Not (Text Is Nothing) Then
                While x <= Text.Length
                    sProceso = Mid(Text, x, 512)
                    x += 512
                    SerialPort.Write(sProceso)
                End While
            End If

        Catch ex As Exception
            MsgBox("error imprimiendo puerto serie : " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Cierra el puerto serie, caso limite ya que se debe guardar el objeto IO.Ports.SerialPort para hacer el close
    ''' </summary>
    Public Sub Close()
        Try

            ' Close on a port that is already closed does nothing, so calling it twice is
            ' harmless.
            If SerialPort.IsOpen Then SerialPort.Close()

        Catch ex As Exception
            MsgBox("error cerrando puerto serie : " + ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Limpia el buffer del puerto
    ''' </summary>
    Public Sub LimpiarBuffer()

        Try

            ' Both buffers are dropped. Unsent output is lost along with pending input.
            SerialPort.DiscardInBuffer()
            SerialPort.DiscardOutBuffer()

            SerialPort.BaseStream.Flush()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    '''  Lee el puerto serie y vuelca el resultado a la variable BufferPuerto, Modulo FUndamental en el tratameinto de datos
    ''' </summary>
    Public Sub LeerPuerto()


        'El puerto tiene un problema de comportamiento que se soluciona como se ve a continuacion, 
        'con el delay del sleep del thread

        Dim SleepTime As Integer = Convert.ToInt32(100)
        Dim Bytes As Integer = SerialPort.BytesToRead
        If Bytes > 0 Then
            If SleepTime > 0 Then
                ' After the first bytes arrive, it waits 100 ms so the rest of the scan can come
                ' in, then counts again. The buffer is sized from that second count.
                System.Threading.Thread.Sleep(SleepTime)
                Bytes = SerialPort.BytesToRead
            End If

            Dim inputBuffer(Bytes - 1) As Byte
            SerialPort.Read(inputBuffer, 0, inputBuffer.Length)

            ' vuelca el resultado a la Variable PuertoBuffer
            BufferPuerto = DecodificarScanner(inputBuffer)

        End If

    End Sub

    ''' <summary>
    ''' Una funcion privada que pasa los caracteres raros(nulos,retrunchas uy de enters etc......) a texto para poder alucinar con ellos mas ampliamente
    ''' </summary>
    Private Function DecodificarScanner(ByVal array() As Byte) As String

        Dim StringLeido As System.IO.StringWriter = New System.IO.StringWriter

        For Each b As Byte In array
            ' Printable ASCII from 32 to 127 is copied as is. Control bytes become backslash
            ' escapes, so CR LF reads as "\r\n".
            If b >= 32 And b <= 127 Then
                ' Char
                StringLeido.Write(ChrW(b))
            Else
                ' Byte
                Select Case b
                    Case &H7
                        StringLeido.Write("\a")
                    Case &H8
                        StringLeido.Write("\b")
                    Case &H9
                        StringLeido.Write("\t")
                    Case &HD
                        StringLeido.Write("\r")
                    Case &HB
                        StringLeido.Write("\v")
                    Case &HC
                        StringLeido.Write("\f")
                    Case &HA
                        StringLeido.Write("\n")
                    Case Else
                        StringLeido.Write(String.Format("\x{0}", Uri.HexEscape(ChrW(b))))
                End Select
            End If

        Next

        Return StringLeido.ToString

    End Function


End Class
