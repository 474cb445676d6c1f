' Groups several "Especiales" setting classes; each fills its shared fields once, on its first
' construction, from its own group of that section. Configuration also turns a text schedule of
' automatic tariff changes into a DataTable. It strips the spaces, splits the text on ";", and
' cuts each entry into day letter, start time, end time and tariff, adding a localized weekday
' name and a 1-based Id. The other classes read flags (True only for "1"), free text, and numbers
' converted implicitly from the stored text.
Namespace Parametros.Especiales
    Public Class Configuracion
        Public Shared intLongitudMaxCodigoBarras As Integer
        Public Shared strCambioAutomaticoTarifa As String
        ''' <summary>
        ''' Holds one row per schedule entry, keyed by Id once the schedule text is non-empty. With
        ''' no schedule it has columns but no rows and no primary key.
        ''' </summary>
        Public Shared dttCambioAutomaticoTarifa As DataTable

#Region " Inicialización "

        Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim sSeccion As String = "Especiales"
            Dim sGrupo As String = "Configuracion"

            If Instancia = 0 Then
                Instancia = 1

                ' The result is converted to Integer implicitly, so "" or non-numeric text raises
                ' an InvalidCastException during construction.
                intLongitudMaxCodigoBarras = CargaValor(sSeccion, sGrupo, "LongitudMaxCodigoBarras", CStr(0))
                strCambioAutomaticoTarifa = CargaValor(sSeccion, sGrupo, "CambioAutomaticoTarifa", "")
                dttCambioAutomaticoTarifa = New DataTable
                With dttCambioAutomaticoTarifa
                    .Columns.Add("Id", GetType(Int16))
                    .Columns.Add("Dia", GetType(String))
                    .Columns.Add("NombreDia", GetType(String))
                    .Columns.Add("HoraInicio", GetType(String))
                    .Columns.Add("HoraFin", GetType(String))
                    .Columns.Add("Tarifa", GetType(String))
                End With
                Dim arrClavesDT(1) As DataColumn
                Dim drwNew As DataRow
                Dim i As Integer
                Dim sAux As String
                If strCambioAutomaticoTarifa <> "" Then
                    ' All spaces are removed first, so "L (09:00 - 14:00) = T1" is parsed the same
                    ' as "L(09:00-14:00)=T1".
                    strCambioAutomaticoTarifa = Replace(strCambioAutomaticoTarifa, " ", "")
                    ' A trailing ";" leaves an empty last element. For that element InStr returns
                    ' 0, Mid gets a length of -1 at the HoraInicio step, and the call throws.
                    Dim arrAux() As String = Split(strCambioAutomaticoTarifa, ";")
                    sAux = ""
                    For i = 0 To arrAux.Length - 1
                        sAux = arrAux(i)
                        drwNew = dttCambioAutomaticoTarifa.NewRow
                        ' Trace of "L(09:00-14:00)=T1": Dia is "L". Mid from position 3 leaves
                        ' "09:00-14:00)=T1", and HoraInicio is the text before "-", "09:00". The
                        ' rest, "14:00)=T1", gives HoraFin "14:00" before ")", and everything
                        ' after "=" gives Tarifa "T1".
                        drwNew("Dia") = Mid(sAux, 1, 1)
                        ' Position 2 is skipped without being checked, so any single character may
                        ' stand there.
                        sAux = Mid(sAux, 3)
                        drwNew("HoraInicio") = Mid(sAux, 1, InStr(sAux, "-") - 1)
                        sAux = Mid(sAux, InStr(sAux, "-") + 1)
                        drwNew("HoraFin") = Mid(sAux, 1, InStr(sAux, ")") - 1)
                        sAux = Mid(sAux, InStr(sAux, "=") + 1)
                        drwNew("Tarifa") = sAux
                        ' Day letters L, M, X, J, V, S, D map to 1 to 7 with Monday as the first
                        ' day. So "L" gets the current culture's name for Monday and "D" its name
                        ' for Sunday, and any other letter leaves NombreDia null.
                        Select Case drwNew("Dia")
                            Case "L" : drwNew("NombreDia") = Microsoft.VisualBasic.WeekdayName(1, False, FirstDayOfWeek.Monday)
                            Case "M" : drwNew("NombreDia") = Microsoft.VisualBasic.WeekdayName(2, False, FirstDayOfWeek.Monday)
                            Case "X" : drwNew("NombreDia") = Microsoft.VisualBasic.WeekdayName(3, False, FirstDayOfWeek.Monday)
                            Case "J" : drwNew("NombreDia") = Microsoft.VisualBasic.WeekdayName(4, False, FirstDayOfWeek.Monday)
                            Case "V" : drwNew("NombreDia") = Microsoft.VisualBasic.WeekdayName(5, False, FirstDayOfWeek.Monday)
                            Case "S" : drwNew("NombreDia") = Microsoft.VisualBasic.WeekdayName(6, False, FirstDayOfWeek.Monday)
                            Case "D" : drwNew("NombreDia") = Microsoft.VisualBasic.WeekdayName(7, False, FirstDayOfWeek.Monday)
                        End Select
                        ' Id follows element order, starting at 1, so it is unique within the
                        ' table.
                        drwNew("Id") = i + 1
                        dttCambioAutomaticoTarifa.Rows.Add(drwNew)
                    Next i
                    ' The key is set only after all rows have been added.
                    arrClavesDT(0) = dttCambioAutomaticoTarifa.Columns("Id")
                    dttCambioAutomaticoTarifa.PrimaryKey = arrClavesDT
                End If
            End If

        End Sub

