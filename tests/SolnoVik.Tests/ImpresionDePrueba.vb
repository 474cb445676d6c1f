Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' The peripherals program in a process of its own started from this folder: the program reads its
''' ticket layout (Reports) and writes its data (Datos) beside its executable
''' (Application.StartupPath), which in the test host is the test platform's folder. It starts as
''' SolnoVik.exe does with the till's argument line; once its form is up, the ticket printer's test
''' print runs as the Test button runs it, and a line on the input closes the form, which ends it.
''' </summary>
Module ImpresionDePrueba

    Sub Main(ByVal args As String())
        Dim oTemporizador As New Timer With {.Interval = 200}
        AddHandler oTemporizador.Tick, Sub()
                                           For Each frm As Form In Application.OpenForms
                                               If TypeOf frm Is Global.SolnoVik.frmPerifericos Then
                                                   oTemporizador.Stop()
                                                   GetType(Global.SolnoVik.frmPerifericos).GetMethod("RealizarPruebaTickets", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(frm, Nothing)
                                                   Console.ReadLine()
                                                   frm.Close()
                                                   Exit For
                                               End If
                                           Next
                                       End Sub
        oTemporizador.Start()
        Global.SolnoVik.Main.Main(args)
    End Sub

End Module
