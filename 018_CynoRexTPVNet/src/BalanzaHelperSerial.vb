' Reads a weight from a serial scale whose port settings and model name come from the first row of
' a peripherals table. LeerPeso opens the port, runs ObtenerPeso and closes it again. ObtenerPeso
' drives a message queue: each queued message is sent through EnviarTrama, the reply is read by
' RecibirTrama and parsed by ProcesarTrama, and each step is routed by the model name to a
' matching method of BalanzaDalbebex122. The queue and the protocol object are Shared, so the
' Shared Bizerba tare and zero commands reuse whatever the last instance set up in its constructor
' and Open.
Imports System.Text
Imports System.IO.Ports
Imports CynoRex.TPV.Net.Helpers.DAL

Public Class BalanzaHelperSerial
#Region " Declaraciones "

    ''' <summary>
    ''' A private copy of the caller's table, so changes the caller makes later do not alter the
    ''' port settings or the model routing. Only row 0 is read anywhere.
    ''' </summary>
    Private dttTPVPerifericos As DataTable

    Private WithEvents SerialPort As New SerialPort()

    ''' <summary>
    ''' Created by Open and shared by every instance and by the Shared Bizerba methods. Until some
    ''' instance has called Open it is Nothing.
    ''' </summary>
    Private Shared aColaPreguntas As Queue

    ''' <summary>
    ''' Checked in ObtenerPeso's loop condition, but nothing in this class ever sets it to True.
    ''' </summary>
    Private blnCerrarComunicaciones As Boolean = False

    Private Shared oBalanzaDalbebex As BalanzaDalbebex122
#End Region

#Region " Constructor "
    Sub New(ByVal TPVPerifericos As System.Data.DataTable)
        dttTPVPerifericos = TPVPerifericos.Copy
        With Me.SerialPort
            ' A port number of 3 gives "COM3". BaudRate, DataBits and the later fields come
            ' straight from the same row.
            .PortName = "COM" & dttTPVPerifericos.Rows(0).Item("NumeroDePuerto")
            .BaudRate = dttTPVPerifericos.Rows(0).Item("Velocidad")
            .DataBits = dttTPVPerifericos.Rows(0).Item("BitsDatos")


            ' Any value other than 1, 1.5 or 2 matches no case, so the port keeps its default stop
            ' bits.
            Select Case dttTPVPerifericos.Rows(0).Item("BitsStop")
                Case 1
                    .StopBits = StopBits.One
                Case 1.5
                    .StopBits = StopBits.OnePointFive
                Case 2
                    .StopBits = StopBits.Two
            End Select

            Select Case UCase(dttTPVPerifericos.Rows(0).Item("Paridad"))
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

            ' For "DSR" and "CTS" only the DTR or RTS line is raised, and Handshake stays at its
            ' default. Any other value, including an empty one, turns handshaking and DTR off.
            Select Case UCase(dttTPVPerifericos.Rows(0).Item("FlowControl"))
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
            ' Code page 850 is used to turn the strings sent to and read from the scale into bytes
            ' and back.
            .Encoding = System.Text.Encoding.GetEncoding(850)
        End With

        ' Only these six model names get a protocol object here; any other name leaves the shared
        ' oBalanzaDalbebex as it was. Being Shared, the last instance built replaces it for every
        ' instance.
        If dttTPVPerifericos.Rows(0).Item("NombreWin").ToUpper = "DALBEBEX.C-122" Or dttTPVPerifericos.Rows(0).Item("NombreWin").ToUpper = "DALBEBEX L" Or _
            dttTPVPerifericos.Rows(0).Item("NombreWin").ToUpper = "DATAPROCESS" Or dttTPVPerifericos.Rows(0).Item("NombreWin").ToUpper = "EPELSA" Or _
            dttTPVPerifericos.Rows(0).Item("NombreWin").ToUpper = "SAMSUNG" Or dttTPVPerifericos.Rows(0).Item("NombreWin").ToUpper = "BIZERBA" Then
            oBalanzaDalbebex = New BalanzaDalbebex122(SerialPort)
        End If

    End Sub
#End Region

#Region " Tara de la balanza Bizerba "
    ''' <summary>
    ''' Sends one Bizerba command and reads no reply. The queue is cleared and dequeued at once, so
    ''' it holds only this message. If no instance has run Open yet, the failure is reported through
    ''' MsgT.
    ''' </summary>
    Public Shared Function TararBizerba() As Double
        Dim intReintentos As Integer = 1
        Try
            'El mensajes ya lleva los bytes de fin

            'Añadimos los mensajes abecedario a la cola
            aColaPreguntas.Clear()
            aColaPreguntas.Enqueue(New MensajesABalanza("q" & Chr(&H22), ""))

            Dim oMensajeActual As MensajesABalanza = DirectCast(aColaPreguntas.Dequeue, MensajesABalanza)

            oBalanzaDalbebex.EnviarTrama1(oMensajeActual)

        Catch ex As System.Exception
            CynoRex.TPV.Net.Helpers.DAL.Rutinas.MsgT(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Same pattern as TararBizerba, with a different command character after the "q".
    ''' </summary>
    Public Shared Sub DesTararBizerba()
        Try
            'El mensajes ya lleva los bytes de fin

            'Añadimos los mensajes abecedario a la cola
            aColaPreguntas.Clear()
            aColaPreguntas.Enqueue(New MensajesABalanza("q" & Chr(&H23), ""))

            Dim oMensajeActual As MensajesABalanza = DirectCast(aColaPreguntas.Dequeue, MensajesABalanza)

            oBalanzaDalbebex.EnviarTrama1(oMensajeActual)

        Catch ex As System.Exception
            CynoRex.TPV.Net.Helpers.DAL.Rutinas.MsgT(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern again, with its own command character. It is sent through EnviarTrama1, as
    ''' EnviarTrama does for BIZERBA.
    ''' </summary>
    Public Shared Sub BalanzaZeroBizerba()
        Try
            'El mensajes ya lleva los bytes de fin

            'Añadimos los mensajes abecedario a la cola
            aColaPreguntas.Clear()
            aColaPreguntas.Enqueue(New MensajesABalanza("q" & Chr(&H21), ""))

            Dim oMensajeActual As MensajesABalanza = DirectCast(aColaPreguntas.Dequeue, MensajesABalanza)

            oBalanzaDalbebex.EnviarTrama1(oMensajeActual)

        Catch ex As System.Exception
            CynoRex.TPV.Net.Helpers.DAL.Rutinas.MsgT(ex.Message)
        End Try
    End Sub
#End Region

#Region " Funciones Propias "
    ''' <summary>
    ''' Open and Close always bracket each reading, so without a shared application port the port is
    ''' opened and released on every call.
    ''' </summary>
    Public Function LeerPeso() As Double
        Open()
        LeerPeso = ObtenerPeso()
        Close()
    End Function

    Private Sub Open()
        Try
            ' When the application already holds a scale port, this instance's port is not opened
            ' and oBalanzaDalbebex is left as it is.
            If Not Aplicacion.oBalanzaSerialTPVPeriferico Is Nothing Then
                'Ya se han inicializado los puertos antes de hacer la venta
            Else
                Try
                    'Si la conexión no está abierta la abrimos.
                    If Not SerialPort.IsOpen Then
                        SerialPort.Open()
                    End If

                    'Instanciamos el protocolo de la balanza.
                    oBalanzaDalbebex = New BalanzaDalbebex122(SerialPort)
                Catch ex As Exception
                End Try
            End If
            ' Waits 250 ms and then discards both buffers, so bytes left over from an earlier
            ' exchange are not read as part of the next reply. Errors from the discard are
            ' ignored.
            System.Threading.Thread.Sleep(250)
            If Not Aplicacion.oBalanzaSerialTPVPeriferico Is Nothing Then
                Try
                    Aplicacion.oBalanzaSerial.DiscardInBuffer()
                    Aplicacion.oBalanzaSerial.DiscardOutBuffer()
                Catch ex As Exception
                End Try
                Aplicacion.oBalanzaSerial.BaseStream.Flush()
            Else
                Try
                    SerialPort.DiscardInBuffer()
                    SerialPort.DiscardOutBuffer()
                Catch ex As Exception
                End Try
                SerialPort.BaseStream.Flush()

            End If

            'Creamos la cola de mensajes
            aColaPreguntas = New Queue
            aColaPreguntas.Clear()

        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_ErrorPuertoImpresora", False), _
            Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
            Close()
        End Try
    End Sub

    Private Sub Close()
        Try
            ' A port owned by the application is left open here for later sales.
            If Not Aplicacion.oBalanzaSerialTPVPeriferico Is Nothing Then
                Exit Sub
            End If
            If SerialPort.IsOpen Then

                SerialPort.Close()
                SerialPort.Dispose()

            End If
        Catch ex As System.IO.IOException
            MsgBox(ex.Message)
        End Try
    End Sub
    
    ''' <summary>
    ''' The loop stops once the queue is empty, once the retry count passes
    ''' Parametros.Balanza.Configuracion.intReintentos, or on the close flag. For example, with a
    ''' limit of 3 and no replies, the count goes 1→2→3→4 and the loop ends, returning 0. A parsed
    ''' weight of 0 or more adds nothing to the queue, so the loop ends unless the parser queued a
    ''' follow-up message. If the last pass parsed a negative value, that negative value is
    ''' returned.
    ''' </summary>
    Private Function ObtenerPeso() As Double
        Dim dblPeso As Double
        Dim intReintentos As Integer = 1

        Try
            'Inicializamos la cola
            InicializacionCola()

            Do While Not blnCerrarComunicaciones AndAlso aColaPreguntas.Count > 0 AndAlso intReintentos <= Parametros.Balanza.Configuracion.intReintentos

                Dim oMensajeActual As MensajesABalanza = DirectCast(aColaPreguntas.Dequeue, MensajesABalanza)

                'Enviamos el mensaje a la balanza.
                EnviarTrama(oMensajeActual)

                'Esperamos la respuesta de la balanza.
                Dim strTrama As String = RecibirTrama()

                If strTrama.Length > 0 Then
                    dblPeso = ProcesarTrama(strTrama, oMensajeActual)

                    'Si en vez del peso se ha recibido la aceptación o rechazo de la balanza,
                    '   reinicio la cola y vuelvo a esperar la recepción del peso.
                    If dblPeso < 0 Then
                        InicializacionCola()
                        intReintentos += 1
                    End If
                Else
                    'Si no hemos recibido ninguna traza probemos a inicializar.
                    InicializacionCola()
                    intReintentos += 1
                End If

                ObtenerPeso = dblPeso
                ' Lets the user interface process its messages between exchanges with the scale.
                Application.DoEvents()
            Loop

        Catch ex As System.Exception
            CynoRex.TPV.Net.Helpers.DAL.Rutinas.MsgT(ex.Message)
            Close()
        End Try
    End Function
    ''' <summary>
    ''' Adds to the queue without clearing it. For a model name that is not listed, nothing is
    ''' added, so ObtenerPeso's loop never runs and the reading is 0.
    ''' </summary>
    Private Sub InicializacionCola()


        Select Case dttTPVPerifericos.Rows(0).Item("NombreWin").ToUpper
            Case "DALBEBEX.C-122", "DALBEBEX L", "EPELSA"
                aColaPreguntas.Enqueue(New MensajesABalanza(oBalanzaDalbebex.CadenaDeInicializacion, ""))
            Case "DATAPROCESS", "SAMSUNG"
                aColaPreguntas.Enqueue(New MensajesABalanza("$", ""))
            Case "BIZERBA"
                aColaPreguntas.Enqueue(New MensajesABalanza("q" & Chr(&H25), ""))
        End Select

    End Sub


    Private Sub EnviarTrama(ByVal oMensaje As MensajesABalanza)
        'Comprobamos el modelo de la balanza
        'El mensajes ya lleva los bytes de fin
        Select Case dttTPVPerifericos.Rows(0).Item("NombreWin").ToUpper
            Case "DALBEBEX.C-122", "DALBEBEX L", "DATAPROCESS", "EPELSA", "SAMSUNG"
                oBalanzaDalbebex.EnviarTrama(oMensaje)
            Case "BIZERBA"
                oBalanzaDalbebex.EnviarTrama1(oMensaje)
        End Select

        ' These two models get 250 ms after sending before RecibirTrama reads the reply.
        If dttTPVPerifericos.Rows(0).Item("NombreWin").ToUpper = "DATAPROCESS" OrElse dttTPVPerifericos.Rows(0).Item("NombreWin").ToUpper = "SAMSUNG" Then
            System.Threading.Thread.Sleep(250)
        End If


    End Sub

    ''' <summary>
    ''' Each model family uses its own receive method. An unknown model returns "", which
    ''' ObtenerPeso counts as a retry.
    ''' </summary>
    Private Function RecibirTrama() As String
        Dim strTrama As String = ""

        'Comprobamos el modelo de la balanza
        Select Case dttTPVPerifericos.Rows(0).Item("NombreWin").ToUpper
            Case "DALBEBEX.C-122", "DALBEBEX L", "EPELSA"
                strTrama = oBalanzaDalbebex.RecibirTrama()
            Case "DATAPROCESS", "SAMSUNG"
                strTrama = oBalanzaDalbebex.RecibirTrama1()
            Case "BIZERBA"
                strTrama = oBalanzaDalbebex.RecibirTrama2()
        End Select
        Return strTrama

    End Function

    ''' <summary>
    ''' The Dalbebex and Epelsa parsers receive the queue, so they can add follow-up messages that keep
    ''' the caller's loop running. Unknown model names return 0.
    ''' </summary>
    Private Function ProcesarTrama(ByVal strTrama As String, ByVal oMensajeActual As MensajesABalanza) As Double

        Select Case dttTPVPerifericos.Rows(0).Item("NombreWin").ToUpper
            Case "DALBEBEX.C-122", "DALBEBEX L"

                Return oBalanzaDalbebex.ProcesarTrama(strTrama, oMensajeActual, aColaPreguntas)
            Case "DATAPROCESS"

                Return oBalanzaDalbebex.ProcesarTrama1(strTrama, oMensajeActual)
            Case "EPELSA"

                Return oBalanzaDalbebex.ProcesarTrama2(strTrama, oMensajeActual, aColaPreguntas)
            Case "SAMSUNG"

                Return oBalanzaDalbebex.ProcesarTrama3(strTrama, oMensajeActual)
            Case "BIZERBA"

                Return oBalanzaDalbebex.ProcesarTrama4(strTrama, oMensajeActual)
        End Select


    End Function


#End Region

End Class
