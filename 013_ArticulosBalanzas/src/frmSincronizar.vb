''' <summary>
''' Exports weighing-scale article data from a SQL database to a fixed-width text file. On load, the
''' form reads connection settings and the store and till numbers from the command line or an ini
''' file, then loads the store row and a default output path. The generate button runs four passes
''' in a fixed order: L2, L3, L5, then X4. Each pass appends one or more lines per article, for
''' every master code, to a shared temporary file next to the target. Price fields come from
''' PrecioTarifa and PrecioOferta, which pick the store's current tariff, convert the currency and
''' read promotion prices, passing the tariff type between them through the shared dttTipoTarifa. A
''' shared error flag stops the later passes and discards the temporary file; on success the
''' temporary file is copied to the target, whose previous content is kept as .BAK.
''' </summary>
Public Class frmSincronizar
    ''' <summary>
    ''' Set to a new instance on load; the connection values themselves are assigned through
    ''' ConnectionParams members in ComprobarArgumentos and shown in the connection label.
    ''' </summary>
    Public Shared BaseDeDatos As ConnectionParams
    ''' <summary>
    ''' Store number from the TIENDA argument or the ini file; it selects the Tiendas row and the
    ''' store-specific output path parameter.
    ''' </summary>
    Public Shared intNumeroDeTienda As Integer
    ''' <summary>
    ''' Till number from the CAJA argument or the ini file; it is used only to find the
    ''' till-specific output path parameter.
    ''' </summary>
    Public Shared intNumeroDeCaja As Integer
    ''' <summary>
    ''' The Tiendas row for the current store; PrecioTarifa reads its four tariff columns, its
    ''' currency and its customer code, and may write EUR into its Divisa column.
    ''' </summary>
    Public Shared dttTienda As DataTable
    ''' <summary>
    ''' Tariff type row last used by PrecioTarifa; PrecioOferta clears it, calls PrecioTarifa to
    ''' refill it, then reads it to decide whether promotions apply.
    ''' </summary>
    Public Shared dttTipoTarifa As DataTable
    ''' <summary>
    ''' Folder of the target file, including the trailing backslash; the temporary file path is
    ''' built from it.
    ''' </summary>
    Public Shared sRuta As String
    ''' <summary>
    ''' Price decimals read from Empresa; prices are multiplied by 10 ^ nDecimales so they can be
    ''' written as whole numbers.
    ''' </summary>
    Public Shared nDecimales As Integer
    ''' <summary>
    ''' Set by any pass that catches an exception; BtGenerar_Click checks it to skip the remaining
    ''' passes and delete the temporary file.
    ''' </summary>
    Private bErrorSincronizacion As Boolean

    Public Sub New()
        MyBase.New()

        'El Diseñador de Windows Forms requiere esta llamada.
        InitializeComponent()

    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        Application.Exit()
    End Sub

    Private Sub BtGenerar_Click( _
        ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles BtGenerar.Click
        Dim bFinal As Boolean = False

        Dim N As String = "SELECT DecimalesPrecio FROM Empresa"
        ' Read once per run, before any pass, because every price field is scaled with it.
        nDecimales = VGSQL.ExecuteSQLScalar(N, True)


        SF.DefaultExt = "txt" + Chr(34)
        SF.AddExtension = True
        SF.Filter = "txt files (*.txt)|*.txt"
        SF.InitialDirectory = Environment.CurrentDirectory
        ' Keeps showing the save dialog while no path is configured; cancelling leaves at once,
        ' before any file is touched.
        While (lbRuta.Text = "" AndAlso Not bFinal)
            If (SF.ShowDialog = Windows.Forms.DialogResult.OK) Then
                lbRuta.Text = SF.FileName
            Else
                bFinal = True
                Exit Sub
            End If

        End While

        ' An existing target is copied to .BAK, replacing any older backup, and then deleted, so
        ' the final File.Copy can create it fresh; if the run fails, the target stays missing and
        ' the backup holds the previous version.
        If IO.File.Exists(lbRuta.Text) Then
            If IO.File.Exists(lbRuta.Text + ".BAK") Then IO.File.Delete(lbRuta.Text + ".BAK")
            IO.File.Copy(lbRuta.Text, lbRuta.Text + ".BAK")
            IO.File.Delete(lbRuta.Text)
        End If

        ' Everything up to and including the last backslash, e.g. C:\Datos\bal.txt gives
        ' C:\Datos\; a path with no backslash gives an empty folder, so the temporary file is
        ' resolved against the current directory.
        sRuta = Mid$(Me.lbRuta.Text, 1, InStrRev(Me.lbRuta.Text, "\"))
        ' The passes only append, so a leftover temporary file from an earlier run must be removed
        ' or its lines would be repeated in the output.
        If IO.File.Exists(sRuta & "BalanzasTMP.txt") Then IO.File.Delete(sRuta & "BalanzasTMP.txt")

        PB.Visible = True

        ' Order matters: each pass appends its record type after the previous one, and once a pass
        ' sets the flag the rest are skipped.
        bErrorSincronizacion = False
        SincronizarArticulosL2()
        If Not bErrorSincronizacion Then SincronizarArticulosL3()
        If Not bErrorSincronizacion Then SincronizarArticulosL5()

        If Not bErrorSincronizacion Then SincronizarArticulosX4()
        ' On failure the partial temporary file is discarded, and the target stays deleted with
        ' its .BAK backup in place.
        If bErrorSincronizacion Then
            If IO.File.Exists(sRuta & "BalanzasTMP.txt") Then IO.File.Delete(sRuta & "BalanzasTMP.txt")
            Exit Sub
        End If


        ' File.Copy does not overwrite, which is why the target was deleted earlier. The copy is
        ' tried up to four times, waiting five seconds before each retry, then once more if the
        ' user answers Yes.
        Try
            System.IO.File.Copy(sRuta & "BalanzasTMP.txt", lbRuta.Text)
        Catch ex As Exception
            Try
                System.Threading.Thread.Sleep(5000)
                System.IO.File.Copy(sRuta & "BalanzasTMP.txt", lbRuta.Text)
            Catch ex2 As Exception
                Try
                    System.Threading.Thread.Sleep(5000)
                    System.IO.File.Copy(sRuta & "BalanzasTMP.txt", lbRuta.Text)
                Catch ex3 As Exception
                    Try
                        System.Threading.Thread.Sleep(5000)
                        System.IO.File.Copy(sRuta & "BalanzasTMP.txt", lbRuta.Text)
                    Catch exx As Exception
                        Try
                            If MsgBox("Error grabando fichero: " & exx.Message & " ¿Desea un último reintento?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then System.IO.File.Copy(sRuta & "BalanzasTMP.txt", lbRuta.Text)
                        Catch exz As Exception
                            MsgBox("No se ha podido grabar el fichero")
                        End Try
                    End Try
                End Try
            End Try
        End Try

        ' Runs whatever the outcome of the copy attempts, so if all of them failed, the generated
        ' lines are not kept anywhere.
        System.IO.File.Delete(sRuta & "BalanzasTMP.txt")

    End Sub

    Private Sub frmSincronizar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The button is re-enabled here and disabled again below only when the settings cannot be
        ' read.
        Me.BtGenerar.Enabled = True
        BaseDeDatos = New ConnectionParams
        ' When ComprobarArgumentos cannot get settings (no arguments and no ini file), the Generar
        ' button is disabled and nothing else is loaded.
        If ComprobarArgumentos() Then
            Me.lbConexion.Text = "Conectado a Server: " & ConnectionParams.Server & "     Base: " & ConnectionParams.Database

            ' Price lookups later read Rows(0) of this table; if the store number has no Tiendas
            ' row, those reads throw inside the passes and are reported as a sync error.
            Me.dttTienda = VGSQL.ExecuteSQL2DT("SELECT * FROM Tiendas WHERE NumeroDeTienda=" & CStr(Me.intNumeroDeTienda), False, True)

            ' The output path is taken first from the parameter for this store and till, then from
            ' the global parameter. If neither has a non-empty Valor, the label stays empty and
            ' the generate button asks for a file.
            Dim paramSQL As String = "SELECT * FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & CStr(Me.intNumeroDeTienda) _
                & " AND NumeroDeCaja=" & CStr(Me.intNumeroDeCaja) _
                & " AND Ambito='Balanza' AND Seccion='Configuracion' AND Clave='ArchivoSincronizacionArticulosBalanza'"
            Dim dtt As DataTable = VGSQL.ExecuteSQL2DT(paramSQL, False, True)

            If Not dtt Is Nothing AndAlso dtt.Rows.Count > 0 AndAlso dtt.Rows(0)("Valor") <> "" Then
                Me.lbRuta.Text = CStr(dtt.Rows(0)("Valor"))
            Else
                Dim dttParametros As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVParametros WHERE Ambito='Balanza' AND Seccion='Configuracion' AND Clave='ArchivoSincronizacionArticulosBalanza'", False, True)
                If Not dttParametros Is Nothing AndAlso dttParametros.Rows.Count > 0 AndAlso dttParametros.Rows(0)("Valor") <> "" Then
                    Me.lbRuta.Text = CStr(dttParametros.Rows(0)("Valor"))
                End If
            End If

        Else
            Me.BtGenerar.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Writes one L2 line per article for each master code. The line holds the obsolete flag, the
    ''' article's scale number, three 24-character texts and three 8-digit prices, and is padded
    ''' with zeros to 130 characters.
    ''' </summary>
    Private Sub SincronizarArticulosL2()
        Me.Cursor = Cursors.WaitCursor

        Dim w As System.Data.DataRow
        Dim s As String = "not ArticulosExtendidoNumerador1 is null and not ArticulosExtendidoNumerador2 is null and not ArticulosExtendidoNumerador3 is null"
        s = s & " AND (ArticulosExtendidoNumerador1>0 OR ArticulosExtendidoNumerador2>0 OR ArticulosExtendidoNumerador3>0)"
        Dim d As DataTable
        Dim Balanza As String
        Dim TextoFichero As String = ""

        Dim sPrecio As String
        Dim aMaestros() As String

        ' txMaestros holds master codes separated by commas. Each code filters articles by
        ' ArticulosExtendidoNombre1, with quotes doubled for SQL, and is written twice at the
        ' start of each of its lines.
        aMaestros = Split(txMaestros.Text, ",")
        Try
            For i As Integer = 0 To aMaestros.Length - 1
                s = "not ArticulosExtendidoNumerador1 is null and not ArticulosExtendidoNumerador2 is null and not ArticulosExtendidoNumerador3 is null"
                s = s & " AND (ArticulosExtendidoNumerador1>0 OR ArticulosExtendidoNumerador2>0 OR ArticulosExtendidoNumerador3>0) AND ArticulosExtendidoNombre1='" & Replace(aMaestros(i), "'", "''") & "'"
                d = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & s, False, True)
                ' The maximum is count - 1 because the bar starts at 0 and moves one step per row.
                PB.Properties.Maximum = d.Rows.Count - 1
                PB.Properties.Minimum = 0
                PB.Position = 0
                For Each w In d.Rows
                    Balanza = aMaestros(i) & "L2"

                    Balanza = Balanza & aMaestros(i)
                    ' B marks obsolete articles and M all others.
                    If w("Obsoleto") Then Balanza = Balanza & "B" Else Balanza = Balanza & "M"

                    ' Keeps the last six characters of longer numbers and zero-pads shorter ones,
                    ' e.g. 1234567 gives 234567 and 42 gives 000042.
                    If CStr(w("ArticulosExtendidoNumerador1")).Length > 6 Then
                        Balanza = Balanza & Mid$(CStr(w("ArticulosExtendidoNumerador1")), CStr(w("ArticulosExtendidoNumerador1")).Length - 5)
                    Else
                        Balanza = Balanza & CStr(w("ArticulosExtendidoNumerador1")).PadLeft(6, "0")
                    End If

                    ' Nulls are replaced only in the in-memory row, so that the CStr and Replace
                    ' calls below get strings; nothing here writes the row back.
                    If w("Descripcion") Is System.DBNull.Value Then w("Descripcion") = ""
                    If w("DescripcionAbreviada") Is System.DBNull.Value Then w("DescripcionAbreviada") = ""
                    If w("DescripcionTecnica") Is System.DBNull.Value Then w("DescripcionTecnica") = ""
                    If w("ArticulosExtendidoNumerador2") Is System.DBNull.Value Then w("ArticulosExtendidoNumerador2") = ""
                    ' PadLeft only adds characters when the value is shorter: Numerador2 takes at
                    ' least one character and Numerador3 at least two, e.g. 5 becomes 05.
                    Balanza = Balanza & CStr(w("ArticulosExtendidoNumerador2")).PadLeft(1, "0")
                    Balanza = Balanza & CStr(w("ArticulosExtendidoNumerador3")).PadLeft(2, "0")

                    ' Descripcion larga
                    Balanza = Balanza & Mid$(Replace(CStr(w("Descripcion")), vbCrLf, ""), 1, 24).PadRight(24)
                    ' Descripcion abreviada
                    Balanza = Balanza & Mid$(Replace(CStr(w("DescripcionAbreviada")), vbCrLf, ""), 1, 24).PadRight(24)
                    ' Componentes
                    Balanza = Balanza & Mid$(Replace(CStr(w("DescripcionTecnica")), vbCrLf, ""), 1, 24).PadRight(24)


                    ' Unit-sold (UD) articles on an AP offer put the offer price in the first
                    ' price field; all other articles use the current tariff price.
                    If (Not w("UnidadDeMedida") Is System.DBNull.Value AndAlso w("UnidadDeMedida").ToString.ToUpper = "UD") AndAlso w("EnOferta") AndAlso w("TipoPromocion") = "AP" Then
                        sPrecio = Replace(PrecioOferta(CStr(w("CodigoDeArticulo"))), ".", "")
                        ' The price text is stripped of dots and scaled to a whole number, e.g.
                        ' with nDecimales = 2 a value of 3.5 becomes 350 and is written as
                        ' 00000350.
                        sPrecio = CStr(CDbl(sPrecio) * (10 ^ nDecimales))
                        Balanza = Balanza & sPrecio.PadLeft(8, "0")
                    Else
                        sPrecio = Replace(PrecioTarifa(CStr(w("CodigoDeArticulo"))), ".", "")
                        sPrecio = CStr(CDbl(sPrecio) * (10 ^ nDecimales))
                        Balanza = Balanza & sPrecio.PadLeft(8, "0")
                    End If

                    ' The second price field always holds the offer price, which is 0 (00000000)
                    ' when no applicable AP promotion price is found.
                    sPrecio = Replace(PrecioOferta(CStr(w("CodigoDeArticulo"))), ".", "")
                    sPrecio = CStr(CDbl(sPrecio) * (10 ^ nDecimales))
                    Balanza = Balanza & sPrecio.PadLeft(8, "0")

                    ' The third price field is the article's real cost price, scaled the same way.
                    sPrecio = Replace(CStr(w("PrecioCosteReal")), ".", "")
                    sPrecio = CStr(CDbl(sPrecio) * (10 ^ nDecimales))
                    Balanza = Balanza & sPrecio.PadLeft(8, "0")

                    ' Appends zeros up to 130 characters; if the line is already longer, the
                    ' negative width makes PadRight throw, and the Catch reports this as a sync
                    ' error.
                    Balanza = Balanza & TextoFichero.PadRight(130 - Balanza.Length, "0")

                    ' Each line is appended to the temporary file at once. DoEvents keeps the form
                    ' responsive and the progress bar repainting during the loop.
                    EscribeAFichero(Balanza)
                    Application.DoEvents()
                    PB.Increment(1)
                Next w
            Next

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' Setting the flag makes BtGenerar_Click skip the remaining passes and delete the
            ' temporary file.
            bErrorSincronizacion = True
            MsgBox("Error: " & ex.Message)
        End Try


    End Sub


    ''' <summary>
    ''' Writes one L3 line per article for each master code: the master code twice, the six-digit
    ''' scale number, a sale-unit flag and an optional six-digit message code, padded with zeros to
    ''' 130 characters.
    ''' </summary>
    Private Sub SincronizarArticulosL3()
        Me.Cursor = Cursors.WaitCursor

        Dim w As System.Data.DataRow
        Dim s As String = "NOT ArticulosExtendidoNumerador1 is null and not ArticulosExtendidoNumerador2 is null and not ArticulosExtendidoNumerador3 is null"
        s = s & " AND (ArticulosExtendidoNumerador1>0 OR ArticulosExtendidoNumerador2>0 OR ArticulosExtendidoNumerador3>0)"
        Dim d As DataTable
        Dim Balanza As String
        Dim TextoFichero As String = ""

        Dim aMaestros() As String

        aMaestros = Split(txMaestros.Text, ",")
        Try
            For i As Integer = 0 To aMaestros.Length - 1
                s = "not ArticulosExtendidoNumerador1 is null and not ArticulosExtendidoNumerador2 is null and not ArticulosExtendidoNumerador3 is null"
                s = s & " AND (ArticulosExtendidoNumerador1>0 OR ArticulosExtendidoNumerador2>0 OR ArticulosExtendidoNumerador3>0) AND ArticulosExtendidoNombre1='" & Replace(aMaestros(i), "'", "''") & "'"
                d = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & s, False, True)
                PB.Properties.Maximum = d.Rows.Count - 1
                PB.Properties.Minimum = 0
                PB.Position = 0
                For Each w In d.Rows
                    Balanza = aMaestros(i) & "L3"

                    Balanza = Balanza & aMaestros(i)

                    If CStr(w("ArticulosExtendidoNumerador1")).Length > 6 Then
                        Balanza = Balanza & Mid$(CStr(w("ArticulosExtendidoNumerador1")), CStr(w("ArticulosExtendidoNumerador1")).Length - 5)
                    Else
                        Balanza = Balanza & CStr(w("ArticulosExtendidoNumerador1")).PadLeft(6, "0")
                    End If

                    ' A 0 marks articles sold by KG; any other unit, or a missing one, gives 1.
                    If Not w("UnidadDeMedida") Is System.DBNull.Value AndAlso w("UnidadDeMedida").ToUpper = "KG" Then
                        Balanza = Balanza & "0"
                    Else
                        Balanza = Balanza & "1"
                    End If

                    'Obtengo el código del mensaje
                    If Not w("ArticulosExtendidoAcumulado1") Is System.DBNull.Value Then
                        ' The message code follows the same last-six or zero-pad rule as the
                        ' article number. When Acumulado1 is null the field is left out, and the
                        ' final zero padding fills its place.
                        If CStr(w("ArticulosExtendidoAcumulado1")).Length > 6 Then
                            Balanza = Balanza & Mid$(CStr(w("ArticulosExtendidoAcumulado1")), CStr(w("ArticulosExtendidoAcumulado1")).Length - 5)
                        Else
                            Balanza = Balanza & CStr(w("ArticulosExtendidoAcumulado1")).PadLeft(6, "0")
                        End If
                    End If

                    ' Same 130-character zero padding as in L2, including the exception when the
                    ' line is already longer.
                    Balanza = Balanza & TextoFichero.PadRight(130 - Balanza.Length, "0")

                    EscribeAFichero(Balanza)
                    Application.DoEvents()
                    PB.Increment(1)
                Next w
            Next

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            bErrorSincronizacion = True
            MsgBox("Error: " & ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Writes one L5 line per article for each master code. After the scale number come three
    ''' 14-character promotion slots and a priority digit, padded with zeros to 130 characters.
    ''' </summary>
    Private Sub SincronizarArticulosL5()
        Me.Cursor = Cursors.WaitCursor

        Dim s As String
        Dim j As Integer
        Dim sticketoLibre As String = ""

        Dim w As System.Data.DataRow
        Dim d As DataTable
        Dim t As DataRow()

        Dim aMaestros() As String
        Dim Balanza As String
        Dim Numerador2 As String = ""
        Dim Precio As String
        Dim Promo As String

        Dim Prioridad As Integer = 0

        s = "NOT ArticulosExtendidoNumerador1 is null and not ArticulosExtendidoNumerador2 is null and not ArticulosExtendidoNumerador3 is null"
        s = s & " AND (ArticulosExtendidoNumerador1>0 OR ArticulosExtendidoNumerador2>0 OR ArticulosExtendidoNumerador3>0)"

        aMaestros = Split(txMaestros.Text, ",")
        Try
            For i As Integer = 0 To aMaestros.Length - 1

                s = "not ArticulosExtendidoNumerador1 is null and not ArticulosExtendidoNumerador2 is null and not ArticulosExtendidoNumerador3 is null"
                s = s & " AND (ArticulosExtendidoNumerador1>0 OR ArticulosExtendidoNumerador2>0 OR ArticulosExtendidoNumerador3>0) AND ArticulosExtendidoNombre1='" & Replace(aMaestros(i), "'", "''") & "'"
                d = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & s, False, True)
                PB.Properties.Maximum = d.Rows.Count - 1
                PB.Properties.Minimum = 0
                PB.Position = 0
                For Each w In d.Rows
                    ' Must be reset for every article: when no promotion row is found,
                    ' TienePromocionAplicada leaves the array as passed in, so a previous
                    ' article's rows would otherwise count again.
                    t = Nothing  'Promocion escalada

                    Balanza = aMaestros(i) & "L5"

                    Balanza = Balanza & aMaestros(i)

                    If CStr(w("ArticulosExtendidoNumerador1")).Length > 6 Then
                        Balanza = Balanza & Mid$(CStr(w("ArticulosExtendidoNumerador1")), CStr(w("ArticulosExtendidoNumerador1")).Length - 5)
                    Else
                        Balanza = Balanza & CStr(w("ArticulosExtendidoNumerador1")).PadLeft(6, "0")
                    End If


                    'Escribir promocion escalada

                    If Me.TienePromocionAplicada(w, t) Then
                        ' Each of the three slots is an 8-digit value followed by a 6-digit
                        ' quantity; slots beyond the available promotion rows are written as 14
                        ' zeros.
                        j = 0
                        While j < 3
                            Numerador2 = ""
                            If j < t.Length Then
                                Promo = t(j)("Tipo").ToString.ToUpper
                                Select Case Promo
                                    ' CP: the net price scaled by nDecimales, with the starting
                                    ' quantity in thousandths, e.g. DesdeCantidad 2 gives 002000.
                                    Case "CP"
                                        Prioridad = 1
                                        Precio = Replace(CStr(t(j)("PrecioNeto")), ".", "")
                                        Precio = CStr(CDbl(Precio) * (10 ^ nDecimales))
                                        Balanza = Balanza & Precio.PadLeft(8, "0")
                                        Numerador2 = Replace(CStr(t(j)("DesdeCantidad")), ".", "")
                                        Numerador2 = CStr(CDbl(Numerador2) * 1000)

                                    Case "AP"
                                        ' AP applies only to KG or UD articles, with the quantity
                                        ' fixed at 000001. For other units the price is 8 zeros,
                                        ' and the empty quantity then pads to 6 zeros.
                                        If (Not w("UnidadDeMedida") Is System.DBNull.Value AndAlso (w("UnidadDeMedida").ToString.ToUpper = "KG" OrElse w("UnidadDeMedida").ToString.ToUpper = "UD")) Then
                                            Prioridad = 1
                                            Precio = Replace(CStr(t(j)("PrecioNeto")), ".", "")
                                            Precio = CStr(CDbl(Precio) * (10 ^ nDecimales))
                                            Balanza = Balanza & Precio.PadLeft(8, "0")
                                            Numerador2 = "000001"
                                        Else
                                            Balanza = Balanza & sticketoLibre.PadRight(8, "0")
                                        End If

                                    ' AXB: the paid quantity and the free quantity, both in
                                    ' thousandths, e.g. DesdeCantidad 3 and CantidadRegalo 1 give
                                    ' 00002000 and 001000; priority 2.
                                    Case "AXB"
                                        Prioridad = 2
                                        Precio = CStr(t(j)("DesdeCantidad") - t(j)("CantidadRegalo"))
                                        Precio = CStr(CDbl(Precio) * 1000)
                                        Balanza = Balanza & Precio.PadLeft(8, "0")
                                        Numerador2 = CStr(t(j)("CantidadRegalo"))
                                        Numerador2 = CStr(CDbl(Numerador2) * 1000)
                                End Select
                                ' Quantity field for the slot, zero-padded to six digits.
                                Balanza = Balanza & Numerador2.PadLeft(6, "0")
                            Else
                                Balanza = Balanza & sticketoLibre.PadRight(14, "0")
                            End If
                            j = j + 1
                        End While
                    Else
                        ' Without an applicable promotion, the slots are filled with zeros.
                        While j < 3
                            Balanza = Balanza & sticketoLibre.PadRight(14, "0")
                            j = j + 1
                        End While

                    End If

                    ' The priority comes from the last slot that set it (1 for CP or AP, 2 for
                    ' AXB), or 0 when none did; it is reset after every line.
                    Balanza = Balanza & CStr(Prioridad)
                    Balanza = Balanza & sticketoLibre.PadRight(130 - Balanza.Length, "0")

                    EscribeAFichero(Balanza)
                    Application.DoEvents()
                    PB.Increment(1)
                    Prioridad = 0
                Next w
            Next

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            bErrorSincronizacion = True
            MsgBox("Error: " & ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Writes each article's observation text as one or more X4 lines carrying up to 116 characters
    ''' each, numbered from 01, for each master code. This is the last pass, and it ends the run
    ''' when it succeeds.
    ''' </summary>
    Private Sub SincronizarArticulosX4()
        Me.Cursor = Cursors.WaitCursor

        Dim w As System.Data.DataRow
        Dim d As DataTable
        Dim j As Integer
        Dim sticketoLibre As String = ""
        Dim Observaciones As String
        Dim Balanza As String
        Dim s As String = "not ArticulosExtendidoNumerador1 is null and not ArticulosExtendidoNumerador2 is null and not ArticulosExtendidoNumerador3 is null"
        Dim aMaestros() As String
        s = s & " AND (ArticulosExtendidoNumerador1>0 OR ArticulosExtendidoNumerador2>0 OR ArticulosExtendidoNumerador3>0)"
        j = 0

        aMaestros = Split(txMaestros.Text, ",")
        Try
            For i As Integer = 0 To aMaestros.Length - 1
                s = "not ArticulosExtendidoNumerador1 is null and not ArticulosExtendidoNumerador2 is null and not ArticulosExtendidoNumerador3 is null"
                ' Only articles with observations are selected, unlike the other passes.
                s = s & " AND not ArticulosExtendidoObservaciones1 is null "
                s = s & " AND (ArticulosExtendidoNumerador1>0 OR ArticulosExtendidoNumerador2>0 OR ArticulosExtendidoNumerador3>0) AND ArticulosExtendidoNombre1='" & Replace(aMaestros(i), "'", "''") & "'"
                d = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE " & s, False, True)
                PB.Properties.Maximum = d.Rows.Count - 1
                PB.Properties.Minimum = 0
                PB.Position = 0
                For Each w In d.Rows

                    ' Line breaks are removed and the text is trimmed, so the observation cannot
                    ' split a record across lines of the file.
                    Observaciones = Replace(Trim(CStr(w("ArticulosExtendidoObservaciones1"))), vbCrLf, "")

                    j = 0
                    ' Each loop turn consumes up to 116 characters and writes one line, until the
                    ' text is used up.
                    While Not Observaciones Is Nothing AndAlso Observaciones.Length > 0
                        Balanza = aMaestros(i) & "X4"

                        Balanza = Balanza & aMaestros(i)

                        If CStr(w("ArticulosExtendidoNumerador1")).Length > 6 Then
                            Balanza = Balanza & Mid$(CStr(w("ArticulosExtendidoNumerador1")), CStr(w("ArticulosExtendidoNumerador1")).Length - 5)
                        Else
                            Balanza = Balanza & CStr(w("ArticulosExtendidoNumerador1")).PadLeft(6, "0")
                        End If


                        j = j + 1
                        ' Two-digit sequence number of the chunk, e.g. the third chunk is 03.
                        Balanza = Balanza & CStr(j).PadLeft(2, "0")

                        Balanza = Balanza & Mid$(Observaciones, 1, 116)

                        ' With a two-character master code, the prefix takes 14 characters, so a
                        ' full 116-character chunk gives exactly 130 and no ESC. A 50-character
                        ' chunk gives 64, then ESC makes 65, and spaces pad the line to 129.
                        If 130 - Balanza.Length > 0 Then
                            Balanza = Balanza & Chr(27)
                            Balanza = Balanza & sticketoLibre.PadRight(129 - Balanza.Length, " ")
                        End If


                        If Observaciones.Length > 116 Then
                            ' Mid from position 117 drops the 116 characters just written.
                            Observaciones = Mid$(Observaciones, 117)
                        Else
                            Observaciones = ""
                        End If

                        EscribeAFichero(Balanza)
                        Application.DoEvents()
                    End While
                    ' The progress bar moves once per article, not once per written line.
                    PB.Increment(1)
                Next w
            Next
            Me.Cursor = Cursors.Default
            ' Application.Exit returns to the caller, so BtGenerar_Click still copies the
            ' temporary file to the target before the application closes.
            DevExpress.XtraEditors.XtraMessageBox.Show("Proceso  terminado correctamente", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Application.Exit()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            bErrorSincronizacion = True
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Finds active CP, AXB or AP scaled promotions for the article, either by its own code or by
    ''' family, subfamily, manufacturer, brand or season promotions that have no article code. It
    ''' returns True and sets drPromo to the rows of the promotion type found first, ordered by
    ''' latest FechaFin.
    ''' </summary>
    Private Function TienePromocionAplicada(ByVal dr As DataRow, ByRef drPromo() As DataRow) As Boolean

        Dim dtt As DataTable
        Dim texto As String
        Dim tPromo As String

        texto = " SELECT Promociones.TipoPromocion as Tipo, PromocionesEscalado.* FROM PromocionesEscalado INNER JOIN Promociones ON PromocionesEscalado.CodigoPromocion=Promociones.CodigoPromocion"
        texto = texto & " WHERE (TipoPromocion='CP' OR UPPER(TipoPromocion)='AXB' OR TipoPromocion='AP') AND Activa=1 AND "
        texto = texto & "(CodigoDeArticulo='" & Replace(dr("CodigoDeArticulo").ToString, "'", "''") & "'"
        ' Each grouping criterion is added only when the article's column is neither null nor
        ' empty, so empty groupings cannot match promotions by accident.
        If Not dr("Familia") Is System.DBNull.Value AndAlso dr("Familia") <> "" Then
            texto = texto & (" OR (Familia='" & Replace(CStr(dr("Familia")), "'", "''") & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))")
        End If
        If Not dr("Subfamilia") Is System.DBNull.Value AndAlso dr("Subfamilia") <> "" Then
            texto = texto & (" OR (SubFamilia='" & Replace(CStr(dr("Subfamilia")), "'", "''") & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))")
        End If
        If Not dr("Fabricante") Is System.DBNull.Value AndAlso dr("Fabricante") <> "" Then
            texto = texto & " OR (Fabricante='" & Replace(CStr(dr("Fabricante")), "'", "''") & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))"
        End If
        If Not dr("Marca") Is System.DBNull.Value AndAlso dr("Marca") <> "" Then
            texto = texto & " OR (Marca='" & TelviZa.Helpers.SQL.Quote(CStr(dr("Marca"))) & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))"
        End If
        If Not dr("Temporada") Is System.DBNull.Value AndAlso dr("Temporada") <> "" Then texto = texto & (" OR (Temporada='" & Replace(CStr(dr("Temporada")), "'", "''") & "' AND (CodigoDeArticulo is NULL OR CodigoDeArticulo=''))")
        ' Closes the OR group opened after Activa=1; the latest end date comes first, so its type
        ' is the one chosen.
        texto = texto + ") ORDER BY FechaFin DESC"
        dtt = VGSQL.ExecuteSQL2DT(texto, False, True)
        ' When no row matches, drPromo keeps the value passed in, which is why the caller resets
        ' it to Nothing.
        If dtt.Rows.Count > 0 Then
            tPromo = dtt.Rows(0)("Tipo")
            ' Only rows of the first type are returned, so an article with both CP and AXB
            ' promotions gets just the type with the latest end date.
            drPromo = dtt.Select("Tipo='" & tPromo & "'")
        End If
        If Not drPromo Is Nothing Then
            Return drPromo.Length > 0
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Appends one CRLF-terminated line to the temporary file in code page 850. The file is opened
    ''' and closed on every call, so each line is written before the next one is built.
    ''' </summary>
    Private Sub EscribeAFichero(ByVal Texto As String)

        ' The file is created empty when missing, then opened for appending.
        If (Not System.IO.File.Exists(sRuta + "BalanzasTMP.txt")) Then
            Dim sw As System.IO.Stream
            sw = System.IO.File.Create(sRuta & "BalanzasTMP.txt")
            sw.Close()
        End If

        Dim objWriter As New System.IO.StreamWriter(sRuta & "BalanzasTMP.txt", True, System.Text.Encoding.GetEncoding(850))
        objWriter.Write(Texto & ControlChars.CrLf)
        objWriter.Close()

    End Sub

    ''' <summary>
    ''' Checks only the first row. A null FechaInicio means no start limit and a null FechaFin means
    ''' no end limit; both bounds include today. E.g. a start of yesterday with a null end gives
    ''' True, and an end of yesterday gives False.
    ''' </summary>
    Private Function EsTarifaVigente(ByVal dttTarifa As DataTable) As Boolean

        ' A missing table or a tariff with no rows is never current.
        If dttTarifa Is Nothing OrElse dttTarifa.Rows.Count = 0 Then Return False

        If dttTarifa.Rows(0)("FechaInicio") Is System.DBNull.Value Then
            If dttTarifa.Rows(0)("FechaFin") Is System.DBNull.Value Then
                Return True
            Else
                If dttTarifa.Rows(0)("FechaFin") >= Now.Date Then
                    Return True
                Else
                    Return False
                End If
            End If
        Else
            If dttTarifa.Rows(0)("FechaInicio") <= Now.Date Then
                If dttTarifa.Rows(0)("FechaFin") Is System.DBNull.Value Then
                    Return True
                Else
                    If dttTarifa.Rows(0)("FechaFin") >= Now.Date Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Else
                Return False
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns 1 for the base tariff or 2 to 4 for the three markdown tariffs, or 0 when none is
    ''' current. Among current tariffs with a start date, the latest start wins; a current tariff
    ''' without one is taken only when none has been chosen before it.
    ''' </summary>
    Private Function ObtenerTarifaVigente(ByVal dttPrecioTienda1 As DataTable, ByVal dttPrecioTienda2 As DataTable, ByVal dttPrecioTienda3 As DataTable, ByVal dttPrecioTienda4 As DataTable) As Integer

        Dim sFechaDeInicio As String = ""
        Dim SalidaTarifa As Integer

        If EsTarifaVigente(dttPrecioTienda1) Then
            If Not dttPrecioTienda1.Rows(0)("FechaInicio") Is System.DBNull.Value Then sFechaDeInicio = CStr(dttPrecioTienda1.Rows(0)("FechaInicio"))
            SalidaTarifa = 1
        End If

        If EsTarifaVigente(dttPrecioTienda2) Then
            If Not dttPrecioTienda2.Rows(0)("FechaInicio") Is System.DBNull.Value Then
                ' E.g. tariff 1 current with no start date and tariff 3 current with a start date
                ' gives 3; if instead tariff 2 has no start date, it does not replace tariff 1.
                If (sFechaDeInicio = "" OrElse dttPrecioTienda2.Rows(0)("FechaInicio") > sFechaDeInicio) Then
                    sFechaDeInicio = CStr(dttPrecioTienda2.Rows(0)("FechaInicio"))
                    SalidaTarifa = 2
                End If
            Else
                If SalidaTarifa = 0 Then SalidaTarifa = 2
            End If
        End If

        If EsTarifaVigente(dttPrecioTienda3) Then
            If Not dttPrecioTienda3.Rows(0)("FechaInicio") Is System.DBNull.Value Then
                If (sFechaDeInicio = "" OrElse dttPrecioTienda3.Rows(0)("FechaInicio") > sFechaDeInicio) Then
                    sFechaDeInicio = CStr(dttPrecioTienda3.Rows(0)("FechaInicio"))
                    SalidaTarifa = 3
                End If
            Else
                If SalidaTarifa = 0 Then SalidaTarifa = 3
            End If
        End If

        If EsTarifaVigente(dttPrecioTienda4) Then
            If Not dttPrecioTienda4.Rows(0)("FechaInicio") Is System.DBNull.Value Then
                If (sFechaDeInicio = "" OrElse dttPrecioTienda4.Rows(0)("FechaInicio") > sFechaDeInicio) Then
                    sFechaDeInicio = CStr(dttPrecioTienda4.Rows(0)("FechaInicio"))
                    SalidaTarifa = 4
                End If
            Else
                If SalidaTarifa = 0 Then SalidaTarifa = 4
            End If
        End If

        ObtenerTarifaVigente = SalidaTarifa

    End Function


    ''' <summary>
    ''' Returns the article's price in the store currency, rounded to two decimals, from the store's
    ''' currently valid tariff. If that tariff has no price, it uses the tariff of the customer
    ''' linked to the store, and returns 0 when neither has one. It also sets dttTipoTarifa for
    ''' PrecioOferta.
    ''' </summary>
    Private Function PrecioTarifa(ByVal sCodigoDeArticulo As String) As Double

        Dim dttPrecioTienda1 As DataTable = Nothing
        Dim dttPrecioTienda2 As DataTable = Nothing
        Dim dttPrecioTienda3 As DataTable = Nothing
        Dim dttPrecioTienda4 As DataTable = Nothing
        Dim dttPrecio As DataTable = Nothing
        Dim dttDivisa As DataTable = Nothing
        Dim nEnteraActiva As Integer = 0
        Dim sDivisaTarifa As String = ""
        Dim decimales As Integer
        Dim SalidaPrecio As Double


        ' Loads the tariff type rows named by the store's base tariff column and its three
        ' markdown tariff columns, in the order ObtenerTarifaVigente expects.
        dttPrecioTienda1 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(dttTienda.Rows(0)("TarifaTpvNET").ToString, "'", "''") & "'", False, True)
        dttPrecioTienda2 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(dttTienda.Rows(0)("TarifaTpvNETRebaja1").ToString, "'", "''") & "'", False, True)
        dttPrecioTienda3 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(dttTienda.Rows(0)("TarifaTpvNETRebaja2").ToString, "'", "''") & "'", False, True)
        dttPrecioTienda4 = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(dttTienda.Rows(0)("TarifaTpvNETRebaja3").ToString, "'", "''") & "'", False, True)

        nEnteraActiva = ObtenerTarifaVigente(dttPrecioTienda1, dttPrecioTienda2, dttPrecioTienda3, dttPrecioTienda4)

        ' Reads the article's price in the chosen tariff, along with that tariff's currency; when
        ' the result is 0, dttPrecio stays Nothing and the fallback below is used.
        Select Case nEnteraActiva
            Case 1
                dttPrecio = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & Replace(dttTienda.Rows(0)("TarifaTpvNET").ToString, "'", "''") _
                & "' AND CodigoDeArticulo='" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                sDivisaTarifa = CStr(dttPrecioTienda1.Rows(0)("Divisa"))
            Case 2
                dttPrecio = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & Replace(dttTienda.Rows(0)("TarifaTpvNETRebaja1").ToString, "'", "''") _
                & "' AND CodigoDeArticulo='" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                sDivisaTarifa = CStr(dttPrecioTienda2.Rows(0)("Divisa"))
            Case 3
                dttPrecio = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & Replace(dttTienda.Rows(0)("TarifaTpvNETRebaja2").ToString, "'", "''") _
                & "' AND CodigoDeArticulo='" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                sDivisaTarifa = CStr(dttPrecioTienda3.Rows(0)("Divisa"))
            Case 4
                dttPrecio = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & Replace(dttTienda.Rows(0)("TarifaTpvNETRebaja3").ToString, "'", "''") _
                & "' AND CodigoDeArticulo='" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
                sDivisaTarifa = CStr(dttPrecioTienda4.Rows(0)("Divisa"))
        End Select


        ' Prices are rounded to two decimals here regardless of nDecimales, which only affects how
        ' the passes scale the value.
        decimales = 2

        If Not dttPrecio Is Nothing AndAlso dttPrecio.Rows.Count > 0 Then
            ' The store currency defaults to EUR, written into the shared store row so later calls
            ' see it too.
            If dttTienda.Rows(0)("Divisa") Is System.DBNull.Value Then dttTienda.Rows(0)("Divisa") = "EUR"
            SalidaPrecio = Math.Round(dttPrecio.Rows(0)("Precio") * FactorCambioDeDivisa(sDivisaTarifa, CStr(dttTienda.Rows(0)("Divisa"))), decimales)
            ' Records the tariff type actually used, so PrecioOferta can check whether it allows
            ' promotions.
            dttTipoTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(dttPrecio.Rows(0)("Tarifa").ToString, "'", "''") & "'", False, True)
        Else
            ' Fallback: the price in the tariff assigned to the customer whose code is stored in
            ' the store row.
            dttPrecio = VGSQL.ExecuteSQL2DT("SELECT * FROM Tarifas WHERE Tarifa='" & Replace(Convert.ToString(VGSQL.ExecuteSQLScalar("SELECT Tarifa FROM Clientes WHERE CodigoDeCliente=" & dttTienda.Rows(0)("CodigoDeCliente"), True)), "'", "''") & "' AND CodigoDeArticulo='" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)
            If Not dttPrecio Is Nothing AndAlso dttPrecio.Rows.Count > 0 Then
                SalidaPrecio = Math.Round(dttPrecio.Rows(0)("Precio") * FactorCambioDeDivisa(sDivisaTarifa, CStr(dttTienda.Rows(0)("Divisa"))), decimales)
                dttTipoTarifa = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & Replace(dttPrecio.Rows(0)("Tarifa").ToString, "'", "''") & "'", False, True)
            Else
                ' No price in any tariff gives 0, which the passes write as 00000000.
                SalidaPrecio = 0
            End If
        End If

        PrecioTarifa = SalidaPrecio

    End Function
    ''' <summary>
    ''' Converts between two currencies using their Cambio and BaseCambio values: (origin Cambio ×
    ''' destination BaseCambio) / (destination Cambio × origin BaseCambio). E.g. an origin with
    ''' Cambio 2 and BaseCambio 1, and a destination with Cambio 1 and BaseCambio 1, gives 2. An
    ''' unknown currency or any exception in the arithmetic gives 1.
    ''' </summary>
    Private Function FactorCambioDeDivisa(ByVal DivisaOrigen As String, ByVal DivisaDestino As String) As Double
        Dim dtbDivisaOrigen As DataTable
        Dim dtbDivisaDestino As DataTable

        dtbDivisaOrigen = VGSQL.ExecuteSQL2DT("SELECT * FROM Divisas WHERE Divisa='" & Replace(DivisaOrigen, "'", "''") & "'", False, True)
        If dtbDivisaOrigen Is Nothing OrElse dtbDivisaOrigen.Rows.Count = 0 Then Return 1

        dtbDivisaDestino = VGSQL.ExecuteSQL2DT("SELECT * FROM Divisas WHERE Divisa='" & Replace(DivisaDestino, "'", "''") & "'", False, True)
        If dtbDivisaDestino Is Nothing OrElse dtbDivisaDestino.Rows.Count = 0 Then Return 1

        Try
            Return (dtbDivisaOrigen.Rows(0)("Cambio") * dtbDivisaDestino.Rows(0)("BaseCambio")) / (dtbDivisaDestino.Rows(0)("Cambio") * dtbDivisaOrigen.Rows(0)("BaseCambio"))
        Catch ex As Exception
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Returns the net price of the article's AP scaled promotion when the article is on offer and
    ''' its current tariff allows promotions; otherwise it returns 0.
    ''' </summary>
    Private Function PrecioOferta(ByVal sCodigoDeArticulo As String) As Double
        Dim dttPrecio As DataTable
        Dim dttPromo As DataTable
        Dim SalidaPrecio As Double = 0

        ' Cleared first so that a tariff type left over from another article cannot satisfy the
        ' check below.
        dttTipoTarifa = Nothing
        ' The returned price is discarded; the call is made only for its effect of setting
        ' dttTipoTarifa.
        PrecioTarifa(sCodigoDeArticulo)
        dttPrecio = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo='" & Replace(sCodigoDeArticulo, "'", "''") & "'", False, True)

        ' Every condition must hold: the article exists, is on offer with type AP, a tariff type
        ' was found, and its AplicarPromocion is set (null counts as no).
        If Not dttPrecio Is Nothing AndAlso dttPrecio.Rows.Count > 0 AndAlso CBool(dttPrecio.Rows(0)("EnOferta")) AndAlso dttPrecio.Rows(0)("TipoPromocion") = "AP" AndAlso Not (dttTipoTarifa Is Nothing) AndAlso dttTipoTarifa.Rows.Count > 0 AndAlso CBool(VGSQL.ExecuteSQLScalar("SELECT ISNULL(AplicarPromocion,0) FROM TiposDeTarifa WHERE Tarifa='" & Replace(dttTipoTarifa.Rows(0)("Tarifa").ToString, "'", "''") & "'", True)) Then
            Dim sFilro As String = "CodigoDeArticulo='" & Replace(CStr(dttPrecio.Rows(0)("CodigoDeArticulo")), "'", "''") & "' AND CodigoPromocion='" & Replace(dttPrecio.Rows(0)("CodigoPromocion").ToString, "'", "''") & "'"
            dttPromo = VGSQL.ExecuteSQL2DT("SELECT * FROM PromocionesEscalado WHERE " & sFilro, False, True)
            If Not dttPromo Is Nothing AndAlso dttPromo.Rows.Count > 0 Then
                ' Takes the first escalation row's net price for the article's promotion code.
                SalidaPrecio = dttPromo.Rows(0)("PrecioNeto")
            End If
        End If

        PrecioOferta = SalidaPrecio

    End Function

    ''' <summary>
    ''' Fills the connection settings and the store and till numbers from command-line arguments, or
    ''' else from an ini file in the startup folder. Returns False only when there are no arguments
    ''' and the ini file is missing.
    ''' </summary>
    Private Function ComprobarArgumentos() As Boolean

        Dim Parametros() As String = Environment.GetCommandLineArgs()
        Dim index As Integer

        If Parametros.Length > 1 Then
            Dim parametrosText As String = ""

            ' The arguments are joined without separators and then split on commas, so a list such
            ' as BD:Ventas,TIENDA:3 works even when the shell splits it into several arguments.
            For index = 1 To Parametros.Length - 1
                parametrosText = parametrosText + Parametros(index)
            Next

            Dim datos() As String = Split(parametrosText, ",")

            If UBound(datos) > -1 Then
                For index = 0 To UBound(datos)
                    Dim dato() As String = Split(datos(index), ":")
                    ' Entries without exactly one colon are ignored, so a value that itself
                    ' contains a colon is dropped.
                    If UBound(dato) = 1 Then
                        Select Case UCase(dato(0))
                            Case "BD"       ' Base de datos
                                ConnectionParams.Database = dato(1)
                            Case "SQL"      ' Servidor SQL
                                ConnectionParams.Server = dato(1)
                            Case "USUARIOSQL"    ' User SQL
                                ConnectionParams.User = dato(1)
                            Case "PWSQL"    ' Password SQL
                                ConnectionParams.Pwd = dato(1)
                            Case "TIENDA"    ' Tienda
                                ' Prefixing 0 lets Val return 0 for an empty value; e.g. 3 gives
                                ' 03, which is 3.
                                intNumeroDeTienda = Val(0 & dato(1))
                            Case "CAJA"    ' Caja
                                intNumeroDeCaja = Val(0 & dato(1))
                        End Select
                    End If
                Next
            End If
        Else
            Dim Archivo As String = Application.StartupPath + "\GARSADEXTpvNet.ini"
            If IO.File.Exists(Archivo) Then
                Dim MyIniFile As New TelviZa.Helpers.IniFileIO(Archivo)
                ConnectionParams.Database = MyIniFile.GetString("UltimaEmpresa", "BaseDeDatos", "")
                ConnectionParams.Server = MyIniFile.GetString("UltimaEmpresa", "Servidor", "")
                ConnectionParams.User = MyIniFile.GetString("UltimaEmpresa", "Usuario", "")
                ' The password is stored encoded in the ini file and decoded with Encriptar in
                ' reverse mode.
                ConnectionParams.Pwd = "" + Encriptar(MyIniFile.GetString("UltimaEmpresa", "Password", ""), False)
                intNumeroDeTienda = CInt(MyIniFile.GetString("Tienda", "NumeroDeTienda", ""))
                intNumeroDeCaja = CInt(MyIniFile.GetString("Caja", "NumeroDeCaja", ""))
            Else
                MsgBox("No existe el archivo: " & Archivo)
                Return False
            End If
            Return True
        End If
        ' With arguments present this always returns True, even when some keys are missing.
        Return True

    End Function


    ''' <summary>
    ''' Substitutes characters between two fixed alphabets of equal length. True maps each character
    ''' found in the first alphabet to the character at the same position in the second, and False
    ''' maps back. Characters in neither alphabet stay unchanged, and at most 255 characters are
    ''' processed.
    ''' </summary>
    Private Function Encriptar(ByVal Text As String, ByVal bModoEncriptacion As Boolean) As String


        Dim WalkForCharINT As Integer
        Dim FoundAtPos As Integer

        If bModoEncriptacion = True Then

            For WalkForCharINT = 1 To 255
                ' Stops at the end of the text.
                If Mid(Text, WalkForCharINT, 1).Length = 0 Then Exit For

                FoundAtPos = InStr("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Mid(Text, WalkForCharINT, 1))
                If FoundAtPos > 0 Then
                    ' Replaces one character in place; the length does not change, so the loop
                    ' index still points at the next character.
                    Text = Strings.Left(Text, WalkForCharINT - 1) _
                        & Mid("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", FoundAtPos, 1) _
                        & Mid(Text, WalkForCharINT + 1)
                End If
            Next WalkForCharINT

        Else

            For WalkForCharINT = 1 To 255
                If Mid(Text, WalkForCharINT, 1).Length = 0 Then Exit For

                FoundAtPos = InStr("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Mid(Text, WalkForCharINT, 1))
                If FoundAtPos > 0 Then
                    ' Reverse mapping, used when reading the stored password.
                    Text = Strings.Left(Text, WalkForCharINT - 1) _
                        & Mid("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", FoundAtPos, 1) _
                        & Mid(Text, WalkForCharINT + 1)
                End If
            Next WalkForCharINT

        End If


        Encriptar = Text

    End Function

End Class
