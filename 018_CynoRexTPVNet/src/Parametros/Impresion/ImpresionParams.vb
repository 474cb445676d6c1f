' Loads the printing settings of each document zone into Shared fields, with one class per zone.
' Each constructor works only on its first call, guarded by its own Instancia, and reads keys of
' section "Impresion" under its zone through [Shared].CargaValor, passing a default for each key.
' The template list is split on ";" and its first trimmed entry is kept. A ".dti" ending selects
' format "T" and anything else "I", and Parametros.General.Configuracion.strSufijoDoc is inserted
' before the first dot. Fields hold their type defaults until the first construction, and the
' suffix is copied at that moment, so later changes to it are not seen.
Namespace Parametros.Impresion
''' <summary>
''' Menu zone. Its print flag is named blnImprimirTicket, and unlike the other zones its
''' printed-document name is stored without trimming.
''' </summary>
Public  Class Menu
	Public Shared strFicheroDocumento As String
	Public Shared strFicheroDocumentoSV As String
	''' <summary>
	''' The setting is converted to Integer when assigned, so a stored "2" gives 2, and a value that
	''' is not numeric makes the conversion throw inside the constructor.
	''' </summary>
	Public Shared intNumeroDePeriferico As Integer
	Public Shared dttTPVPeriferico As DataTable
	''' <summary>
	''' True when the template name ends in ".dti" in any letter case. It is set from the name
	''' before the store suffix is inserted.
	''' </summary>
	Public Shared blnFormatoTicket As Boolean
	Public Shared intNumeroDeCopias As Integer
	Public Shared blnImprimirTicket As Boolean
    Public Shared strFicheroDocumentoImpreso As String
    ''' <summary>
    ''' One-letter format code: "T" for .dti templates and "I" for every other name, including a
    ''' name with no dot.
    ''' </summary>
    Public Shared strFormatoDocumento As String
	Public Shared blnVistaPreliminar As Boolean
	''' <summary>
	''' Every entry of the FicheroDocumento setting as split on ";". The entries are untrimmed and
	''' carry no store suffix, and only entry 0 becomes strFicheroDocumento.
	''' </summary>
	Public Shared strListadoDocumento() As String

    ''' <summary>
    ''' Once-only guard. It stays 0 until the first New has loaded the settings and is then 1, so
    ''' every later New returns with the fields untouched. Setting it back to 0 lets the next New
    ''' reload them.
    ''' </summary>
    Public Shared Instancia As Integer = 0
    ''' <summary>
    ''' Constructing the class is what loads the settings. The instance itself holds nothing, since
    ''' every field is Shared.
    ''' </summary>
    Public Sub New()

        Dim strSeccion As String = "Impresion"
        ' Zone name under which every key below is looked up. Changing it points the class at
        ' another group of stored settings.
        Dim strZona As String = "Menu"
        If Instancia = 0 Then
            Instancia = 1
            'Documento
            strListadoDocumento = Split([Shared].CargaValor(strSeccion, strZona, "FicheroDocumento", "Menu.dti"), ";")
            ' Only the first entry counts: "Menu.dti;Menu2.dti" gives "Menu.dti", and " Menu.dti "
            ' is trimmed to "Menu.dti" before the format and suffix steps.
            strFicheroDocumento = Trim(strListadoDocumento(0))


            'Documento Impreso
            strFicheroDocumentoImpreso = [Shared].CargaValor(strSeccion, strZona, "FicheroDocumentoImpreso", "Ticket")

            'Peft 3.1.10
            'Periferico
            intNumeroDePeriferico = [Shared].CargaValor(strSeccion, strZona, "NumeroDePeriferico", "0")
            'Copias
            intNumeroDeCopias = [Shared].CargaValor(strSeccion, strZona, "NumeroDeCopias", "0")
            ' Only the exact text "1" sets the flag; "0", "S", "true" or any other value leaves it
            ' False. The same rule holds for every flag in this file.
            blnImprimirTicket = [Shared].CargaValor(strSeccion, strZona, "Imprimir", "0") = "1"
            'Vista previa
            blnVistaPreliminar = [Shared].CargaValor(strSeccion, strZona, "VistaPreliminar", "0") = "1"

            'Peft 3.1.24
            'Formato del ticket
            blnFormatoTicket = strFicheroDocumento.ToUpper.EndsWith(".DTI")

            ' The ".DTI" test runs on the name before the suffix is added. The ending is the same
            ' afterwards because the suffix goes before the first dot, so "Menu.DTI" gives "T" and
            ' "Menu.rpt" gives "I".
            If blnFormatoTicket Then
                strFormatoDocumento = "T"
            Else
                strFormatoDocumento = "I"
            End If


            'Sufijo tienda documento
            If InStr(strFicheroDocumento, ".") > 0 Then
	            ' Mid and InStr count from 1. For "Menu.dti", InStr finds the dot at 5,
	            ' Mid(...,1,4) is "Menu" and Mid(...,5) is ".dti", so with suffix "B" the name
	            ' becomes "MenuB.dti".
	            strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
	                                  Parametros.General.Configuracion.strSufijoDoc & _
	                                  Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
            End If
        End If

    End Sub
End Class
''' <summary>
''' Pagos zone. It follows the same steps as Menu, but trims the printed-document name and adds the
''' GuardarInformesImpresos flag; the default template passed is "Pago.dti".
''' </summary>
Public Class Pagos
	Public Shared strFicheroDocumento As String
	Public Shared intNumeroDePeriferico As Integer
	Public Shared dttTPVPeriferico As DataTable
    Public Shared blnFormatoTicket As Boolean
    Public Shared intNumeroDeCopias As Integer
    Public Shared blnImprimir As Boolean
    Public Shared strFicheroDocumentoImpreso As String
    Public Shared blnGuardarInformesImpresos As Boolean
    Public Shared strFormatoDocumento As String
	Public Shared blnVistaPreliminar As Boolean
	Public Shared strListadoDocumento() As String

    ''' <summary>
    ''' This guard is separate from Menu.Instancia. Each zone class keeps its own guard, so loading
    ''' one zone never loads another.
    ''' </summary>
    Public Shared Instancia As Integer = 0
    Public Sub New()

        Dim strSeccion As String = "Impresion"
        Dim strZona As String = "Pagos"
        If Instancia = 0 Then
            Instancia = 1
            'Documento
            strListadoDocumento = Split([Shared].CargaValor(strSeccion, strZona, "FicheroDocumento", "Pago.dti"), ";")
            ' A setting such as "Pago.dti;PagoB.dti" keeps "Pago.dti" here, while both entries
            ' stay in strListadoDocumento.
            strFicheroDocumento = Trim(strListadoDocumento(0))
            'Documento Impreso
            strFicheroDocumentoImpreso = Trim([Shared].CargaValor(strSeccion, strZona, "FicheroDocumentoImpreso", "Pago"))
            'Periferico
            intNumeroDePeriferico = [Shared].CargaValor(strSeccion, strZona, "NumeroDePeriferico", "0")
            'Copias
            intNumeroDeCopias = [Shared].CargaValor(strSeccion, strZona, "NumeroDeCopias", "0")
            'Vista previa
            blnVistaPreliminar = [Shared].CargaValor(strSeccion, strZona, "VistaPreliminar", "0") = "1"
            'Formato del ticket
            blnFormatoTicket = strFicheroDocumento.ToUpper.EndsWith(".DTI")

            If blnFormatoTicket Then
                strFormatoDocumento = "T"
            Else
                strFormatoDocumento = "I"
            End If
            blnImprimir = [Shared].CargaValor(strSeccion, strZona, "Imprimir", "0") = "1"
            blnGuardarInformesImpresos = [Shared].CargaValor(strSeccion, strZona, "GuardarInformesImpresos", "0") = "1"
            'Sufijo tienda documento
            If InStr(strFicheroDocumento, ".") > 0 Then
	            ' The suffix step is the last change to the name, so callers read the suffixed
	            ' value from strFicheroDocumento while strListadoDocumento keeps the unsuffixed
	            ' entries.
	            strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
	                                  Parametros.General.Configuracion.strSufijoDoc & _
	                                  Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
            End If

        End If

    End Sub
End Class
''' <summary>
''' PedidoCliente zone. The template comes from key FicheroDocumentoValorado rather than
''' FicheroDocumento, and the class adds the flags PreguntarImprimirPRT, PreguntarImprimirEtiqueta
''' and UsarNotasPie.
''' </summary>
Public Class PedidoCliente
    Public Shared strFicheroDocumento As String
    Public Shared intNumeroDePeriferico As Integer
    Public Shared dttTPVPeriferico As DataTable
    Public Shared blnFormatoTicket As Boolean
    Public Shared intNumeroDeCopias As Integer
	Public Shared blnImprimir As Boolean
	Public Shared blnVistaPreliminar As Boolean
	Public Shared strFicheroDocumentoImpreso As String
	Public Shared blnGuardarInformesImpresos As Boolean
	Public Shared strFormatoDocumento As String
	Public Shared blnPreguntarImprimirPRT As Boolean
	Public Shared blnPreguntarImprimirEtiqueta As Boolean
    Public Shared strListadoDocumento() As String
    Public Shared blnUsarNotasPie As Boolean
    Public Shared Instancia As Integer = 0
    ''' <summary>
    ''' The flags are read between the format step and the suffix step, and UsarNotasPie after it.
    ''' None of them reads or changes the template name.
    ''' </summary>
    Public Sub New()
        Dim strSeccion As String = "Impresion"
        Dim strZona As String = "PedidoCliente"
        If Instancia = 0 Then
            Instancia = 1
            'Documento
            strListadoDocumento = Split([Shared].CargaValor(strSeccion, strZona, "FicheroDocumentoValorado", "Pedido.dti"), ";")
            ' The default "Pedido.dti" is passed for key FicheroDocumentoValorado. A
            ' FicheroDocumento key stored under this zone is never read by this class.
            strFicheroDocumento = Trim(strListadoDocumento(0))
            'Documento Impreso
            strFicheroDocumentoImpreso = Trim([Shared].CargaValor(strSeccion, strZona, "FicheroDocumentoImpreso", "PedidoCliente"))
            'Periferico
            intNumeroDePeriferico = [Shared].CargaValor(strSeccion, strZona, "NumeroDePeriferico", "0")
            'Copias
            intNumeroDeCopias = [Shared].CargaValor(strSeccion, strZona, "NumeroDeCopias", "0")
            'Formato del ticket
            blnFormatoTicket = strFicheroDocumento.ToUpper.EndsWith(".DTI")

            If blnFormatoTicket Then
                strFormatoDocumento = "T"
            Else
                strFormatoDocumento = "I"
            End If

            blnImprimir = [Shared].CargaValor(strSeccion, strZona, "Imprimir", "0") = "1"
            blnGuardarInformesImpresos = [Shared].CargaValor(strSeccion, strZona, "GuardarInformesImpresos", "0") = "1"
            blnVistaPreliminar = [Shared].CargaValor(strSeccion, strZona, "VistaPreliminar", "0") = "1"
            blnPreguntarImprimirPRT = [Shared].CargaValor(strSeccion, strZona, "PreguntarImprimirPRT", "0") = "1"
            blnPreguntarImprimirEtiqueta = [Shared].CargaValor(strSeccion, strZona, "PreguntarImprimirEtiqueta", "0") = "1"
            'Sufijo tienda documento
            If InStr(strFicheroDocumento, ".") > 0 Then
                ' As in every zone, a name without a dot is kept as is and gets
                ' no store suffix. With suffix "B", "Pedido.dti" becomes "PedidoB.dti" and
                ' "Pedido.v2.dti" becomes "PedidoB.v2.dti".
                strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
                                      Parametros.General.Configuracion.strSufijoDoc & _
                                      Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
            End If

            blnUsarNotasPie = [Shared].CargaValor(strSeccion, strZona, "UsarNotasPie", "0") = "1"

        End If

    End Sub
