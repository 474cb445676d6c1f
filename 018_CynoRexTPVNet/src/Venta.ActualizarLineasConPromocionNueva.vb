' Applies a chosen promotion to lines already on the ticket by editing rows of the Lineas table:
' billed quantity, sale price, discount percentage or promotion code. Whenever a quantity or price
' changes, each touched row gets ImportePVP refreshed (ObtenerImportePVP, or quantity times price
' when that returns 0), then CalculaImporteLinea and then GuardaLineaATabla. When part of a
' quantity is given away, the article is read from Articulos and InsertaLinea adds a separate gift
' line. Each procedure ends with CalculaTotales so the ticket totals reflect every edited,
' inserted or suppressed line.
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Parametros
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CynoRex.TPV.Net.Datos
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Win.Helpers

Partial Public Class Venta
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Modifica las lineas ya metidas en el ticket con la promoción seleccionada
    ''' </summary>
    ''' <param name="sPromocion"></param>
    ''' <param name="iContador"></param>
    ''' <param name="dCantidadRegalo"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub ActualizarLineasConPromocionNuevaEspecialRBXn(ByVal sPromocion As String, ByVal iContador As Integer, ByVal dCantidadRegalo As Double, ByVal sArticulo As String)
        ' Declared outside the loop so that after Exit For it still points at the matched line,
        ' whose PrecioVenta is reused for the gift line inserted below.
        Dim rowLinea As DataRow = Nothing
        Dim dPVP As Double
        Dim blnGeneraLinea As Boolean = False

        For Each rowLinea In Lineas.Rows
            ' Lines are matched on their Contador value, and only the first match is processed
            ' because of the Exit For further down.
            If iContador = UCase(rowLinea("Contador")) Then
                ' Example: with 5 units billed and a gift of 2, the line keeps 3 units and a
                ' separate 2-unit line is inserted after the loop.
                If dCantidadRegalo < rowLinea.Item("CantidadFacturada") Then
                    'Al regalar 
                    rowLinea.Item("CantidadFacturada") = rowLinea.Item("CantidadFacturada") - dCantidadRegalo
                    blnGeneraLinea = True
                Else  ' Si se regalan más o igual a las que hay marcadas se le aplica el regalo en la propia linea y no se crea una de regalo
                    ' Example: with 2 units billed and a gift of 2 or 3, the whole line gets a 100
                    ' percent discount, its quantity is left as it was, and no extra line is
                    ' created.
                    rowLinea.Item("PorDescuento") = 100
                End If
                ' Example of the fallback: if ObtenerImportePVP returns 0 for 3 units at a
                ' PrecioVenta of 2.50, ImportePVP becomes 7.50.
                dPVP = Me.ObtenerImportePVP(rowLinea.Item("CodigoDeArticulo"), rowLinea.Item("CantidadFacturada"))
                If Not dPVP = 0 Then
                    rowLinea.Item("ImportePVP") = dPVP
                Else
                    rowLinea.Item("ImportePVP") = rowLinea.Item("CantidadFacturada") * rowLinea.Item("PrecioVenta")
                End If
                ' The line amount is recalculated from the updated quantity, discount and
                ' ImportePVP before the row is saved, so the saved row carries the new figures.
                Me.CalculaImporteLinea(rowLinea)
                Me.GuardaLineaATabla(rowLinea, False, 0, True, -1)
                Exit For
            End If
        Next
        ' Only set when the gift was smaller than the billed quantity, that is, when the existing
        ' line was reduced instead of fully discounted.
        If blnGeneraLinea = True Then
            Dim tmpTable As DataTable

            ' The article code is embedded with single quotes doubled, and only the first returned
            ' row is used for the code and description.
            tmpTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", False, True)
            ' The gift line reuses the matched line's PrecioVenta and passes 100 alongside the
            ' gift quantity, so it carries the same price as the paid units.
            Me.InsertaLinea(tmpTable.Rows(0).Item("CodigoDeArticulo"), tmpTable.Rows(0).Item("Descripcion"), rowLinea.Item("PrecioVenta"), 100, dCantidadRegalo, 0, "", "", True, True, -1)
        End If
        ' Totals are recalculated once, after both the edit and any insertion.
        Me.CalculaTotales()
    End Sub


    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Modifica las lineas ya metidas en el ticket con la promoción seleccionada
    ''' </summary>
    ''' <param name="sPromocion"></param>
    ''' <param name="iContador"></param>
    ''' <param name="dCantidadRegalo"></param>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub ActualizarLineasConPromocionNuevaEspecial(ByVal sPromocion As String, ByVal iContador As Integer, ByVal dCantidadRegalo As Double, ByVal sArticulo As String)


        Dim rowLinea As DataRow = Nothing
        Dim dPVP As Double

        For Each rowLinea In Lineas.Rows
            If iContador = UCase(rowLinea("Contador")) Then

                ' A gift of exactly one unit splits the line: one unit is taken off here and a
                ' separate one-unit line is inserted after the loop.
                If dCantidadRegalo = 1 Then 'Cuando escanean el codigo de barras, sólo debe haber uno a regalar
                    'Al regalar 
                    rowLinea.Item("CantidadFacturada") = rowLinea.Item("CantidadFacturada") - dCantidadRegalo
                Else
                    ' For any other gift quantity the whole line becomes free, by a 100 percent
                    ' discount for RBX or by setting the price to 0 for every other promotion.
                    If sPromocion = "RBX" Then
                        rowLinea.Item("PorDescuento") = 100
                    Else
                        rowLinea.Item("PrecioVenta") = 0
                    End If
                End If
                dPVP = Me.ObtenerImportePVP(rowLinea.Item("CodigoDeArticulo"), rowLinea.Item("CantidadFacturada"))
                If Not dPVP = 0 Then
                    rowLinea.Item("ImportePVP") = dPVP
                Else
                    rowLinea.Item("ImportePVP") = rowLinea.Item("CantidadFacturada") * rowLinea.Item("PrecioVenta")
                End If
                Me.CalculaImporteLinea(rowLinea)
                Me.GuardaLineaATabla(rowLinea, False, 0, True, -1)
                Exit For
            End If
        Next
        ' Mirrors the split branch above; when the gift quantity is not 1, the whole line was
        ' already made free and nothing is inserted.
        If dCantidadRegalo = 1 Then
            Dim tmpTable As DataTable
            tmpTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", False, True)
            ' RBX keeps the paid line's price on the gift line and passes 100, whereas other
            ' promotions insert the gift line at price 0.
            If sPromocion = "RBX" Then
                Me.InsertaLinea(tmpTable.Rows(0).Item("CodigoDeArticulo"), tmpTable.Rows(0).Item("Descripcion"), rowLinea.Item("PrecioVenta"), 100, dCantidadRegalo, 0, "", "", True, True, -1)
            Else
                Me.InsertaLinea(tmpTable.Rows(0).Item("CodigoDeArticulo"), tmpTable.Rows(0).Item("Descripcion"), 0, 0, dCantidadRegalo, 0, "", "", True, False, -1)
            End If

        End If
        Me.CalculaTotales()
    End Sub

    ''' <summary>
    ''' dPrecioFinal is read according to sPromocion: a price for CP and CPX, a discount for CD, CDX
    ''' and ID, and a quantity to give away for AXB, ADB, CR and CRX. A dCantidadTotal of 0 means
    ''' the promotion is being applied again to lines that already carry it.
    ''' </summary>
    Public Sub ActualizarLineasConPromocionNueva(ByVal dPrecioFinal As Double, ByVal sArticulo As String, ByVal sPromocion As String, Optional ByVal dCantidadTotal As Double = 0, Optional ByVal sArticuloRegalo As String = "", Optional ByVal dDto As Double = 0)
        Dim rowLinea As DataRow
        Dim dPVP As Double
        Dim iContadorNeto As Long
        Dim bmodificado As Boolean
        Dim blnGenerArticuloGratis As Boolean = True
        Dim blnOfertaSiguienteProducto As Boolean = False
        Dim dPrecioTarifa As Double


        For Each rowLinea In Lineas.Rows
            ' An empty sArticulo makes every line on the ticket a target.
            If UCase(sArticulo) = UCase(rowLinea.Item("CodigoDeArticulo")) Or sArticulo = "" Then
                Select Case sPromocion
                    Case "CP", "CPX"
                        rowLinea.Item("PrecioVenta") = dPrecioFinal
                    Case "CD", "CDX"
                        rowLinea.Item("PorDescuento") = dPrecioFinal
                    ' The tariff price replaces PrecioVenta only when it is positive. ImportePVP
                    ' is then rebuilt from price times quantity, but only when a specific article
                    ' was given.
                    Case "ID"
                        dPrecioTarifa = Rutinas.PrecioTarifa(rowLinea.Item("CodigoDeArticulo"), 0)
                        If dPrecioTarifa > 0 Then rowLinea.Item("PrecioVenta") = dPrecioTarifa
                        rowLinea.Item("PorDescuento") = dPrecioFinal
                        If sArticulo.Length > 0 Then
                            rowLinea.Item("ImportePVP") = rowLinea.Item("PrecioVenta") * rowLinea.Item("CantidadFacturada")
                        End If
                    ' PorDescuento here is the class member, not a field of the row, so the
                    ' discount comes from whatever value it currently holds.
                    Case "AP", "AD", "FD", "MAD", "SFD", "TD", "TED", "FAD"
                        ' A demanda sobre artículo
                        rowLinea.Item("PrecioVenta") = ComprobarPrecioEspecialPromocion(rowLinea.Item("CodigoDeArticulo"))
                        rowLinea.Item("PorDescuento") = PorDescuento
                    Case "AXB"
                        ' Re-applying AXB never creates a new free line. A line already at price 0
                        ' is the earlier gift and is flagged for removal, while the paid line has
                        ' its quantity reset to dPrecioFinal.
                        If dCantidadTotal = 0 Then
                            'nuevamente AXB (AxB ya promocionado y que ahora puedo volver a poner AXB) 
                            blnGenerArticuloGratis = False
                            If rowLinea.Item("PrecioVenta") = 0 Then
                                'Ya está a 0 al volver a hacer la promoción, lo eliminamos
                                iContadorNeto = rowLinea.Item("Contador")
                                ' bmodificado is not reset inside the loop, so once set it also
                                ' stops later matching lines from being recalculated and saved.
                                ' iContadorNeto keeps only the last flagged Contador.
                                bmodificado = True
                            Else
                                rowLinea.Item("CantidadFacturada") = dPrecioFinal
                                dPVP = Me.ObtenerImportePVP(rowLinea.Item("CodigoDeArticulo"), rowLinea.Item("CantidadFacturada"))

                                If Not dPVP = 0 Then
                                    rowLinea.Item("ImportePVP") = dPVP
                                Else
                                    rowLinea.Item("ImportePVP") = rowLinea.Item("CantidadFacturada") * rowLinea.Item("PrecioVenta")
                                End If
                            End If
                        Else
                            ' A line already at price 0 is the existing gift line. It takes the
                            ' new gift quantity and stops a second free line from being inserted.
                            If rowLinea.Item("PrecioVenta") = 0 Then
                                blnGenerArticuloGratis = False
                                rowLinea.Item("CantidadFacturada") = dPrecioFinal
                            Else
                                ' Example: for 3 units where 1 is free, dCantidadTotal 3 and
                                ' dPrecioFinal 1 leave the paid line at 2 units, and a 1-unit line
                                ' at price 0 is inserted after the loop.
                                rowLinea.Item("CantidadFacturada") = dCantidadTotal - dPrecioFinal
                                dPVP = Me.ObtenerImportePVP(rowLinea.Item("CodigoDeArticulo"), rowLinea.Item("CantidadFacturada"))

                                If Not dPVP = 0 Then
                                    rowLinea.Item("ImportePVP") = dPVP
                                Else
                                    rowLinea.Item("ImportePVP") = rowLinea.Item("CantidadFacturada") * rowLinea.Item("PrecioVenta")
                                End If
                            End If
                        End If
                        'Caso de ADB para el cual tenemos que eliminar la línea y crear dos nuevas
                    Case "ADB"
                        If dCantidadTotal = 0 Then
                            'nuevamente ADB (ADB ya promocionado y que ahora puedo volver a poner ADB) 
                            blnGenerArticuloGratis = False
                            ' When re-applying, a line whose discount already equals dDto counts
                            ' as promoted and is flagged for removal. Any other line has its
                            ' quantity reset to dPrecioFinal.
                            If rowLinea.Item("PorDescuento") <> 0 AndAlso rowLinea.Item("PorDescuento") = dDto Then
                                'Ya está promocionada, la eliminamos, con sus dos líneas
                                iContadorNeto = rowLinea.Item("Contador")
                                bmodificado = True
                            Else
                                rowLinea.Item("CantidadFacturada") = dPrecioFinal
                                dPVP = Me.ObtenerImportePVP(rowLinea.Item("CodigoDeArticulo"), rowLinea.Item("CantidadFacturada"))

                                If Not dPVP = 0 Then
                                    rowLinea.Item("ImportePVP") = dPVP
                                Else
                                    rowLinea.Item("ImportePVP") = rowLinea.Item("CantidadFacturada") * rowLinea.Item("PrecioVenta")
                                End If
                            End If
                        Else
                            ' si la linea ya tiene dto
                            If rowLinea.Item("PorDescuento") <> 0 AndAlso rowLinea.Item("CantidadFacturada") = dPrecioFinal Then
                                ' The discounted line already holds the discounted quantity, so it
                                ' just takes dDto again and no new line is inserted.
                                blnGenerArticuloGratis = False
                                rowLinea.Item("CantidadFacturada") = dPrecioFinal
                                rowLinea.Item("PorDescuento") = dDto
                            Else
                                ' Example: dCantidadTotal 3, dPrecioFinal 1 and dDto 50 leave 2
                                ' units at full price, and a 1-unit line at the tariff price with
                                ' a 50 percent discount is inserted after the loop.
                                rowLinea.Item("CantidadFacturada") = dCantidadTotal - dPrecioFinal
                                dPVP = Me.ObtenerImportePVP(rowLinea.Item("CodigoDeArticulo"), rowLinea.Item("CantidadFacturada"))

                                If Not dPVP = 0 Then
                                    rowLinea.Item("ImportePVP") = dPVP
                                Else
                                    rowLinea.Item("ImportePVP") = rowLinea.Item("CantidadFacturada") * rowLinea.Item("PrecioVenta")
                                End If
                            End If
                        End If
                    ' A dCantidadTotal of 0 means the gift offer is being withdrawn, handled after
                    ' the loop by restoring the gift article's price.
                    Case "CR", "CRX"
                        If dCantidadTotal = 0 Then
                            blnOfertaSiguienteProducto = True
                        End If
                End Select
                ' Rows flagged for removal are not recalculated or saved here because SuprimeLinea
                ' deletes them after the loop.
                If Not bmodificado Then
                    Me.CalculaImporteLinea(rowLinea)
                    Me.GuardaLineaATabla(rowLinea, False, 0, True, -1)
                End If
            End If
        Next



        Select Case sPromocion
            Case "AXB"
                ' The free line is inserted at price 0 with dPrecioFinal as its quantity.
                If blnGenerArticuloGratis Then
                    Dim tmpTable As DataTable

                    tmpTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", False, True)
                    Me.InsertaLinea(tmpTable.Rows(0).Item("CodigoDeArticulo"), tmpTable.Rows(0).Item("Descripcion"), 0, 0, dPrecioFinal, 0, "", "", True, False, -1)
                End If
                ' The removal happens after the loop so that Lineas is not modified while it is
                ' being enumerated.
                If bmodificado Then
                    Me.SuprimeLinea(iContadorNeto)
                End If
            Case "ADB"
                If blnGenerArticuloGratis Then
                    Dim tmpTable As DataTable
                    tmpTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", False, True)
                    ' Unlike AXB, the extra line is priced at the article's tariff price and
                    ' carries dDto, so the units are discounted rather than free.
                    Me.InsertaLinea(tmpTable.Rows(0).Item("CodigoDeArticulo"), tmpTable.Rows(0).Item("Descripcion"), Rutinas.PrecioTarifa(sArticulo, 0), dDto, dPrecioFinal, 0, "", "", False, True, -1)
                End If
                If bmodificado Then
                    Me.SuprimeLinea(iContadorNeto)
                End If
            Case "CR", "CRX"

                ' Set to True when the existing gift-article lines already absorbed the gift, so
                ' no new gift line is needed. rowLineaDividida remembers a line that was split, so
                ' the split can be undone if the user declines below.
                Dim blnBorrarRegaloZero As Boolean = False
                Dim rowLineaDividida As DataRow = Nothing
                For Each rowLinea In Lineas.Rows
                    ' Lines of the gift article are scanned in table order and consume the gift
                    ' quantity until it is covered.
                    If UCase(sArticuloRegalo) = UCase(rowLinea.Item("CodigoDeArticulo")) And Not blnOfertaSiguienteProducto Then
                        blnBorrarRegaloZero = True
                        ' When the quantity matches exactly, the line itself becomes the gift,
                        ' marked CR1, and nothing is inserted.
                        If rowLinea.Item("CantidadFacturada") = dPrecioFinal Then 'price representa la cantidad a regalar
                            rowLinea.Item("PrecioVenta") = 0
                            rowLinea.Item("Promocion") = "CR1"
                            CalculaImporteLinea(rowLinea)
                            GuardaLineaATabla(rowLinea, False, 0, True, -1)
                            Exit For
                        ElseIf rowLinea.Item("CantidadFacturada") > dPrecioFinal Then
                            'Descontar la cantidad a regalar:
                            rowLinea.Item("CantidadFacturada") = rowLinea.Item("CantidadFacturada") - dPrecioFinal
                            ' The remaining paid units lose the CR1 mark, go back to the tariff
                            ' price and will receive a new gift line for the units taken off.
                            rowLinea.Item("Promocion") = "" 'Para que siga promocionando
                            rowLinea.Item("PrecioVenta") = Rutinas.PrecioTarifa(sArticuloRegalo, 0)
                            dPVP = Me.ObtenerImportePVP(rowLinea.Item("CodigoDeArticulo"), rowLinea.Item("CantidadFacturada"))

                            If Not dPVP = 0 Then
                                rowLinea.Item("ImportePVP") = dPVP
                            Else
                                rowLinea.Item("ImportePVP") = rowLinea.Item("CantidadFacturada") * rowLinea.Item("PrecioVenta")
                            End If
                            Me.CalculaImporteLinea(rowLinea)
                            Me.GuardaLineaATabla(rowLinea, False, 0, True, -1)
                            blnBorrarRegaloZero = False
                            ' Example: a gift of 2 against a 5-unit line leaves 3 paid units on
                            ' this line, and a 2-unit gift line is inserted below.
                            rowLineaDividida = rowLinea
                            Exit For
                        ElseIf rowLinea.Item("CantidadFacturada") < dPrecioFinal Then

                            'Hacen falta más regalos, sumamos las cantidades:
                            dPrecioFinal = dPrecioFinal - rowLinea.Item("CantidadFacturada")
                            ' Example: a gift of 3 against a 1-unit line makes that line free and
                            ' carries 2 on to the next matching line. If no later line absorbs the
                            ' remainder, the flag stays True and no line is inserted for it.
                            rowLinea.Item("PrecioVenta") = 0
                            rowLinea.Item("Promocion") = "CR1"
                            CalculaImporteLinea(rowLinea)
                            GuardaLineaATabla(rowLinea, False, 0, True, -1)

                        End If
                    End If
                Next

                ' A new gift line is needed only when no existing line fully covered the gift and
                ' the offer is not being withdrawn.
                If blnBorrarRegaloZero = False And blnOfertaSiguienteProducto = False Then
                    Dim tmpTable As DataTable
                    tmpTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticuloRegalo, "'", "''") & "'", False, True)

                    If Parametros.General.Configuracion.blnHeredarAvisosRupturaVGE Then
                        ' Stock equal to the gift quantity also triggers the warning.
                        ' Answering No puts back the quantity taken from a split line,
                        ' recomputes the totals and leaves the sub before the gift line is
                        ' inserted.
                        If ObtenerStock(sArticuloRegalo, Aplicacion.intNumeroDeTienda) <= dPrecioFinal Then
                            Dim sMensaje As String
                            ' The translated message is formatted with the gift article's code as
                            ' its first placeholder.
                            sMensaje = Aplicacion.CadenaTraducida("Generico", "msg_NoExistencias", False)
                            sMensaje = String.Format(sMensaje, sArticuloRegalo)
                            If XtraMessageBox.Show(sMensaje, Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                                ' Only a split line needs restoring. Lines that were made free for
                                ' an exact or smaller quantity keep their changes.
                                If rowLineaDividida IsNot Nothing Then
                                    rowLineaDividida.Item("CantidadFacturada") = rowLineaDividida.Item("CantidadFacturada") + dPrecioFinal
                                    dPVP = Me.ObtenerImportePVP(rowLineaDividida.Item("CodigoDeArticulo"), rowLineaDividida.Item("CantidadFacturada"))
                                    If Not dPVP = 0 Then
                                        rowLineaDividida.Item("ImportePVP") = dPVP
                                    Else
                                        rowLineaDividida.Item("ImportePVP") = rowLineaDividida.Item("CantidadFacturada") * rowLineaDividida.Item("PrecioVenta")
                                    End If
                                    Me.CalculaImporteLinea(rowLineaDividida)
                                    Me.GuardaLineaATabla(rowLineaDividida, False, 0, True, -1)
                                End If
                                Me.CalculaTotales()
                                Exit Sub
                            End If
                        End If
                    End If

                    ' After the gift line is inserted, every gift-article line at price 0 is
                    ' marked CR1, including the new one.
                    Me.InsertaLinea(tmpTable.Rows(0).Item("CodigoDeArticulo"), tmpTable.Rows(0).Item("Descripcion"), 0, 0, dPrecioFinal, 0, "", "", True, False, -1)
                    For Each rowLinea In Lineas.Rows
                        If UCase(sArticuloRegalo) = UCase(rowLinea.Item("CodigoDeArticulo")) AndAlso rowLinea.Item("PrecioVenta") = 0 Then
                            rowLinea.Item("Promocion") = "CR1"
                            CalculaImporteLinea(rowLinea)
                            GuardaLineaATabla(rowLinea, False, 0, True, -1)
                        End If
                    Next
                End If

                ' Withdrawing the offer restores each free line of the gift article to its tariff
                ' price and clears its promotion code so it can be promoted again.
                If blnOfertaSiguienteProducto Then

                    For Each rowLinea In Lineas.Rows
                        If UCase(sArticuloRegalo) = UCase(rowLinea.Item("CodigoDeArticulo")) AndAlso rowLinea.Item("PrecioVenta") = 0 Then
                            rowLinea.Item("Promocion") = ""
                            rowLinea.Item("PrecioVenta") = Rutinas.PrecioTarifa(sArticuloRegalo, 0)
                            dPVP = Me.ObtenerImportePVP(rowLinea.Item("CodigoDeArticulo"), rowLinea.Item("CantidadFacturada"))

                            If Not dPVP = 0 Then
                                rowLinea.Item("ImportePVP") = dPVP
                            Else
                                rowLinea.Item("ImportePVP") = rowLinea.Item("CantidadFacturada") * rowLinea.Item("PrecioVenta")
                            End If
                            Me.CalculaImporteLinea(rowLinea)
                            Me.GuardaLineaATabla(rowLinea, False, 0, True, -1)
                        End If
                    Next


                End If
        End Select

        ' Runs for every promotion code, including codes that match no Case, so totals always
        ' follow the line edits above.
        Me.CalculaTotales()

    End Sub

End Class
