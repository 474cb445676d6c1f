' For the focused sale line in the grid, this may open two dialogs in turn. First comes an
' additional-information form, when the configured article flag column is true. Then a pop-up
' keyboard asks for a serial number, when the company has serial-number handling on and the
' article has ControlParlotserie set. The article row is read again from Articulos before each
' step. Each dialog's Buffer goes back to the sale line through Aplicacion.Venta.ActualizaLinea,
' keyed by the row's Contador.
#Region " Imports "

imports CynoRex.Helpers

#End Region

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaracion de Variables"

#End Region

#Region "Numeros de Serie"

    Private Sub LanzarNumerosDeSerie()
        Dim dtArticulos As DataTable
        Dim lngFila As Long

        ' An empty configured column name turns the additional-information step off entirely.
        If Parametros.General.Configuracion.strCampoInformacionAdicionalArticulo <> "" Then

            lngFila = GridView.FocusedRowHandle
            ' Single quotes in the article code are doubled so the quoted literal stays well
            ' formed inside the SQL text.
            dtArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(GridView.GetRowCellValue(lngFila, "CodigoDeArticulo"), "'", "''") & "'", False, True)

            ' The double negation reduces to: the query returned a row AND the configured column
            ' of the first row converts to True.
            If Not (Not (dtArticulos IsNot Nothing AndAlso dtArticulos.Rows.Count > 0) OrElse Not CBool(dtArticulos.Rows(0)(Parametros.General.Configuracion.strCampoInformacionAdicionalArticulo))) Then

                Dim frm = New frmInformacionAdicionalArticulo()

                With frm
                    .Text = Aplicacion.CadenaTraducida("Generico", "InformacionAdicional", False) & " " & dtArticulos.Rows(0)("Descripcion")
                    .Articulo = GridView.GetRowCellValue(lngFila, "CodigoDeArticulo")
                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                        ' Only OK stores the Buffer in the line's InformacionAdicional field;
                        ' cancelling leaves the line as it was.
                        Aplicacion.Venta.ActualizaLinea(GridView.GetRowCellValue(lngFila, "Contador"), "InformacionAdicional", .Buffer, False)
                    End If

                    .Dispose()
                End With

            End If
        End If


        If Parametros.General.Empresa.blnTratamientoNumerosSerie Then

            Dim lngAux As Long
            Dim strSerieActual As String

            lngAux = GridView.FocusedRowHandle

            ' A DBNull Observaciones is treated as an empty current serial.
            strSerieActual = IIf(GridView.GetRowCellValue(lngAux, "Observaciones") Is DBNull.Value, "", GridView.GetRowCellValue(lngAux, "Observaciones"))

            If strSerieActual <> "" Then
                ' A value that already looks like a gift card skips the serial prompt: the gift
                ' card is active, the length equals intLongTarjeta, and the value starts with the
                ' prefix. With a 13-character card length, a 13-character value starting with the
                ' prefix exits.
                If Parametros.LectorTarjetas.TarjetaRegalo.blnActivadaTarjetaRegalo AndAlso strSerieActual.Length = Parametros.LectorTarjetas.TarjetaRegalo.intLongTarjeta AndAlso _
                    strSerieActual.Substring(0, Parametros.LectorTarjetas.TarjetaRegalo.strPrefijoTarjeta.Length) = Parametros.LectorTarjetas.TarjetaRegalo.strPrefijoTarjeta Then Exit Sub
            End If

            dtArticulos = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(GridView.GetRowCellValue(lngAux, "CodigoDeArticulo"), "'", "''") & "'", False, True)

            If Not (Not (dtArticulos IsNot Nothing AndAlso dtArticulos.Rows.Count > 0) OrElse Not CBool(dtArticulos.Rows(0)("ControlParlotserie"))) Then

                ' The keyboard opens holding the current serial and is placed using this form's
                ' position, size and status bar height.
                Dim Frm As New frmTecladoEmergente(strSerieActual)
                With Frm
                    .PadreTop = Me.Top
                    .PadreHeight = Me.Height
                    .PadreWight = Me.Width
                    .HeightStatus = StbDatosVenta.Height
                    .LeftVenta = Me.Left

                    ' A custom grid text, when set, replaces the translated default prompt.
                    .Text = IIf(Parametros.PantallaPrincipal.Grid.strTextoNumerosDeSerie = "", Aplicacion.CadenaTraducida(strForm, "msg_IntroducirNumeroSerie", False), Parametros.PantallaPrincipal.Grid.strTextoNumerosDeSerie)

                    If Aplicacion.blnMostrarEnMayusculasTecladoAlfa Then
                        .enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas
                    End If

                    If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

                        ' The line is rebuilt from its current grid values, with the keyboard's
                        ' Buffer passed in the serial's place.
                        Aplicacion.Venta.ActualizaLinea(GridView.GetRowCellValue(lngAux, "Contador"), GridView.GetRowCellValue(lngAux, "CodigoDeArticulo"), GridView.GetRowCellValue(lngAux, "Descripcion"), GridView.GetRowCellValue(lngAux, "PrecioVenta"), GridView.GetRowCellValue(lngAux, "PorDescuento"), GridView.GetRowCellValue(lngAux, "CantidadFacturada"), .Buffer, True)

                    End If
                    ' The caps state is saved whether or not OK was pressed, so the next keyboard
                    ' opens in the same case.
                    Aplicacion.blnMostrarEnMayusculasTecladoAlfa = (.enmEstadoTeclado = frmTecladoEmergente.TouchScreenKeyboardEstados.Mayusculas)
                    .Dispose()
                End With

            End If


        End If
    End Sub

#End Region

End Class