End Class
''' <summary>
''' PedidoClienteDetalle zone. No copy count is read, the print flag comes from key
''' ImprimirDetalleEncargo, and the question flag comes from PreguntarImprimirDetalle.
''' </summary>
Public Class PedidoClienteDetalle
    Public Shared strFicheroDocumento As String
    Public Shared intNumeroDePeriferico As Integer
    Public Shared dttTPVPeriferico As DataTable
    Public Shared blnFormatoTicket As Boolean
    Public Shared blnImprimir As Boolean
    Public Shared blnVistaPreliminar As Boolean
    Public Shared strFicheroDocumentoImpreso As String
    Public Shared strFormatoDocumento As String
    Public Shared blnPreguntarImprimir As Boolean
    Public Shared strListadoDocumento() As String

    Public Shared Instancia As Integer = 0
    Public Sub New()
        Dim strSeccion As String = "Impresion"
        Dim strZona As String = "PedidoClienteDetalle"
        If Instancia = 0 Then
            Instancia = 1
            'Documento
            strListadoDocumento = Split([Shared].CargaValor(strSeccion, strZona, "FicheroDocumento", "PedidoDetalle.dti"), ";")
            ' When the default "PedidoDetalle.dti" is the value used, the format is "T" and, with
            ' suffix "B", the final name is "PedidoDetalleB.dti".
            strFicheroDocumento = Trim(strListadoDocumento(0))
            'Documento Impreso
            strFicheroDocumentoImpreso = Trim([Shared].CargaValor(strSeccion, strZona, "FicheroDocumentoImpreso", "PedidoClienteDetalle"))
            'Periferico
            intNumeroDePeriferico = [Shared].CargaValor(strSeccion, strZona, "NumeroDePeriferico", "0")
            'Formato del ticket
            blnFormatoTicket = strFicheroDocumento.ToUpper.EndsWith(".DTI")

            If blnFormatoTicket Then
                strFormatoDocumento = "T"
            Else
                strFormatoDocumento = "I"
            End If
            ' The key names here differ from the other zones, so a plain "Imprimir" key stored
            ' under this zone has no effect on blnImprimir.
            blnImprimir = [Shared].CargaValor(strSeccion, strZona, "ImprimirDetalleEncargo", "0") = "1"
            'Vista previa
            blnVistaPreliminar = [Shared].CargaValor(strSeccion, strZona, "VistaPreliminar", "0") = "1"
            blnPreguntarImprimir = [Shared].CargaValor(strSeccion, strZona, "PreguntarImprimirDetalle", "0") = "1"
            'Sufijo tienda documento
            If InStr(strFicheroDocumento, ".") > 0 Then
	            strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
	                                  Parametros.General.Configuracion.strSufijoDoc & _
	                                  Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
            End If

        End If

    End Sub
