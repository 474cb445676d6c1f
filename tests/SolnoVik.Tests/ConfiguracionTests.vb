Imports System.IO
Imports System.Windows.Forms
Imports SolnoVik
Imports Xunit

' The peripherals settings file (ConfigurarPerifericos.xml beside the program) read by Configuracion.
Public Class ConfiguracionTests

    ''' <summary>
    ''' Two kitchen printers in the settings file: the first printer of the enum gives kitchen printer 1
    ''' and the second gives kitchen printer 2.
    ''' </summary>
    <Fact>
    Public Sub ImpresorasDeCocinaSeObtienenPorSuNumero()
        Dim sFichero As String = Path.Combine(Application.StartupPath, "ConfigurarPerifericos.xml")
        File.WriteAllText(sFichero, "<Perifericos>" &
            "<ImpresoraEmbebida><CharsetCC>1</CharsetCC></ImpresoraEmbebida><Cajon><SecuenciaCajon>27,112,0</SecuenciaCajon></Cajon>" &
            Impresora("Generico_Impresora", "TICKET", "COM1") & Impresora("Generico_ImpresoraDoc", "DOCS", "COM2") &
            Impresora("Generico_ImpresoraCocina1", "COCINA", "COM3") & Impresora("Generico_ImpresoraCocina2", "BARRA", "COM4") &
            Impresora("Generico_ImpresoraEtiquetas", "ETIQUETAS", "COM5") & "</Perifericos>")
        Try
            Dim conf As New Configuracion()
            Assert.Equal("COCINA", conf.GetImpresoraCocina(IndexImpresora.Impresora1).Modelo)
            Assert.Equal("COM3", conf.GetImpresoraCocina(IndexImpresora.Impresora1).PuertoCOM)
            Assert.Equal("BARRA", conf.GetImpresoraCocina(IndexImpresora.Impresora2).Modelo)
        Finally
            File.Delete(sFichero)
        End Try
    End Sub

    Private Shared Function Impresora(ByVal sNombre As String, ByVal sModelo As String, ByVal sPuerto As String) As String
        Return "<" & sNombre & "><Modelo>" & sModelo & "</Modelo><Puerto>" & sPuerto & "</Puerto><Velocidad>9600</Velocidad><BitsDatos>8</BitsDatos>" &
            "<BitsParada>1</BitsParada><Paridad>N</Paridad><ControlFlujo>False</ControlFlujo></" & sNombre & ">"
    End Function

End Class
