' Builds the proposed fund-withdrawal grid from the amounts declared in the cash count, and
' arranges, labels and switches the form's two panels. CargaGridSalida walks each row of
' dttGridDeclaracion and looks up alternative destination accounts for that payment method in the
' current store. Where such accounts exist, it also reads from DiarioCaja the net amount collected
' on single-line tickets. It then appends one or more rows to dttGridSalida and binds the result
' to GridSalida. PreparaLayout places the withdrawal panel, grid and label exactly over the
' declaration ones, so PreparaLayoutDeclaracion and PreparaLayoutSalida only need to change
' visibility and the window title.
Imports TelviZa.Win.Helpers.Grid

Partial Public Class frmArqueoOCierreDeCaja
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Rebuilds the withdrawal table on every call: each declared payment method gives one row per
    ''' alternative account found for it, or a single row with no destination account when none is
    ''' found.
    ''' </summary>
    Private Sub CargaGridSalida()
        ' Este método carga un grid de Formas de pago, documentos de pago, nº documentos de pago,
        ' cantidades a reducir de las formas de pago y saldo sugerido a fondos
        '
        ' El dttGrid contiene previamente los datos introducidos en el arqueo
        ' Múltiples formas de pago
        '
        ' Estructura del grid que contiene el table pasado en dttGrid
        ' [FormaDePago] / [DocumentoDePago] / [NºDeDocumentosDePago] / [AIngresar] /  [Declaracion]
        '
        ' Estructura del grid que retorna el table anexado a salida de fondos
        ' [FormaDePago] / [DocumentoDePago] / [AIngresar] /  [Importe]

        ' SELECT campos para sacar las cuentas a las que enviar el dinero
        Dim strSQL As String = "SELECT IdConcepto, Descripcion FROM ConceptosCuentas ORDER BY IdConcepto"
        ' HastaCobroNumerario is only computed inside the alternative-accounts branch. Saldo is
        ' the part of the declaration not explained by it; saldo is added to the first account
        ' with a positive percentage and then zeroed, so the remainder is assigned only once per
        ' payment method.
        Dim HastaCobroNumerario As Double
        Dim saldo As Double
        Dim dttGridTemp As DataTable    ' Tabla de datos de conceptos alternativos
        Dim drwGridAnexar As DataRow    ' Fila que añadir al grid
        Dim dttConceptos As DataTable = VGSQL.ExecuteSQL2DT(strSQL, False, True)

        ' Only the rows are cleared, so the columns FormaDePago, DocumentoDePago, AIngresar and
        ' Importe used below stay defined and earlier results are replaced rather than appended.
        dttGridSalida.Rows.Clear()

        For i As Integer = 0 To dttGridDeclaracion.Rows.Count - 1

            ' Recupero las cuentas alternativas para esa forma de pago (Ventas local o parcial con descuadres)
            strSQL = "SELECT IdConcepto, FormaDePago, Valor FROM ConceptosCuentasAlternativas WHERE FormaDePago='{0}' AND CodigoDeAlmacen={1} AND Valor>0"
            ' Single quotes in the payment method name are doubled so it stays inside the SQL
            ' string literal; the store number goes in unquoted as a number.
            strSQL = String.Format(strSQL, Convert.ToString(dttGridDeclaracion.Rows(i)("FormaDePago")).Replace("'", "''"), intNumeroDeTienda)
            ' Only concepts with Valor greater than zero are returned for this payment method and
            ' store.
            dttGridTemp = VGSQL.ExecuteSQL2DT(strSQL, False, True)

            ' Aviso de si no hay cuenta le doy una positiva(ingreso)
            If dttGridTemp.Rows.Count > 0 Then

                ' Preparo el SQL para obtener el saldo del arqueo
                strSQL = "SELECT "
                ' Collections ('C') add and payments ('P') subtract, giving the net movement for
                ' the payment method.
                strSQL += " SUM((CASE CobroOPago WHEN 'C' THEN Importe ELSE 0 END))-"
                strSQL += " SUM((CASE CobroOPago WHEN 'P' THEN Importe ELSE 0 END)) as Total"
                strSQL += " FROM DiarioCaja INNER JOIN "
                ' The derived table keeps only tickets that have exactly one pending DiarioCaja
                ' record. For example, a ticket paid 100 in cash on one line counts, while a
                ' ticket split into 60 cash and 40 card lines is left out entirely.
                strSQL += "   (SELECT ticket FROM DiarioCaja WHERE DiarioCaja.Ticket>0 AND Situacion='P' AND Tienda=" & intNumeroDeTienda

                ' The inner query and the outer query apply the same scope: by seller when
                ' counting per seller, otherwise by till unless the count is unified across tills.
                If Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                    strSQL &= "  AND Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
                Else
                    If Not Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
                        strSQL &= " AND Caja =" & intNumeroDeCaja
                    End If
                End If

                strSQL &= "     GROUP BY ticket HAVING count(ticket)=1) t1 "       ' Sólo lineas con un registro
                strSQL &= " ON DiarioCaja.Ticket=t1.Ticket"
                strSQL &= " WHERE FormaDePago='" & Convert.ToString(dttGridDeclaracion.Rows(i)("FormaDePago")).Replace("'", "''") & "'"
                strSQL &= " AND DiarioCaja.Ticket>0 AND Situacion='P' AND Tienda=" & intNumeroDeTienda

                If Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor Then
                    strSQL &= "  AND Vendedor = " & Venta.Vendedor.Rows(0).Item("Vendedor")
                Else
                    If Not Parametros.ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
                        strSQL &= " AND Caja =" & intNumeroDeCaja
                    End If
                End If

                strSQL &= " GROUP BY FormaDePago"

                ' Si usa Ws ejecuto en WS
                If ((iIf(blnUtilizarWS = True And Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor = True, 1, 0))) AndAlso dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                    HastaCobroNumerario = WS.ObtenerValor(iOfficeClienteID, strSQL)
                Else
                    HastaCobroNumerario = VGSQL.ExecuteSQLScalar(strSQL, True)
                End If

                ' Si tengo que vaciar mi caja------------
                If Parametros.ArqueoDeCaja.Configuracion.blnSalidaDeFondosTotal Then

                    ' Worked example: with a total withdrawal, Declaracion 500 and
                    ' HastaCobroNumerario 300 give saldo 200. Without a total withdrawal and with
                    ' SaldoInicial 100, the result is (500 - 100) - 300 = 100.
                    saldo = dttGridDeclaracion.Rows(i)("Declaracion") - HastaCobroNumerario

                Else

                    saldo = (dttGridDeclaracion.Rows(i)("Declaracion") - dttGridDeclaracion.Rows(i)("SaldoInicial")) - HastaCobroNumerario

                End If

                ' Hay múltiples cuentas por forma de pago
                For j As Integer = 0 To dttGridTemp.Rows.Count - 1

                    ' Cargo en sal fondos el importe correspondiente a cada cuenta
                    strSQL = "SELECT IdConcepto, CASE WHEN Valor IS NULL THEN 0 ELSE Valor END as Valor FROM ConceptosCuentasAlternativas WHERE IdConcepto='{0}' AND CodigoDeAlmacen={1} AND Valor>0"
                    ' The concept is re-queried on its own to read its percentage, with NULL read
                    ' as 0.
                    Dim strConcepto As String = dttGridTemp.Rows(j)("IdConcepto")

                    strSQL = String.Format(strSQL, strConcepto.Replace("'", "''"), intNumeroDeTienda)
                    Dim dttTemp As DataTable = VGSQL.ExecuteSQL2DT(strSQL, False, True)

                    ' Aviso de si no hay cuenta le doy una positiva(ingreso)
                    ' Tiene distribución por porcentaje
                    If dttTemp.Rows.Count > 0 Then

                        drwGridAnexar = dttGridSalida.NewRow
                        drwGridAnexar("FormaDePago") = dttGridDeclaracion.Rows(i)("FormaDePago")
                        drwGridAnexar("DocumentoDePago") = dttGridDeclaracion.Rows(i)("DocumentoDePago")
                        drwGridAnexar("AIngresar") = DescripcionConceptoCuenta(strConcepto)
                        Try
                            ' A positive Valor is a percentage of the net collected, plus any
                            ' remaining saldo. For example, Valor 50, HastaCobroNumerario 300 and
                            ' saldo 100 give 150 + 100 = 250; a second account at 50 then gets
                            ' only 150.
                            If Val(dttTemp.Rows(0)("Valor")) > 0 Then

                                drwGridAnexar("Importe") = Math.Round(((dttTemp.Rows(0)("Valor") * HastaCobroNumerario) / 100) + saldo, Parametros.General.Empresa.intDecimalesImporte)
                                saldo = 0

                            Else

                                ' With no positive percentage, the percentage is applied to the
                                ' whole declaration or to the declaration minus the initial
                                ' balance, depending on whether the till is emptied.
                                If Parametros.ArqueoDeCaja.Configuracion.blnSalidaDeFondosTotal = True Then

                                    drwGridAnexar("Importe") = Math.Round(((dttTemp.Rows(0)("Valor") * dttGridDeclaracion.Rows(i)("Declaracion")) / 100), Parametros.General.Empresa.intDecimalesImporte)

                                Else

                                    drwGridAnexar("Importe") = Math.Round(((dttTemp.Rows(0)("Valor") * (dttGridDeclaracion.Rows(i)("Declaracion") - dttGridDeclaracion.Rows(i)("SaldoInicial"))) / 100), Parametros.General.Empresa.intDecimalesImporte)

                                    ' Transformo un importe negativo en cero en la forma de pago habitual
                                    If drwGridAnexar("Importe") < 0 AndAlso dttGridDeclaracion.Rows(i)("FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then drwGridAnexar("Importe") = 0

                                End If

                            End If

                        Catch ex As Exception
                            ' Any failure while computing the amount, for example a value that
                            ' cannot be converted, is reported as information. The amount is set
                            ' to 0 so the row is still added.
                            ErrorHandler(ex, Aplicacion.SeveridadError.Informacion)
                            drwGridAnexar("Importe") = 0
                        End Try
                        ' No hay múltiples cuentas por forma de pago
                    Else
                        ' When the concept has no positive percentage row, the full declared
                        ' amount, or the amount above the initial balance, is proposed for that
                        ' account.
                        drwGridAnexar = dttGridSalida.NewRow
                        drwGridAnexar("FormaDePago") = dttGridDeclaracion.Rows(i)("FormaDePago")
                        drwGridAnexar("DocumentoDePago") = dttGridDeclaracion.Rows(i)("DocumentoDePago")
                        drwGridAnexar("AIngresar") = DescripcionConceptoCuenta(strConcepto)

                        If Parametros.ArqueoDeCaja.Configuracion.blnSalidaDeFondosTotal = True Then

                            drwGridAnexar("Importe") = Math.Round(dttGridDeclaracion.Rows(i)("Declaracion"), Parametros.General.Empresa.intDecimalesImporte)

                        Else

                            drwGridAnexar("Importe") = Math.Round(dttGridDeclaracion.Rows(i)("Declaracion") - dttGridDeclaracion.Rows(i)("SaldoInicial"), Parametros.General.Empresa.intDecimalesImporte)

                            ' Only the usual payment method has a negative result raised to zero;
                            ' other methods keep their negative amount.
                            If drwGridAnexar("Importe") < 0 AndAlso dttGridDeclaracion.Rows(i)("FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then drwGridAnexar("Importe") = 0

                        End If

                    End If
                    ' Payment methods found in strFPSalidaDeFondos0xDefecto are always proposed at
                    ' 0, overriding any amount calculated above. The check is a substring search
                    ' over the configured text, so a name contained in any part of that text also
                    ' matches.
                    If Parametros.ArqueoDeCaja.Configuracion.strFPSalidaDeFondos0xDefecto.Length > 0 Then
                        If Parametros.ArqueoDeCaja.Configuracion.strFPSalidaDeFondos0xDefecto.IndexOf(drwGridAnexar("FormaDePago")) > -1 Then
                            drwGridAnexar("Importe") = 0
                        End If

                    End If
                    ' Each row is added only after the zero-by-default override, so the grid shows
                    ' the final proposal.
                    dttGridSalida.Rows.Add(drwGridAnexar)
                Next j

                ' No hay cuentas alternativas
                ' Pongo campo cuenta de destino vacío
            Else
                ' With no alternative accounts, a single row is added with an empty destination,
                ' and the amount follows the same total or partial rule as above.
                drwGridAnexar = dttGridSalida.NewRow
                drwGridAnexar("FormaDePago") = dttGridDeclaracion.Rows(i)("FormaDePago")
                drwGridAnexar("DocumentoDePago") = dttGridDeclaracion.Rows(i)("DocumentoDePago")
                drwGridAnexar("AIngresar") = ""
                If Parametros.ArqueoDeCaja.Configuracion.blnSalidaDeFondosTotal = True Then
                    drwGridAnexar("Importe") = Math.Round(dttGridDeclaracion.Rows(i)("Declaracion"), Parametros.General.Empresa.intDecimalesImporte)

                Else
                    drwGridAnexar("Importe") = Math.Round(dttGridDeclaracion.Rows(i)("Declaracion") - dttGridDeclaracion.Rows(i)("SaldoInicial"), Parametros.General.Empresa.intDecimalesImporte)

                    If drwGridAnexar("Importe") < 0 AndAlso dttGridDeclaracion.Rows(i)("FormaDePago") = Parametros.FormasDePago.Configuracion.strFormaDePagoHabitual Then drwGridAnexar("Importe") = 0

                End If
                If Parametros.ArqueoDeCaja.Configuracion.strFPSalidaDeFondos0xDefecto.Length > 0 Then
                    If Parametros.ArqueoDeCaja.Configuracion.strFPSalidaDeFondos0xDefecto.IndexOf(drwGridAnexar("FormaDePago")) > -1 Then
                        drwGridAnexar("Importe") = 0
                    End If

                End If

                dttGridSalida.Rows.Add(drwGridAnexar)
            End If
        Next i

        ' Asigno a la pantalla esta nueva tabla
        GridSalida.DataSource = dttGridSalida
        ' After binding, the view moves to the first row, the grid takes focus and all rows are
        ' selected.
        GridViewSalida.MoveFirst()

        ' Cargo el grid de salida de fondos
        GridSalida.Focus()
        ShowAndSelectEditor(GridViewSalida)
        GridViewSalida.SelectAll()
    End Sub

    ''' <summary>
    ''' With a client area of 800 x 600, the declaration panel becomes 800 x 590. Its grid is 660
    ''' wide, leaving 140 pixels at the right, and its height is 590 minus the label height.
    ''' </summary>
    Private Sub PreparaLayout()
        With pnlDeclaracionDeFondos
            .Left = 5
            .Top = 5
            .Width = Me.ClientSize.Width
            .Height = Me.ClientSize.Height - 10
            llnDeclaracionDeFondos.Left = 0
            llnDeclaracionDeFondos.Width = .Width
            GridDeclaracion.Top = llnDeclaracionDeFondos.Height
            GridDeclaracion.Left = 0
            GridDeclaracion.Width = .Width - 140
            GridDeclaracion.Height = .Height - llnDeclaracionDeFondos.Height

        End With
        ' The withdrawal controls copy the declaration bounds, so switching panels never moves the
        ' content on screen.
        pnlSalidaDeFondos.Location = pnlDeclaracionDeFondos.Location
        pnlSalidaDeFondos.Size = pnlDeclaracionDeFondos.Size
        GridSalida.Location = GridDeclaracion.Location
        GridSalida.Size = GridDeclaracion.Size
        llnSalidaDeFondos.Location = llnDeclaracionDeFondos.Location
        llnSalidaDeFondos.Size = llnDeclaracionDeFondos.Size
        ' A row height of zero or less keeps the grids' default height.
        If Parametros.General.Configuracion.intAltoFilaEnGrids > 0 Then
            GridViewDeclaracion.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
            GridViewDeclaracion.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
            GridViewSalida.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
            GridViewSalida.RowHeight = Parametros.General.Configuracion.intAltoFilaEnGrids
        End If
        ' The translated text supplies the placeholders: the operation date in the application
        ' date format with time, and the currency.
        llnDeclaracionDeFondos.Text = String.Format(CadenaTraducida(Name, "llnDeclaracionDeFondos", False), Format(dteFechaOperacion, Aplicacion.sFormatoFecha & " HH:mm:ss"), strDivisa)
        llnSalidaDeFondos.Text = String.Format(CadenaTraducida(Name, "llnSalidaDeFondos", False), Format(dteFechaOperacion, Aplicacion.sFormatoFecha & " HH:mm:ss"), strDivisa)
        pnlSalidaDeFondos.Size = pnlDeclaracionDeFondos.Size
        pnlSalidaDeFondos.Location = pnlDeclaracionDeFondos.Location

        'Establece el texto de los botones

        btDeclaracion.Text = CadenaTraducida(Name, "nbiDeclaracion", "F6", False, True, False)
        ' Texts come from the translation table with the shortcut key as the second argument.
        BtMonedas.Text = CadenaTraducida(Name, "pnbMonedas", "F3", False, True, False)

        ' Each navigation button exists once per panel; both copies get the same text and image so
        ' the two panels look alike.
        btAnteriorS.Text = CadenaTraducida("Generico", "pnbAnterior", "<<", False, True, False)
        BtAnteriorD.Text = CadenaTraducida("Generico", "pnbAnterior", "<<", False, True, False)
        btSiguienteS.Text = CadenaTraducida("Generico", "pnbSiguiente", ">>", False, False, False)
        BtSiguienteD.Text = CadenaTraducida("Generico", "pnbSiguiente", ">>", False, False, False)
        btCancelarS.Text = CadenaTraducida("Generico", "pnbCancelar", "Esc", False, True, False)
        BtCancelarD.Text = CadenaTraducida("Generico", "pnbCancelar", "Esc", False, True, False)
        btAceptarS.Text = CadenaTraducida("Generico", "pnbAceptar", "F12", False, True, False)
        BtAceptarD.Text = CadenaTraducida("Generico", "pnbAceptar", "F12", False, True, False)

        ' Images are loaded only when the bar is configured to show them; otherwise the buttons
        ' keep their existing images.
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            btAnteriorS.ImageButton = resImagenes.GetResource("General.Anterior1.png")
            BtAnteriorD.ImageButton = resImagenes.GetResource("General.Anterior1.png")
            btDeclaracion.ImageButton = resImagenes.GetResource("General.Dinero.png")
            BtMonedas.ImageButton = resImagenes.GetResource("General.Dinero.png")
            btSiguienteS.ImageButton = resImagenes.GetResource("General.Siguiente1.png")
            BtSiguienteD.ImageButton = resImagenes.GetResource("General.Siguiente1.png")
            btCancelarS.ImageButton = resImagenes.GetResource("General.Cancelar.png")
            BtCancelarD.ImageButton = resImagenes.GetResource("General.Cancelar.png")
            btAceptarS.ImageButton = resImagenes.GetResource("General.Aceptar.png")
            BtAceptarD.ImageButton = resImagenes.GetResource("General.Aceptar.png")
        End If


    End Sub

    ''' <summary>
    ''' The title depends on blnModoDeclaracionFondos: when it is set, the declaration-only title is
    ''' used; when it is not, the title for the full count.
    ''' </summary>
    Private Sub PreparaLayoutDeclaracion()
        If Not blnModoDeclaracionFondos Then
            Me.Text = CadenaTraducida(Name, "FormText_Declaracion", False)
        Else
            Me.Text = CadenaTraducida(Name, "FormText_SolamenteDeclaracion", False)

        End If
        pnlDeclaracionDeFondos.Visible = True
        pnlSalidaDeFondos.Visible = False
    End Sub

    ''' <summary>
    ''' Both panels share the same bounds, so showing the withdrawal step only swaps visibility and
    ''' the title.
    ''' </summary>
    Private Sub PreparaLayoutSalida()
        Me.Text = CadenaTraducida(Name, "FormText_Salida", False)
        pnlDeclaracionDeFondos.Visible = False
        pnlSalidaDeFondos.Visible = True
    End Sub


End Class