End Class
''' <summary>
''' Presupuesto zone. The printed-document name is fixed in code rather than read from the settings,
''' so after loading it is always "Presupuesto".
''' </summary>
Public Class Presupuesto
    Public Shared strFicheroDocumento As String
    Public Shared intNumeroDePeriferico As Integer
    Public Shared blnFormatoTicket As Boolean
    Public Shared intNumeroDeCopias As Integer
    Public Shared blnImprimir As Boolean
    Public Shared blnVistaPreliminar As Boolean
    Public Shared strFicheroDocumentoImpreso As String
    Public Shared strFormatoDocumento As String
    Public Shared strListadoDocumento() As String
    Public Shared dttTPVPeriferico As DataTable

    Public Shared Instancia As Integer = 0
    Public Sub New()
        Dim strSeccion As String = "Impresion"
        Dim strZona As String = "Presupuesto"

        ' Until the first New runs, every field here holds its type default: for example,
        ' strFicheroDocumento is Nothing and intNumeroDeCopias is 0.
        If Instancia = 0 Then
            Instancia = 1

            'peft 3.1.13

            'Documento
            strListadoDocumento = Split([Shared].CargaValor(strSeccion, strZona, "FicheroDocumento", "Presupuesto.dti"), ";")
            ' Entry 0 alone becomes the template. The default "Presupuesto.dti" gives format "T"
            ' and, with suffix "B", the final name "PresupuestoB.dti".
            strFicheroDocumento = Trim(strListadoDocumento(0))
            'Documento Impreso
            strFicheroDocumentoImpreso = "Presupuesto"
            'Periferico
            intNumeroDePeriferico = [Shared].CargaValor(strSeccion, strZona, "NumeroDePeriferico", "0")
            'Copias
            intNumeroDeCopias = [Shared].CargaValor(strSeccion, strZona, "NumeroDeCopias", "0")
            'Formato del ticket
            blnFormatoTicket = strFicheroDocumento.ToUpper.EndsWith(".DTI")

            If blnFormatoTicket Then
                strFormatoDocumento = "T"
            Else
                strFormatoDocumento = "I"
            End If
            blnImprimir = [Shared].CargaValor(strSeccion, strZona, "Imprimir", "0") = "1"
            'Vista previa
            blnVistaPreliminar = [Shared].CargaValor(strSeccion, strZona, "VistaPreliminar", "0") = "1"
            'Sufijo tienda documento
            If InStr(strFicheroDocumento, ".") > 0 Then
	            strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
	                                  Parametros.General.Configuracion.strSufijoDoc & _
	                                  Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
            End If
        End If
    End Sub
