' Loads cash-count settings into shared fields through two classes that each load once.
' Configuracion holds the behaviour flags, the allowed declaration difference and two
' payment-method lists, and Formulario holds four fonts and a grey-screen flag. Each constructor
' reads with CargaValor under section "ArqueoDeCaja" and its own unit name, and the program then
' reads the Shared fields directly. Each class has its own Instancia guard, so constructing one
' does not load the other. A class must be constructed before its fields are relied on, or they
' keep the type defaults (False, 0, Nothing).
Namespace Parametros.ArqueoDeCaja

    Public Class Configuracion

        Public Shared Instancia As Integer = 0

        Public Shared blnArqueoCiego As Boolean ' "ArqueoDeCaja", "Configuracion", "ArqueoCiego", False
        Public Shared blnForzarArqueo As Boolean ' "ArqueoDeCaja", "Configuracion", "ForzarArqueo", False
        Public Shared blnSaldoCajaVivo As Boolean ' "ArqueoDeCaja", "Configuracion", "SaldoCajaVivo", False
        Public Shared blnSalidaVariable As Boolean ' "ArqueoDeCaja", "Configuracion", "SalidaFondosVariable", False
        Public Shared blnXAutomatica As Boolean ' "ArqueoDeCaja", "Configuracion", "GenerarXAutomatica", False
        Public Shared blnInicioDeDiaConFechaAlDiaSiguiente As Boolean ' "ArqueoDeCaja", "Configuracion", "InicioDeDiaConFechaAlDiaSiguiente", False
        Public Shared blnSalidaDeFondosTotal As Boolean ' "ArqueoDeCaja", "Configuracion", "SalidaDeFondosTotal"
        Public Shared blnUnificarArqueo As Boolean ' "ArqueoDeCaja", "Configuracion", "UnificarArqueo"
        ''' <summary>
        ''' This is a Double read from DiferenciaDeCajaPermitida with default 0, so a fractional
        ''' allowance such as 0.5 is kept as it is.
        ''' </summary>
        Public Shared iDiferenciasDeclaracion As Double ' "ArqueoDeCaja", "Configuracion", "DiferenciaDeCajaPermitida", 0
        Public Shared blnArquearPorVendedor As Boolean ' "ArqueoDeCaja", "Configuracion", "ArquearPorVendedor"
        Public Shared blnVisibleImporteTarjetas As Boolean ' "ArqueoDeCaja", "Configuracion", "VisibleImporteTarjetas"
        Public Shared blnZDesasistida As Boolean ' "ArqueoDeCaja", "Configuracion", "RealizarZDesasistida"
        Public Shared strFPNOVisiblesEnDeclaracion As String ' "ArqueoDeCaja", "Configuracion", "FPNOVisiblesEnDeclaracion"
        Public Shared strFPSalidaDeFondos0xDefecto As String ' "ArqueoDeCaja", "Configuracion", "FPSalidaDeFondos0xDefecto"
        Public Shared blnSalidaDeFondosDesasistida As Boolean ' "ArqueoDeCaja", "Configuracion", "SalidaDeFondosDesasistida"

        Sub New()
            Dim strCentro As String = "ArqueoDeCaja"
            Dim strUnidad As String = "Configuracion"

            ' Instancia is set to 1 before any value is read, so every later New() returns without
            ' touching the fields.
            If Configuracion.Instancia = 0 Then
                Configuracion.Instancia = 1

                ' Each Boolean setting is True only when the loaded text is exactly "1"; "0", an
                ' empty string, "True" and " 1" all give False.
                Configuracion.blnArqueoCiego = (CargaValor(strCentro, strUnidad, "ArqueoCiego", "0") = "1") ' "ArqueoDeCaja", "Configuracion", "ArqueoCiego", False
                Configuracion.blnForzarArqueo = (CargaValor(strCentro, strUnidad, "ForzarArqueo", "0") = "1") ' "ArqueoDeCaja", "Configuracion", "ForzarArqueo", False
                Configuracion.blnSaldoCajaVivo = (CargaValor(strCentro, strUnidad, "SaldoCajaVivo", "0") = "1") ' "ArqueoDeCaja", "Configuracion", "SaldoCajaVivo", False
                Configuracion.blnSalidaVariable = (CargaValor(strCentro, strUnidad, "SalidaFondosVariable", "0") = "1") ' "ArqueoDeCaja", "Configuracion", "SalidaFondosVariable", False
                Configuracion.blnXAutomatica = (CargaValor(strCentro, strUnidad, "GenerarXAutomatica", "0") = "1") ' "ArqueoDeCaja", "Configuracion", "GenerarXAutomatica", False
                Configuracion.blnInicioDeDiaConFechaAlDiaSiguiente = (CargaValor(strCentro, strUnidad, "InicioDeDiaConFechaAlDiaSiguiente", "0") = "1") ' "ArqueoDeCaja", "Configuracion", "InicioDeDiaConFechaAlDiaSiguiente", False
                Configuracion.blnSalidaDeFondosTotal = (CargaValor(strCentro, strUnidad, "SalidaDeFondosTotal", "0") = "1") ' "ArqueoDeCaja", "Configuracion", "SalidaDeFondosTotal"
                Configuracion.blnUnificarArqueo = (CargaValor(strCentro, strUnidad, "UnificarArqueo", "0") = "1") ' "ArqueoDeCaja", "Configuracion", "UnificarArqueo"
                ' CDbl converts using the current culture, so the same stored text can parse
                ' differently on machines with different decimal separators. Text that CDbl cannot
                ' convert throws InvalidCastException after Instancia is already 1, which leaves
                ' the later fields unloaded, and later constructions do not retry.
                Configuracion.iDiferenciasDeclaracion = CDbl(CargaValor(strCentro, strUnidad, "DiferenciaDeCajaPermitida", "0")) ' "ArqueoDeCaja", "Configuracion", "DiferenciaDeCajaPermitida", 0
                Configuracion.blnArquearPorVendedor = (CargaValor(strCentro, strUnidad, "ArquearPorVendedor", "0") = "1") ' "ArqueoDeCaja", "Configuracion", "ArquearPorVendedor"
                Configuracion.blnVisibleImporteTarjetas = (CargaValor(strCentro, strUnidad, "VisibleImporteTarjetas", "0") = "1") ' "ArqueoDeCaja", "Configuracion", "VisibleImporteTarjetas"
                Configuracion.blnZDesasistida = (CargaValor(strCentro, strUnidad, "RealizarZDesasistida", "0") = "1") ' "ArqueoDeCaja", "Configuracion", "RealizarZDesasistida"
                Configuracion.blnSalidaDeFondosDesasistida = (CargaValor(strCentro, strUnidad, "SalidaDeFondosDesasistida", "0") = "1") ' "ArqueoDeCaja", "Configuracion", "SalidaDeFondosDesasistida"

                ' Both payment-method settings are stored as unparsed text with an empty default.
                Configuracion.strFPNOVisiblesEnDeclaracion = CargaValor(strCentro, strUnidad, "FPNOVisiblesEnDeclaracion", "") ' "ArqueoDeCaja", "Configuracion", "FPNOVisiblesEnDeclaracion"
                Configuracion.strFPSalidaDeFondos0xDefecto = CargaValor(strCentro, strUnidad, "FPSalidaDeFondos0xDefecto", "") ' "ArqueoDeCaja", "Configuracion", "FPSalidaDeFondos0xDefecto"

            End If

        End Sub

    End Class

    ''' <summary>
    ''' Display settings for the cash-count screens, loaded once under unit "Formulario". Its
    ''' Instancia counter is separate from Configuracion's.
    ''' </summary>
    Public Class Formulario

        Public Shared Instancia As Integer = 0

        Public Shared fntFuenteDeclaracionFondosLineas As System.Drawing.Font
        Public Shared fntFuenteDeclaracionFondosCabecera As System.Drawing.Font
        Public Shared fntFuenteSalidaFondosLineas As System.Drawing.Font
        Public Shared fntFuenteSalidaFondosCabecera As System.Drawing.Font

        Public Shared blnPantallaGris As Boolean

        Sub New()
            Dim strCentro As String = "ArqueoDeCaja"
            Dim strFuente As String
            Dim strUnidad As String = "Formulario"

            If Formulario.Instancia = 0 Then
                Formulario.Instancia = 1

                ' Each font is read as text with an empty default and passed to StrFont2Font. All
                ' four fonts reuse strFuente, so each conversion has to happen before the next
                ' read overwrites it.
                strFuente = CargaValor(strCentro, strUnidad, "FuenteDeclaracionFondosLineas", "")
                Formulario.fntFuenteDeclaracionFondosLineas = StrFont2Font(strFuente)

                strFuente = CargaValor(strCentro, strUnidad, "FuenteDeclaracionFondosCabecera", "")
                Formulario.fntFuenteDeclaracionFondosCabecera = StrFont2Font(strFuente)

                strFuente = CargaValor(strCentro, strUnidad, "FuenteSalidaFondosLineas", "")
                Formulario.fntFuenteSalidaFondosLineas = StrFont2Font(strFuente)

                strFuente = CargaValor(strCentro, strUnidad, "FuenteSalidaFondosCabecera", "")
                Formulario.fntFuenteSalidaFondosCabecera = StrFont2Font(strFuente)

                ' PantallaGris follows the same exact-"1" rule as the other flags and defaults to
                ' off.
                Formulario.blnPantallaGris = (CargaValor(strCentro, strUnidad, "PantallaGris", "0") = "1")

            End If
        End Sub
    End Class

End Namespace
