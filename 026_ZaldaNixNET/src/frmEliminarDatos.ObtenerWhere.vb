' Builds the WHERE fragments that select rows for deletion on this form, reading filter values
' from parameters and from the form's own text boxes and check boxes. ObtenerWhere handles
' document and movement tables: it adds a date range, then a code filter, a series or store
' filter, and a status filter, each picked by the table name in sPadre. ObtenerWhereArticulos
' builds the article filter from paired from/to boxes, after a query on Empresa decides which
' article column to range on. Both pass numeric input through ListaNumerica, so bad numbers raise
' ArgumentException before any SQL is built. ObtenerWhereArticulos runs a command on MiConexion,
' so that connection must already be open.
Imports System.Data.SqlClient

Partial Public Class frmEliminarDatos
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns conditions for the table named in sPadre, each qualified with that name as a prefix,
    ''' for example "FacturasClientes.FechaDocumento". sFechaD and sFechaH are spliced in as text,
    ''' so they must be in a date format the server accepts.
    ''' </summary>
    Private Function ObtenerWhere(ByVal sPadre As String, ByVal sFechaD As String, ByVal sFechaH As String, ByVal sSerie As String, ByVal sCodigo As String) As String
        Dim sWhere As String = ""

        ' Doubling apostrophes keeps a quote inside the date text from closing the SQL literal
        ' early.
        sFechaD = Replace(sFechaD, "'", "''")
        sFechaH = Replace(sFechaH, "'", "''")
        ' sCodigo is validated and trimmed once here, and every branch below uses this result.
        ' Input such as "3,x" throws ArgumentException instead of reaching the SQL.
        If sCodigo.Length > 0 Then sCodigo = ListaNumerica(sCodigo)

        ' Only the date column differs between these groups. The " 00:00:00" and " 23:59:59"
        ' suffixes make BETWEEN cover both whole end days.
        Select Case sPadre
            Case "PedidosAProveedor", "AlbaranProveedor", "FacturasProveedor", "EfectosAPagar", "PedidosClientes", "AlbaranCliente", "FacturasClientes", "Presupuestos", "Plantillas", "Proformas", "Recibos"
                sWhere = sPadre & ".FechaDocumento BETWEEN '" & sFechaD & " 00:00:00' AND '" & sFechaH & " 23:59:59'"
            Case "EstadisticasCompras", "Estadisticas"
                sWhere = sPadre & ".FechaFactura BETWEEN '" & sFechaD & " 00:00:00' AND '" & sFechaH & " 23:59:59'"
            Case "DiarioCaja", "MovimientosCliente", "MovimientosProveedor", "MovimientosBanco", "TpvCintaDeControlCajas"
                sWhere = sPadre & ".Fecha BETWEEN '" & sFechaD & " 00:00:00' AND '" & sFechaH & " 23:59:59'"
            Case "MovimientosAlmacen"
                sWhere = sPadre & ".FechaMovimiento BETWEEN '" & sFechaD & " 00:00:00' AND '" & sFechaH & " 23:59:59'"
        End Select

        ' A comma in the cleaned code list selects IN, otherwise equality. For example, sCodigo "
        ' 3, 7" becomes "3,7", giving "PedidosAProveedor.CodigoDeProveedor IN (3,7)", while "5"
        ' gives "PedidosAProveedor.CodigoDeProveedor=5". The code column name varies by table.
        Select Case sPadre
            Case "PedidosAProveedor", "AlbaranProveedor", "FacturasProveedor", "EfectosAPagar", "EstadisticasCompras"
                If sCodigo.Length > 0 Then
                    sWhere = sWhere & " AND "
                    If InStr(1, sCodigo, ",") > 0 Then
                        sWhere = sWhere & " " & sPadre & ".CodigoDeProveedor IN (" & sCodigo & ")"
                    Else
                        sWhere = sWhere & " " & sPadre & ".CodigoDeProveedor=" & sCodigo
                    End If
                End If

            Case "PedidosClientes", "AlbaranCliente", "FacturasClientes", "Presupuestos", "Plantillas", "Proformas", "Recibos", "Estadisticas"
                If sCodigo.Length > 0 Then
                    sWhere = sWhere & " AND "
                    If InStr(1, sCodigo, ",") > 0 Then
                        sWhere = sWhere & " " & sPadre & ".CodigoDeCliente IN (" & sCodigo & ")"
                    Else
                        sWhere = sWhere & " " & sPadre & ".CodigoDeCliente=" & sCodigo
                    End If
                End If

            Case "MovimientosAlmacen"
                If sCodigo.Length > 0 Then
                    sWhere = sWhere & " AND "
                    If InStr(1, sCodigo, ",") > 0 Then
                        sWhere = sWhere & " " & sPadre & ".Almacen IN (" & sCodigo & ")"
                    Else
                        sWhere = sWhere & " " & sPadre & ".Almacen=" & sCodigo
                    End If
                End If
            Case "MovimientosCliente"
                If sCodigo.Length > 0 Then
                    sWhere = sWhere & " AND "
                    If InStr(1, sCodigo, ",") > 0 Then
                        sWhere = sWhere & " " & sPadre & ".CodigoCliente IN (" & sCodigo & ")"
                    Else
                        sWhere = sWhere & " " & sPadre & ".CodigoCliente=" & sCodigo
                    End If
                End If
            Case "MovimientosProveedor"
                If sCodigo.Length > 0 Then
                    sWhere = sWhere & " AND "
                    If InStr(1, sCodigo, ",") > 0 Then
                        sWhere = sWhere & " " & sPadre & ".CodigoProveedor IN (" & sCodigo & ")"
                    Else
                        sWhere = sWhere & " " & sPadre & ".CodigoProveedor=" & sCodigo
                    End If
                End If
            Case "MovimientosBanco"
                If sCodigo.Length > 0 Then
                    sWhere = sWhere & " AND "
                    If InStr(1, sCodigo, ",") > 0 Then
                        sWhere = sWhere & " " & sPadre & ".CodigoDeBanco IN (" & sCodigo & ")"
                    Else
                        sWhere = sWhere & " " & sPadre & ".CodigoDeBanco=" & sCodigo
                    End If
                End If
            ' For DiarioCaja and TpvCintaDeControlCajas, sSerie carries numeric store numbers, not
            ' a series. That is why it goes through ListaNumerica unquoted, and why these two
            ' tables are left out of the quoted Serie block further down.
            Case "DiarioCaja"
                If sSerie.Length > 0 Then
                    sWhere = sWhere & " AND "
                    If InStr(1, sSerie, ",") > 0 Then
                        sWhere = sWhere & " " & sPadre & ".Tienda IN (" & ListaNumerica(sSerie) & ")"
                    Else
                        sWhere = sWhere & " " & sPadre & ".Tienda=" & ListaNumerica(sSerie)
                    End If
                End If
                If sCodigo.Length > 0 Then
                    sWhere = sWhere & " AND "
                    If InStr(1, sCodigo, ",") > 0 Then
                        sWhere = sWhere & " " & sPadre & ".Caja IN (" & sCodigo & ")"
                    Else
                        sWhere = sWhere & " " & sPadre & ".Caja=" & sCodigo
                    End If
                End If
            Case "TpvCintaDeControlCajas"
                If sSerie.Length > 0 Then
                    sWhere = sWhere & " AND "
                    If InStr(1, sSerie, ",") > 0 Then
                        sWhere = sWhere & " " & sPadre & ".NumeroDeTienda IN (" & ListaNumerica(sSerie) & ")"
                    Else
                        sWhere = sWhere & " " & sPadre & ".NumeroDeTienda=" & ListaNumerica(sSerie)
                    End If
                End If
                If sCodigo.Length > 0 Then
                    sWhere = sWhere & " AND "
                    If InStr(1, sCodigo, ",") > 0 Then
                        sWhere = sWhere & " " & sPadre & ".NumeroDeCaja IN (" & sCodigo & ")"
                    Else
                        sWhere = sWhere & " " & sPadre & ".NumeroDeCaja=" & sCodigo
                    End If
                End If
        End Select

        ' Series are text, so each item is quoted. "A,B" becomes "Serie IN ('A','B')" and "A"
        ' becomes "Serie='A'". Apostrophes are doubled first, then each comma is turned into "','"
        ' to split the items.
        If sSerie.Length > 0 Then
            Select Case sPadre
                Case "PedidosClientes", "AlbaranCliente", "FacturasClientes", "Presupuestos", "Proformas", "Plantillas", "Recibos", _
                        "PedidosAProveedor", "AlbaranProveedor", "FacturasProveedor", "EfectosAPagar", "Estadisticas", "EstadisticasCompras"
                    sWhere = sWhere & " AND "
                    If InStr(1, sSerie, ",") > 0 Then
                        sWhere = sWhere & " " & sPadre & ".Serie IN ('" & Replace(Replace(sSerie, "'", "''"), ",", "','") & "')"
                    Else
                        sWhere = sWhere & " " & sPadre & ".Serie='" & Replace(sSerie, "'", "''") & "'"
                    End If
            End Select
        End If

        ' An unchecked box adds a status restriction. ckFinalizadosVentas covers the customer-side
        ' tables and ckFinalizados covers the supplier-side tables. upper() makes the letter codes
        ' match regardless of case. A checked box, or a table not listed here, adds no status
        ' condition.
        Select Case sPadre
            Case "PedidosClientes", "AlbaranCliente", "FacturasClientes", "Presupuestos", "Proformas"
                If ckFinalizadosVentas.Checked = False Then
                    sWhere = sWhere & " AND (upper(Estado)='C' OR upper(Situacion)= 'F')"
                End If

            Case "Plantillas"
                If ckFinalizadosVentas.Checked = False Then
                    sWhere = sWhere & " AND (upper(Estado)='C')"
                End If

            Case "Recibos"
                If ckFinalizadosVentas.Checked = False Then
                    sWhere = sWhere & " AND (upper(Estado)='C' OR upper(Situacion)= 'CO' OR upper(Situacion)= 'CA')"
                End If

            Case "PedidosAProveedor"
                If ckFinalizados.Checked = False Then
                    sWhere = sWhere & " AND (upper(Estado)='C' OR upper(Situacion)= 'T' OR upper(Situacion)= 'F')"
                End If

            Case "AlbaranProveedor"
                If ckFinalizados.Checked = False Then
                    sWhere = sWhere & " AND (upper(Estado)='C' OR upper(Situacion)= 'F')"
                End If

            Case "FacturasProveedor"
                If ckFinalizados.Checked = False Then
                    sWhere = sWhere & " AND (upper(Estado)='C' OR Contabilizado = 1)"
                End If

            Case "EfectosAPagar"
                If ckFinalizados.Checked = False Then
                    sWhere = sWhere & " AND (upper(Estado)='C' OR upper(Situacion) = 'PA')"
                End If
        End Select

        Return sWhere
    End Function

    ''' <summary>
    ''' Builds the article filter from the form's from/to text boxes (D and H pairs) plus
    ''' ckObsoletos. It returns an empty string when no box is filled in and ckObsoletos is
    ''' unchecked.
    ''' </summary>
    Private Function ObtenerWhereArticulos() As String
        Dim sqlCm As New SqlCommand
        Dim sSQL As String = "SELECT TallasColores FROM Empresa"
        Dim bTallasColores As Boolean
        Dim sWhere As String

        sqlCm.Connection = MiConexion
        sqlCm.CommandText = sSQL
        ' ExecuteScalar needs MiConexion to be open. If Empresa has no row, it returns Nothing,
        ' and CBool turns that into False.
        bTallasColores = CBool(sqlCm.ExecuteScalar)

        sWhere = ""

        ' When the TallasColores flag is set, the code range applies to Articulos.Modelo;
        ' otherwise it applies to Articulos.CodigoDeArticulo.
        If bTallasColores Then
            If txtFiltroArtD.Text.Length > 0 Then
                ' " AND " is added only when a condition already exists, so the result never
                ' starts with a joining AND.
                If sWhere.Length > 0 Then sWhere = sWhere & " AND "
                sWhere = sWhere & " Articulos.Modelo>='" & Replace(txtFiltroArtD.Text, "'", "''") & "'"
            End If
            If txtFiltroArtH.Text.Length > 0 Then
                If sWhere.Length > 0 Then sWhere = sWhere & " AND "
                sWhere = sWhere & " Articulos.Modelo<='" & Replace(txtFiltroArtH.Text, "'", "''") & "'"
            End If
        Else
            If txtFiltroArtD.Text.Length > 0 Then
                If sWhere.Length > 0 Then sWhere = sWhere & " AND "
                sWhere = sWhere & " Articulos.CodigoDeArticulo>='" & Replace(txtFiltroArtD.Text, "'", "''") & "'"
            End If
            If txtFiltroArtH.Text.Length > 0 Then
                If sWhere.Length > 0 Then sWhere = sWhere & " AND "
                sWhere = sWhere & " Articulos.CodigoDeArticulo<='" & Replace(txtFiltroArtH.Text, "'", "''") & "'"
            End If
        End If

        ' These ranges compare quoted text, so ordering is by string, not by number. For example,
        ' "10" sorts before "9".
        If txtFiltroDesD.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " Articulos.Descripcion>='" & Replace(txtFiltroDesD.Text, "'", "''") & "'"
        End If
        If txtFiltroDesH.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " Articulos.Descripcion<='" & Replace(txtFiltroDesH.Text, "'", "''") & "'"
        End If

        If txtFiltroFamD.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " Familia>='" & Replace(txtFiltroFamD.Text, "'", "''") & "'"
        End If
        If txtFiltroFamH.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " Familia<='" & Replace(txtFiltroFamH.Text, "'", "''") & "'"
        End If

        If txtFiltroSubD.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " SubFamilia>='" & Replace(txtFiltroSubD.Text, "'", "''") & "'"
        End If
        If txtFiltroSubH.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " SubFamilia<='" & Replace(txtFiltroSubH.Text, "'", "''") & "'"
        End If

        If txtFiltroFabD.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " Fabricante>='" & Replace(txtFiltroFabD.Text, "'", "''") & "'"
        End If
        If txtFiltroFabH.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " Fabricante<='" & Replace(txtFiltroFabH.Text, "'", "''") & "'"
        End If

        If txtFiltroMarD.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " Marca>='" & Replace(txtFiltroMarD.Text, "'", "''") & "'"
        End If
        If txtFiltroMarH.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " Marca<='" & Replace(txtFiltroMarH.Text, "'", "''") & "'"
        End If

        If txtFiltroTempD.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " Temporada>='" & Replace(txtFiltroTempD.Text, "'", "''") & "'"
        End If
        If txtFiltroTempH.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " Temporada<='" & Replace(txtFiltroTempH.Text, "'", "''") & "'"
        End If

        ' ProveedorHabitual is compared as a number. The box text is validated by ListaNumerica
        ' and inserted without quotes, and a non-numeric entry throws ArgumentException.
        If txtFiltroProD.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " ProveedorHabitual>=" & ListaNumerica(txtFiltroProD.Text)
        End If
        If txtFiltroProH.Text.Length > 0 Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " ProveedorHabitual<=" & ListaNumerica(txtFiltroProH.Text)
        End If

        ' Obsolete articles are filtered only when the box is checked; an unchecked box adds no
        ' Obsoleto condition at all.
        If ckObsoletos.Checked Then
            If sWhere.Length > 0 Then sWhere = sWhere & " AND "
            sWhere = sWhere & " Obsoleto=1"
        End If

        Return sWhere
    End Function

    ''' <summary>
    ''' Checks that every comma-separated item is a plain number and returns the items trimmed and
    ''' rejoined with commas. It has no form state, so both filter builders can share it.
    ''' </summary>
    Private Shared Function ListaNumerica(ByVal sValores As String) As String
        Dim aPartes() As String = sValores.Split(","c)
        Dim dValor As Decimal
        For i As Integer = 0 To aPartes.Length - 1
            aPartes(i) = aPartes(i).Trim()
            ' Only a leading sign and a decimal point are allowed, using invariant culture, so
            ' "-1.5" passes. "1,5" splits into two items, and thousands separators are rejected.
            ' Empty items, as in "3,,7" or text that is all spaces, fail and throw.
            If Not Decimal.TryParse(aPartes(i), Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowDecimalPoint, Globalization.CultureInfo.InvariantCulture, dValor) Then
                Throw New ArgumentException("Valor numérico no válido: " & aPartes(i))
            End If
        Next
        ' The trimmed original text is returned, not a reformatted decimal, so " 2.50" comes back
        ' as "2.50".
        Return String.Join(",", aPartes)
    End Function

End Class