End Class
''' <summary>
''' SalidaDeFondos zone. It has the same fields and read order as Pagos, with default template
''' "SalidaDeFondos.dti" and printed-document name "SalidaDeFondos".
''' </summary>
Public Class SalidaDeFondos
    Public Shared strFicheroDocumento As String
    Public Shared intNumeroDePeriferico As Integer
    Public Shared dttTPVPeriferico As DataTable
    Public Shared blnFormatoTicket As Boolean
    Public Shared intNumeroDeCopias As Integer
    Public Shared blnImprimir As Boolean
    Public Shared strFicheroDocumentoImpreso As String
    Public Shared blnGuardarInformesImpresos As Boolean
    Public Shared strFormatoDocumento As String
    Public Shared blnVistaPreliminar As Boolean
    Public Shared strListadoDocumento() As String

    Public Shared Instancia As Integer = 0
    Public Sub New()
        Dim strSeccion As String = "Impresion"
        Dim strZona As String = "SalidaDeFondos"
        If Instancia = 0 Then
            Instancia = 1
            'Documento
            strListadoDocumento = Split([Shared].CargaValor(strSeccion, strZona, "FicheroDocumento", "SalidaDeFondos.dti"), ";")
            ' Spaces around the entry are removed here, so " SalidaDeFondos.dti " still ends in
            ' ".dti" and is treated as format "T".
            strFicheroDocumento = Trim(strListadoDocumento(0))
            'Documento Impreso
            strFicheroDocumentoImpreso = Trim([Shared].CargaValor(strSeccion, strZona, "FicheroDocumentoImpreso", "SalidaDeFondos"))
            'Periferico
            intNumeroDePeriferico = [Shared].CargaValor(strSeccion, strZona, "NumeroDePeriferico", "0")
            'Copias
            intNumeroDeCopias = [Shared].CargaValor(strSeccion, strZona, "NumeroDeCopias", "0")
            'Vista previa
            blnVistaPreliminar = [Shared].CargaValor(strSeccion, strZona, "VistaPreliminar", "0") = "1"
            'Formato del ticket
            blnFormatoTicket = strFicheroDocumento.ToUpper.EndsWith(".DTI")

            If blnFormatoTicket Then
                strFormatoDocumento = "T"
            Else
                strFormatoDocumento = "I"
            End If
            blnImprimir = [Shared].CargaValor(strSeccion, strZona, "Imprimir", "0") = "1"
            blnGuardarInformesImpresos = [Shared].CargaValor(strSeccion, strZona, "GuardarInformesImpresos", "0") = "1"
            'Sufijo tienda documento
            If InStr(strFicheroDocumento, ".") > 0 Then
	            strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
	                                  Parametros.General.Configuracion.strSufijoDoc & _
	                                  Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
            End If
        End If
    End Sub
