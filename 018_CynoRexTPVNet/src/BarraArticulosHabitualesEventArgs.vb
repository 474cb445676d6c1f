' Carries a single string key as event data; the key is fixed when the object is constructed and
' afterwards can only be read through a read-only property.
Imports CynoRex.Data
Imports CynoRex.Win.Helpers
Imports CynoRex.TPV
Imports CynoRex.TPV.BE
Imports System.Drawing.Printing
Imports CynoRex.TPV.Impresoras


#Region " Clases de Datos "

#Region "Clases de Datos: BarraArticulosHabitualesEventArgs"

Public Class BarraArticulosHabitualesEventArgs
    Inherits System.EventArgs


    Private strPrimaryKey As String


    ''' <summary>
    ''' The key is stored exactly as passed, including Nothing or an empty string, with no
    ''' validation.
    ''' </summary>
    Public Sub New(ByVal PrimaryKey As String)

        Me.strPrimaryKey = PrimaryKey

    End Sub

#Region " Propiedades "

    Public ReadOnly Property PrimaryKey() As String
        Get
            Return strPrimaryKey
        End Get
    End Property

#End Region

End Class

#End Region

#End Region
