' Lets printers 4 and 5 be configured on a touch screen and checks whether a named printer is
' ready. Clicking any printer name, OPOS or DLL box on a touch screen opens CargarTouchScreen with
' a caption and the box's current text, and the result replaces the text. The ticket checkbox
' drives the ticket panel only when blnSydeRel is set. ImpresoraConectada looks the printer up
' through WMI and reports whether it is ready.
Imports CynoRex.ObjetoNegocio
Imports CynoRex.Win.Helpers.Formularios
Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Codigo del Formulario "

#Region " Procedimientos Privados "

    ''' <summary>
    ''' On a touch screen, each click replaces the text with whatever CargarTouchScreen returns. On
    ''' other screens the click does nothing. The name box passes a translated caption, while the
    ''' OPOS and DLL boxes pass literal captions.
    ''' </summary>
    Private Sub txNomPrint4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txNomPrint4.Click
        If Aplicacion.EsPantallaTactil Then
            txNomPrint4.Text = CargarTouchScreen(Aplicacion.CadenaTraducida("Generico", "Nombre"), txNomPrint4.Text)
        End If
    End Sub

    Private Sub txPrint4OPOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txPrint4OPOS.Click
        If Aplicacion.EsPantallaTactil Then
            txPrint4OPOS.Text = CargarTouchScreen("OPOS", txPrint4OPOS.Text)
        End If
    End Sub

    Private Sub txPrint4DLL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txPrint4DLL.Click
        If Aplicacion.EsPantallaTactil Then
            txPrint4DLL.Text = CargarTouchScreen("DLL", txPrint4DLL.Text)
        End If
    End Sub


    ''' <summary>
    ''' These follow the same pattern as the printer 4 handlers, applied to the printer 5 boxes.
    ''' </summary>
    Private Sub txNomPrint5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txNomPrint5.Click
        If Aplicacion.EsPantallaTactil Then
            txNomPrint5.Text = CargarTouchScreen(Aplicacion.CadenaTraducida("Generico", "Nombre"), txNomPrint5.Text)
        End If
    End Sub

    Private Sub txPrint5OPOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txPrint5OPOS.Click
        If Aplicacion.EsPantallaTactil Then
            txPrint5OPOS.Text = CargarTouchScreen("OPOS", txPrint5OPOS.Text)
        End If
    End Sub

    Private Sub txPrint5DLL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txPrint5DLL.Click
        If Aplicacion.EsPantallaTactil Then
            txPrint5DLL.Text = CargarTouchScreen("DLL", txPrint5DLL.Text)
        End If
    End Sub

    ''' <summary>
    ''' When blnSydeRel is False, this handler never changes the panel's enabled state.
    ''' </summary>
    Private Sub ckeTicket_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ckeTicket.CheckedChanged
        '23.05
        If Aplicacion.blnSydeRel Then PneTicket.Enabled = ckeTicket.Checked
    End Sub



    ''' <summary>
    ''' Returns True only when the first printer whose Name equals sImpresora reports PrinterStatus
    ''' 3. It returns False when no printer matches or the status differs. It returns True when any
    ''' exception occurs, including a failed connection or query.
    ''' </summary>
    Private Function ImpresoraConectada(ByVal sImpresora As String) As Boolean

        Try
            ' Variable que contendra si la impresora esta conectada
            Dim bConectada As Boolean = False

            ' This connects to the default WMI namespace before the query runs. If the connection
            ' fails, the Catch returns True.
            Dim objScope As New Management.ManagementScope(Management.ManagementPath.DefaultPath)
            objScope.Connect()
            ' Seleccionamos popr ejemplo las "Win32_Printer..."
            Dim objQuery As New Management.SelectQuery("Select * from Win32_Printer")
            Using objSearch As New Management.ManagementObjectSearcher(objScope, objQuery)
            Using objCol As Management.ManagementObjectCollection = objSearch.Get()
            Dim objItem As Management.ManagementObject
            For Each objItem In objCol
              Try
                If objItem("Name") = sImpresora Then
                    ' Dentro del objeto obstenido estara la propiedad de
                    ' "PrinterStatus" que para "3" serignifica ready y preparada
                    If objItem("PrinterStatus") = 3 Then
                        bConectada = True
                    Else
                        ' Si este no estuviera "preparada" cambiamos bConectada a false
                        bConectada = False
                    End If
                    ' Exit For stops at the first match, so later printers with the same name are
                    ' never checked.
                    Exit For
                End If
              Finally
                ' Each enumerated object is disposed, including the matched one as Exit For leaves
                ' the loop.
                objItem.Dispose()
              End Try
            Next
            End Using
            End Using
            ' y devolvemos el estado en el que se encontrara
            Return bConectada
        Catch ex As Exception
            ' si hubiera un error devolvemos que esta operativa para evitar bloqueos en la impresion
            ' y que siga "tirando" hacia la impresora
            Return True
        End Try

    End Function
#End Region
#End Region

End Class
