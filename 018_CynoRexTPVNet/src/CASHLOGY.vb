' Drives a Cashlogy cash machine through a local connector process, talking to it over a TCP
' socket with "#"-delimited ASCII commands. Inicializar has to run first: it restarts the
' connector, opens the shared socket and sends the "#I#" handshake. Every later command goes
' through EnvioInstruccionCashLogy on that same socket. That method waits for a single reply,
' shows a warning for ER:/WR: codes and returns "" when the reply is an error. The public
' operations build a command string, then read amounts in cents from fixed positions of the
' "#"-split reply. Cerrar sends "#E#" and closes the socket.
Imports System.Net.Sockets
Imports DevExpress.XtraEditors

Public Class CASHLOGY

    ''' <summary>
    ''' Shared by every call in the class; IniciarCashLogy replaces it on each connect, so all
    ''' commands use the most recent connection.
    ''' </summary>
    Private Shared CashlogySocket As New TcpClient()

    Public Shared Function Inicializar() As Boolean

        'Matamos el conector si ya está arrancado
        Dim aProcs() As Process = Process.GetProcessesByName("CashlogyConnector")
        ' Only the first process with that name is killed; any further instances keep running.
        If aProcs.Length > 0 Then
            aProcs(0).Kill()
        End If

        'Arrancamos el conector de Cashlogy
        ' The connector keeps running: it is given 5 s to start listening before it is connected.
        Shell.Shell(Parametros.Cajon.Configuracion.strRutaConectorCashLogyPOS, AppWinStyle.Hide, True, 5000)

        IniciarCashLogy()

    End Function

    Private Shared Sub IniciarCashLogy()
        Try
            Dim sRtn As String = ""
            ' A fresh client is created because a TcpClient cannot be connected again once it has
            ' been closed.
            CashlogySocket = New TcpClient()
            CashlogySocket.Connect("127.0.0.1", 8092)
            If CashlogySocket.Connected Then
                ' Both timeouts are 600000 ms, so a send or read can block the caller for up to
                ' ten minutes while the machine waits for cash.
                CashlogySocket.ReceiveTimeout = 600000
                CashlogySocket.SendTimeout = 600000
                Dim stream As NetworkStream = CashlogySocket.GetStream()
                If stream.CanWrite AndAlso stream.CanRead Then

                    Dim toSend As [Byte]() = System.Text.Encoding.ASCII.GetBytes("#I#")
                    stream.Write(toSend, 0, toSend.Length)
                    stream.Flush()

                    ' The upper bound of 256 gives a 257-byte buffer that is filled by one Read;
                    ' unused bytes decode as null characters at the end of the string.
                    Dim bytes As [Byte]() = New [Byte](256) {}
                    Try
                        stream.Read(bytes, 0, bytes.Length)
                        sRtn = System.Text.Encoding.ASCII.GetString(bytes)
                        ' The handshake only checks for ER:GENERIC; other replies are accepted,
                        ' and the cleared sRtn is not passed back to the caller.
                        If InStr(sRtn, "ER:GENERIC") > 0 Then 'Error generico
                            MsgBox("Error inicializacion CashLogy")
                            sRtn = ""
                        End If
                    Catch ex As Exception
                        MsgBox("Error CASHLOGY ->" & ex.Message)
                    End Try
                ElseIf Not stream.CanRead Then
                    XtraMessageBox.Show("No se pueden leer datos de la conexión de transporte", Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    CashlogySocket.Close()
                Else
                    XtraMessageBox.Show("No se pueden escribir datos en la conexión de transporte", Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    CashlogySocket.Close()
                End If
            End If
        Catch ex As Exception
            XtraMessageBox.Show("Error CASHLOGY->" & ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Shared Function EnvioInstruccionCashLogy(ByVal sEnviar As String) As String
        Dim sReturn As String = ""
        Dim sTraza As String = ""
        Try
            If CashlogySocket.Connected Then
                ' sTraza records the last step reached, so the error message shows whether the
                ' failure happened while writing, flushing or reading.
                sTraza = "1"
                Dim stream As NetworkStream = CashlogySocket.GetStream()
                Dim toSend As [Byte]() = System.Text.Encoding.ASCII.GetBytes(sEnviar)
                sTraza = "2"
                stream.Write(toSend, 0, toSend.Length)
                sTraza = "3"
                stream.Flush()
                sTraza = "4"
                Dim bytes As [Byte]() = New [Byte](256) {}
                Try
                    sTraza = "5"
                    stream.Read(bytes, 0, bytes.Length)
                    sTraza = "6"
                    sReturn = System.Text.Encoding.ASCII.GetString(bytes)
                    sTraza = "7"
                    ' Error codes (ER:) clear the reply so callers see "", while the WR:LEVEL
                    ' warning keeps the reply and the operation continues.
                    If InStr(sReturn, "ER:") > 0 OrElse InStr(sReturn, "WR:") > 0 Then 'Error generico
                        ' A reply such as "#ER:BUSY#" splits into "", "ER:BUSY", …, which puts the
                        ' status code at index 1.
                        Dim aRespuesta() As String = Split(sReturn, "#")
                        Dim sMsgError As String = ""
                        Select Case aRespuesta(1).ToUpper
                            Case "ER:GENERIC"
                                sMsgError = "Fallo de CashLogy"
                                sReturn = ""
                            Case "ER:BAD_DATA"
                                sMsgError = "Envío de parámetros incorrecto"
                                sReturn = ""
                            Case "ER:BUSY"
                                sMsgError = "CashLogy ocupado"
                                sReturn = ""
                            Case "ER:CLAIM"
                                sMsgError = "CashLogy ocupado por otro TPV"
                                sReturn = ""
                            Case "WR:LEVEL"
                                sMsgError = "AVISO: Monedas o billetes fuera de límite"
                            Case Else
                                ' Unlisted codes that contain "ER" also clear the reply; for any
                                ' other unlisted code sMsgError stays empty, and the box below
                                ' still shows.
                                If InStr(aRespuesta(1).ToUpper, "ER") > 0 Then
                                    sMsgError = aRespuesta(1).ToUpper
                                    sReturn = ""
                                End If
                        End Select
                        XtraMessageBox.Show(sMsgError, Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    Return sReturn
                Catch ex As Exception
                    XtraMessageBox.Show("Error CASHLOGY->" & ex.Message & " sTraza: " & sTraza, Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        Catch ex As Exception
            XtraMessageBox.Show("Error CASHLOGY->" & ex.Message & " sTraza: " & sTraza, Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' This return is reached with "" when the socket is not connected or an exception was
        ' caught.
        Return sReturn
    End Function

    Public Shared Function Cerrar() As Boolean
        EnvioInstruccionCashLogy("#E#")
        CashlogySocket.Close()
        Return Nothing
    End Function

    Public Shared Function Cobrar(ByVal dImporte As Double, ByVal lOperacion As Long) As Boolean
        Dim sRespuesta As String
        ' The amount goes out in cents: for example 9.99 * 100 evaluates to 998.999…, and CInt
        ' rounds it to 999.
        sRespuesta = EnvioInstruccionCashLogy("#C#" & lOperacion.ToString & "#" & Aplicacion.intNumeroDeTienda & "#" & CInt(dImporte * 100) & "#0#0#0#0#0#1#1#")
        If sRespuesta <> "" Then
            Dim aRespuesta() As String = sRespuesta.Split("#")
            ' Fields 2 and 4 are added and field 3 is subtracted, all in cents. For example, 1500,
            ' 250 and 0 give 15.00 + 0 − 2.50 = 12.50, rounded to the company's decimal places.
            Dim dRetorno As Double = Math.Round(CInt(aRespuesta(2)) / 100 + CInt(aRespuesta(4)) / 100 - CInt(aRespuesta(3)) / 100, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
            If dRetorno < dImporte Then 'No ha introducido efectivo suficiente
                XtraMessageBox.Show("Efectivo introducido insuficiente", Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            ' Only an exact match counts as paid. A higher total returns False with no message; a
            ' lower one returns False after the warning.
            Return (dRetorno = dImporte)
        End If
        Return False
    End Function

    Public Shared Function IntroducirDinero() As Boolean
        Dim sRespuesta As String
        sRespuesta = EnvioInstruccionCashLogy("#A#1#")
        Return Not (sRespuesta = "")
    End Function

    Public Shared Function SacarDinero() As Double
        Dim sRespuesta As String
        sRespuesta = EnvioInstruccionCashLogy("#R#1#")
        If sRespuesta <> "" Then
            Dim aRespuesta() As String = sRespuesta.Split("#")
            ' Field 2 of the reply is the amount in cents, converted to currency and rounded to
            ' the company's decimal places.
            Dim dRetorno As Double = Math.Round(CInt(aRespuesta(2)) / 100, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
            Return dRetorno
        End If
        Return 0
    End Function

    Public Shared Function ObtenerCash() As Double
        Dim sRespuesta As String
        sRespuesta = EnvioInstruccionCashLogy("#T#1#")
        If sRespuesta <> "" Then
            Dim aRespuesta() As String = sRespuesta.Split("#")
            'COGEMOS EL DINERO CONTENIDO EN EL RECICLADOR Y EN EL EXTRACTOR
            Dim dTotal As Double = Math.Round(CInt(aRespuesta(2)) / 100, 2) + Math.Round(CInt(aRespuesta(3)) / 100, Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
            Return dTotal
        End If
        Return 0
    End Function

    Public Shared Sub BackOffice()
        ' The permissions string holds entries such as "[5:1,0,1]", keyed by vendor code.
        If Parametros.Cajon.Configuracion.strPermisosCashLogyPOS <> "" Then
            Dim intPos As Integer = InStr(Parametros.Cajon.Configuracion.strPermisosCashLogyPOS, "[" & Venta.Vendedor.Rows(0)("Vendedor") & ":")
            If intPos > 0 Then
                Dim sVendedor As String = Mid(Parametros.Cajon.Configuracion.strPermisosCashLogyPOS, intPos)
                sVendedor = Mid(sVendedor, InStr(sVendedor, ":") + 1)
                ' For vendor 5 with "[5:1,0,1]", the text between ":" and "]" is "1,0,1"; it
                ' becomes "1#0#1" and is sent as "#G#1#0#1#1#".
                sVendedor = Mid(sVendedor, 1, InStr(sVendedor, "]") - 1)
                sVendedor = Replace(sVendedor, ",", "#")
                sVendedor = "#G#" & sVendedor & "#1#"
                EnvioInstruccionCashLogy(sVendedor)
            Else
                ' A vendor with no entry, like the empty-permissions case below, gets a fixed
                ' command with every flag set to 1.
                EnvioInstruccionCashLogy("#G#1#1#1#1#1#1#1#1#1#1#1#1#")
            End If
        Else
            EnvioInstruccionCashLogy("#G#1#1#1#1#1#1#1#1#1#1#1#1#")
        End If
    End Sub

End Class
