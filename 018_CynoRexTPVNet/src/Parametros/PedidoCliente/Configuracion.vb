' Loads the customer-order settings from the "PedidoCliente" section into shared fields.
' Configuracion holds the behaviour options and Formulario holds the form's fonts and grey-screen
' flag. Each constructor reads its values through CargaValor only on its first call, guarded by
' its own Instancia counter, so other code reads the shared fields once either class has been
' constructed. The journal descriptions depend on strSiglasIdioma, so that value must already be
' set when Configuracion is first constructed.
Namespace Parametros.PedidoCliente
    Public Class Configuracion
        Public Shared intDiasEntrega As Integer
        Public Shared strDescripcionEncargoEnDiario As String
        Public Shared strDescripcionDevolucionEncargoEnDiario As String
        Public Shared blnModificarSerieEnEncargos As Boolean
        Public Shared blnPermitirCambioVendedor As Boolean
        Public Shared blnTratamientoCajasPRT As Boolean
        Public Shared blnComprobarStockCentral As Boolean
        Public Shared blnComprobarImporteMinimoProveedorPRT As Boolean
        Public Shared blnPermitirDevoluciones As Boolean
        Public Shared blnArticulosProveedorHabitualAsociadoATiendaPRT As Boolean
        Public Shared strLinkNombre As String
        Public Shared strLinkWeb As String
        Public Shared blnReservarCantidadesDisponibles As Boolean
        Public Shared blnAvisoArticulosDescatalogados As Boolean
        Public Shared blnUtilizarCantidadCajaVentas As Boolean
        Public Shared blnComprobarCantidadMinimaCompras As Boolean
        Public Shared blnUsarClienteFacturacionFranquicias As Boolean
        Public Shared blnPedidoSeriePorCliente As Boolean
        Public Shared blnIgnorarClientePRT As Boolean
        Public Shared blnComprobarCantidadMinimaComprasTiendas As Boolean
        Public Shared sSituacionDefectoPRT As String
        Public Shared blnActivarPicking As Boolean
        Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim strSeccion As String = "PedidoCliente"
            Dim strGrupo As String = "Configuracion"

            ' Instancia is raised before any value is read, so only the first New loads anything
            ' and later constructions leave the shared fields as they are.
            If Instancia = 0 Then
                Instancia = 1

                ' 7 is passed to CargaValor as the fallback for DiasEntrega.
                intDiasEntrega = CargaValor(strSeccion, strGrupo, "DiasEntrega", 7)

                ' For languages other than ESP and CAT, the stored descriptions are ignored and
                ' the text is built from translated strings. Both branches keep a {0} placeholder
                ' in the text.
                If strSiglasIdioma <> "ESP" AndAlso strSiglasIdioma <> "CAT" Then
                    strDescripcionEncargoEnDiario = CadenaTraducidaT("Generico", "Encargo") & " nº {0}"
                    strDescripcionDevolucionEncargoEnDiario = CadenaTraducidaT("frmVentas", "String_Devueltas") & " " & CadenaTraducidaT("Generico", "Encargo") & " nº {0}"
                Else
                    strDescripcionEncargoEnDiario = CargaValor(strSeccion, strGrupo, "DescripcionEncargoEnDiario", "Encargo nº {0}")
                    strDescripcionDevolucionEncargoEnDiario = CargaValor(strSeccion, strGrupo, "DescripcionDevolucionEncargoEnDiario", "Devolución encargo nº {0}")
                End If

                ' This and each flag below is True only when the loaded text is exactly "1"; "0",
                ' an empty value or any other text gives False.
                blnModificarSerieEnEncargos = CargaValor(strSeccion, strGrupo, "ModificarSerieEnEncargos", "0") = "1"

                blnPermitirCambioVendedor = CargaValor(strSeccion, strGrupo, "PermitirCambioVendedor", "0") = "1"

                blnTratamientoCajasPRT = CargaValor(strSeccion, strGrupo, "TratamientoCajasPRT", "0") = "1"
                blnComprobarStockCentral = CargaValor(strSeccion, strGrupo, "ComprobarStockCentral", "0") = "1"
                blnComprobarImporteMinimoProveedorPRT = CargaValor(strSeccion, strGrupo, "ComprobarImporteMinimoProveedorPRT", "0") = "1"
                blnPermitirDevoluciones = CargaValor(strSeccion, strGrupo, "PermitirDevoluciones", "0") = "1"
                blnArticulosProveedorHabitualAsociadoATiendaPRT = CargaValor(strSeccion, strGrupo, "ArticulosProveedorHabitualAsociadoATiendaPRT", "0") = "1"

                ' Formato: [Texto del link][A web]
                strLinkNombre = "" : strLinkWeb = ""
                Dim strAux As String = CargaValor(strSeccion, strGrupo, "LinkPersonalizable", "")

                ' The value must start with "[" and contain a "]" after it; otherwise both link
                ' fields stay empty. Example "[Abc][Xyz]": "]" is at position 5, so the name is
                ' Mid(s,2,3)="Abc", the rest becomes "[Xyz]", and the web is "Xyz". Text after the
                ' second "]" is ignored.
                If Mid(strAux, 1, 1) = "[" AndAlso InStr(strAux, "]") > 1 Then
                    strLinkNombre = Mid(strAux, 2, InStr(strAux, "]") - 2)
                    strAux = Mid(strAux, InStr(strAux, "]") + 1)

                    ' A missing or malformed second bracket pair leaves strLinkWeb empty while the
                    ' name is still kept.
                    If Mid(strAux, 1, 1) = "[" AndAlso InStr(strAux, "]") > 1 Then
                        strLinkWeb = Mid(strAux, 2, InStr(strAux, "]") - 2)
                    End If
                End If

                blnReservarCantidadesDisponibles = CargaValor(strSeccion, strGrupo, "ReservarCantidadesDisponibles", "0") = "1"
                blnAvisoArticulosDescatalogados = CargaValor(strSeccion, strGrupo, "AvisoArticulosDescatalogados", "0") = "1"
                blnUtilizarCantidadCajaVentas = CargaValor(strSeccion, strGrupo, "UtilizarCantidadPorCajaVentas", "0") = "1"
                blnComprobarCantidadMinimaCompras = CargaValor(strSeccion, strGrupo, "ComprobarCantidadMinimaCompras", "0") = "1"
                blnUsarClienteFacturacionFranquicias = CargaValor(strSeccion, strGrupo, "UsarClienteFacturacionFranquicias", "0") = "1"
                blnPedidoSeriePorCliente = CargaValor(strSeccion, strGrupo, "PedidoSeriePorCliente", "0") = "1"
                blnIgnorarClientePRT = CargaValor(strSeccion, strGrupo, "IgnorarClientePRT", "0") = "1"
                blnComprobarCantidadMinimaComprasTiendas = CargaValor(strSeccion, strGrupo, "ComprobarCantidadMinimaComprasTiendas", "0") = "1"
                ' The situation code is kept as text, with "P" as the fallback passed to
                ' CargaValor.
                sSituacionDefectoPRT = CargaValor(strSeccion, strGrupo, "SituacionDefectoPRT", "P")
                blnActivarPicking = CargaValor(strSeccion, strGrupo, "ActivarPicking", "0") = "1"
            End If
        End Sub

    End Class

    Public Class Formulario
        Public Shared fntFuenteLineas As System.Drawing.Font
        Public Shared fntFuenteCabecera As System.Drawing.Font
        Public Shared blnPantallaGris As Boolean
        Public Shared Instancia As Integer = 0

        Public Sub New()
            Dim strSeccion As String = "PedidoCliente"
            Dim strGrupo As String = "Formulario"
            Dim strAux As String

            ' Same one-time guard as Configuracion, using Formulario's own counter; the fonts come
            ' from the stored font strings through StrFont2Font.
            If Instancia = 0 Then
                Instancia = 1

                strAux = CargaValor(strSeccion, strGrupo, "FuenteLineas", "")
                fntFuenteLineas = StrFont2Font(strAux)

                strAux = CargaValor(strSeccion, strGrupo, "FuenteCabecera", "")
                fntFuenteCabecera = StrFont2Font(strAux)

                blnPantallaGris = CargaValor(strSeccion, strGrupo, "PantallaGris", "0") = "1"
            End If
        End Sub
    End Class
End Namespace