#End Region

    End Class
#Region " Fidelizacion "

    ''' <summary>
    ''' Reads loyalty flags and two numeric thresholds from "Especiales"/"Fidelizacion". It has its
    ''' own Instancia, so it loads independently of Configuracion and of the other classes here.
    ''' </summary>
    Public Class Fidelizacion
        Public Shared blnIgnorarDigitoControl As Boolean
        Public Shared blnIgnorar0 As Boolean
        Public Shared blnIgnorarCambioAlGenerarPuntos As Boolean
        Public Shared blnRedondearAlaBaja As Boolean
        Public Shared blnCrearClienteNoTarjeta As Boolean
        Public Shared blnComprobarDigitoControl As Boolean
        Public Shared blnGenerarPuntosEnAlbaranCliente As Boolean
        Public Shared blnPuntosPorCantidad As Boolean
        Public Shared blnGenerarChequesEnTienda As Boolean

        Public Shared Instancia As Integer = 0
        Public Shared intTotalPuntosParaAviso As Integer = 0
        Public Shared dblDtoAplicarPuntosSuperados As Double = 0

        Public Sub New()
            Dim sSeccion As String = "Especiales"
            Dim sGrupo As String = "Fidelizacion"

            If Instancia = 0 Then
                Instancia = 1

                ' Both values are converted implicitly from text. The Double conversion follows
                ' the current culture's decimal separator, and "" or non-numeric text would throw.
                intTotalPuntosParaAviso = CargaValor(sSeccion, sGrupo, "TotalPuntosParaAviso", CStr(0))
                dblDtoAplicarPuntosSuperados = CargaValor(sSeccion, sGrupo, "DtoAplicarPuntosSuperados", CStr(0))

                blnIgnorarDigitoControl = (CargaValor(sSeccion, sGrupo, "IgnorarDigitoControl", "0") = "1")
                blnIgnorar0 = (CargaValor(sSeccion, sGrupo, "Ignorar0", "0") = "1")
                blnIgnorarCambioAlGenerarPuntos = (CargaValor(sSeccion, sGrupo, "IgnorarCambioAlGenerarPuntos", "0") = "1")
                blnRedondearAlaBaja = (CargaValor(sSeccion, sGrupo, "RedondearPuntosAlaBaja", "0") = "1")
                blnCrearClienteNoTarjeta = (CargaValor(sSeccion, sGrupo, "CrearClienteSiNoExisteTarjeta", "0") = "1")
                blnComprobarDigitoControl = (CargaValor(sSeccion, sGrupo, "ComprobarDigitoControl", "0") = "1")
                blnGenerarPuntosEnAlbaranCliente = (CargaValor(sSeccion, sGrupo, "GenerarPuntosEnAlbaranCliente", "0") = "1")
                blnPuntosPorCantidad = (CargaValor(sSeccion, sGrupo, "PuntosPorCantidad", "0") = "1")
                blnGenerarChequesEnTienda = (CargaValor(sSeccion, sGrupo, "GenerarChequesEnTienda", "0") = "1")
            End If
        End Sub
    End Class
#End Region

#Region " Familias "
    ''' <summary>
    ''' Reads gift-promotion settings and a comma-wrapped list of families from
    ''' "Especiales"/"Familias" once, through its own Instancia gate.
    ''' </summary>
    Public Class Familias
        Public Shared strPromocionFamiliaRegalo As String = ""
        Public Shared blnAgruparPromocionFamiliaRegalo As Boolean
        Public Shared strFamiliasConImportes0EnEstadisticas As String = ""

        Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim sSeccion As String = "Especiales"
            Dim sGrupo As String = "Familias"
            Dim sValor As String

            If Instancia = 0 Then
                Instancia = 1

                strPromocionFamiliaRegalo = CargaValor(sSeccion, sGrupo, "PromocionFamiliaRegalo", "")

                blnAgruparPromocionFamiliaRegalo = (CargaValor(sSeccion, sGrupo, "AgruparPromocionFamiliaRegalo", "0") = "1")

                ' Trim removes only leading and trailing spaces before the CR-LF pairs are
                ' removed, so "10, 20" becomes ",10, 20," with the inner space kept. The outer
                ' commas give every entry a delimiter on both sides, so a search for ",20," cannot
                ' match "120".
                sValor = Trim(CargaValor(sSeccion, sGrupo, "FamiliasConImportes0EnEstadisticas", ""))
                sValor = Replace(sValor, Chr(13) & Chr(10), "")
                ' Empty or all-space text yields "" rather than ",,".
                If Not sValor Is Nothing AndAlso sValor.Length > 0 Then
                    strFamiliasConImportes0EnEstadisticas = "," & sValor & ","
                Else
                    strFamiliasConImportes0EnEstadisticas = ""
                End If
            End If
        End Sub
    End Class
