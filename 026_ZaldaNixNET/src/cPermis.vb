''' <summary>
''' Holds one task's code, name and permission flags.
''' </summary>
Public Class cPermis

    Public CodiTasca As String
    Public NomTasca As String
    Public TascaPermesa As Boolean
    Public UltimNivell As Boolean
    Public TascaPermesaSoloLectura As Boolean

    ''' <summary>
    ''' Overwrites all five fields of this instance with the values from Permis; passing Nothing
    ''' throws.
    ''' </summary>
    Public Sub CopiarDadesPermis(ByVal Permis As cPermis)

        CodiTasca = Permis.CodiTasca
        NomTasca = Permis.NomTasca
        TascaPermesa = Permis.TascaPermesa
        UltimNivell = Permis.UltimNivell
        TascaPermesaSoloLectura = Permis.TascaPermesaSoloLectura

    End Sub

End Class
