' Talks to a weighing scale over a serial link: it sends request frames, polls the port for the
' reply and parses the reply into a weight. Sends and receives go to Aplicacion.oBalanzaSerial
' when Aplicacion.oBalanzaSerialTPVPeriferico is set, and to the port given to the constructor
' otherwise. The receive methods share one 800 ms timer and a Shared abort flag. Each call clears
' the flag and starts the timer, then polls with Application.DoEvents until the timer's Elapsed
' handler or the method itself sets the flag. A caller sends with EnviarTrama, reads with a
' RecibirTrama variant and passes the text to the matching ProcesarTrama variant, which returns -1
' for a rejected or unreadable reply.
Imports System.IO.Ports

Public Class BalanzaDalbebex122
    ''' <summary>
    ''' Replaced by the port passed to the constructor, and only used when
    ''' Aplicacion.oBalanzaSerialTPVPeriferico is Nothing.
    ''' </summary>
    Private WithEvents SerialPort As New SerialPort
    Private WithEvents tmrGranDesesperacion As Timers.Timer
    Private dblTiempoGranDesesperacion As Double = 800
    ''' <summary>
    ''' Shared across all instances of the class. Each receive method clears it on entry, and its
    ''' polling loop ends once it becomes True.
    ''' </summary>
    Private Shared blnAbortarPorGranDesesperacion As Boolean = False

    Public Sub New(ByVal oSerial As SerialPort)
        SerialPort = oSerial
        tmrGranDesesperacion = New Timers.Timer
        tmrGranDesesperacion.Interval = dblTiempoGranDesesperacion
    End Sub

    ''' <summary>
    ''' Message id that ProcesarTrama and ProcesarTrama2 accept. Any other id falls through their
    ''' Select and returns 0.
    ''' </summary>
    Public Function CadenaDeInicializacion() As String

        Return ("9800000")

    End Function


    ''' <summary>
    ''' Runs on a timer thread once the 800 ms have elapsed. Stopping first keeps it from firing
    ''' again, and the flag it sets ends whichever receive loop is polling.
    ''' </summary>
    Private Sub tmrGranDesesperacion_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles tmrGranDesesperacion.Elapsed
        tmrGranDesesperacion.Stop()
        blnAbortarPorGranDesesperacion = True
    End Sub

    Public Sub EnviarTrama(ByVal oMensaje As MensajesABalanza)
        Dim strTrama As String
        ' The frame is the id, then one character holding the XOR checksum of the id, then CR LF.
        ' ProcesarTrama checks the same kind of checksum on the reply.
        strTrama = oMensaje.IdMensaje & Chr(CheckSum(oMensaje.IdMensaje)) & vbCrLf
        If Not (Aplicacion.oBalanzaSerialTPVPeriferico Is Nothing) Then

            Aplicacion.oBalanzaSerial.Write(strTrama)
        Else
            SerialPort.Write(strTrama)
        End If


        Debug.WriteLine(strTrama)
    End Sub

    Public Sub EnviarTrama1(ByVal oMensaje As MensajesABalanza)
        Dim strTrama As String
        ' Same as EnviarTrama, but with no checksum character between the id and CR LF.
        strTrama = oMensaje.IdMensaje & vbCrLf
        If Not (Aplicacion.oBalanzaSerialTPVPeriferico Is Nothing) Then

            Aplicacion.oBalanzaSerial.Write(strTrama)
        Else
            SerialPort.Write(strTrama)
        End If


        Debug.WriteLine(strTrama)
    End Sub


    ''' <summary>
    ''' Waits up to 800 ms for a frame that starts with two "9" characters and returns the 14
    ''' characters after them, without the "9"s. Bytes are read one at a time through a three-state
    ''' machine. State 1 looks for the first "9", state 2 for the second (any other byte goes back
    ''' to state 1), and state 3 collects bytes. The result is therefore either "" or exactly 14
    ''' characters, the layout that ProcesarTrama and ProcesarTrama2 read.
    ''' </summary>
    Public Function RecibirTrama() As String


        Dim arrRx(0) As Byte
        Dim strRx As String
        Dim intEstado As Integer
        Try
            strRx = ""
            intEstado = 1
            blnAbortarPorGranDesesperacion = False
            tmrGranDesesperacion.Start()
            intEstado = 1
            ' Each pass yields to the message loop and drains whatever is buffered. The loop ends
            ' only when the timer fires or a full frame has been stored.
            Do While blnAbortarPorGranDesesperacion = False

                arrRx(0) = 0
                Application.DoEvents()
                If Not (Aplicacion.oBalanzaSerialTPVPeriferico Is Nothing) Then

                    Do While (Aplicacion.oBalanzaSerial.BytesToRead > 0)

                        Aplicacion.oBalanzaSerial.Read(arrRx, 0, arrRx.Length)
                        Select Case intEstado
                            Case 1
                                If Chr(arrRx(0)) = "9" Then
                                    intEstado = 2
                                End If


                            Case 2
                                If Chr(arrRx(0)) = "9" Then
                                    intEstado = 3
                                Else
                                    intEstado = 1
                                End If


                            Case 3
                                ' A byte arriving after 14 are stored ends the frame and is itself
                                ' dropped. Exit Do leaves only the inner drain loop, so the flag
                                ' set here is what ends the outer loop. For example, "99" followed
                                ' by 15 bytes yields the first 14 of those bytes.
                                If (strRx.Length = 14) Then
                                    tmrGranDesesperacion.Stop()
                                    blnAbortarPorGranDesesperacion = True
                                    intEstado = 1
                                    Exit Do
                                Else
                                    strRx = strRx & Chr(arrRx(0))
                                End If

                        End Select
                    Loop
                Else

                    Do While (SerialPort.BytesToRead > 0)
                        SerialPort.Read(arrRx, 0, arrRx.Length)


                        Select Case intEstado
                            Case 1
                                If Chr(arrRx(0)) = "9" Then
                                    intEstado = 2
                                End If


                            Case 2
                                If Chr(arrRx(0)) = "9" Then
                                    intEstado = 3
                                Else
                                    intEstado = 1
                                End If


                            Case 3
                                If (strRx.Length = 14) Then
                                    tmrGranDesesperacion.Stop()
                                    blnAbortarPorGranDesesperacion = True
                                    intEstado = 1
                                    Exit Do
                                Else
                                    strRx = strRx & Chr(arrRx(0))
                                End If

                        End Select
                    Loop
                End If

            Loop
            ' State 1 at the end means either a complete frame or no "99" seen at all, in which
            ' case strRx is still "". A timeout in state 2 or 3 returns "", so a partial frame is
            ' never passed on.
            If intEstado = 1 Then
                RecibirTrama = strRx
            Else
                RecibirTrama = ""
            End If

        Catch ex As Exception
            MsgBox("Error obteniendo peso de balanza en puerto: " & ex.Message)
            RecibirTrama = ""
        End Try

    End Function

    ''' <summary>
    ''' Despite the timer, the loop body runs once. It drains only what is already buffered, then
    ''' stops the timer and sets the flag itself, so the result is whatever bytes had arrived at the
    ''' moment of the call, possibly "".
    ''' </summary>
    Public Function RecibirTrama1() As String

        Dim arrRx(0) As Byte
        Dim strRx As String
        Try
            strRx = ""
            blnAbortarPorGranDesesperacion = False
            tmrGranDesesperacion.Start()
            Do While (blnAbortarPorGranDesesperacion = False)

                arrRx(0) = 0
                Application.DoEvents()
                If Not (Aplicacion.oBalanzaSerialTPVPeriferico Is Nothing) Then


                    Do While (Aplicacion.oBalanzaSerial.BytesToRead > 0)

                        Aplicacion.oBalanzaSerial.Read(arrRx, 0, arrRx.Length)
                        strRx = strRx & Chr(arrRx(0))

                    Loop
                Else



                    Do While (SerialPort.BytesToRead > 0)
                        SerialPort.Read(arrRx, 0, arrRx.Length)
                        strRx = strRx & Chr(arrRx(0))

                    Loop
                End If
                tmrGranDesesperacion.Stop()
                blnAbortarPorGranDesesperacion = True

            Loop
            RecibirTrama1 = strRx
        Catch ex As Exception
            MsgBox("Error obteniendo peso de balanza: " & ex.Message)
            RecibirTrama1 = ""
        End Try

    End Function

    ''' <summary>
    ''' Waits up to 800 ms for at least 15 characters and returns "" if fewer arrive. It may return more,
    ''' because each pass drains the whole buffer.
    ''' </summary>
    Public Function RecibirTrama2() As String

        Dim arrRx(0) As Byte
        Dim strRx As String
        Try
            strRx = ""
            blnAbortarPorGranDesesperacion = False
            tmrGranDesesperacion.Start()
            If Not (Aplicacion.oBalanzaSerialTPVPeriferico Is Nothing) Then


                Do While (strRx.Length < 15) AndAlso Not blnAbortarPorGranDesesperacion

                    arrRx(0) = 0
                    Application.DoEvents()
                    Do While (Aplicacion.oBalanzaSerial.BytesToRead > 0)

                        Aplicacion.oBalanzaSerial.Read(arrRx, 0, arrRx.Length)
                        strRx = strRx & Chr(arrRx(0))

                    Loop
                Loop
            Else

                Do While (strRx.Length < 15) AndAlso Not blnAbortarPorGranDesesperacion

                    arrRx(0) = 0
                    Application.DoEvents()
                    Do While (SerialPort.BytesToRead > 0)
                        SerialPort.Read(arrRx, 0, arrRx.Length)
                        strRx = strRx & Chr(arrRx(0))

                    Loop
                Loop

            End If
            ' The loop may have ended on length while the timer was still running. Without this
            ' stop, the timer would still fire later and set the Shared flag.
            tmrGranDesesperacion.Stop()
            If strRx.Length < 15 Then
                RecibirTrama2 = ""
            Else
                RecibirTrama2 = strRx
            End If
        Catch ex As Exception
            MsgBox("Error obteniendo peso de balanza: " & ex.Message)
            RecibirTrama2 = ""
        End Try

    End Function

    ''' <summary>
    ''' Accepts a reply read by RecibirTrama only for the CadenaDeInicializacion id; any other id
    ''' returns 0. It returns -1 when the first character is "1", the seventh is not "0", characters
    ''' 2 to 6 read as zero, or the XOR checksum of "99" plus the first 13 characters differs from
    ''' the 14th. The "99" is put back because RecibirTrama strips it.
    ''' </summary>
    Public Function ProcesarTrama(ByVal strTrama As String, ByVal oMensaje As MensajesABalanza, ByRef oCola As Queue) As Double
        Select Case oMensaje.IdMensaje

            Case CadenaDeInicializacion()
                If Mid$(strTrama, 1, 1) = "1" Or Mid$(strTrama, 7, 1) <> "0" Or Val(Mid$(strTrama, 2, 5)) = 0 Then
                    ProcesarTrama = -1
                    Exit Function
                Else
                    If (Chr(CheckSum("99" + Mid$(strTrama, 1, 13))) = Mid$(strTrama, 14, 1)) Then
                        ' Spaces become zeros, then the first 13 digits are divided by 10^10. For
                        ' example, "0012340000000" gives 12340000000 / 10000000000 = 1.234.
                        ProcesarTrama = CDbl(Mid$(Replace(strTrama, " ", "0"), 1, 13)) / 10000000000

                        Exit Function
                    Else
                        ProcesarTrama = -1
                        Exit Function
                    End If
                End If

        End Select

    End Function

    ''' <summary>
    ''' When the id is "$", parses the whole reply as a number in thousandths, so "1234" gives
    ''' 1.234. A reply CDbl cannot read returns -1, and any other id returns 0. CDbl follows the
    ''' current culture.
    ''' </summary>
    Public Function ProcesarTrama1(ByVal strTrama As String, ByVal oMensaje As MensajesABalanza) As Double
        Try
            Select Case oMensaje.IdMensaje

                Case "$"
                    ProcesarTrama1 = CDbl(strTrama) / 1000
                    Exit Function

            End Select
        Catch ex As Exception
            ProcesarTrama1 = -1
        End Try

    End Function

    ''' <summary>
    ''' Ignores oMensaje. Dots are removed, the first six characters kept and their leading zeros
    ''' stripped before dividing by 1000: "001.234" becomes "001234", then "1234", then 1.234. An
    ''' all-zero reading leaves "", which CDbl rejects, so it returns -1 like any unparsable input.
    ''' </summary>
    Public Function ProcesarTrama3(ByVal strTrama As String, ByVal oMensaje As MensajesABalanza) As Double
        Try
            Dim strCadena As String = ""
            strTrama = Replace(strTrama, ".", "")
            strCadena = CadenaSinCeros(Mid$(strTrama, 1, 6))
            ProcesarTrama3 = CDbl(strCadena) / 1000
            Exit Function

        Catch ex As Exception
            ProcesarTrama3 = -1
        End Try

    End Function

    ''' <summary>
    ''' Drops the first two characters, spaces and "kg", then parses with the dot as decimal
    ''' separator. For example, "ST 1.234 kg" becomes "1.234".
    ''' </summary>
    Public Function ProcesarTrama4(ByVal strTrama As String, ByVal oMensaje As MensajesABalanza) As Double
        Try
            Dim strCadena As String = ""

            strTrama = Mid(strTrama, 3)
            strTrama = Replace(strTrama, " ", "")
            strTrama = Replace(strTrama, "kg", "")
            ' Parses the same way whatever the machine's culture. Any text left besides the number
            ' makes Parse throw, and the method then returns -1.
            ProcesarTrama4 = Double.Parse(strTrama, Globalization.CultureInfo.InvariantCulture)
            Exit Function

        Catch ex As Exception
            ProcesarTrama4 = -1
        End Try

    End Function

    ''' <summary>
    ''' Returns the input from its first non-"0" character to the end, so only leading zeros are
    ''' removed: "001200" gives "1200". An empty or all-zero input gives "".
    ''' </summary>
    Private Function CadenaSinCeros(ByVal sEntrada As String) As String
        Dim sCadenaNicera As String = ""
        For i As Integer = 1 To sEntrada.Length
            If Mid$(sEntrada, i, 1) <> "0" Then
                sCadenaNicera = Mid$(sEntrada, i)
                Exit For
            End If
        Next
        Return sCadenaNicera
    End Function



    ''' <summary>
    ''' Same checks as ProcesarTrama, except that the seventh character is not tested. The weight
    ''' comes only from characters 2 to 6, read in thousandths.
    ''' </summary>
    Public Function ProcesarTrama2(ByVal strTrama As String, ByVal oMensaje As MensajesABalanza, ByRef oCola As Queue) As Double
        Select Case oMensaje.IdMensaje

            Case CadenaDeInicializacion()
                If Mid$(strTrama, 1, 1) = "1" OrElse Val(Mid$(strTrama, 2, 5)) = 0 Then
                    ProcesarTrama2 = -1
                    Exit Function
                Else
                    If (Chr(CheckSum("99" + Mid$(strTrama, 1, 13))) = Mid$(strTrama, 14, 1)) Then
                        ' With "0012340000000" as the first 13 characters, characters 2 to 6 are
                        ' "01234", which gives 1234 / 1000 = 1.234.
                        ProcesarTrama2 = CDbl(Mid$(Replace(strTrama, " ", "0"), 2, 5)) / 1000

                        Exit Function
                    Else
                        ProcesarTrama2 = -1
                        Exit Function
                    End If
                End If

        End Select

    End Function

    ''' <summary>
    ''' XORs the character codes of the string, starting from 0: "AB" gives 65 Xor 66 = 3. An empty
    ''' string gives 0, and any runtime error also returns 0 through the handler. For codes below
    ''' 256 the result stays within 0 to 255, so Chr can render it as one character.
    ''' </summary>
    Private Function CheckSum(ByVal Mensaje As String) As Integer
        On Error GoTo L0
        Dim dbcheck As Integer
        Dim asciinum As Integer
        For dbcheck = 1 To Len(Mensaje)
            asciinum = Asc(Mid(Mensaje, dbcheck, 1))
            CheckSum = CheckSum Xor asciinum
        Next
        Exit Function
L0:
        CheckSum = 0
    End Function


End Class
