' Exposes the form's state to its caller through properties: one read/write flag and several
' read-only values, each simply returning a field of the class.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns


Partial Public Class frmConsultaDiarioDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"

    'Auxiliar: Documento seleccionado.
    '----------------------------------------------------------------------
#End Region

    'Auxiliar: Recuperar un ticket seleccionado.
    '----------------------------------------------------------------------

    Public Property TotalesInvisibles() As Boolean
        Get
            ' Get and Set use the same field with no validation, so a caller can assign it freely.
            Return bInvisibles
        End Get
        Set(ByVal value As Boolean)

            bInvisibles = value
        End Set
    End Property

    ''' <summary>
    ''' This and the remaining properties have no setter, so only code inside this class can change
    ''' what they report.
    ''' </summary>
    Public ReadOnly Property RecuperarTicket() As Boolean
        Get
            Return blnRecuperarTicket
        End Get
    End Property

    Public ReadOnly Property SignoTicket() As Integer
        Get
            Return intSignoTicket
        End Get
    End Property

    Public ReadOnly Property NumeroDeDocumento() As Integer
        Get
            Return intNumeroDeDocumento
        End Get
    End Property

    Public ReadOnly Property TipoDeDocumento() As String
        Get
            Return strTipoDeDocumento
        End Get
    End Property

    Public ReadOnly Property FormatoDocumento() As String
        Get
            Return strFormatoDeDocumento
        End Get
    End Property

    Public ReadOnly Property Caja() As Integer
        Get
            Return intCaja
        End Get
    End Property

#Region "Métodos Públicos"

    ''' <summary>
    ''' Declared as Long, so callers get a 64-bit value whatever the width of the field returned.
    ''' </summary>
    Public ReadOnly Property Cliente() As Long
        Get
            Return intCliente
        End Get
    End Property

    ''' <summary>
    ''' Returned as text rather than a date, so any parsing is left to the caller.
    ''' </summary>
    Public ReadOnly Property FechaDocumento() As String
        Get
            Return strFechaDoc
        End Get
    End Property

    Public ReadOnly Property Serie() As String
        Get
            Return strSerie
        End Get
    End Property

#End Region

#Region "Declaraciones"

    'Auxiliar: Almacena el cliente si se ha seleccionado
    '----------------------------------------------------------------------

#End Region


End Class
