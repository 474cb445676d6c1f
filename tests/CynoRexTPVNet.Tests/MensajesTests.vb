' Tests for messages between shops and for outgoing e-mail. The xUnit fixture BaseDePrueba
' supplies the database, and the constructor resets it before every test: shop 1 is prepared,
' Mensajes is emptied and shop 2 "Centro" is written afresh. Miembro and Llamar drive the real
' forms by reflection, reaching designer controls and private handlers, and each test then checks
' the Mensajes table or the form's CardView. The e-mail test starts ServidorSmtp on a free
' loopback port and puts that port in the user's row. It sends through the library, stops the
' server, then searches the recorded SMTP dialogue.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports CynoRex.TPV.Net
Imports Xunit

''' <summary>
''' Messages between shops (frmMensajeNuevo, frmMensajes on the Mensajes table) and e-mail through
''' an SMTP server on this machine.
''' </summary>
Public Class MensajesTests
    Implements IClassFixture(Of BaseDePrueba), IDisposable

    Private ReadOnly oBase As BaseDePrueba

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this setup runs before each one. Shop 2 is
    ''' deleted before it is inserted, so a rerun never leaves two rows for it.
    ''' </summary>
    Public Sub New(ByVal oBase As BaseDePrueba)
        Me.oBase = oBase
        Tienda.Preparar(oBase)
        Aplicacion.resImagenes = New Helpers.ResourceManager("CynoRex.Tpv.Net.Imagenes")
        ' Dispose sets this back to "", so later test classes do not see this server name.
        ConnectionParams.Server = "tpv"
        oBase.Ejecutar("DELETE FROM Mensajes")
        oBase.Ejecutar("DELETE FROM Tiendas WHERE NumeroDeTienda=2")
        oBase.Ejecutar("INSERT INTO Tiendas (NumeroDeTienda, Nombre, Serie, ModoConexion, SincronizarConfTpv) VALUES (2, 'Centro', 'T2', 1, 0)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ConnectionParams.Server = ""
    End Sub

    ''' <summary>
    ''' Only properties are searched, so any name must be a WithEvents control or a property. A
    ''' plain field gives Nothing from GetProperty, and then GetValue throws NullReferenceException.
    ''' </summary>
    Private Shared Function Miembro(ByVal oForm As Object, ByVal sNombre As String) As Object
        ' The designer's controls are WithEvents: properties over a hidden field.
        Return oForm.GetType().GetProperty(sNombre, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(oForm, Nothing)
    End Function

    ''' <summary>
    ''' aArgs must match the method's parameters in count and type. An exception inside the handler
    ''' comes back wrapped in TargetInvocationException.
    ''' </summary>
    Private Shared Sub Llamar(ByVal oForm As Object, ByVal sMetodo As String, ByVal ParamArray aArgs() As Object)
        oForm.GetType().GetMethod(sMetodo, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(oForm, aArgs)
    End Sub

    <Fact>
    Public Sub UnMensajeNuevoVaALaOtraTiendaYSaleEnLosEnviados()
        Dim oNuevo As New frmMensajeNuevo
        Try
            oNuevo.Show()
            ' Lets the window finish showing before the boxes are filled in.
            Application.DoEvents()
            ' "2" is the recipient shop's number, the shop the constructor inserted as "Centro".
            CType(Miembro(oNuevo, "txtPara"), Control).Text = "2"
            CType(Miembro(oNuevo, "txtAsunto"), Control).Text = "Pedido"
            CType(Miembro(oNuevo, "txtMensaje"), Control).Text = "Faltan 3 cajas"
            ' The two arguments stand for the handler's sender and EventArgs; the handler does not
            ' need a real button as sender.
            Llamar(oNuevo, "btEnviar_Click", Nothing, EventArgs.Empty)
            Assert.Equal(DialogResult.OK, oNuevo.DialogResult)
        Finally
            oNuevo.Close()
            oNuevo.Dispose()
        End Try
        Dim dt As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Mensajes", False, True)
        Assert.Equal(1, dt.Rows.Count)
        ' CInt and .Date make the comparison ignore the column's numeric type and the time of day
        ' the message was saved.
        Assert.Equal(New Object() {"Mensaje", "Pedido", "Faltan 3 cajas", "T1.Administrador.TPV", 2, Now.Date}, New Object() {dt.Rows(0)("Tipo"), dt.Rows(0)("Asunto"), dt.Rows(0)("Mensaje"), dt.Rows(0)("Propietario"), CInt(dt.Rows(0)("Tienda")), CDate(dt.Rows(0)("Fecha")).Date})

        ' Shop 1's sent tray (F7) lists it under the other shop's name.
        Dim oMensajes As New frmMensajes
        Try
            oMensajes.Show()
            Application.DoEvents()
            ' Switches the view to the sent tray; its Tienda column shows the shop's name rather
            ' than its number.
            Llamar(oMensajes, "BtBandeja_Click", Nothing, EventArgs.Empty)
            Dim oVista As DevExpress.XtraGrid.Views.Card.CardView = Miembro(oMensajes, "CardView")
            Assert.Equal(1, oVista.RowCount)
            Assert.Equal("Centro", oVista.GetDataRow(0)("Tienda"))
        Finally
            oMensajes.Close()
            oMensajes.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SinDestinatarioLaTeclaDeAceptarNoDaElMensajePorEnviado()
        Dim oNuevo As New frmMensajeNuevo
        Try
            oNuevo.Show()
            Application.DoEvents()
            CType(Miembro(oNuevo, "txtAsunto"), Control).Text = "Pedido"
            CType(Miembro(oNuevo, "txtMensaje"), Control).Text = "Faltan 3 cajas"
            ' The recipient is left empty, so Send stays disabled; the user presses the accept key.
            Llamar(oNuevo, "frmMensajeNuevo_KeyDown", oNuevo, New KeyEventArgs(Parametros.Navegacion.keyAceptar))
            ' Only OK counts as sent, so any other result passes.
            Assert.NotEqual(DialogResult.OK, oNuevo.DialogResult)
        Finally
            oNuevo.Close()
            oNuevo.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UnMensajeRecibidoQuedaLeidoAlAbrirlo()
        ' A message from the central office for shop 1, as the synchronisation leaves it.
        oBase.Ejecutar("INSERT INTO Mensajes (Tipo, Asunto, Mensaje, Propietario, Tienda, Enviado, Leido, VgeComunicacion) VALUES ('Mensaje', 'Inventario', 'Contar el lunes', 'C.Administrador', 1, 1, 0, 0)")
        ' The inserted row for shop 1 has Leido=0, so there is mail pending before the window
        ' opens.
        Assert.True(Helpers.DAL.Existe.CorreoPendiente)

        Dim oMensajes As New frmMensajes
        Try
            oMensajes.Show()
            Application.DoEvents()
            Dim oVista As DevExpress.XtraGrid.Views.Card.CardView = Miembro(oMensajes, "CardView")
            Assert.Equal(1, oVista.RowCount)
            Assert.Equal("Inventario", oVista.GetDataRow(0)("Asunto"))
            ' Opening the card is what marks the message read. DoEvents lets the view's handlers
            ' run before the form closes.
            oVista.ExpandCard(0)
            Application.DoEvents()
        Finally
            oMensajes.Close()
            oMensajes.Dispose()
        End Try
        Assert.False(Helpers.DAL.Existe.CorreoPendiente)
    End Sub

    <Fact>
    Public Sub LaBandejaDeEnviadosVaciaNoDejaBorrarNiImprimir()
        ' The inbox holds a message from the central office; shop 1 has sent none.
        oBase.Ejecutar("INSERT INTO Mensajes (Tipo, Asunto, Mensaje, Propietario, Tienda, Enviado, Leido, VgeComunicacion) VALUES ('Mensaje', 'Inventario', 'Contar el lunes', 'C.Administrador', 1, 1, 0, 0)")

        Dim oMensajes As New frmMensajes
        Try
            oMensajes.Show()
            Application.DoEvents()
            Llamar(oMensajes, "BtBandeja_Click", Nothing, EventArgs.Empty)
            Dim oVista As DevExpress.XtraGrid.Views.Card.CardView = Miembro(oMensajes, "CardView")
            ' The only row is incoming, so the sent tray is empty and both buttons must stay
            ' disabled.
            Assert.Equal(0, oVista.RowCount)
            Assert.False(CType(Miembro(oMensajes, "BtEliminar"), Control).Enabled)
            Assert.False(CType(Miembro(oMensajes, "BtImprimir"), Control).Enabled)
        Finally
            oMensajes.Close()
            oMensajes.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub UnCorreoSalePorElServidorSmtp()
        Dim oServidor As New ServidorSmtp()
        Try
            oBase.Ejecutar("DELETE FROM Usuarios")
            ' The port comes from the listener, which the OS assigned, and is stored as text. The
            ' next line links the seller to user 'ana', so EnviarMail uses this row.
            oBase.Ejecutar("INSERT INTO Usuarios (Codigo, Email, SMTPServidor, SMTPUsuario, SMTPPuerto, SMTPPassword) VALUES ('ana', 'tienda@example.com', '127.0.0.1', 'tienda', '" & oServidor.Puerto & "', 'clave')")
            Aplicacion.Venta.Vendedor.Rows(0)("UsuarioVGE") = "ana"
            Helpers.DAL.Rutinas.EnviarMail("cliente@example.com", "Su ticket", "<html><body>Total 3,75")
        Finally
            ' Stopping the listener makes AcceptTcpClient throw, which ends the background loop.
            oServidor.Parar()
        End Try
        Dim sCorreo As String = oServidor.Recibido
        Assert.Contains("MAIL FROM:<tienda@example.com>", sCorreo)
        Assert.Contains("RCPT TO:<cliente@example.com>", sCorreo)
        Assert.Contains("Subject: Su ticket", sCorreo)
        Assert.Contains("Total 3,75", sCorreo)
    End Sub

    ''' <summary>
    ''' A small SMTP server on 127.0.0.1 that takes every mail and keeps the dialogue. It offers
    ''' STARTTLS but refuses it, as a plain server does.
    ''' </summary>
    Private Class ServidorSmtp
        ''' <summary>
        ''' Port 0 lets the OS pick a free port; Puerto reads it back after Start.
        ''' </summary>
        Private ReadOnly oEscucha As New TcpListener(IPAddress.Loopback, 0)
        ''' <summary>
        ''' Written by the server thread and read by the test thread, so every access goes through
        ''' SyncLock.
        ''' </summary>
        Private ReadOnly sbRecibido As New Text.StringBuilder

        Public Sub New()
            oEscucha.Start()
            ' A background thread cannot keep the test process alive while it is blocked waiting
            ' for a client.
            Dim oHilo As New Threading.Thread(AddressOf Atender) With {.IsBackground = True}
            oHilo.Start()
        End Sub

        Public ReadOnly Property Puerto As Integer
            Get
                Return CType(oEscucha.LocalEndpoint, IPEndPoint).Port
            End Get
        End Property

        Public ReadOnly Property Recibido As String
            Get
                SyncLock sbRecibido
                    Return sbRecibido.ToString
                End SyncLock
            End Get
        End Property

        Public Sub Parar()
            oEscucha.Stop()
        End Sub

        Private Sub Anotar(ByVal sLinea As String)
            SyncLock sbRecibido
                sbRecibido.AppendLine(sLinea)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Serves one client at a time. Each command line and each DATA line is logged; other lines
        ''' read inside a command are not. Commands are matched case-insensitively by their prefix.
        ''' </summary>
        Private Sub Atender()
            Try
                While True
                    Using oCliente As TcpClient = oEscucha.AcceptTcpClient()
                        Dim oLector As New StreamReader(oCliente.GetStream())
                        ' AutoFlush sends each reply at once, and SMTP needs lines to end in CRLF.
                        Dim oEscritor As New StreamWriter(oCliente.GetStream()) With {.AutoFlush = True, .NewLine = vbCrLf}
                        oEscritor.WriteLine("220 tpv")
                        Dim sLinea As String = oLector.ReadLine()
                        While sLinea IsNot Nothing
                            Anotar(sLinea)
                            Dim sOrden As String = sLinea.ToUpper
                            If sOrden.StartsWith("EHLO") Then
                                ' A "250-" line means more lines follow; the last line uses "250 "
                                ' to end the EHLO reply.
                                oEscritor.WriteLine("250-tpv") : oEscritor.WriteLine("250-AUTH LOGIN PLAIN") : oEscritor.WriteLine("250 STARTTLS")
                            ElseIf sOrden.StartsWith("STARTTLS") Then
                                oEscritor.WriteLine("454 TLS not available")
                            ElseIf sOrden.StartsWith("AUTH LOGIN") Then
                                ' Two 334 prompts, each followed by one client line that is read
                                ' but not logged. This branch must stay before the plain AUTH
                                ' check, because "AUTH" also matches "AUTH LOGIN".
                                oEscritor.WriteLine("334 VXNlcm5hbWU6") : oLector.ReadLine()
                                oEscritor.WriteLine("334 UGFzc3dvcmQ6") : oLector.ReadLine()
                                oEscritor.WriteLine("235 ok")
                            ElseIf sOrden.StartsWith("AUTH") Then
                                ' Any other AUTH form, such as PLAIN with its credentials on the
                                ' same line, is accepted at once.
                                oEscritor.WriteLine("235 ok")
                            ElseIf sOrden.StartsWith("DATA") Then
                                oEscritor.WriteLine("354 go ahead")
                                Dim sDato As String = oLector.ReadLine()
                                ' The body ends at a line holding only "."; a null line means the
                                ' client closed the connection mid-body. Lines starting with a dot
                                ' are logged as they arrive, dot-stuffing and all.
                                While sDato IsNot Nothing AndAlso sDato <> "."
                                    Anotar(sDato)
                                    sDato = oLector.ReadLine()
                                End While
                                oEscritor.WriteLine("250 ok")
                            ElseIf sOrden.StartsWith("QUIT") Then
                                oEscritor.WriteLine("221 bye")
                                ' Leaves only the command loop. Using then closes this client, and
                                ' the outer loop waits for the next one.
                                Exit While
                            Else
                                ' MAIL FROM, RCPT TO, the message end and any unknown command all
                                ' get 250.
                                oEscritor.WriteLine("250 ok")
                            End If
                            sLinea = oLector.ReadLine()
                        End While
                    End Using
                End While
            Catch ex As Exception
                ' The listener was stopped.
            End Try
        End Sub
    End Class

End Class
