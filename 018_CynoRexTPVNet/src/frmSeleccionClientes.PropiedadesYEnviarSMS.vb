' Exposes the client-selection form's settings as read/write properties over private fields, reads
' from the first row of the store table whether online client lookup is switched on, and opens the
' SMS dialog for the client shown in the detail view. EnviarSMS waits on the modal dialog and then
' closes and disposes it itself.
Imports CynoRex.TPV.Net.Helpers.DAL

Imports DevExpress.Data.Filtering
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
Imports DevExpress.XtraPrinting

Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm


#Region " Properties"

    ''' <summary>
    ''' Each of these properties only stores and returns its backing field, with no checks or side
    ''' effects, so callers can set any value, including Nothing for the strings.
    ''' </summary>
    Public Property Nombre() As String
        Get
            Return strNombre
        End Get
        Set(ByVal Value As String)
            strNombre = Value
        End Set
    End Property
    Public Property Buffer() As String
        Get
            Return strBuffer
        End Get
        Set(ByVal Value As String)
            strBuffer = Value
        End Set
    End Property
    Public Property Filtro() As String
        Get
            Return strFiltro
        End Get
        Set(ByVal Value As String)
            strFiltro = Value
        End Set
    End Property
    Public Property MostrarFicha() As Boolean
        Get
            Return blnMostrarFicha
        End Get
        Set(ByVal Value As Boolean)
            blnMostrarFicha = Value
        End Set
    End Property

    Public Property OcultarCodigoDeClienteHabitual() As Boolean
        Get
            Return blnOcultarCodigoDeClienteHabitual
        End Get
        Set(ByVal Value As Boolean)
            blnOcultarCodigoDeClienteHabitual = Value
        End Set
    End Property

    Public Property ModificadasCondicionesPrecio() As Boolean
        Get
            Return blnModificadasCondicionesPrecios
        End Get
        Set(ByVal Value As Boolean)
            blnModificadasCondicionesPrecios = Value
        End Set
    End Property

    ''' <summary>
    ''' True when OnlineConsultaCliente on row 0 of dttTienda is set and true; a null value counts
    ''' as False. It reads row 0, so dttTienda must hold at least one row.
    ''' </summary>
    Private ReadOnly Property ConsultaClienteOnline() As Boolean
        Get
            Dim oValor As Object = Aplicacion.dttTienda.Rows(0)("OnlineConsultaCliente")
            ' AndAlso skips CBool when the value is DBNull, since CBool on DBNull would raise an
            ' exception.
            Return oValor IsNot System.DBNull.Value AndAlso CBool(oValor)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Opens frmEnviarSMS modally for the client in the detail view. sTipo is passed through
    ''' unchanged, and sTelefono is handed over only when it is non-empty and Rutinas.FormatearMovil
    ''' returns True.
    ''' </summary>
    Private Sub EnviarSMS(ByVal sTelefono As String, ByVal sTipo As String)

        Dim frm As frmEnviarSMS
        Me.Cursor = Cursors.WaitCursor
        frm = New frmEnviarSMS
        With frm
            ' The client code text must convert to an Integer, or CInt throws before the dialog
            ' appears; for example, "1250" gives 1250.
            .Cliente = CInt(txtCodigoDeClienteFicha.Text)
            .Tipo = sTipo
            ' If the number is empty or FormatearMovil rejects it, the dialog's Telefono keeps its
            ' own default.
            If sTelefono <> "" Then
                If Rutinas.FormatearMovil(sTelefono) = True Then
                    .Telefono = sTelefono
                End If
            End If
            .ShowDialog()
        End With
        Me.Cursor = Cursors.Default
        ' ShowDialog returns only once the dialog has closed, and a form shown modally is not
        ' disposed when it closes, so Dispose frees it here.
        frm.Close()
        frm.Dispose()

    End Sub

End Class
