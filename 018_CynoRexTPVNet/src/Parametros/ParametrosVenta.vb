' Supplies the sale conditions for ParametrosVenta. NumeroDeCondiciones reports a single
' condition, and CondicionesDeVenta maps an index to that condition's display name.
Imports System.ComponentModel

Imports CynoRex.TPV.Net.Helpers.DAL
Imports System.Data.Common
Imports CynoRex.TPV.Net.Helpers

Imports CynoRex.TPV.Net.Helpers.DAL.VGSQL
Imports CynoRex.TPV.Net.Brisatec.Enums.Enums
Imports System.Windows.Forms

Namespace Parametros
#Region "NameSpace Venta"

    Partial Public Class ParametrosVenta

        Public ReadOnly Property NumeroDeCondiciones() As Integer
            Get
                Return 1
            End Get
        End Property
#Region " Campos Usuario "

#End Region


#Region " Propiedades Públicas "

        ' Define el nombre de la condición de venta
        Public ReadOnly Property CondicionesDeVenta(ByVal Index As Integer) As String
            Get
                ' Indexes start at 1, matching NumeroDeCondiciones. Index 0 or anything above 1
                ' yields an empty string rather than an error.
                Select Case Index
                    Case 1
                        Return "Condición por defecto"
                    Case Else
                        Return ""
                End Select

            End Get
        End Property


#End Region

    End Class

#End Region

End Namespace
