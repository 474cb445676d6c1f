' Archives the control-tape file and shows messages or sync runs through one of two UIs.
' GuardaCintaDeControl optionally copies the tape to the fiscal-printer folder under a timestamped
' name, then hands it to CintaDeControl with the Z number and deletes it, but only if that copy
' did not fail. MensajePantalla picks either the custom extended-desktop dialog or XtraMessageBox.
Option Explicit On

Imports DevExpress.XtraEditors
Imports TelviZa.Win.Controls
Imports CynoRex.Reports

Namespace Helpers.DAL

    Partial Public Class Rutinas

        Public Shared Sub GuardaCintaDeControl(ByVal intZ As Integer)
            'Si tenemos configurado el volcado de ficheros, hacemos la copia primero
            Dim blnGrabadaCinta As Boolean = True
            If Parametros.Impresion.Ticket.intTipoImpresoraFiscal = Constantes.TipoImpresoraFiscal.Opos AndAlso Parametros.Impresion.Ticket.strRutaImpresoraFiscal <> "" Then
                Try
                    ' Keeps the part after the last backslash and drops ".txt", so
                    ' "C:\Datos\cinta.txt" becomes "cinta_" plus the current date-time plus
                    ' ".txt".
                    Dim strFichero As String = Replace(Mid(Aplicacion.strFicheroCintaDeControl, InStrRev(Aplicacion.strFicheroCintaDeControl, "\") + 1), ".txt", "") & "_" & Now.ToString & ".txt"
                    'Hay que quitarle los caracteres prohibidos
                    strFichero = Replace(strFichero, "/", "")
                    ' The date-time text can contain slashes, colons and spaces, none of which can
                    ' go into the file name.
                    strFichero = Replace(strFichero, ":", "")
                    strFichero = Replace(strFichero, " ", "")
                    My.Computer.FileSystem.CopyFile(Aplicacion.strFicheroCintaDeControl, Parametros.Impresion.Ticket.strRutaImpresoraFiscal & "\" & strFichero)
                Catch ex As Exception
                    XtraMessageBox.Show(ex.Message, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ' A failed copy leaves the local file untouched, because the store-and-delete
                    ' step below is skipped.
                    blnGrabadaCinta = False
                End Try
            End If
            If blnGrabadaCinta Then
                ' Must run before BorraFichero, since the tape contents exist only in this file
                ' until stored under intZ.
                CintaDeControl.FicheroACampo(Aplicacion.strFicheroCintaDeControl, intZ)

                'Una vez copiado, lo borramos
                CintaDeControl.BorraFichero(Aplicacion.strFicheroCintaDeControl)
            End If

        End Sub

        Public Shared Function MensajePantalla(ByVal sMensaje As String, Optional ByVal sCaption As String = "", Optional ByVal oBotones As System.Windows.Forms.MessageBoxButtons = Windows.Forms.MessageBoxButtons.OK, Optional ByVal oIcono As System.Windows.Forms.MessageBoxIcon = Windows.Forms.MessageBoxIcon.Information) As System.Windows.Forms.DialogResult

            If sCaption = "" Then sCaption = Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False)

            If Parametros.General.Configuracion.blnEscritorioExtendido Then
                With New frmMessageBox
                    .Caption = sCaption
                    .Mensaje = sMensaje
                    .Botones = oBotones
                    .Icono = oIcono
                    ' The function returns whichever button the user pressed, and the form is
                    ' disposed only after it closes.
                    MensajePantalla = .ShowDialog()
                    .Dispose()
                End With
            Else
                MensajePantalla = XtraMessageBox.Show(sMensaje, sCaption, oBotones, oIcono)
            End If
        End Function

        Public Shared Sub LanzarSincronizar(Optional ByVal bConInterficie As Boolean = False, Optional ByVal bBaseNueva As Boolean = False, Optional ByVal bPorInactividad As Boolean = False, Optional ByVal sForzarFecha As String = "")

            ' A new notice form is created for each call and disposed once Sincronizar returns.
            With New frmAvisoSincronizando
                .Sincronizar(bConInterficie, bBaseNueva, bPorInactividad, sForzarFecha)
                .Dispose()
            End With

        End Sub

    End Class

End Namespace
