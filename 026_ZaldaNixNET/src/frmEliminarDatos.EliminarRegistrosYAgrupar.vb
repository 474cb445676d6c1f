' Purges and consolidates movement rows in SQL Server tables from this form, working in batches so
' that no single statement touches the whole range. The batch size and the command timeout are
' read from an INI file on the machine named in cbServidor, through two helpers that fall back to
' defaults on any error. Every routine runs its commands on the shared MiConexion, updates the PB
' progress bar and the lbPB label, and yields to the UI between batches. Most batch loops stop as
' soon as blnParar is set. Failures are written with EscribirEnLog, and the routine returns False
' instead of throwing.
Imports System.Data.SqlClient

Partial Public Class frmEliminarDatos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Counts the matching rows, then runs the same chunked DELETE repeatedly until a pass affects
    ''' zero rows. sINNER and sGROUP are pasted in as they are, so they must carry their own leading
    ''' spaces and keywords. sClave must be a column of sTabla, because the join deletes every t1
    ''' row whose key equals a selected key. The function returns True only when the loop finishes.
    ''' It returns False on an exception, or when blnParar ends it early through Exit Function.
    ''' </summary>
    Private Function EliminarRegistros(ByVal sTitulo As String, ByVal sTabla As String, ByVal sClave As String, ByVal sWHERE As String, _
                                      ByVal sINNER As String, Optional ByVal sGROUP As String = "", _
                                      Optional ByVal sLote As String = "") As Boolean
        Dim cm As New SqlClient.SqlCommand()
        Dim lNumRegistros As Long
        Dim lRegistrosEliminados As Long
        Dim sSQL As String
        Dim lRegistrosPorLote As Long
        Dim lTimeOutConexion As Long
        ' This is read before Try. ObtenerRegistrosLote catches its own errors, so it always
        ' yields a number (1000 when the INI cannot be read).
        lRegistrosPorLote = ObtenerRegistrosLote(Me.cbServidor.Text)
        Try

            Me.Cursor = Cursors.WaitCursor

            cm.Connection = MiConexion

            lTimeOutConexion = ObtenerTimeOutConexion(Me.cbServidor.Text)
            ' CommandTimeout is in seconds. Each large batch statement gets this long before
            ' SqlClient aborts it and the Catch below logs the error.
            cm.CommandTimeout = lTimeOutConexion

            ' With a batch label, the two texts are joined by a space. With no batch label, only
            ' the title is shown.
            lbPB.Text = IIf(Len(sLote) > 0, sTitulo & " " & sLote, sTitulo)
            Application.DoEvents()
            ' A stop request raised before any SQL runs returns False without touching the
            ' database.
            If blnParar Then Exit Function
            PB.Minimum = 0
            PB.Value = 0

            sSQL = "SELECT Count(*) As Registros FROM " & sTabla & " "
            sSQL = sSQL & sINNER
            sSQL = sSQL & IIf(sWHERE.Length > 0, " WHERE " & sWHERE, "")
            sSQL = sSQL & sGROUP
            cm.CommandText = sSQL
            lNumRegistros = cm.ExecuteScalar()

            ' The bar counts batches, not rows. For example, 2500 rows with a batch size of 1000
            ' gives Int(2.5) = 2. A count of 0 gives 0, which is raised to 1 below so that Maximum
            ' stays above Minimum.
            PB.Maximum = Int(IIf(lNumRegistros < 0, 0, lNumRegistros) / lRegistrosPorLote)
            If PB.Maximum = 0 Then PB.Maximum = 1


            'elimina por trocitos
            If lNumRegistros > 0 Then
                ' The seed of 1 makes the Do While run at least once. The real exit condition is a
                ' pass that affects zero rows.
                lRegistrosEliminados = 1
                ' The derived table picks up to lRegistrosPorLote keys with the same filter as the
                ' count, and t1 is joined on them. With no ORDER BY, the server chooses which rows
                ' go in each pass. That does not matter here, because matching rows shrink every
                ' pass until none are left.
                sSQL = "DELETE t1 FROM " & sTabla & " t1 "
                sSQL = sSQL & " JOIN ( SELECT TOP " & lRegistrosPorLote & " " & sTabla & "." & sClave & " FROM " & sTabla & " "
                sSQL = sSQL & sINNER
                sSQL = sSQL & IIf(sWHERE.Length > 0, " WHERE " & sWHERE, "")
                sSQL = sSQL & sGROUP
                sSQL = sSQL & ") AS t2 ON t1." & sClave & "=t2." & sClave
                cm.CommandText = sSQL

                Do While lRegistrosEliminados > 0
                    lRegistrosEliminados = cm.ExecuteNonQuery()
                    ' For 2500 rows the loop deletes 1000, 1000, 500 and then 0. That is four
                    ' passes against a Maximum of 2, so the cap keeps Value from exceeding
                    ' Maximum.
                    If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

                    ' DoEvents lets the stop button set blnParar between batches. Batches already
                    ' deleted stay deleted.
                    Application.DoEvents()
                    If blnParar = True Then Exit Function
                Loop
            End If

            Me.Cursor = Cursors.Default
            ' The logged figure is the count taken before deleting, not a sum of the affected
            ' rows.
            EscribirEnLog("Eliminados correctamente " & lNumRegistros & " de " & sTabla.ToUpper)
            EliminarRegistros = True

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            EscribirEnLog("Error eliminando " & sTabla & ": " & ex.Message)
            EliminarRegistros = False
        End Try
    End Function
    ''' <summary>
    ''' Builds the INI path from the server name. It keeps the text before the first backslash,
    ''' which drops any instance name. It replaces "(LOCAL)" (case-insensitive) with this PC's name.
    ''' For example, "SRV1\SQLEXPRESS" gives \\SRV1\VGE\ followed by NOM_APLICACIO_VG and ".INI". It
    ''' returns TimeOut from ConfiguracionEmpresa, or 600 when the key is absent or anything fails.
    ''' </summary>
    Private Function ObtenerTimeOutConexion(ByVal sServidorSql) As Long
        Dim oIniFile As IniFileIO
        Dim sPathLocal As String()
        Try
            ObtenerTimeOutConexion = 3600
            sPathLocal = Split(sServidorSql, "\")

            If UCase(sPathLocal(0)) = UCase("(LOCAL)") Then
                sPathLocal(0) = Aplicacion.NombrePC(False)
            End If
            sPathLocal(0) = "\\" & sPathLocal(0) & "\VGE\" & Aplicacion.NOM_APLICACIO_VG & ".INI"

            oIniFile = New IniFileIO(sPathLocal(0))
            ObtenerTimeOutConexion = oIniFile.GetInteger("ConfiguracionEmpresa", "TimeOut", 600)

        Catch ex As Exception
            ObtenerTimeOutConexion = 600
        End Try
    End Function
    ''' <summary>
    ''' Uses the same path derivation as ObtenerTimeOutConexion, but reads RegistrosLote, defaulting
    ''' to 1000 both when the key is absent and on any error.
    ''' </summary>
    Private Function ObtenerRegistrosLote(ByVal sServidorSql) As Long
        Dim oIniFile As IniFileIO
        Dim sPathLocal As String()
        Try
            ObtenerRegistrosLote = 1000
            sPathLocal = Split(sServidorSql, "\")

            If UCase(sPathLocal(0)) = UCase("(LOCAL)") Then
                sPathLocal(0) = Aplicacion.NombrePC(False)
            End If
            sPathLocal(0) = "\\" & sPathLocal(0) & "\VGE\" & Aplicacion.NOM_APLICACIO_VG & ".INI"

            oIniFile = New IniFileIO(sPathLocal(0))
            ObtenerRegistrosLote = oIniFile.GetInteger("ConfiguracionEmpresa", "RegistrosLote", 1000)

        Catch ex As Exception
            ObtenerRegistrosLote = 1000
        End Try
    End Function
    ''' <summary>
    ''' Runs these steps in order. It nulls Referencia on in-scope rows in batches. It nulls blank
    ''' Modelo values. It inserts one Salida row and one Entrada row per article, warehouse and
    ''' model. It nets these into Resumen rows, then turns the Resumen rows into priced 'Agrup.'
    ''' movements. It batch-deletes the Entrada, Salida and Resumen helper rows. Finally it nulls
    ''' EntradaOSalida on rows whose Referencia is null. The failing SQL text is logged with the
    ''' error.
    ''' </summary>
    Private Function AgruparMovimientosAlmacen(ByVal sTitulo As String, ByVal sWHERE As String, ByVal sLote As String) As Boolean
        Dim cm As New SqlClient.SqlCommand()
        Dim lNum As Long
        Dim lTotal As Long
        Dim sSQL As String
        Dim lTimeOutConexion As Long
        Dim lRegistrosPorLote As Long
        sSQL = ""
        ' Turns the caller's " MovimientosAlmacen.Referencia is null" clause into "1=1", so the
        ' later steps also see rows that carry a Referencia. Replace matches case and the leading
        ' space exactly; any other spelling passes through unchanged.
        sWHERE = Replace(sWHERE, " MovimientosAlmacen.Referencia is null", "1=1")

        'MOVIEMIENTOS NORMALES A LOS QUE ACTUALIZAR EL PRECIO DE COSTE.
        lRegistrosPorLote = ObtenerRegistrosLote(Me.cbServidor.Text)
        Try
            Me.Cursor = Cursors.WaitCursor

            cm.Connection = MiConexion

            lTimeOutConexion = ObtenerTimeOutConexion(Me.cbServidor.Text)
            cm.CommandTimeout = lTimeOutConexion

            lbPB.Text = sTitulo & " " & sLote & " ..."
            Application.DoEvents()
            If blnParar Then Exit Function
            PB.Minimum = 0
            PB.Value = 0

            ' This count only sizes the bar and decides whether the clearing loop runs at all.
            sSQL = "SELECT Count(*) As Registros FROM MovimientosAlmacen WHERE " & sWHERE & " AND  NOT Referencia is NULL"
            cm.CommandText = sSQL
            lNum = cm.ExecuteScalar()

            PB.Maximum = Int(IIf(lNum < 0, 0, lNum) / lRegistrosPorLote)
            If PB.Maximum = 0 Then PB.Maximum = 1

            If lNum > 0 Then
                lTotal = 1
                ' Each pass nulls Referencia on up to one batch of Posicion values. This empties
                ' the set that the subquery reads, so ExecuteNonQuery eventually returns 0.
                ' Clearing Referencia first means that, in scope, only rows inserted further down
                ' end up with 'Entrada', 'Salida' or 'Resumen'. This loop and the Modelo loop
                ' below do not check blnParar.
                sSQL = "UPDATE MovimientosAlmacen " & _
                        " SET Referencia=null  "
                sSQL = sSQL & " FROM (SELECT TOP " & lRegistrosPorLote & " Posicion FROM MovimientosAlmacen WHERE " & sWHERE & " AND  NOT Referencia is NULL) AS t1"
                sSQL = sSQL & " WHERE MovimientosAlmacen.Posicion=t1.Posicion"
                cm.CommandText = sSQL

                Do While lTotal > 0
                    lTotal = cm.ExecuteNonQuery()
                    Application.DoEvents()
                    If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

                Loop

            End If
            'FIN DE MOVIEMIENTOS NORMALES A LOS QUE ACTUALIZAR EL PRECIO DE COSTE.

            'MOVIEMIENTOS ACTUAS A LOS QUE ELIMINAR EL MODELO PARA RENDIR LOTES.

            sSQL = "SELECT Count(*) As Registros FROM MovimientosAlmacen WHERE " & sWHERE & " AND Modelo=''"
            cm.CommandText = sSQL
            lNum = cm.ExecuteScalar()

            PB.Maximum = Int(IIf(lNum < 0, 0, lNum) / lRegistrosPorLote)
            If PB.Maximum = 0 Then PB.Maximum = 1

            If lNum > 0 Then
                lTotal = 1
                ' GROUP BY keeps '' and NULL apart. Without this step, an article with some
                ' blank-model rows and some null-model rows would get two summary rows instead of
                ' one.
                sSQL = "UPDATE MovimientosAlmacen " & _
                        " SET Modelo=null  "
                sSQL = sSQL & " FROM (SELECT TOP " & lRegistrosPorLote & " * FROM MovimientosAlmacen WHERE " & sWHERE & " AND Modelo='') AS t1"
                sSQL = sSQL & " WHERE MovimientosAlmacen.Posicion=t1.Posicion"
                cm.CommandText = sSQL

                Do While lTotal > 0
                    lTotal = cm.ExecuteNonQuery()
                    Application.DoEvents()
                    If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

                Loop

            End If
            'FIN DE MOVIEMIENTOS ACTUAS A LOS QUE ELIMINAR EL MODELO PARA RENDIR LOTES.

            PB.Maximum = 6
            ' From here the bar counts the six summary statements (three inserts and three
            ' updates), not batches.
            PB.Value = 0

            ' Sums the outputs per article, warehouse and model and stores the total negated:
            ' outputs of 5 and 3 give -8. The date is the raw DTMovAlmacenH text plus " 23:59:59",
            ' so it must be in a format the server parses.
            sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Modelo,Almacen,FechaMovimiento,TipoDeMovimiento,Cantidad,Referencia,ControlInventario) "
            sSQL = sSQL & " SELECT CodigoDeArticulo,Modelo,Almacen,'" & Me.DTMovAlmacenH.Text & " 23:59:59','SR',SUM(Cantidad) *-1 AS Total,'Salida',1 "
            sSQL = sSQL & " FROM MovimientosAlmacen WHERE EntradaOSalida='S' AND " & sWHERE
            sSQL = sSQL & " GROUP BY CodigoDeArticulo,Almacen,Modelo"
            cm.CommandText = sSQL
            lNum = cm.ExecuteNonQuery()
            If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

            lbPB.Text = "Actualizando Movimientos " & sLote & " ..."
            Application.DoEvents()

            ' Sums the inputs the same way but keeps the sign positive, for example 10.
            sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Modelo,Almacen,FechaMovimiento,TipoDeMovimiento,Cantidad,Referencia,ControlInventario) "
            sSQL = sSQL & " SELECT CodigoDeArticulo,Modelo,Almacen,'" & Me.DTMovAlmacenH.Text & " 23:59:59','ER',SUM(Cantidad) AS Total,'Entrada',1 "
            sSQL = sSQL & " FROM MovimientosAlmacen WHERE EntradaOSalida='E' AND " & sWHERE
            sSQL = sSQL & " GROUP BY CodigoDeArticulo,Almacen,Modelo"
            cm.CommandText = sSQL
            lNum = cm.ExecuteNonQuery()
            If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

            Application.DoEvents()

            ' Adds each group's Entrada and Salida rows: 10 + (-8) = 2. HAVING drops groups that
            ' net to zero, so an article with 8 in and 8 out gets no Resumen row.
            sSQL = "INSERT INTO MovimientosAlmacen (CodigoDeArticulo,Modelo,Almacen,FechaMovimiento,TipoDeMovimiento,Cantidad,Referencia,EnviadoACentral,ControlInventario) "
            sSQL = sSQL & " SELECT CodigoDeArticulo,Modelo,Almacen, "

            sSQL = sSQL & "'" & Me.DTMovAlmacenH.Text & " 23:59:59', 'ER', "
            sSQL = sSQL & " SUM(Cantidad) AS Total, 'Resumen', 1,1 "
            sSQL = sSQL & " FROM MovimientosAlmacen "
            sSQL = sSQL & " WHERE  (Referencia='Entrada' OR Referencia='Salida') "
            sSQL = sSQL & " AND " & sWHERE
            sSQL = sSQL & " GROUP BY CodigoDeArticulo,Almacen,Modelo "
            sSQL = sSQL & " HAVING SUM(Cantidad)<>0 "
            cm.CommandText = sSQL
            lNum = cm.ExecuteNonQuery()
            If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

            Application.DoEvents()
            ' lNum holds the number of Resumen rows just inserted. With none, the pricing and sign
            ' updates are skipped.
            If lNum > 0 Then
                ' Stamps each Resumen row with the article's current average and real cost from
                ' Articulos. It also sets ControlInventario back to 0. The parentheses keep the
                ' join condition and the caller's filter together.
                sSQL = "UPDATE MovimientosAlmacen SET MovimientosAlmacen.PrecioCosteMedio=Articulos.PrecioCosteMedio," & _
                   " MovimientosAlmacen.PrecioCosteReal=Articulos.PrecioCosteReal, ControlInventario=0"
                sSQL = sSQL & " FROM MovimientosAlmacen,Articulos "
                sSQL = sSQL & " WHERE(MovimientosAlmacen.CodigoDeArticulo = Articulos.CodigoDeArticulo And "
                sSQL = sSQL & " MovimientosAlmacen.Referencia='Resumen'"
                sSQL = sSQL & " AND " & sWHERE & ") "
                cm.CommandText = sSQL
                lNum = cm.ExecuteNonQuery()
                If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

                Application.DoEvents()

                ' A net total of zero or more becomes an ER entry. Referencia becomes 'Agrup. '
                ' plus the server's current date in style 103 (dd/mm/yyyy), not the date picked on
                ' the form.
                sSQL = "UPDATE MovimientosAlmacen SET TipoDeMovimiento='ER',EntradaOSalida='E',Referencia='Agrup. ' + "
                sSQL = sSQL & " Convert(nvarchar(10), GETDATE(), 103) "
                sSQL = sSQL & " WHERE Cantidad>=0 AND Referencia='Resumen'"
                sSQL = sSQL & " AND " & sWHERE
                cm.CommandText = sSQL
                lNum = cm.ExecuteNonQuery()
                If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

                Application.DoEvents()

                ' This must run after the positive update. A negative net becomes an SR output
                ' with its quantity flipped positive, so -3 is stored as 3. Rows renamed by the
                ' previous update no longer match 'Resumen'.
                sSQL = "UPDATE MovimientosAlmacen SET TipoDeMovimiento='SR',EntradaOSalida='S',Referencia='Agrup. ' + "
                sSQL = sSQL & " CONVERT(nvarchar(10), GETDATE(), 103),Cantidad=Cantidad *-1 "
                sSQL = sSQL & " WHERE Cantidad<0 AND Referencia='Resumen'"
                sSQL = sSQL & " AND " & sWHERE
                cm.CommandText = sSQL
                lNum = cm.ExecuteNonQuery()
                If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

                Application.DoEvents()

            End If
            lbPB.Text = "Eliminando cálculos temporales " & sLote & " ..."
            Application.DoEvents()

            ' Counts the helper rows. Resumen rows only remain here if the sign updates did not
            ' run.
            sSQL = "SELECT Count(*) As Registros FROM MovimientosAlmacen "
            sSQL = sSQL & " WHERE (Referencia='Resumen' OR Referencia='Salida' OR Referencia='Entrada')"
            sSQL = sSQL & " AND " & sWHERE
            cm.CommandText = sSQL
            lNum = cm.ExecuteScalar()

            PB.Maximum = Int(IIf(lNum < 0, 0, lNum) / lRegistrosPorLote)
            If PB.Maximum = 0 Then PB.Maximum = 1

            Application.DoEvents()
            If lNum > 0 Then
                lTotal = 1
                ' Uses the same join-on-TOP batching as EliminarRegistros, keyed on Posicion. Each
                ' pass removes up to one batch of helper rows.
                sSQL = "DELETE t1 FROM MovimientosAlmacen t1 "
                sSQL = sSQL & " JOIN ( SELECT TOP (" & lRegistrosPorLote & ") Posicion FROM MovimientosAlmacen "
                sSQL = sSQL & " WHERE (Referencia='Resumen' OR Referencia='Salida' OR Referencia='Entrada')"
                sSQL = sSQL & " AND " & sWHERE
                sSQL = sSQL & " )"
                sSQL = sSQL & " AS t2 ON t1.Posicion=t2.Posicion"
                cm.CommandText = sSQL

                Do While lTotal > 0
                    lTotal = cm.ExecuteNonQuery()
                    If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

                    Application.DoEvents()
                    If blnParar = True Then Exit Function
                Loop
            End If

            lbPB.Text = "Actualizando nuevos movimientos " & sLote & " ..."
            Application.DoEvents()

            ' Targets the rows cleared in the first step, plus any rows already without a
            ' Referencia. Nulling EntradaOSalida takes them out of the 'E' and 'S' filters that
            ' the summary inserts use. The new 'Agrup.' rows have a Referencia, so they are not
            ' affected.
            sSQL = "SELECT Count(*) As Registros FROM MovimientosAlmacen WHERE Referencia is null " & _
                   " AND NOT EntradaOSalida is null AND " & sWHERE
            cm.CommandText = sSQL
            lNum = cm.ExecuteScalar()

            PB.Maximum = Int(IIf(lNum < 0, 0, lNum) / lRegistrosPorLote)
            If PB.Maximum = 0 Then PB.Maximum = 1

            Application.DoEvents()
            If lNum > 0 Then
                lTotal = 1
                sSQL = "UPDATE MovimientosAlmacen " & _
                       " SET EntradaOSalida=null  "
                sSQL = sSQL & " FROM (SELECT TOP " & lRegistrosPorLote & " Posicion FROM MovimientosAlmacen WHERE Referencia is null AND NOT EntradaOSalida is null AND " & sWHERE & ") AS t1"
                sSQL = sSQL & " WHERE MovimientosAlmacen.Posicion=t1.Posicion"
                ' The UPDATE text is fixed. Reassigning it on each pass has no further effect.
                Do While lTotal > 0
                    cm.CommandText = sSQL
                    lTotal = cm.ExecuteNonQuery()
                    If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

                    Application.DoEvents()
                    If blnParar = True Then Exit Function
                Loop
            End If

            Me.Cursor = Cursors.Default
            AgruparMovimientosAlmacen = True

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            EscribirEnLog("Error agrupando Movimientos de almacen: " & sSQL & " " & ex.Message)
            AgruparMovimientosAlmacen = False
        End Try
    End Function
    ''' <summary>
    ''' Nulls Justificante on every in-scope customer movement, then inserts one row per customer,
    ''' account, concept, series and DH. Each new row carries the summed Importe, document number 0,
    ''' the date from DTMovClientesH, and Justificante 'Agru' plus today's date. The original rows
    ''' are left in place. The batch size is fixed at 1000 and is not read from the INI.
    ''' </summary>
    Private Function AgruparMovimientosCliente(ByVal sTitulo As String, ByVal sWHERE As String) As Boolean
        Dim cm As New SqlClient.SqlCommand()
        Dim lNum As Long
        Dim lTotal As Long
        Dim sSQL As String
        sSQL = ""
        Dim lTimeOutConexion As Long
        Try
            Me.Cursor = Cursors.WaitCursor

            cm.Connection = MiConexion

            lTimeOutConexion = ObtenerTimeOutConexion(Me.cbServidor.Text)
            cm.CommandTimeout = lTimeOutConexion

            lbPB.Text = sTitulo
            Application.DoEvents()
            If blnParar Then Exit Function
            PB.Minimum = 0
            PB.Value = 0

            sSQL = "SELECT Count(*) As Registros FROM MovimientosCliente WHERE " & sWHERE & " AND  NOT Justificante is NULL"
            cm.CommandText = sSQL
            lNum = cm.ExecuteScalar()

            ' This divides by 1000 to match the fixed TOP 1000 used in the loop.
            PB.Maximum = Int(IIf(lNum < 0, 0, lNum) / 1000)
            If PB.Maximum = 0 Then PB.Maximum = 1

            ' No count check guards this loop. With nothing to clear, the first pass returns 0 and
            ' the loop ends. The statement is rebuilt on every pass with the same text.
            lTotal = 1
            Do While lTotal > 0
                sSQL = "UPDATE MovimientosCliente " & _
                        " SET Justificante=null  "
                sSQL = sSQL & " FROM (SELECT TOP 1000 Posicion FROM MovimientosCliente WHERE " & sWHERE & " AND  NOT Justificante is NULL) AS t1"
                sSQL = sSQL & " WHERE MovimientosCliente.Posicion=t1.Posicion"
                cm.CommandText = sSQL
                lTotal = cm.ExecuteNonQuery()
                If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

                Application.DoEvents()
                If blnParar = True Then Exit Function
            Loop

            PB.Maximum = 1
            PB.Value = 0

            ' DH is a grouping column, so debits and credits are totalled separately. For example,
            ' D rows of 100 and 50 become a single D row of 150. The form's date text is converted
            ' by the server using its own date settings.
            sSQL = "INSERT INTO MovimientosCliente (CodigoCliente,Cuenta,Fecha,NumeroDocumento,CodigoConcepto,Serie,Importe,DH,Justificante) "
            sSQL = sSQL & " SELECT CodigoCliente,Cuenta, CONVERT(DATETIME,'" & Me.DTMovClientesH.Text & "'),0,CodigoConcepto,Serie,"
            sSQL = sSQL & " SUM(Importe),DH,'Agru ' + CONVERT(nvarchar(10), GETDATE(), 103) "
            sSQL = sSQL & " FROM MovimientosCliente WHERE " & sWHERE & " GROUP BY CodigoCliente,Cuenta,CodigoConcepto,Serie,DH"
            cm.CommandText = sSQL
            lNum = cm.ExecuteNonQuery()
            If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

            Me.Cursor = Cursors.Default
            AgruparMovimientosCliente = True

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            EscribirEnLog("Error agrupando Movimientos de cliente: " & sSQL & " " & ex.Message)
            AgruparMovimientosCliente = False
        End Try
    End Function
    ''' <summary>
    ''' Repeats the customer routine for MovimientosProveedor, grouped by CodigoProveedor and dated
    ''' from DTMovProveedoresH. Here the UPDATE text is built once, before the loop.
    ''' </summary>
    Private Function AgruparMovimientosProveedor(ByVal sTitulo As String, ByVal sWHERE As String) As Boolean
        Dim cm As New SqlClient.SqlCommand()
        Dim lNum As Long
        Dim lTotal As Long
        Dim sSQL As String
        sSQL = ""
        Dim lTimeOutConexion As Long
        Try
            Me.Cursor = Cursors.WaitCursor

            cm.Connection = MiConexion

            lTimeOutConexion = ObtenerTimeOutConexion(Me.cbServidor.Text)
            cm.CommandTimeout = lTimeOutConexion

            lbPB.Text = sTitulo
            Application.DoEvents()
            If blnParar Then Exit Function
            PB.Minimum = 0
            PB.Value = 0

            sSQL = "SELECT Count(*) As Registros FROM MovimientosProveedor WHERE " & sWHERE & " AND  NOT Justificante is NULL"
            cm.CommandText = sSQL
            lNum = cm.ExecuteScalar()

            PB.Maximum = Int(IIf(lNum < 0, 0, lNum) / 1000)
            If PB.Maximum = 0 Then PB.Maximum = 1

            lTotal = 1
            sSQL = "UPDATE MovimientosProveedor " & _
                    " SET Justificante=null  "
            sSQL = sSQL & " FROM (SELECT TOP 1000 Posicion FROM MovimientosProveedor WHERE " & sWHERE & " AND  NOT Justificante is NULL) AS t1"
            sSQL = sSQL & " WHERE MovimientosProveedor.Posicion=t1.Posicion"
            cm.CommandText = sSQL
            Do While lTotal > 0
                lTotal = cm.ExecuteNonQuery()
                If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

                Application.DoEvents()
                If blnParar = True Then Exit Function
            Loop

            PB.Maximum = 1
            PB.Value = 0

            sSQL = "INSERT INTO MovimientosProveedor (CodigoProveedor,Cuenta,Fecha,NumeroDocumento,CodigoConcepto,Serie,Importe,DH,Justificante) "
            sSQL = sSQL & " SELECT CodigoProveedor,Cuenta, CONVERT(DATETIME,'" & Me.DTMovProveedoresH.Text & "'),0,CodigoConcepto,Serie,"
            sSQL = sSQL & " SUM(Importe),DH,'Agru ' + CONVERT(nvarchar(10), GETDATE(), 103) "
            sSQL = sSQL & " FROM MovimientosProveedor WHERE " & sWHERE & " GROUP BY CodigoProveedor,Cuenta,CodigoConcepto,Serie,DH"
            cm.CommandText = sSQL
            lNum = cm.ExecuteNonQuery()
            If PB.Value + 1 <= PB.Maximum Then PB.Value += 1


            Me.Cursor = Cursors.Default
            AgruparMovimientosProveedor = True

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            EscribirEnLog("Error agrupando Movimientos de proveedor: " & sSQL & " " & ex.Message)
            AgruparMovimientosProveedor = False
        End Try
    End Function
    ''' <summary>
    ''' Repeats the customer routine for MovimientosBanco, grouped by CodigoDeBanco and dated from
    ''' DTMovBancosH. It uses the same fixed batch of 1000 and the same stop check between passes.
    ''' </summary>
    Private Function AgruparMovimientosBanco(ByVal sTitulo As String, ByVal sWHERE As String) As Boolean
        Dim cm As New SqlClient.SqlCommand()
        Dim lNum As Long
        Dim lTotal As Long
        Dim sSQL As String
        sSQL = ""
        Dim lTimeOutConexion As Long
        Try
            Me.Cursor = Cursors.WaitCursor

            cm.Connection = MiConexion

            lTimeOutConexion = ObtenerTimeOutConexion(Me.cbServidor.Text)
            cm.CommandTimeout = lTimeOutConexion

            lbPB.Text = sTitulo
            Application.DoEvents()
            If blnParar Then Exit Function
            PB.Minimum = 0
            PB.Value = 0

            sSQL = "SELECT Count(*) As Registros FROM MovimientosBanco WHERE " & sWHERE & " AND  NOT Justificante is NULL"
            cm.CommandText = sSQL
            lNum = cm.ExecuteScalar()

            PB.Maximum = Int(IIf(lNum < 0, 0, lNum) / 1000)
            If PB.Maximum = 0 Then PB.Maximum = 1

            lTotal = 1
            sSQL = "UPDATE MovimientosBanco " & _
                    " SET Justificante=null  "
            sSQL = sSQL & " FROM (SELECT TOP 1000 Posicion FROM MovimientosBanco WHERE " & sWHERE & " AND  NOT Justificante is NULL) AS t1"
            sSQL = sSQL & " WHERE MovimientosBanco.Posicion=t1.Posicion"
            cm.CommandText = sSQL

            Do While lTotal > 0
                lTotal = cm.ExecuteNonQuery()
                If PB.Value + 1 <= PB.Maximum Then PB.Value += 1

                Application.DoEvents()
                If blnParar = True Then Exit Function
            Loop

            PB.Maximum = 1
            PB.Value = 0

            sSQL = "INSERT INTO MovimientosBanco (CodigoDeBanco,Cuenta,Fecha,NumeroDocumento,CodigoConcepto,Serie,Importe,DH,Justificante) "
            sSQL = sSQL & " SELECT CodigoDeBanco,Cuenta, CONVERT(DATETIME,'" & Me.DTMovBancosH.Text & "'),0,CodigoConcepto,Serie,"
            sSQL = sSQL & " SUM(Importe),DH,'Agru ' + CONVERT(nvarchar(10), GETDATE(), 103) "
            sSQL = sSQL & " FROM MovimientosBanco WHERE " & sWHERE & " GROUP BY CodigoDeBanco,Cuenta,CodigoConcepto,Serie,DH"
            cm.CommandText = sSQL
            lNum = cm.ExecuteNonQuery()
            If PB.Value + 1 <= PB.Maximum Then PB.Value += 1


            Me.Cursor = Cursors.Default
            AgruparMovimientosBanco = True

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            EscribirEnLog("Error agrupando Movimientos de banco: " & sSQL & " " & ex.Message)
            AgruparMovimientosBanco = False
        End Try
    End Function
End Class
