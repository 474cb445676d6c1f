''' <summary>
''' Cash drawer read from ConfigurarPerifericos.xml by Configuracion: the port settings of
''' TypeDispositivo plus the opening sequence.
''' </summary>
Public Class TypeCajon
    Inherits TypeDispositivo

    Public SecuenciaCajon As String

End Class

''' <summary>
''' Customer display held by Configuracion: the port settings of TypeDispositivo.
''' </summary>
Public Class TypeVisor
    Inherits TypeDispositivo

End Class

''' <summary>
''' Scanner held by Configuracion: the port settings of TypeDispositivo.
''' </summary>
Public Class TypeScanner
    Inherits TypeDispositivo

End Class

''' <summary>
''' Monitor of a TypeImpresora (field m_typeMonitor; TypeImpresora.Monitorizar is empty).
''' </summary>
Public Class clsMonitorizacion

End Class