End Class
''' <summary>
''' Ticket zone. Besides the common steps, it loads a second template (FicheroDocumentoSV) with its
''' own print flag, the LineasPorTicket count, HeredarSeriePedido, the fiscal printer route and
''' type, and the eTicket flag.
''' </summary>
Public Class Ticket
    Public Shared strFicheroDocumento As String
    Public Shared strFicheroDocumentoSV As String
    Public Shared intNumeroDePeriferico As Integer
    Public Shared dttTPVPeriferico As DataTable
    Public Shared blnFormatoTicket As Boolean
    Public Shared intNumeroDeCopias As Integer
    Public Shared blnImprimirTicket As Boolean
    Public Shared blnImprimirTicketSV As Boolean
    Public Shared strFicheroDocumentoImpreso As String
    Public Shared blnDescripcionExtendida As Boolean
    Public Shared blnGuardarInformesImpresos As Boolean
    Public Shared strFormatoDocumento As String
    ''' <summary>
    ''' This is read from key LineasPorTicket, not from a key named after the field, and is
    ''' converted to Integer when assigned.
    ''' </summary>
    Public Shared intNumeroDeLineasXTicket As Integer
    Public Shared strListadoDocumento() As String
    ''' <summary>
    ''' Entries of the FicheroDocumentoSV setting, split on ";". Entry 0, trimmed, becomes
    ''' strFicheroDocumentoSV.
    ''' </summary>
    Public Shared strListadoDocumentoRegalo() As String
    ''' <summary>
    ''' This is the only flag in this file whose default passed to CargaValor is "1" rather than
    ''' "0".
    ''' </summary>
    Public Shared blnHeredarSeriePedido As Boolean
    Public Shared strRutaImpresoraFiscal As String
    Public Shared intTipoImpresoraFiscal As Integer
    Public Shared blneTicket As Boolean

    Public Shared Instancia As Integer = 0
    Public Sub New()
        Dim strSeccion As String = "Impresion"
        Dim strZona As String = "Ticket"

        If Instancia = 0 Then
            Instancia = 1
            'Documento
            strListadoDocumento = Split([Shared].CargaValor(strSeccion, strZona, "FicheroDocumento", "Ticket.dti"), ";")
            strFicheroDocumento = Trim(strListadoDocumento(0))
            'Documento Impreso
            strFicheroDocumentoImpreso = Trim([Shared].CargaValor(strSeccion, strZona, "FicheroDocumentoImpreso", "Ticket"))

            'Peft 3.1.17
            'Documento Impreso para Vale Regalo
            strListadoDocumentoRegalo = Split([Shared].CargaValor(strSeccion, strZona, "FicheroDocumentoSV", "TicketRegalo.dti"), ";")
            ' Trim runs before the emptiness test, so a stored value of " ;Otra.dti" counts as
            ' empty and falls back to the main template.
            strFicheroDocumentoSV = Trim(strListadoDocumentoRegalo(0))
            ' The fallback copies strFicheroDocumento before its suffix is added, and each name
            ' then gets the suffix once. With suffix "B" and "Ticket.dti", both names end as
            ' "TicketB.dti". Doing this after the suffix steps would give "TicketBB.dti" for the
            ' second one.
            If strFicheroDocumentoSV = "" Then strFicheroDocumentoSV = strFicheroDocumento
            'Periferico
            intNumeroDePeriferico = [Shared].CargaValor(strSeccion, strZona, "NumeroDePeriferico", "0")
            'Copias
            intNumeroDeCopias = [Shared].CargaValor(strSeccion, strZona, "NumeroDeCopias", "0")
            blnImprimirTicket = [Shared].CargaValor(strSeccion, strZona, "Imprimir", "0") = "1"
            'NueFT20091120
            blnDescripcionExtendida = [Shared].CargaValor(strSeccion, strZona, "DescripcionExtendida", "0") = "1"
            'Imprimir vale regalo
            blnImprimirTicketSV = [Shared].CargaValor(strSeccion, strZona, "ImprimirSV", "0") = "1"

            'Formato del ticket
            blnFormatoTicket = strFicheroDocumento.ToUpper.EndsWith(".DTI")

            ' The format is judged from the main template only. strFicheroDocumentoSV has no
            ' format field of its own, so a .dti main template still gives "T" even when the
            ' second template is not .dti.
            If blnFormatoTicket Then
                strFormatoDocumento = "T"
            Else
                strFormatoDocumento = "I"
            End If
            blnGuardarInformesImpresos = [Shared].CargaValor(strSeccion, strZona, "GuardarInformesImpresos", "0") = "1"

            'Sufijo tienda documento
            If InStr(strFicheroDocumento, ".") > 0 Then
	            strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
	                                  Parametros.General.Configuracion.strSufijoDoc & _
	                                  Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
            End If

            ' The second template needs its own dot test because it can differ from the main name;
            ' for example, "TicketRegalo.dti" with suffix "B" gives "TicketRegaloB.dti".
            If InStr(strFicheroDocumentoSV, ".") > 0 Then
	            strFicheroDocumentoSV = Mid(strFicheroDocumentoSV, 1, InStr(strFicheroDocumentoSV, ".") - 1) & _
	                                      Parametros.General.Configuracion.strSufijoDoc & _
	                                      Mid(strFicheroDocumentoSV, InStr(strFicheroDocumentoSV, "."))
            End If

            'PEFT 3.1.33
            intNumeroDeLineasXTicket = [Shared].CargaValor(strSeccion, strZona, "LineasPorTicket", "0")

            'PEFT 3.1.34
            blnHeredarSeriePedido = [Shared].CargaValor(strSeccion, strZona, "HeredarSeriePedido", "1") = "1"


            'Incorporar impresora fiscal
            strRutaImpresoraFiscal = [Shared].CargaValor(strSeccion, strZona, "RutaImpresoraFiscal", "")
            ' The route and the type are stored as read and are not checked against each other
            ' here. The type is converted to Integer from the value returned, with "0" passed as
            ' its default.
            intTipoImpresoraFiscal = [Shared].CargaValor(strSeccion, strZona, "TipoImpresoraFiscal", "0")

            'Peft 3.1.18 Etickets Digitales
            blneTicket = [Shared].CargaValor(strSeccion, strZona, "eTicket", "0") = "1"
        End If
    End Sub
End Class
''' <summary>
''' Vale zone. It reads no preview flag, and its save and print flags are read after the format
''' step; the default template passed is "Vale.dti".
''' </summary>
Public Class Vale
    Public Shared strFicheroDocumento As String
    Public Shared intNumeroDePeriferico As Integer
    Public Shared dttTPVPeriferico As DataTable
    Public Shared blnFormatoTicket As Boolean
    Public Shared intNumeroDeCopias As Integer
    Public Shared strFicheroDocumentoImpreso As String
    Public Shared blnGuardarInformesImpresos As Boolean
    Public Shared strFormatoDocumento As String
    Public Shared blnImprimir As Boolean
    Public Shared strListadoDocumento() As String

    Public Shared Instancia As Integer = 0
    Public Sub New()
        Dim strSeccion As String = "Impresion"
        Dim strZona As String = "Vale"

        If Instancia = 0 Then
            Instancia = 1
            'Documento
            strListadoDocumento = Split([Shared].CargaValor(strSeccion, strZona, "FicheroDocumento", "Vale.dti"), ";")
            ' With the default "Vale.dti" and suffix "B", the later steps give format "T" and the
            ' name "ValeB.dti".
            strFicheroDocumento = Trim(strListadoDocumento(0))
            'Documento Impreso
            strFicheroDocumentoImpreso = Trim([Shared].CargaValor(strSeccion, strZona, "FicheroDocumentoImpreso", "Vale"))
            'Periferico
            intNumeroDePeriferico = [Shared].CargaValor(strSeccion, strZona, "NumeroDePeriferico", "0")
            'Copias
            intNumeroDeCopias = [Shared].CargaValor(strSeccion, strZona, "NumeroDeCopias", "0")
            'Formato del ticket
            blnFormatoTicket = strFicheroDocumento.ToUpper.EndsWith(".DTI")

            If blnFormatoTicket Then
                strFormatoDocumento = "T"
            Else
                strFormatoDocumento = "I"
            End If
            blnGuardarInformesImpresos = [Shared].CargaValor(strSeccion, strZona, "GuardarInformesImpresos", "0") = "1"
            ' Unlike in Ticket and Menu, the print flag here is named blnImprimir, though it is
            ' read from the same key "Imprimir".
            blnImprimir = [Shared].CargaValor(strSeccion, strZona, "Imprimir", "0") = "1"
            'Sufijo tienda documento
            If InStr(strFicheroDocumento, ".") > 0 Then
	            strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
	                                  Parametros.General.Configuracion.strSufijoDoc & _
	                                  Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
            End If
        End If
    End Sub
End Class
''' <summary>
''' The zone looked up is "VentasXArticulo", not the class name, so the settings for this class must
''' be stored under that zone.
''' </summary>
Public Class VentasPorArticulo
    Public Shared strFicheroDocumento As String
    Public Shared intNumeroDePeriferico As Integer
    Public Shared dttTPVPeriferico As DataTable
    Public Shared blnFormatoTicket As Boolean
    Public Shared intNumeroDeCopias As Integer
    Public Shared blnImprimir As Boolean
    Public Shared blnVistaPreliminar As Boolean
    Public Shared strFicheroDocumentoImpreso As String
    Public Shared strFormatoDocumento As String
    Public Shared strListadoDocumento() As String

    Public Shared Instancia As Integer = 0
    Public Sub New()
        Dim strSeccion As String = "Impresion"
        Dim strZona As String = "VentasXArticulo"
        If Instancia = 0 Then
            Instancia = 1
            'Documento
            strListadoDocumento = Split([Shared].CargaValor(strSeccion, strZona, "FicheroDocumento", "VentasPorArticulo.dti"), ";")
            ' The template is kept from the first entry only; with "VentasPorArticulo.dti" it
            ' gives "T" and, with suffix "B", "VentasPorArticuloB.dti".
            strFicheroDocumento = Trim(strListadoDocumento(0))
            'Documento Impreso
            strFicheroDocumentoImpreso = Trim([Shared].CargaValor(strSeccion, strZona, "FicheroDocumentoImpreso", "VentasPorArticulo"))
            'Periferico
            intNumeroDePeriferico = [Shared].CargaValor(strSeccion, strZona, "NumeroDePeriferico", "0")
            'Copias
            intNumeroDeCopias = [Shared].CargaValor(strSeccion, strZona, "NumeroDeCopias", "0")
            'Formato del ticket
            blnFormatoTicket = strFicheroDocumento.ToUpper.EndsWith(".DTI")

            If blnFormatoTicket Then
                strFormatoDocumento = "T"
            Else
                strFormatoDocumento = "I"
            End If
            blnImprimir = [Shared].CargaValor(strSeccion, strZona, "Imprimir", "0") = "1"
            'Vista previa
            blnVistaPreliminar = [Shared].CargaValor(strSeccion, strZona, "VistaPreliminar", "0") = "1"
            'Sufijo tienda documento
            If InStr(strFicheroDocumento, ".") > 0 Then
	            strFicheroDocumento = Mid(strFicheroDocumento, 1, InStr(strFicheroDocumento, ".") - 1) & _
	                                  Parametros.General.Configuracion.strSufijoDoc & _
	                                  Mid(strFicheroDocumento, InStr(strFicheroDocumento, "."))
            End If
        End If

    End Sub
End Class
End Namespace
