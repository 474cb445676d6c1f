' Shows the About window with the program name and the executable's file version, and records the
' major.minor part of that version in Licencia.tRegistro.Versio. Escape or the close button
' disposes the form.
Imports System.Diagnostics.FileVersionInfo

Public Class frmAcercaDe

    Private Sub frmAcercaDe_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyData = Keys.Escape Then
            Me.Dispose()

        End If
    End Sub

    Private Sub frmAcercaDe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim MyVersion As System.Diagnostics.FileVersionInfo = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Windows.Forms.Application.ExecutablePath)
        Licencia.tRegistro.Versio = MyVersion.FileMajorPart & "." & MyVersion.FileMinorPart
        ' Mostrar versión de executable
        lbApp.Text = "TELVIZA SERVER NET"
        lbVersion.Text = "Versión" & Space(1) & MyVersion.FileVersion

        Dim strDisclaimer As String
        strDisclaimer = "Desarrollado por: TelviZa Software, s.l. " & Chr(10) & _
                        "C/ Ejemplo, 1 Oficina A  -  08000 Ciudad (Provincia)" & Chr(10) & _
                        "Tel: +34900000000  -  http://www.telviza.example" & Chr(10) & _
                        "Copyright 1995-201 TelviZa software, s.l."
        Label1.Text = strDisclaimer
    End Sub

    Private Sub BtCerrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtCerrar.Click
        Me.Dispose()

    End Sub
End Class