#End Region

#Region " Ticket "
    ''' <summary>
    ''' Reads one free-text setting and one flag from "Especiales"/"Ticket" on the first
    ''' construction.
    ''' </summary>
    Public Class Ticket
        Public Shared strArticulosCopiaExtra As String
        Public Shared blnDescArtxDescFam As Boolean

        Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim sSeccion As String = "Especiales"
            Dim sGrupo As String = "Ticket"

            If Instancia = 0 Then
                Instancia = 1

                ' Kept as raw text, with no splitting here.
                strArticulosCopiaExtra = CargaValor(sSeccion, sGrupo, "CopiaExtraSegunArticulo", "")
                blnDescArtxDescFam = (CargaValor(sSeccion, sGrupo, "DescArtxDescFam", "0") = "1")
            End If
        End Sub
    End Class

#End Region

#Region " PedidoCliente "
    Public Class PedidoCliente
        Public Shared blnPermitirBorrar As Boolean

        Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim sSeccion As String = "Especiales"
            Dim sGrupo As String = "PedidoCliente"

            If Instancia = 0 Then
                Instancia = 1

                ' Unlike most flags in this file, this call passes "1" rather than "0" as the last
                ' argument, and its key "PermitirEliminar" differs from the field name.
                blnPermitirBorrar = CargaValor(sSeccion, sGrupo, "PermitirEliminar", "1") = "1"
            End If
        End Sub
    End Class
#End Region

#Region "Venta"

#Region "Bono"
    ''' <summary>
    ''' Reads the voucher-warning text, family and amount, plus three sales options, from
    ''' "Especiales"/"Venta" once.
    ''' </summary>
    Public Class Venta
        Public Shared strMensajeAvisoBono As String
        Public Shared strFamiliaAvisoBono As String
        Public Shared dblImporteAvisoBono As Double
        Public Shared blnGuardarOrigenMenu As Boolean
        Public Shared blnMensajeAvisoRegalo As Boolean
        Public Shared intAvisoDiasFechaIncorrecta As Integer

        Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim sSeccion As String = "Especiales"
            Dim sGrupo As String = "Venta"

            If Instancia = 0 Then
                Instancia = 1

                strMensajeAvisoBono = CargaValor(sSeccion, sGrupo, "MensajeAvisoBono", "")
                strFamiliaAvisoBono = CargaValor(sSeccion, sGrupo, "FamiliaAvisoBono", "")
                ' The stored text is rewritten to use a comma as decimal separator before CDbl,
                ' which parses with the current culture. For example, with sSeparadorDecimales "."
                ' the text "12.50" becomes "12,50", which reads as 12.5 under a culture whose
                ' decimal separator is the comma.
                dblImporteAvisoBono = CDbl(Replace(CargaValor(sSeccion, sGrupo, "ImporteAvisoBono", "0"), Aplicacion.sSeparadorDecimales, ","))

                blnGuardarOrigenMenu = CargaValor(sSeccion, sGrupo, "GuardarOrigenMenu", "1") = "1"
                blnMensajeAvisoRegalo = CargaValor(sSeccion, sGrupo, "MensajeAvisoRegalo", "0") = "1"
                ' Converted to Integer implicitly, with "7" as the last argument. The key
                ' "AvisoFechaIncorrecta" differs from the field name.
                intAvisoDiasFechaIncorrecta = CargaValor(sSeccion, sGrupo, "AvisoFechaIncorrecta", "7")
            End If

        End Sub
    End Class
#End Region

#Region "Clientes"
    ''' <summary>
    ''' Reads customer-related options from "Especiales"/"Clientes" on the first construction.
    ''' </summary>
    Public Class Clientes
        Public Shared strClienteProtocolo As String
        Public Shared blnPermitirCambiarTarifas As Boolean
        Public Shared blnObtenerCodigoAsociadoDireccionesVarias As Boolean
        Public Shared strLiteralCodigoAsociadoDireccionesVarias As String

        Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim sSeccion As String = "Especiales"
            Dim sGrupo As String = "Clientes"

            If Instancia = 0 Then
                Instancia = 1

                strClienteProtocolo = CargaValor(sSeccion, sGrupo, "ClienteProtocolo", "")

                blnPermitirCambiarTarifas = CargaValor(sSeccion, sGrupo, "PermitirCambiarTarifas", "0") = "1"

                blnObtenerCodigoAsociadoDireccionesVarias = (CargaValor(sSeccion, sGrupo, "ObtenerCodigoAsociadoDireccionesVarias", "0") = "1")
                ' "Asociado" is passed as the last argument here instead of an empty string.
                strLiteralCodigoAsociadoDireccionesVarias = CargaValor(sSeccion, sGrupo, "LiteralCodigoAsociadoDireccionesVarias", "Asociado")
            End If
        End Sub
    End Class
#End Region
#End Region

End Namespace
