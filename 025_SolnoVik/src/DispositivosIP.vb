Imports System.Net
Imports System.Text
Imports CynoRex.Helpers

Public Class DispositivosIP
    Private Shared address As String
    ''' <summary>
    ''' Envelope and print-body namespaces, shared by both methods that build requests.
    ''' </summary>
    Private Shared soap As String = "http://schemas.xmlsoap.org/soap/envelope/"
    Private Shared epos As String = "http://www.epson-pos.com/schemas/2011/03/epos-print"

#Region "cajon"
    Public Shared Sub AbrirCajon(ByVal sIp As String)
        Dim client As WebClient
        Dim send_string As String = ""

        address = "http://" & sIp & "/cgi-bin/epos/service.cgi?devid=local_printer&timeout=10000"
        send_string = "<s:Envelope xmlns:s='" & soap & "'>"
        send_string += "  <s:Body>"
        send_string += "   <epos-print xmlns='" & epos & "'>"
        ' The command element carries a fixed hex byte string that is passed to the printer
        ' unchanged.
        send_string += "<command>1B700064FA</command>"
        send_string += "    </epos-print>"
        send_string += "  </s:Body>"
        send_string += "</s:Envelope>"

        client = New WebClient
        client.Encoding = Encoding.UTF8
        client.Headers.Set("Content-Type", "text/xml; charset=utf-8")
        AddHandler client.UploadStringCompleted, AddressOf UploadStringCompletedEventHandler
        ' UploadStringAsync returns at once, and the handler added above receives the outcome.
        client.UploadStringAsync(New Uri(address, UriKind.Absolute), send_string)
    End Sub
#End Region

    ''' <summary>
    ''' The Try catches only failures while building the XML or starting the upload. Network
    ''' failures arrive later in the completion handler.
    ''' </summary>
    Public Shared Sub Imprimir(ByVal aTexto As ArrayList, ByVal sIp As String)
        Try
            Dim client As WebClient
            Dim sTicket As String

            address = "http://" & sIp & "/cgi-bin/epos/service.cgi?devid=local_printer&timeout=10000"
            sTicket = ConvertirTickettoXML(aTexto)

            client = New WebClient
            client.Encoding = Encoding.UTF8
            client.Headers.Set("Content-Type", "text/xml; charset=utf-8")
            AddHandler client.UploadStringCompleted, AddressOf UploadStringCompletedEventHandler
            client.UploadStringAsync(New Uri(address, UriKind.Absolute), sTicket)

        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub

    Private Shared Sub UploadStringCompletedEventHandler(ByVal sender As Object, ByVal e As UploadStringCompletedEventArgs)
        Try
            ' e.Error is set when the request failed. The printer's response body is not examined.
            If e.Error IsNot Nothing Then
                MsgBox("Error: " & e.Error.Message)
            End If
        Catch ex As Exception

        End Try
    End Sub

#Region "Conversores"
    ''' <summary>
    ''' Lines containing (#ITicket) or (#Fin) are dropped completely. Every other line is
    ''' XML-escaped, cleared of markers, wrapped by kind, and appended in list order.
    ''' </summary>
    Private Shared Function ConvertirTickettoXML(ByVal aTexto As ArrayList) As String
        Dim linea As String
        Dim negrita, doble, comprimir, cortar, codigoBarras As Boolean
        Dim detalle As String = ""

        detalle = "<s:Envelope xmlns:s='" & soap & "'>"
        detalle += "  <s:Body>"
        detalle = detalle & "   <epos-print xmlns='" & epos & "'>"

        For Each linea In aTexto
            If (InStr(linea, "(#ITicket)") <= 0) AndAlso (InStr(linea, "(#Fin)") <= 0) Then
                'Marcamos las cabeceras 
                negrita = False
                doble = False
                comprimir = False
                cortar = False
                codigoBarras = False
                'Modificamos los distintos tipos de letras
                If InStr(linea, "(#BOLD)") > 0 Then
                    negrita = True
                End If

                If InStr(linea, "(#DOBLE)") > 0 Then
                    doble = True
                End If

                If InStr(linea, "(#COMPRES)") > 0 Then
                    comprimir = True
                End If
                'Calculamos la posicion del corte de papel
                If InStr(linea, "(#FCUT)") > 0 Then
                    cortar = True
                End If

                ' Escaping runs before the marker replacements, so the inserted &#10; and <cut/>
                ' stay as markup. The markers survive escaping because it changes only <, >, &,
                ' quotes and apostrophes.
                linea = System.Security.SecurityElement.Escape(linea)
                linea = Replace(linea, "(#LF)", "&#10;")
                linea = Replace(linea, "(#COPIA)", "")
                linea = Replace(linea, "(#CHARTABLE)", "")
                linea = Replace(linea, "(#FCUT)", "<cut/>")
                linea = Replace(linea, "(#DOBLE)", "")
                ' "(#DOBLE)" is not a substring of "(#DOBLE_F)", so the replacement order does not
                ' matter. A line with only "(#DOBLE_F)" is not set to double height.
                linea = Replace(linea, "(#DOBLE_F)", "")
                linea = Replace(linea, "(#BOLD)", "")
                linea = Replace(linea, "(#BOLD_F)", "")
                linea = Replace(linea, "(#COMPRES)", "")
                linea = Replace(linea, "(#COMPRES_F)", "")
                ' Any "(#CB" prefix marks a barcode. For example, "(#CBW)(#CBH)123" becomes "123"
                ' wrapped in an ean13 barcode element, width 2, height 48.
                If linea IsNot Nothing AndAlso linea.Contains("(#CB") Then
                    codigoBarras = True
                    linea = Replace(linea, "(#CBW)", "")
                    linea = Replace(linea, "(#CBH)", "")
                    linea = Replace(linea, "(#CBPOS)", "")
                    linea = Replace(linea, "(#NULO)", "")
                    linea = Replace(linea, "(#CB)", "")
                End If

                Dim openTag As String = ""
                ' Cut lines get no wrapper. "(#FCUT)" has already become <cut/>, and any other
                ' text on that line is appended untagged.
                If Not cortar Then
                    If codigoBarras Then
                        openTag = "<barcode type='ean13' width='2' height='48'>"
                        linea = openTag + linea + "</barcode>"
                    Else
                        ' Compressed lines emit a fixed raw command first and use no font
                        ' attribute. Other lines use font_a.
                        If comprimir Then
                            openTag = "<command>1B4D01</command>"
                            openTag += "<text"
                        Else
                            openTag += "<text font='font_a'"
                        End If
                        ' For example, "(#BOLD)Total" becomes <text font='font_a' em='true'
                        ' dh='false'>Total</text>.
                        If negrita Then
                            openTag += " em='true'"
                        Else
                            openTag += " em='false'"
                        End If
                        If doble Then
                            openTag += " dh='true'"
                        Else
                            openTag += "  dh='false'"
                        End If
                        openTag += ">"
                        linea = openTag + linea + "</text>"
                    End If
                End If

                ' A wrapped line is never Nothing, because concatenating with Nothing yields the
                ' tags alone. Only an unwrapped line can be skipped here.
                If linea IsNot Nothing Then
                    detalle += linea
                End If
            End If
        Next

        detalle += "    </epos-print>"
        detalle += "  </s:Body>"
        detalle += "</s:Envelope>"

        Return detalle
    End Function
#End Region

End Class
