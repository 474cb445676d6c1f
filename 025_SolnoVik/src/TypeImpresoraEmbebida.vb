' Holds a TypeImpresora instance and an output path, Salida.xml in the application startup folder,
' built when the object is created.
Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers
Imports System.Drawing.Printing

Public Class TypeImpresoraEmbebida


#Region "Atributos"
    Private alphatict As New TypeImpresora

    Private strFicheroSalida As String = "Salida.xml"

    Private strRutaSalida As String = Application.StartupPath + "\"

#End Region

    Public Sub printComanda(ByVal strComanda As String, ByVal Impresora As String)


    End Sub

End Class
