' Runs a card payment on a payment terminal while a small waiting form is shown, by one of two
' routes. CobrarSipec sends one fixed-width request string to a native library, while
' CobrarSipayPlus drives a web service through device start-up, a sale or refund, and message
' polling. Inputs are read from Importe, Operacion, Referencia and HoraTicket, and outcomes are
' written to iResultado, Resultado and MiMensaje. Every property is backed by a Shared field, so
' its value is shared by all instances and outlives the form. Each path ends by setting
' DialogResult to OK, even on failure, so the outcome must be judged from iResultado.
Imports System.Runtime.InteropServices
Public Class SplashSipec
    ''' <summary>
    ''' Shared backing fields, so a value set on one instance is seen by any other instance.
    ''' </summary>
    Private Shared sResultado As String
    Private Shared dblImporte As Double
    Private Shared sOperacion As String
    Private Shared sReferencia As String
    Private Shared intResultado As Integer
    Private Shared sHoraTicket As String
    ''' <summary>
    ''' The integer it returns goes to iResultado, and the DATOS_OUT buffer's content goes to
    ''' Resultado.
    ''' </summary>
    Private Declare Function fnPeticion Lib "libreria_unica_usb.dll" Alias "fnPeticion" (ByVal DATOS_IN As String, ByVal DATOS_OUT As String) As Integer
    ''' <summary>
    ''' Holds the last terminal message from CobrarSipayPlus and is set to Nothing on every failure
    ''' path there.
    ''' </summary>
    Private Shared oMiMensaje As wsSipec.Message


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

    Public Property iResultado() As Integer
        Get
            Return intResultado
        End Get
        Set(ByVal value As Integer)
            intResultado = value
        End Set
    End Property

    Public Property HoraTicket() As String
        Get
            Return sHoraTicket
        End Get
        Set(ByVal value As String)
            sHoraTicket = value
        End Set
    End Property

    Public Property MiMensaje() As wsSipec.Message
        Get
            Return oMiMensaje
        End Get
        Set(ByVal value As wsSipec.Message)
            oMiMensaje = value
        End Set
    End Property

    Private Sub SplashSipec_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Places the form near the lower right of the sale window, e.g. sale height 800, status
        ' height 20, form height 100 and sale top 0 give Top = 800 - 170 - 20 + 0 = 610.
        Me.Top = (frmCobrar.intHeightVenta - ((frmCobrar.intAlturaStatus + (1.5 * Me.Height))) - frmCobrar.intAlturaStatus) + frmCobrar.intTopVenta
        Me.Left = ((frmCobrar.intWidthVenta - (1.5 * Me.Width)) + frmCobrar.intLeftVenta)
        ' If either offset comes out negative, the computed position is dropped and the form is
        ' centred.
        If Me.Top < 0 Or Me.Left < 0 Then Me.CenterToScreen()
        Me.lbInf.Text = FormatCurrency(Importe) & vbCrLf & "Ref. " & sHoraTicket
        Me.lb1.Text = CadenaTraducida("PasarelaPago", "msg_Esperando", False)
        Me.Refresh()
    End Sub

    Public Sub CobrarSipec()
        Me.Refresh()
        Dim sCajero As String = "", sStringIn As String = "", sNumTermimnal As String, sNumTienda As String, sNumTicket As String, sImporteEmp As String
        ' The output string is pre-filled with 456 zeros, so the library gets a buffer of that
        ' length to write into.
        Dim sFecha As String, sHora As String, sStringOut As String = "".PadLeft(456, "0")
        ' Mid keeps the leading characters and PadLeft then zero-fills, so store 12345 becomes
        ' "1234" and store 7 becomes "0007".
        sNumTienda = Mid(intNumeroDeTienda.ToString, 1, 4).PadLeft(4, "0")
        sNumTermimnal = Mid(intNumeroDeCaja.ToString, 1, 3).PadLeft(3, "0")
        ' Store number followed by the ticket time, e.g. store 7 and "153045" give "0007153045".
        sNumTicket = Mid(intNumeroDeTienda.ToString & HoraTicket, 1, 10).PadLeft(10, "0")
        sCajero = Mid(Venta.Cabecera.Rows(0)("CodigoDeVendedorUltimo").ToString, 1, 7).PadLeft(7, "0")
        ' Converts to cents with the sign removed, so -12.5 becomes "000001250" after padding to
        ' nine characters.
        Dim dblImp As Double = Math.Abs(Importe) * 100
        sImporteEmp = dblImp.ToString.PadLeft(9, "0")
        sFecha = Format(Now, "yyyy") & Format(Now, "MM") & Format(Now, "dd")
        sHora = Format(Now, "HH") & Format(Now, "mm") & Format(Now, "ss")
        ' Field order: operation, terminal, ticket, cashier, "000", store, amount, yyyyMMdd date,
        ' HHmmss time, 16 zeros, 15 spaces, "0", then 512 zeros.
        sStringIn = Operacion & sNumTermimnal & sNumTicket & sCajero & "000" & sNumTienda & sImporteEmp & sFecha & sHora & "".PadLeft(16, "0") & "".PadLeft(15) & "0" & "".PadLeft(512, "0")
        Try
            Me.iResultado = fnPeticion(sStringIn, sStringOut)
            Resultado = sStringOut
        Catch ex As Exception
            ' Without the terminal's library no operation took place: the terminal is not ready.
            Me.iResultado = -101
            Resultado = ""
            ErrorHandler("Sipec: " & ex.Message, SeveridadError.Informacion)
        End Try
        ' OK is set on both success and failure, so callers must check iResultado.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Public Sub CobrarSipayPlus()
        Me.Refresh()
        Dim sImporteEmp As String
        Dim Response As wsSipec.Result
        Dim Cabecera As wsSipec.Header = New wsSipec.Header
        Dim ws As wsSipec.SipayPlusAccess = New wsSipec.SipayPlusAccess
        ' The configuration must contain at least one "#", and it is split as
        ' Url#ClientId#Lang#StoreId.
        If Not Parametros.General.Empresa.dttEmpresa.Rows(0)("EmpresaExtendidoObservaciones1") Is DBNull.Value AndAlso Parametros.General.Empresa.dttEmpresa.Rows(0)("EmpresaExtendidoObservaciones1").ToString.Length > 0 _
            AndAlso InStr(Parametros.General.Empresa.dttEmpresa.Rows(0)("EmpresaExtendidoObservaciones1"), "#") > 0 Then
            Dim sConfiguracion() As String = Split(Parametros.General.Empresa.dttEmpresa.Rows(0)("EmpresaExtendidoObservaciones1"), "#")
            ws.Url = sConfiguracion(0)
            Cabecera.ClientId = sConfiguracion(1)
            Cabecera.Lang = sConfiguracion(2)
            ' Concatenated without padding, so store 12 and register 3 give "123".
            Cabecera.PosId = intNumeroDeTienda.ToString & intNumeroDeCaja.ToString
            Cabecera.StoreId = sConfiguracion(3)
        Else
            ' Code 99 and the message mark missing connection settings before any service call is
            ' made.
            Me.iResultado = 99
            Me.Resultado = "Parámetros de conexión no introducidos, por favor cumplimente EmpresaExtendidoObservaciones1 con el formato:Url#ClienteID#Lang#Storeid"
            oMiMensaje = Nothing
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Exit Sub
        End If
        sImporteEmp = Math.Abs(Me.Importe * 100).ToString.PadLeft(9, "0")
        ' The device must be initialised first, and a non-zero code stops the sale before it
        ' starts.
        Response = ws.InitializeDevice(Cabecera)
        If Response.Code <> 0 Then
            Me.iResultado = Response.Code
            Me.Resultado = Response.Description
            oMiMensaje = Nothing
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Exit Sub
        Else
            ' The sign chooses the operation, and an amount of exactly zero is sent as a sale.
            If Me.Importe >= 0 Then
                Response = ws.BeginSellTransaction(Cabecera, sImporteEmp, Me.Referencia)
            Else
                Response = ws.BeginDevolution(Cabecera, sImporteEmp, Me.Referencia)
            End If
            If Response.Code <> 0 Then
                Me.iResultado = Response.Code
                Me.Resultado = Response.Description
                oMiMensaje = Nothing
            Else
                oMiMensaje = New wsSipec.Message
                Response = ws.GetNextMessage(Cabecera, oMiMensaje)
                If Response.Code = 0 Then
                    ' Codes "10" and "11" are polled again once a second, and a service error ends
                    ' the loop with oMiMensaje cleared.
                    While oMiMensaje.MessageCode = "10" OrElse oMiMensaje.MessageCode = "11"
                        Threading.Thread.Sleep(1000)
                        Response = ws.GetNextMessage(Cabecera, oMiMensaje)
                        If Response.Code <> 0 Then
                            Me.iResultado = Response.Code
                            Me.Resultado = Response.Description
                            oMiMensaje = Nothing
                            Exit While
                        End If
                    End While
                    If Not oMiMensaje Is Nothing Then
                        ' MessageCode is a string that is converted to Integer on assignment.
                        Me.iResultado = oMiMensaje.MessageCode
                        Me.Resultado = oMiMensaje.MessageText
                    End If
                Else
                    Me.iResultado = Response.Code
                    Me.Resultado = Response.Description
                    oMiMensaje = Nothing
                End If
            End If
        End If
        ' Reached on every path that did not exit early, whatever the final code.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
End Class
