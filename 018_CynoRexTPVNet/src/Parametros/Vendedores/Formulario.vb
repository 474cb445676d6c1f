Namespace Parametros.Vendedores
''' <summary>
''' Loads the salesperson bar settings into shared fields, so every part of the program reads one
''' copy of them.
''' </summary>
Public Class Formulario
    Public Shared Instancia As Integer = 0

    Public Shared blnPantallaGris As Boolean ' Indica si debe difuminar toda la pantalla al mostrar el formulario 
    Public Shared fntBarraFuente As Font ' Tipo de letra para los botones de la barra
    Public Shared blnBarraUsarColores As Boolean ' Indica si la barra usa colores de fondo para los botones
    Public Shared arlBarraListaColores As ArrayList ' Lista de colores usados para pintar los botones
    Public Shared intBarraColumnas As Integer ' Número de columnas para mostrar los botones
    ''' <summary>
    ''' Rows, columns, maximum button height and release time are read with Val. Leading digits are
    ''' used and non-numeric text gives 0 rather than an error.
    ''' </summary>
    Public Shared intBarraFilas As Integer ' Número de filas para mostrar los botones
    Public Shared intBarraMaxAltoBoton As Integer ' Alto máximo que puede ocupar la barra
    Public Shared blnMostrarVendedoresOtrasTiendas As Boolean ' Indica si quieres mostrar también los vendedores de otras tiendas Telviza
    Public Shared blnMostrarVendedoresComunes As Boolean ' Indica si en la barra debe mostrar también los vendedores comunes 
    Public Shared blnBarraMostrarFoto As Boolean ' Indica si debe mostrar la foto del vendedor en el botón
    Public Shared blnVerNombreConFoto As Boolean ' Indica si debe mostrar el nombre en la barra cuando está configurado para mostrar la foto
    Public Shared blnPantallaCompleta As Boolean ' Indica si el formulario principal debe mostrarse en Pantalla completa
    Public Shared blnOrdenarPorNombre As Boolean ' Indica si los vendedores en la barra deben de aparecer ordenados por descripción y no por código
    Public Shared blnVincularVentaUnica As Boolean 'Todas las ventas de una tienda estarán aparejadas a un vendedor.
    Public Shared intTiempoParaLiberarVenta As Integer 'Indica cuanto tiempo tienen que pasar para poder liberar la venta si no se usa. (en minutos)
    Public Shared intTiempoInactividad As Integer ' Tiempo en el que se cierra la pantalla de venta si está inactiva
    Public Shared blnObtenerVentaPorDefecto As Boolean 'True o False. Indica si hay que abrir la venta por defecto 
    Public Shared blnOcultarSupervisores As Boolean ' Indica si los supervisores se deben ocultar en la barra o no

    Public Sub New()

        Dim strSeccion As String = "Vendedores"
        Dim strClave As String = "Formulario"
        Dim strValor As String
        Dim strColor As String

        ' Only the first New reads the settings; later calls keep the loaded values. Instancia is
        ' set before loading, so if a read throws partway through, the load is not retried.
        If Instancia = 0 Then
            Instancia = 1

            ' ---------------------------------
            ' Analiza si Difuminar la pantalla 
            ' ---------------------------------
            blnPantallaGris = (CargaValor(strSeccion, strClave, "PantallaGris", "0") = "1")

            ' --------------------------------------
            ' Lee el tipo de letra para la barra 
            ' --------------------------------------
            strValor = CargaValor(strSeccion, strClave, "BarraFuente", "")
            fntBarraFuente = StrFont2Font(strValor)

            ' -----------------------------------------------
            ' Analiza si la barra utiliza colores en los botones
            ' -----------------------------------------------
            blnBarraUsarColores = (CargaValor(strSeccion, strClave, "BarraUsarColores", "0") = "1")
            ' This only ever switches the grid's per-salesperson background off. It is cleared
            ' when the bar itself does not use colours, and a grid flag already off is left as it
            ' is.
            If CynoRex.TPV.Net.Parametros.PantallaPrincipal.Grid.blnColorFondoVendedor And Not blnBarraUsarColores Then
                CynoRex.TPV.Net.Parametros.PantallaPrincipal.Grid.blnColorFondoVendedor = False
            End If

            ' -------------------------------------------------
            ' Carga la lista de colores usados para pintar los botones
            ' -------------------------------------------------
            arlBarraListaColores = New ArrayList
            ' The list is created even when colours are off, so readers get an empty list rather
            ' than Nothing.
            If blnBarraUsarColores Then
                strValor = CargaValor(strSeccion, strClave, "BarraListaColores", "")
                If strValor.Length > 0 Then
                    ' Entries are Win32 colour values separated by ";". For example, "255;65280"
                    ' gives red and green.
                    Dim intNumToken As Integer = TelviZa.Helpers.String.NumToken(strValor & ";", ";")
                    For intIndice As Integer = 1 To intNumToken
                        strColor = TelviZa.Helpers.String.Token(strValor, intIndice, ";")
                        ' Each entry must be a whole number. CInt throws on a blank or non-numeric
                        ' entry, and the rest of the settings are then not loaded.
                        arlBarraListaColores.Add(ColorTranslator.FromWin32(CInt(strColor)))
                    Next
                End If
            End If

            ' ----------------------------------------
            ' Numero de filas para mostrar los botones 
            ' ----------------------------------------
            intBarraFilas = Val(CargaValor(strSeccion, strClave, "BarraFilas", "2"))

            ' -------------------------------------
            ' Numero de columnas para mostrar los botones 
            ' -------------------------------------
            intBarraColumnas = Val(CargaValor(strSeccion, strClave, "BarraColumnas", "4"))

            ' ----------------------------------------------------------------
            ' Indica si quieres mostrar también los vendedores de otras tiendas 
            ' Telviza
            ' ----------------------------------------------------------------
            blnMostrarVendedoresOtrasTiendas = (CargaValor(strSeccion, strClave, "MostrarVendedoresOtrasTiendas", "0") = "1")

            ' --------------------------------------------------------------
            ' Indica si en la barra debe mostrar también los vendedores comunes 
            ' --------------------------------------------------------------
            blnMostrarVendedoresComunes = (CargaValor(strSeccion, strClave, "MostrarVendedoresComunes", "0") = "1")

            ' ----------------------------------------------
            ' Indica si debe mostrar la foto en cada botón 
            ' ----------------------------------------------
            blnBarraMostrarFoto = (CargaValor(strSeccion, strClave, "BarraMostrarFoto", "0") = "1")

            ' ----------------------------------------------------
            ' Indica el alto máximo que tienen que tener los botones
            ' ----------------------------------------------------
            intBarraMaxAltoBoton = Val(CargaValor(strSeccion, strClave, "BarraMaxAltoBoton", "45"))

            ' ------------------------------------------------------------------------
            ' Indica si debe de mostrar en la barra el nombre si está configurada para 
            ' mostrar la Foto
            ' ------------------------------------------------------------------------
            blnVerNombreConFoto = (CargaValor(strSeccion, strClave, "VerNombreEnBotonConImagen", "0") = "1")

            ' -------------------------------------------------------
            ' Consulta si se tiene que mostrar la Pantalla completa 
            ' -------------------------------------------------------
            blnPantallaCompleta = (CargaValor(strSeccion, strClave, "PantallaCompleta", "0") = "1")

            ' --------------------------------------------------------
            ' Consulta si debe estar ordenado por descripción o código
            ' --------------------------------------------------------
            blnOrdenarPorNombre = (CargaValor(strSeccion, strClave, "OrdenarPorDescripcion", "0") = "1")

            ' ---------------------------------------------
            ' Consulta si debe seleccionar solo una venta 
            ' ---------------------------------------------
            blnVincularVentaUnica = (CargaValor(strSeccion, strClave, "VincularVentaUnica", "0") = "1")
            ' Single-salesperson linking stays on only when blnVentasEnReposo is set and the
            ' sector is not "RES". Otherwise it is turned off whatever the setting says.
            If blnVincularVentaUnica Then
                If Not CynoRex.TPV.Net.Parametros.General.Configuracion.blnVentasEnReposo OrElse CynoRex.TPV.Net.Parametros.General.Configuracion.strSector = "RES" Then
                    blnVincularVentaUnica = False
                End If
            End If
            ' With linking on, the name is always shown on photo buttons, overriding
            ' VerNombreEnBotonConImagen.
            If blnVincularVentaUnica Then blnVerNombreConFoto = True

            ' -------------------------------------------------
            ' Tiempo para Liberar la venta no usada (en minutos) 
            ' -------------------------------------------------
            intTiempoParaLiberarVenta = Val(CargaValor(strSeccion, strClave, "TiempoParaLiberarVenta", "0"))

            ' ---------------------------------------------------------------
            ' Tiempo en el que se cierra la pantalla de venta si está inactiva
            ' ---------------------------------------------------------------
            intTiempoInactividad = CargaValor(strSeccion, strClave, "TiempoInactividad", 0)

            ' --------------------------------------------------
            ' Consulta si hay que abrir la venta por defecto
            ' --------------------------------------------------
            blnObtenerVentaPorDefecto = (CargaValor(strSeccion, strClave, "ObtenerVentaPorDefecto", "0") = "1")
            ' This must follow the adjustment above. The default sale is disabled only when
            ' linking survived those checks.
            If blnVincularVentaUnica Then
                blnObtenerVentaPorDefecto = False
            End If

            ' ------------------------------------------------------------
            ' Indica si los supervisores se deben ocultar en la barra o no
            ' ------------------------------------------------------------
            blnOcultarSupervisores = (CargaValor(strSeccion, strClave, "OcultarSupervisores", "0") = "1")
        End If

    End Sub

End Class
End Namespace
