' Loads the funds-movement form settings into shared fields, on the first construction only,
' guarded by Instancia. The fonts for lines, header and button bar are built from text settings by
' [Shared].StrFont2Font. Two flags are true only for the text "1", and the button bar gets an
' optional list of colours.
Option Strict Off
Option Explicit On 

Imports System.Drawing


Namespace Parametros.MovimientoDeFondos
Public Class Formulario
    Public Shared Instancia As Integer = 0
    Public Sub New()
        Const SECCION As String = "MovimientoDeFondos"
        Const INFORME As String = "Formulario"
        Dim txtparam As String

        If Instancia = 0 Then
            Instancia = 1

            txtparam = [Shared].CargaValor(SECCION, INFORME, "FuenteLineas", "")
            fntFuenteLineas = [Shared].StrFont2Font(txtparam)

            txtparam = [Shared].CargaValor(SECCION, INFORME, "FuenteCabecera", "")
            fntFuenteCabecera = [Shared].StrFont2Font(txtparam)

            blnTEFHabilitado = ([Shared].CargaValor(SECCION, INFORME, "TEFHabilitado", "0") = "1")

            blnPantallaGris = ([Shared].CargaValor(SECCION, INFORME, "PantallaGris", "0").ToUpper = "1")

            Dim nRegistros As Integer
            Dim nContador As Integer
            Dim strColor As String
            Dim strListaColores As String

            ' The bar layout of 2 columns, 2 rows and a 52 maximum button height is fixed here,
            ' not read from the settings.
            intBarraColumnas = 2
            intBarraFilas = 2
            intMaxAltoBoton = 52

            txtparam = [Shared].CargaValor(SECCION, INFORME, "BarraFuente", "")
            fntBarraFuente = [Shared].StrFont2Font(txtparam)

            blnBarraUsarColores = ([Shared].CargaValor(SECCION, INFORME, "BarraUsarColores", "0").ToUpper = "1")

            ' The list is created on every first load, so it is empty rather than Nothing when
            ' colours are off or no list is set.
            arlBarraListaColores = New ArrayList
            If blnBarraUsarColores Then
                strListaColores = [Shared].CargaValor(SECCION, INFORME, "BarraListaColores", "")
                If strListaColores.Length > 0 Then
                    ' The setting is a semicolon-separated list of Win32 colour integers. The
                    ' count is taken with a trailing ";" added, and tokens are read by position,
                    ' so "255;65280" gives two entries, red then green; each entry must convert
                    ' with CInt.
                    nRegistros = TelviZa.Helpers.String.NumToken(strListaColores & ";", ";")
                    For nContador = 1 To nRegistros
                        strColor = TelviZa.Helpers.String.Token(strListaColores, nContador, ";")
                        arlBarraListaColores.Add(ColorTranslator.FromWin32(CInt(strColor)))
                    Next
                End If
            End If
        End If
    End Sub
    Public Shared fntFuenteCabecera As Font
    Public Shared fntFuenteLineas As Font
    Public Shared blnPantallaGris As Boolean
    Public Shared blnTEFHabilitado As Boolean

    'Barra de Botonera
    Public Shared intMaxAltoBoton As Integer
    Public Shared intBarraColumnas As Integer
    Public Shared intBarraFilas As Integer
    Public Shared blnBarraUsarColores As Boolean
    Public Shared fntBarraFuente As Font
    Public Shared arlBarraListaColores As ArrayList
End Class
End Namespace
