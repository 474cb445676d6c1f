Namespace Helpers.DAL
    Partial Public Class Rutinas

        ''' <summary>
        ''' The table button's font scaled to the button: the font keeps the share of the height
        ''' it had at the designed button height (iAltoBotonEnBase).
        ''' </summary>
        Public Shared Function FuenteProporcionalBotonMesa(ByVal iAltoBoton As Integer, ByVal FuenteBoton As System.Drawing.Font, ByVal iAltoBotonEnBase As Integer) As System.Drawing.Font
            If iAltoBotonEnBase <= 0 Then Return FuenteBoton
            Dim dblPorcentaje As Double = 100 * FuenteBoton.Size / iAltoBotonEnBase
            Dim intAltoFuente As Integer = Fix(Math.Round(iAltoBoton * dblPorcentaje / 100, 2))
            If intAltoFuente <= 0 Then Return FuenteBoton
            Return Parametros.[Shared].StrFont2Font(FuenteBoton.Name & ";" & intAltoFuente & ";" & IIf(FuenteBoton.Bold, "Bold", "Regular"))
        End Function


        ''' <summary>
        ''' Whether the messages screen opens by itself over the window in front: the
        ''' AbrirMensajesAutomaticamenteEnPantalla parameter lists the screens (form names,
        ''' separated by ";"), or "*" for any.
        ''' </summary>
        Public Shared Function MostrarPantallaCorreoPendiente() As Boolean
            Dim strPantallas As String = Parametros.General.Configuracion.sAbrirMensajesAutomaticamenteEnPantalla
            If strPantallas Is Nothing OrElse strPantallas.Trim = "" Then Return False
            If strPantallas.Trim = "*" Then Return True
            Dim oActiva As Form = Form.ActiveForm
            If oActiva Is Nothing Then Return False
            For Each strPantalla As String In strPantallas.Split(";"c)
                If String.Compare(strPantalla.Trim, oActiva.Name, True) = 0 Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' Warning on the state of the SydeRel account: its contract end date when it is due
        ''' within 30 days (orange) or past (red); "" when there is nothing to warn of.
        ''' </summary>
        Public Shared Function MostrarInformacionCuentaSydeRel(ByRef clrColor As System.Drawing.Color) As String
            Try
                Dim strFecha As String = "" & Aplicacion.WSSydeRel.ObtenerFechaVencimientoContrato(Aplicacion.iOfficeClienteID)
                If Not IsDate(strFecha) Then Return ""
                Dim intDias As Integer = CInt(DateDiff(DateInterval.Day, Now.Date, CDate(strFecha).Date))
                If intDias > 30 Then Return ""
                clrColor = IIf(intDias < 0, System.Drawing.Color.Red, System.Drawing.Color.DarkOrange)
                Return Aplicacion.CadenaTraducida("Licencia", "msg_ContratoCaducado", False).Replace("{0}", CDate(strFecha).ToString("dd/MM/yyyy"))
            Catch ex As Exception
                Aplicacion.GuardarError("MostrarInformacionCuentaSydeRel: " & ex.Message, ex.StackTrace)
                Return ""
            End Try
        End Function


        ''' <summary>
        ''' In the restaurant sector a table's sale gathers the same dish many times, one line per
        ''' order. Before the document is printed, plain lines of the same article, description,
        ''' price, discount, tax and seller are joined into one line with the quantities and
        ''' amounts added up. Lines with remarks or extra information, lines from another
        ''' document, supplement lines ("..") and the lines they hang from stay as they are.
        ''' </summary>
        Public Shared Sub OptimizarVentaRestauracion()
            If Parametros.General.Configuracion.strSector <> "RES" Then Exit Sub
            Dim dttLineas As DataTable = Venta.Lineas
            If dttLineas Is Nothing OrElse dttLineas.Rows.Count < 2 Then Exit Sub
            Try
                Dim aClave() As String = {"CodigoDeArticulo", "Descripcion", "PrecioVenta", "PorDescuento", "PorImpuestos", "CodigoDeVendedor"}
                Dim dicPrimera As New Dictionary(Of String, DataRow)
                Dim lstQuitar As New List(Of DataRow)
                For i As Integer = 0 To dttLineas.Rows.Count - 1
                    Dim drw As DataRow = dttLineas.Rows(i)
                    If drw.RowState = DataRowState.Deleted Then Continue For
                    If Not LineaAgrupable(dttLineas, i) Then Continue For
                    Dim strClave As String = ""
                    For Each strColumna As String In aClave
                        If dttLineas.Columns.Contains(strColumna) Then strClave &= "|" & Convert.ToString(drw(strColumna))
                    Next
                    If Not dicPrimera.ContainsKey(strClave) Then
                        dicPrimera.Add(strClave, drw)
                    Else
                        Dim drwPrimera As DataRow = dicPrimera(strClave)
                        For Each oColumna As DataColumn In dttLineas.Columns
                            If (oColumna.ColumnName = "CantidadFacturada" OrElse oColumna.ColumnName.StartsWith("Importe")) AndAlso IsNumeric(drw(oColumna)) AndAlso IsNumeric(drwPrimera(oColumna)) Then
                                drwPrimera(oColumna) = CDbl(drwPrimera(oColumna)) + CDbl(drw(oColumna))
                            End If
                        Next
                        lstQuitar.Add(drw)
                    End If
                Next
                For Each drw As DataRow In lstQuitar
                    dttLineas.Rows.Remove(drw)
                Next
            Catch ex As Exception
                Aplicacion.GuardarError("OptimizarVentaRestauracion: " & ex.Message, ex.StackTrace)
            End Try
        End Sub

        Private Shared Function LineaAgrupable(ByVal dttLineas As DataTable, ByVal i As Integer) As Boolean
            Dim drw As DataRow = dttLineas.Rows(i)
            For Each strColumna As String In New String() {"Observaciones", "InformacionAdicional"}
                If dttLineas.Columns.Contains(strColumna) AndAlso Convert.ToString(drw(strColumna)).Trim <> "" Then Return False
            Next
            If dttLineas.Columns.Contains("LineaDeDocumentoOrigen") AndAlso Val(Convert.ToString(drw("LineaDeDocumentoOrigen"))) <> 0 Then Return False
            If InStr(Convert.ToString(drw("Descripcion")), "..") > 0 Then Return False
            If i + 1 < dttLineas.Rows.Count AndAlso InStr(Convert.ToString(dttLineas.Rows(i + 1)("Descripcion")), "..") > 0 Then Return False
            Return True
        End Function

    End Class
End Namespace
