' Defines a printer device that adds a flow-control setting and public access to the inherited
' serial port. Callers can attach a SerialPort, which the inherited ExecuteCommand then writes to.
Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers
Imports System.Drawing.Printing


#Region "TypeImpresora"
Public Class TypeImpresora
    Inherits TypeDispositivo


#Region "Atributos Privados"

    Private m_typeMonitor As clsMonitorizacion
    Private m_controlFlujo As Boolean
    Private errorMessage As String
    Private bErrors As Boolean

#End Region

#Region "Propiedades Publicas"

#Region "ControlFlujo"
    Public Property ControlFlujo() As Boolean
        Get
            Return m_controlFlujo
        End Get
        Set(ByVal Value As Boolean)
            m_controlFlujo = Value
        End Set
    End Property
#End Region

#Region "objPuerto"
    ''' <summary>
    ''' The setter only swaps the reference; it neither opens nor closes the old or the new port.
    ''' </summary>
    Public Property PuertoSerie() As System.IO.Ports.SerialPort
        Get
            Return Me.m_objPuerto
        End Get
        Set(ByVal Value As System.IO.Ports.SerialPort)
            Me.m_objPuerto = Value
        End Set
    End Property
#End Region

#End Region

#Region "Monitorizar"

    Public Sub Monitorizar()

    End Sub

#End Region

End Class
#End Region
