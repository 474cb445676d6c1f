''' <summary>
''' A payment dialog that shows the amount to pay with its currency and offers only a way to cancel.
''' The caller fills the properties, such as APagar, before showing it, and the Load event builds
''' the caption and button from them. Cancelling by the button or by a configured key sets the
''' cancelled flag and returns DialogResult.Cancel. The other properties are plain value holders
''' that this form neither reads nor sets.
''' </summary>
Public Class frmCashGuardCobrar

#Region "Propiedades"

    Private oCajonMonedero As MiCashGuard
    Private iAPagar As Integer
    Private sTicket As String
    Private iDevolver As Integer
    Private strAnswer As String
    Private iResultado As Integer
    ''' <summary>
    ''' Set to True by both cancel paths, the button and the cancel or exit keys.
    ''' </summary>
    Private bCancelado As Boolean

    Public Property CajonMonedero() As MiCashGuard
        Get
            Return oCajonMonedero
        End Get
        Set(value As MiCashGuard)
            oCajonMonedero = value
        End Set
    End Property

    Public Property APagar() As Integer
        Get
            Return iAPagar
        End Get
        Set(value As Integer)
            iAPagar = value
        End Set
    End Property

    Public Property Ticket() As String
        Get
            Return sTicket
        End Get
        Set(value As String)
            sTicket = value
        End Set
    End Property

    Public Property Devolver() As Integer
        Get
            Return iDevolver
        End Get
        Set(value As Integer)
            iDevolver = value
        End Set
    End Property

    Public Property Answer() As String
        Get
            Return strAnswer
        End Get
        Set(value As String)
            strAnswer = value
        End Set
    End Property

    Public Property Resultado() As Integer
        Get
            Return iResultado
        End Get
        Set(value As Integer)
            iResultado = value
        End Set
    End Property

#End Region

#Region "Eventos de Controles"

    Private Sub frmCashGuardCobrar_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Handled becomes True only for the cancel or exit keys, so every other key keeps its
        ' normal processing.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    Private Sub frmCashGuardCobrar_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Me.Cursor = Cursors.WaitCursor
        PreparaLayout()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub BtCancelar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtCancelar.Click
        bCancelado = True
        ' Assigning a DialogResult closes a form shown modally and returns this value to the
        ' caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

#End Region

#Region "Rutinas generales"

    Private Sub PreparaLayout()
        Dim sMoneda As String

        With Me
            ' Obtenemos divisa para mostrarla a la derecha del importe.
            sMoneda = Helpers.DAL.Rutinas.ObtenerMonedaSegunDivisa("")
            ' APagar is divided by 100 before display, so 1250 gives "Introduzca 12.5" plus the
            ' currency text, with the decimal separator following the current culture.
            .Text = "Introduzca " & CStr(APagar / 100) & sMoneda

            ' Establecemos el texto de los botones
            .BtCancelar.Text = Parametros.Navegacion.strCancelar

            ' The button image is loaded only when the bar is set to show images; otherwise the
            ' button shows its text alone.
            If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen = True Then
                .BtCancelar.ImageButton = Aplicacion.resImagenes.GetResource("General.Cancelar.png")
            End If
        End With
    End Sub

#End Region

#Region "Seguridad de la clase"

    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys, Optional ByVal Accion As String = "") As Boolean
        Dim bHandled As Boolean = True

        ' KeyData includes modifier flags, so a key pressed with Shift or Ctrl does not match a
        ' plain configured key.
        Select Case Key

            Case Parametros.Navegacion.keyCancelar, Parametros.Navegacion.keySalir
                bCancelado = True
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel

            Case Else
                bHandled = False

        End Select

        Return bHandled
    End Function

#End Region

End Class
