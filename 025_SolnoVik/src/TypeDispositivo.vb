' Defines a base class for serial-attached devices. It stores the line settings (model, speed,
' data bits, stop bits, parity) and availability and open flags. The constructor starts with both
' flags False and no port. ExecuteCommand writes raw bytes to the port held in m_objPuerto, which
' a derived type such as TypeImpresora can assign, and Initialize is an empty overridable hook.
Imports System.IO.Ports
Imports CynoRex.Helpers
Imports System.Drawing.Printing

#Region "TypeDispositivo"

Public Class TypeDispositivo

#Region "Atributos Privados"

    Protected m_strPuerto As String
    Protected m_strModelo As String
    Protected m_bitsDatos As Integer
    Protected m_bitsParada As Integer
    Protected m_strParidad As String
    ''' <summary>
    ''' The speed is a String here, unlike the Integer Velocidad of the Impresora structure.
    ''' </summary>
    Protected m_strVelocidad As String
    Protected m_objPuerto As System.IO.Ports.SerialPort
    Protected m_availiable As Boolean
    Protected m_Opened As Boolean


#End Region

#Region "Constructor"

    ''' <summary>
    ''' The port stays Nothing until something assigns it, and ExecuteCommand needs it assigned and
    ''' open before use.
    ''' </summary>
    Public Sub New()

        Me.Availiable = False
        Me.Opened = False
        Me.m_objPuerto = Nothing

    End Sub

#End Region

#Region "Propiedades"

#Region "Modelo"
    Public Property Modelo() As String
        Get
            Return m_strModelo
        End Get
        Set(ByVal Value As String)
            m_strModelo = Value
        End Set
    End Property
#End Region

#Region "Velocidad"
    Public Property Velocidad() As String
        Get
            Return m_strVelocidad
        End Get
        Set(ByVal Value As String)
            m_strVelocidad = Value
        End Set
    End Property
#End Region

#Region "BitsDatos"
    Public Property BitsDatos() As Integer
        Get
            Return m_bitsDatos
        End Get
        Set(ByVal Value As Integer)
            m_bitsDatos = Value
        End Set
    End Property
#End Region

#Region "BitsParada"
    Public Property BitsParada() As Integer
        Get
            Return m_bitsParada
        End Get
        Set(ByVal Value As Integer)
            m_bitsParada = Value
        End Set
    End Property
#End Region

#Region "Paridad"
    Public Property Paridad() As String
        Get
            Return m_strParidad
        End Get
        Set(ByVal Value As String)
            m_strParidad = Value
        End Set
    End Property
#End Region

#Region "Availiable"

    Public Property Availiable() As Boolean
        Get
            Return Me.m_availiable
        End Get

        Set(ByVal value As Boolean)
            Me.m_availiable = value
        End Set
    End Property

#End Region

#Region "Opened"

    Public Property Opened() As Boolean
        Get
            Return Me.m_Opened
        End Get
        Set(ByVal value As Boolean)
            Me.m_Opened = value
        End Set
    End Property

#End Region

#End Region

#Region "métodos públicos"

    ''' <summary>
    ''' Returns False only for a Nothing array; otherwise it writes every byte in one call and
    ''' returns True, including for an empty array. A Nothing port gives NullReferenceException and
    ''' a closed SerialPort throws InvalidOperationException, so the Boolean does not report write
    ''' failures.
    ''' </summary>
    Public Function ExecuteCommand(ByVal data As Byte()) As Boolean

        If data IsNot Nothing Then

            Dim bData As Byte() = data
            Me.m_objPuerto.Write(bData, 0, bData.Length)
            Return True
        Else

            Return False
        End If

    End Function

    ''' <summary>
    ''' Does nothing here; it is Overridable so a derived type can supply its own setup.
    ''' </summary>
    Public Overridable Sub Initialize()

    End Sub

#End Region

End Class


#End Region
