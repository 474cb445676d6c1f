' Sends cash payments to a DB2Cash machine through the native Db2CashClient library. Inicializar
' connects to the configured IP and stores the result in the shared ConexionOK flag. Cobrar builds
' a colon-separated DATA command for the current sale, sends it and turns a non-success code into
' a user message and a logged error. When Send returns -1, Cobrar closes the connection,
' reconnects and resends once.
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors

Public Class Db2Cash

    <DllImport("Db2CashClient.dll", EntryPoint:="Connect")>
    Public Shared Function Connect(ByVal sIp As String) As Integer
    End Function

    <DllImport("Db2CashClient.dll", EntryPoint:="Send")>
    Public Shared Function Send(ByVal sDatos As String) As Integer
    End Function

    <DllImport("Db2CashClient.dll", EntryPoint:="Close")>
    Public Shared Sub Close()
    End Sub

    <DllImport("Db2CashClient.dll", EntryPoint:="Command")>
    Public Shared Function Command(ByVal sComando As String) As Integer
    End Function

    ''' <summary>
    ''' Set by Inicializar; Cobrar reads it only after a reconnect, not before the first send.
    ''' </summary>
    Private Shared blConexionOK As Boolean

    Public Shared Property ConexionOK() As Boolean
        Get
            Return blConexionOK
        End Get
        Set(ByVal value As Boolean)
            blConexionOK = value
        End Set
    End Property

    Public Shared Sub Inicializar()

        Try

            Dim intConectado As Integer = Connect(Parametros.Cajon.Configuracion.strIPDB2Cash)
            ' Connect returning 0 means failure; any other value counts as connected.
            If intConectado = 0 Then
                ConexionOK = False
                XtraMessageBox.Show("No se ha podido establecer conexión con DB2Cash", Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                Aplicacion.GuardarError("No se ha podido establecer conexión con DB2Cash")
            Else
                ConexionOK = True
            End If

        Catch ex As Exception
            ' Exceptions here are only logged, with no message to the user, and ConexionOK keeps
            ' its previous value.
            Aplicacion.GuardarError("No se ha podido inicializar DB2Cash", ex.StackTrace.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' bReintento is True only on the recursive call, which limits the resend to one attempt.
    ''' </summary>
    Public Shared Function Cobrar(ByVal dImporte As Double, Optional ByVal bReintento As Boolean = False) As Boolean

        Dim blRetorno As Boolean = False

        Try

            Dim intRetorno As Integer
            Dim dttNumeroDeDoc As DataTable
            Dim sNumeroDeDoc As String
            Dim sComando As String
            Dim sError As String

            ' A null or zero document number on the sale header causes a new ticket number to be
            ' requested; that number is used only in this command.
            If Venta.Cabecera.Rows(0)("NumeroDeDocumento") Is DBNull.Value OrElse Venta.Cabecera.Rows(0)("NumeroDeDocumento") = 0 Then
                dttNumeroDeDoc = Helpers.DAL.Rutinas.NuevoNumeroDeTicket(Venta.Cabecera.Rows(0)("SerieDocumento"))
                sNumeroDeDoc = dttNumeroDeDoc.Rows(0)("NumeroDeTicketCliente")
            Else
                sNumeroDeDoc = Venta.Cabecera.Rows(0)("NumeroDeDocumento")
            End If

            ' For example, document 123, vendor 7, till 2 and 12,5 formatted with a comma-decimal
            ' culture give "DATA:123:7:2:12.5:E".
            sComando = "DATA:" & sNumeroDeDoc & ":" & Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo") & ":" & Aplicacion.intNumeroDeCaja & ":" & Replace(dImporte, ",", ".") & ":E"
            sError = ""

            intRetorno = Send(sComando)
            ' On the retry call, a second -1 skips this block and is reported as "Error de red"
            ' below.
            If intRetorno = -1 AndAlso Not bReintento Then 'Hay que probar a cerrar el socket y volver a abrirlo
                Aplicacion.GuardarError("Error enviando datos a DB2Cash, reintentando: " & intRetorno.ToString)
                Close()
                Inicializar()
                If ConexionOK Then
                    Return Cobrar(dImporte, True)
                Else
                    Return False
                End If
            End If
            ' 1 is the only success. Codes not listed are reported with their numeric code, still
            ' fail and are logged.
            If intRetorno <> 1 Then 'Si devuelve 1 significa que OK

                Select Case intRetorno

                    Case -1
                        sError = "Error de red"
                    Case 100
                        sError = "Operación incompleta, error hardware, revise si se ha producido un atasco, perdida de conexión, etc.."
                    Case 108
                        sError = "La máquina no tiene suficiente cambio para realizar la operación"
                    Case 113
                        sError = "Db2Cash ocupado, se recomienda esperar unos segundos y volver a realizar la operación"
                    Case 114
                        sError = "La cantidad introducida en la máquina es menor que el importe esperado."
                    Case 115
                        sError = "Timeout, la operación ha llevado mucho tiempo y no se ha podido completar."
                    Case 116
                        sError = "Error al procesar los datos enviados"
                    Case Else
                        sError = "Error DB2Cash, código: " & intRetorno.ToString

                End Select

                XtraMessageBox.Show(sError, Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)

                Aplicacion.GuardarError("Error DB2Cash", sError)
                Return False

            End If

            ' Reached only when intRetorno is 1, because every other code has already returned
            ' False.
            If intRetorno = 1 Then
                blRetorno = True
            End If

        Catch ex As Exception
            ' Any exception, including one from the native calls or from reading the sale header,
            ' is both shown and logged, and the payment fails.
            XtraMessageBox.Show("Error cobrando en DB2Cash " & ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso"), MessageBoxButtons.OK, MessageBoxIcon.Error)
            Aplicacion.GuardarError("Error cobrando en DB2Cash " & ex.Message, ex.StackTrace.ToString)
            Return False
        End Try

        Return blRetorno

    End Function

End Class
