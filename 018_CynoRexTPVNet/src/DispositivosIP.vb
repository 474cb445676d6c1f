' Sends ePOS-Print requests as SOAP XML over HTTP to an Epson network printer at a given IP
' address. AbrirCajon posts a raw drawer command, and Imprimir posts a ticket that
' ConvertirTickettoXML builds from text lines carrying (#...) markers. Both post asynchronously
' and return at once; the printer's reply reaches only the shared completion handler, which shows
' any error. Each call rewrites the shared address field before it uses it.
Imports System.Text
Imports System.Net
Imports System.Threading
Imports System.ServiceProcess
Imports System.Runtime.InteropServices

Public Class DispositivosIP
    Private Shared address As String
    Private Shared soap As String = "http://schemas.xmlsoap.org/soap/envelope/"
    ''' <summary>
    ''' Namespaces for the SOAP envelope and the epos-print element, used by both request builders.
    ''' </summary>
    Private Shared epos As String = "http://www.epson-pos.com/schemas/2011/03/epos-print"

    Public Shared Sub AbrirCajon(ByVal sIp As String)
        ' sIp is placed as the host part of the URL, so it may hold a host name or a host and
        ' port.
        address = "http://" & sIp & "/cgi-bin/epos/service.cgi?devid=local_printer&timeout=10000"

        Dim wc As WebClient
        Dim xmlComandoAbrirCajon As String = ""

        xmlComandoAbrirCajon = "<s:Envelope xmlns:s='" & soap & "'>"
        xmlComandoAbrirCajon = xmlComandoAbrirCajon & "  <s:Body>"
        xmlComandoAbrirCajon = xmlComandoAbrirCajon & "   <epos-print xmlns='" & epos & "'>"
        xmlComandoAbrirCajon = xmlComandoAbrirCajon & "<command>" & "1B700064FA" & "</command>" 'Comando hexadecimal: envía un pulso a un pin del cable
        xmlComandoAbrirCajon = xmlComandoAbrirCajon & "    </epos-print>"
        xmlComandoAbrirCajon = xmlComandoAbrirCajon & "  </s:Body>"
        xmlComandoAbrirCajon = xmlComandoAbrirCajon & "</s:Envelope>"

        'Enviamos el comando
        wc = New WebClient()
        wc.Encoding = System.Text.Encoding.UTF8
        wc.Headers.Set("Content-Type", "text/xml; charset=utf-8")
        ' The WebClient is not kept; the outcome is known only through the handler, so this method
        ' can't report a failure to its caller.
        AddHandler wc.UploadStringCompleted, AddressOf UploadStringCompletedEventHandler
        wc.UploadStringAsync(New Uri(address, UriKind.Absolute), xmlComandoAbrirCajon)
    End Sub

    Public Shared Sub Imprimir(ByVal aTexto As ArrayList, ByVal sIp As String)
        Try
            ' The Try covers only building the request, for example a malformed address that makes
            ' the Uri constructor throw; network failures arrive later through the handler.
            address = "http://" & sIp & "/cgi-bin/epos/service.cgi?devid=local_printer&timeout=10000"

            Dim wc As WebClient
            Dim xmlTicket As String = ConvertirTickettoXML(aTexto)
            wc = New WebClient()
            wc.Encoding = System.Text.Encoding.UTF8
            wc.Headers.Set("Content-Type", "text/xml; charset=utf-8")
            AddHandler wc.UploadStringCompleted, AddressOf UploadStringCompletedEventHandler
            wc.UploadStringAsync(New Uri(address, UriKind.Absolute), xmlTicket)
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Handles completion for both the drawer and the print requests. The result in e is not read;
    ''' an error in e is shown in a message box.
    ''' </summary>
    Private Shared Sub UploadStringCompletedEventHandler(ByVal sender As Object, ByVal e As UploadStringCompletedEventArgs)
        Try
            'aqui se pueden leer los valores de retorno de la variable e
            If e.Error IsNot Nothing Then
                MsgBox("Error: " & e.Error.Message)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Builds one epos-print element from the ticket lines. Lines holding (#ITicket) or (#Fin) are
    ''' dropped. Formatting markers set flags for their own line and are then removed. Barcode lines
    ''' become an EAN-13 barcode, cut lines become &lt;cut/&gt;, and every other line becomes a text
    ''' element.
    ''' </summary>
    Private Shared Function ConvertirTickettoXML(ByVal aTexto As ArrayList) As String
        Dim cadena As String
        Dim bBold As Boolean
        Dim bDouble As Boolean
        Dim bCompres As Boolean
        Dim bCut As Boolean = False
        Dim bCB As Boolean = False

        Dim xmlTicket As String = ""

        xmlTicket = "<s:Envelope xmlns:s='" & soap & "'>"
        xmlTicket = xmlTicket & "  <s:Body>"
        xmlTicket = xmlTicket & "   <epos-print xmlns='" & epos & "'>"

        For Each cadena In aTexto
            ' The flags are reset for each line, so a format marker affects only the line that
            ' carries it.
            If InStr(cadena, "(#ITicket)") <= 0 AndAlso InStr(cadena, "(#Fin)") <= 0 Then
                bBold = False
                bDouble = False
                bCompres = False
                bCut = False
                bCB = False
                'Pueden venir varias marcas en línea
                If InStr(cadena, "(#BOLD)") > 0 Then
                    bBold = True
                End If
                ' Only opening markers set flags: "(#DOBLE_F)" doesn't contain "(#DOBLE)", so a
                ' line holding only a closing marker stays plain.
                If InStr(cadena, "(#DOBLE)") > 0 Then
                    bDouble = True
                End If
                If InStr(cadena, "(#COMPRES)") > 0 Then
                    bCompres = True
                End If
                If InStr(cadena, "(#FCUT)") > 0 Then
                    bCut = True
                End If
                ' Escaping must run before the "&#10;" and "<cut/>" substitutions, or the markup
                ' they insert would be escaped as well.
                cadena = System.Security.SecurityElement.Escape(cadena)
                ' The markers contain none of the characters that Escape rewrites, so the
                ' replacements below still find them.
                cadena = Replace(cadena, "(#LF)", "&#10;")

                cadena = Replace(cadena, "(#COPIA)", "")
                cadena = Replace(cadena, "(#CHARTABLE)", "")
                cadena = Replace(cadena, "(#FCUT)", "<cut/>")
                ' Closing markers are removed separately, because "(#DOBLE)" never matches inside
                ' "(#DOBLE_F)".
                cadena = Replace(cadena, "(#DOBLE)", "")
                cadena = Replace(cadena, "(#DOBLE_F)", "")
                cadena = Replace(cadena, "(#BOLD)", "")
                cadena = Replace(cadena, "(#BOLD_F)", "")
                cadena = Replace(cadena, "(#COMPRES)", "")
                cadena = Replace(cadena, "(#COMPRES_F)", "")

                ' Any "(#CB" prefix marks a barcode line; its layout markers are removed and the
                ' remaining text becomes the barcode data.
                If Not cadena Is Nothing AndAlso cadena.Contains("(#CB") Then
                    bCB = True
                    cadena = Replace(cadena, "(#CBW)", "")
                    cadena = Replace(cadena, "(#CBH)", "")
                    cadena = Replace(cadena, "(#CBPOS)", "")
                    cadena = Replace(cadena, "(#NULO)", "")
                    cadena = Replace(cadena, "(#CB)", "")
                End If

                Dim xmlCadena As String = ""
                ' Cut lines get no wrapper, so <cut/> and any other escaped text on the line go
                ' straight into epos-print.
                If Not bCut Then
                    If bCB Then
                        xmlCadena = "<barcode type='ean13' width='2' height='48'>"
                        cadena = xmlCadena & cadena & "</barcode>"
                    Else
                        ' Compressed lines get a raw command before the text element and no font
                        ' attribute; all other text lines use font_a.
                        If bCompres Then
                            xmlCadena = "<command>" & "1B4D01" & "</command>"
                            xmlCadena = xmlCadena & "<text"
                        Else
                            xmlCadena = xmlCadena & "<text font='font_a'"
                        End If

                        If bBold Then
                            xmlCadena = xmlCadena & " em='true'"
                        Else
                            xmlCadena = xmlCadena & " em='false'"
                        End If
                        If bDouble Then
                            xmlCadena = xmlCadena & " dh='true'"
                        Else
                            xmlCadena = xmlCadena & "  dh='false'"
                        End If

                        ' For example, "(#BOLD)TOTAL(#LF)" becomes <text font='font_a' em='true'
                        ' dh='false'>TOTAL&#10;</text>.
                        xmlCadena = xmlCadena & ">"
                        cadena = xmlCadena & cadena & "</text>"
                    End If

                End If

                If Not cadena Is Nothing Then
                    xmlTicket = xmlTicket & cadena
                End If
            End If
        Next
        ' These close the three elements opened before the loop.
        xmlTicket = xmlTicket & "    </epos-print>"
        xmlTicket = xmlTicket & "  </s:Body>"
        xmlTicket = xmlTicket & "</s:Envelope>"

        Return xmlTicket
    End Function

End Class
