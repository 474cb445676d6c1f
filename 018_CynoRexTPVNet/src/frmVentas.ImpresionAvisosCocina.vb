' Collects the kitchen notices for the current sale and sends them to the configured peripherals.
' Each unprinted line of Venta.Lineas, and then each line of Venta.LineasAnulacion with its
' quantity negated, is matched to up to three peripherals in TpvArticulosConfiguracion for the
' current section, first by article and then by the article's family. A supplement line without a
' usable configuration of its own reuses the peripherals remembered from the last configured line.
' That memory lives in local variables and carries across both loops. The collected rows are then
' grouped by peripheral, caja and tienda, each group is passed to BaseImpresionAvisoCocina, and
' the matching sale lines are flagged as ImpresoCocina.
Option Explicit On

Imports System.Data.SqlClient
Imports CynoRex.Win.Helpers
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Constantes
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Data.OleDb
Imports COMMETRO
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports System.Environment
Imports Microsoft.PointOfService


Partial Public Class frmVentas
    Inherits XtraForm

#Region "Impresion avisos de cocina"
    ''' <summary>
    ''' Runs in three stages whose order matters: sale lines are routed first, then cancellation
    ''' lines, and only then is anything printed. Because of this order, cancellation supplements
    ''' can see peripherals remembered from the sale lines. A line is flagged as printed only after
    ''' BaseImpresionAvisoCocina has been called for its group. Lines already flagged ImpresoCocina
    ''' are skipped. A second call therefore queues only sale lines added since the last call, plus
    ''' whatever LineasAnulacion then holds.
    ''' </summary>
    Private Sub ImpresionAvisosCocina()
        Dim dtPerifericos As DataTable
        Dim drAviso As DataRow
        Dim drPeriferico() As DataRow
        Dim dtDescPerifericos As DataTable

        ' Queue of notices with one row per line and peripheral, so a line routed to two
        ' peripherals yields two rows with the same Id. Both loops fill it, and the Do loop at the
        ' end drains it by removing every row it prints.
        Dim dtAvisosCocina As New DataTable

        Dim strDocumento As String

        Dim i As Integer
        ' The intPeriferico, intCaja, intTienda and strDocumentoPeriferico sets remember where the
        ' last configured line was sent, and an intPerifericoN of 0 means that slot is unused.
        ' They are reset only when a line with a configuration row is met. They therefore survive
        ' lines without configuration and carry over from the sale-line loop into the cancellation
        ' loop.
        Dim intPeriferico1 As Integer
        Dim intPeriferico2 As Integer
        Dim intPeriferico3 As Integer
        Dim intCaja1 As Integer
        Dim intCaja2 As Integer
        Dim intCaja3 As Integer
        Dim intTienda1 As Integer
        Dim intTienda2 As Integer
        Dim intTienda3 As Integer
        Dim strDocumentoPeriferico1 As String = ""
        Dim strDocumentoPeriferico2 As String = ""
        Dim strDocumentoPeriferico3 As String = ""

        ' Becomes True in two cases: a line has a configuration row but no peripheral above 0, or
        ' a non-supplement line has no configuration at all. It goes back to False as soon as a
        ' peripheral notice is added. While it is True and no peripheral is remembered, a
        ' following supplement gets no look-ahead search and produces no notice.
        Dim blnLineaAsignada As Boolean = False

        ' Id takes the line's Contador, which the print loop later uses to find and flag the sale
        ' line. EsSuplemento holds "N" for a line printed through its own configuration and "S"
        ' for one printed through another line's peripherals. Cantidad is negative for cancelled
        ' lines, and Periferico, Caja and Tienda together form the key used to group rows for
        ' printing.
        With dtAvisosCocina
            .Columns.Add("Id", GetType(Long))
            .Columns.Add("Articulo")
            .Columns.Add("Descripcion")

            .Columns.Add("Cantidad", GetType(Double))
            .Columns.Add("Periferico", GetType(Integer))

            .Columns.Add("Caja", GetType(Integer))

            .Columns.Add("Tienda", GetType(Integer))

            .Columns.Add("FicheroDocumento")
            .Columns.Add("EsSuplemento")
            .TableName = "LineasCocina"
        End With

        ' Starting with no remembered peripherals means a supplement that comes before any
        ' configured line falls through to the look-ahead search further down.
        intPeriferico1 = 0
        intPeriferico2 = 0
        intPeriferico3 = 0

        ' The loop is bounded by Aplicacion.Venta.TotalLineas but reads rows from Venta.Lineas, so
        ' it relies on both counting the same lines.
        For i = 0 To Aplicacion.Venta.TotalLineas - 1
            ' Lines already flagged as printed are skipped entirely and do not touch the
            ' remembered peripherals. A new supplement whose article was printed earlier is
            ' therefore routed by the last configured line processed in this call, or by the
            ' look-ahead search.
            If Not Venta.Lineas.Rows(i)("ImpresoCocina") Then
                '/// Obtenemos la configuración del artículo
                dtPerifericos = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(Convert.ToString(Venta.Lineas.Rows(i)("CodigoDeArticulo")), "'", "''") & "' AND EsFamilia=0 AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                '/// Verificamos si es un suplemento
                If Not Aplicacion.Venta.EsUnSuplemento(Venta.Lineas.Rows(i)("CodigoDeArticulo")) Then
                    ' The article row is treated as unusable when it is missing or when all three
                    ' NumeroPeriferico values are DBNull or 0. A single slot above 0 is enough to
                    ' keep it. For example, values 0, DBNull and 4 keep the article row, while 0,
                    ' DBNull and 0 trigger the family lookup.
                    If dtPerifericos Is Nothing OrElse dtPerifericos.Rows.Count = 0 OrElse ((dtPerifericos.Rows(0)("NumeroPeriferico1") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico1") = 0) AndAlso (dtPerifericos.Rows(0)("NumeroPeriferico2") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico2") = 0) AndAlso (dtPerifericos.Rows(0)("NumeroPeriferico3") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico3") = 0)) Then
                        '/// si no existe año obtenemos la configuración de la familia del artículo
                        Dim strFamilia As String = VGSQL.ExecuteSQLScalar("SELECT Familia FROM Articulos WHERE CodigoDeArticulo='" & Replace(Convert.ToString(Venta.Lineas.Rows(i)("CodigoDeArticulo")), "'", "''") & "'", True)
                        ' Family rows live in the same table, with the family code in
                        ' CodigoDeArticulo and EsFamilia=1. For a non-supplement line the family
                        ' row is kept even when all its peripherals are 0. That row then reaches
                        ' the configured branch below, adds no notice and leaves blnLineaAsignada
                        ' True.
                        dtPerifericos = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(strFamilia, "'", "''") & "' AND EsFamilia=1 AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                    End If
                Else
                    ' Supplements go through the same article-then-family lookup. A supplement
                    ' with peripherals of its own is therefore printed like an ordinary article,
                    ' marked "N", and the supplements after it reuse its peripherals.
                    If dtPerifericos Is Nothing OrElse dtPerifericos.Rows.Count = 0 OrElse ((dtPerifericos.Rows(0)("NumeroPeriferico1") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico1") = 0) AndAlso (dtPerifericos.Rows(0)("NumeroPeriferico2") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico2") = 0) AndAlso (dtPerifericos.Rows(0)("NumeroPeriferico3") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico3") = 0)) Then
                        '/// si no existe año obtenemos la configuración de la familia del artículo
                        Dim strFamilia As String = VGSQL.ExecuteSQLScalar("SELECT Familia FROM Articulos WHERE CodigoDeArticulo='" & Replace(Convert.ToString(Venta.Lineas.Rows(i)("CodigoDeArticulo")), "'", "''") & "'", True)
                        dtPerifericos = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(strFamilia, "'", "''") & "' AND EsFamilia=1 AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                    End If
                    ' Unlike for ordinary articles, a supplement whose final row has no peripheral
                    ' above 0 is discarded here. This sends it to the branch that reuses the
                    ' remembered peripherals, rather than to the configured branch where it would
                    ' produce nothing.
                    If Not dtPerifericos Is Nothing AndAlso dtPerifericos.Rows.Count > 0 Then
                        If (dtPerifericos.Rows(0)("NumeroPeriferico1") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico1") = 0) Then
                            If (dtPerifericos.Rows(0)("NumeroPeriferico2") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico2") = 0) Then
                                If (dtPerifericos.Rows(0)("NumeroPeriferico3") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico3") = 0) Then
                                    dtPerifericos = Nothing
                                End If
                            End If
                        End If
                    End If
                End If
                ' A configuration row exists, so this line replaces whatever peripherals were
                ' remembered. All three slots are cleared first, so a slot this row does not use
                ' cannot keep a value from an earlier line.
                If Not dtPerifericos Is Nothing AndAlso dtPerifericos.Rows.Count > 0 Then
                    intPeriferico1 = 0
                    intTienda1 = 0
                    intCaja1 = 0
                    strDocumentoPeriferico1 = ""

                    intPeriferico2 = 0
                    intTienda2 = 0
                    intCaja2 = 0
                    strDocumentoPeriferico2 = ""

                    intPeriferico3 = 0
                    intTienda3 = 0
                    intCaja3 = 0
                    strDocumentoPeriferico3 = ""
                    ' Null document names become empty strings before being copied into the String
                    ' variables, because assigning DBNull.Value to a String raises
                    ' InvalidCastException.
                    If dtPerifericos.Rows(0)("DocumentoPeriferico1") Is DBNull.Value Then
                        dtPerifericos.Rows(0)("DocumentoPeriferico1") = ""
                    End If
                    If dtPerifericos.Rows(0)("DocumentoPeriferico2") Is DBNull.Value Then
                        dtPerifericos.Rows(0)("DocumentoPeriferico2") = ""
                    End If
                    If dtPerifericos.Rows(0)("DocumentoPeriferico3") Is DBNull.Value Then
                        dtPerifericos.Rows(0)("DocumentoPeriferico3") = ""
                    End If
                    ' The flag is set to True here and cleared by any slot that produces a notice.
                    ' It ends True only when the row has no peripheral above 0.
                    blnLineaAsignada = True
                    ' The three slots are tested independently, so one line can produce up to
                    ' three notices. For example, NumeroPeriferico1=2, NumeroPeriferico2=0 and
                    ' NumeroPeriferico3=5 add two rows, for peripherals 2 and 5. They also
                    ' remember 2 in slot 1 and 5 in slot 3, while slot 2 stays 0.
                    If Not dtPerifericos.Rows(0)("NumeroPeriferico1") Is DBNull.Value AndAlso dtPerifericos.Rows(0)("NumeroPeriferico1") > 0 Then
                        drAviso = dtAvisosCocina.NewRow
                        drAviso("Id") = Venta.Lineas.Rows(i)("Contador")
                        drAviso("Articulo") = Venta.Lineas.Rows(i)("CodigoDeArticulo")
                        drAviso("Descripcion") = Venta.Lineas.Rows(i)("Descripcion")
                        drAviso("Cantidad") = Venta.Lineas.Rows(i)("CantidadFacturada")
                        drAviso("Periferico") = dtPerifericos.Rows(0)("NumeroPeriferico1")
                        drAviso("Caja") = dtPerifericos.Rows(0)("CajaPeriferico1")
                        drAviso("Tienda") = dtPerifericos.Rows(0)("TiendaPeriferico1")
                        drAviso("FicheroDocumento") = dtPerifericos.Rows(0)("DocumentoPeriferico1")
                        drAviso("EsSuplemento") = "N"
                        dtAvisosCocina.Rows.Add(drAviso)
                        ' The slot's peripheral, tienda, caja and document are remembered so that
                        ' supplement lines after this one go to the same place. These are Integer
                        ' assignments, so TiendaPeriferico1 and CajaPeriferico1 must hold values
                        ' whenever NumeroPeriferico1 is above 0.
                        intPeriferico1 = dtPerifericos.Rows(0)("NumeroPeriferico1")
                        intTienda1 = dtPerifericos.Rows(0)("TiendaPeriferico1")
                        intCaja1 = dtPerifericos.Rows(0)("CajaPeriferico1")
                        strDocumentoPeriferico1 = dtPerifericos.Rows(0)("DocumentoPeriferico1")
                        blnLineaAsignada = False
                    End If
                    If Not dtPerifericos.Rows(0)("NumeroPeriferico2") Is DBNull.Value AndAlso dtPerifericos.Rows(0)("NumeroPeriferico2") > 0 Then
                        drAviso = dtAvisosCocina.NewRow
                        drAviso("Id") = Venta.Lineas.Rows(i)("Contador")
                        drAviso("Articulo") = Venta.Lineas.Rows(i)("CodigoDeArticulo")
                        drAviso("Descripcion") = Venta.Lineas.Rows(i)("Descripcion")
                        drAviso("Cantidad") = Venta.Lineas.Rows(i)("CantidadFacturada")
                        drAviso("Periferico") = dtPerifericos.Rows(0)("NumeroPeriferico2")
                        drAviso("Caja") = dtPerifericos.Rows(0)("CajaPeriferico2")
                        drAviso("Tienda") = dtPerifericos.Rows(0)("TiendaPeriferico2")
                        drAviso("FicheroDocumento") = dtPerifericos.Rows(0)("DocumentoPeriferico2")
                        drAviso("EsSuplemento") = "N"
                        dtAvisosCocina.Rows.Add(drAviso)
                        intPeriferico2 = dtPerifericos.Rows(0)("NumeroPeriferico2")
                        intTienda2 = dtPerifericos.Rows(0)("TiendaPeriferico2")
                        intCaja2 = dtPerifericos.Rows(0)("CajaPeriferico2")
                        strDocumentoPeriferico2 = dtPerifericos.Rows(0)("DocumentoPeriferico2")
                        blnLineaAsignada = False
                    End If
                    If Not dtPerifericos.Rows(0)("NumeroPeriferico3") Is DBNull.Value AndAlso dtPerifericos.Rows(0)("NumeroPeriferico3") > 0 Then
                        drAviso = dtAvisosCocina.NewRow
                        drAviso("Id") = Venta.Lineas.Rows(i)("Contador")
                        drAviso("Articulo") = Venta.Lineas.Rows(i)("CodigoDeArticulo")
                        drAviso("Descripcion") = Venta.Lineas.Rows(i)("Descripcion")
                        drAviso("Cantidad") = Venta.Lineas.Rows(i)("CantidadFacturada")
                        drAviso("Periferico") = dtPerifericos.Rows(0)("NumeroPeriferico3")
                        drAviso("Caja") = dtPerifericos.Rows(0)("CajaPeriferico3")
                        drAviso("Tienda") = dtPerifericos.Rows(0)("TiendaPeriferico3")
                        drAviso("FicheroDocumento") = dtPerifericos.Rows(0)("DocumentoPeriferico3")
                        drAviso("EsSuplemento") = "N"
                        dtAvisosCocina.Rows.Add(drAviso)
                        intPeriferico3 = dtPerifericos.Rows(0)("NumeroPeriferico3")
                        intTienda3 = dtPerifericos.Rows(0)("TiendaPeriferico3")
                        intCaja3 = dtPerifericos.Rows(0)("CajaPeriferico3")
                        strDocumentoPeriferico3 = dtPerifericos.Rows(0)("DocumentoPeriferico3")
                        blnLineaAsignada = False
                    End If
                Else
                    ' This branch is reached when no configuration row survived. A supplement gets
                    ' one notice, marked "S", for each remembered slot above 0. Each notice
                    ' carries the supplement's own Id, article, description and quantity, together
                    ' with the remembered peripheral, caja, tienda and document.
                    If Aplicacion.Venta.EsUnSuplemento(Venta.Lineas.Rows(i)("CodigoDeArticulo")) Then
                        '/// Imprimimos el suplemento en cocina
                        If intPeriferico1 > 0 Then
                            drAviso = dtAvisosCocina.NewRow
                            drAviso("Id") = Venta.Lineas.Rows(i)("Contador")
                            drAviso("Articulo") = Venta.Lineas.Rows(i)("CodigoDeArticulo")
                            drAviso("Descripcion") = Venta.Lineas.Rows(i)("Descripcion")
                            drAviso("Cantidad") = Venta.Lineas.Rows(i)("CantidadFacturada")
                            drAviso("Periferico") = intPeriferico1
                            drAviso("Caja") = intCaja1
                            drAviso("Tienda") = intTienda1
                            drAviso("FicheroDocumento") = strDocumentoPeriferico1
                            drAviso("EsSuplemento") = "S"
                            dtAvisosCocina.Rows.Add(drAviso)
                        End If
                        If intPeriferico2 > 0 Then
                            drAviso = dtAvisosCocina.NewRow
                            drAviso("Id") = Venta.Lineas.Rows(i)("Contador")
                            drAviso("Articulo") = Venta.Lineas.Rows(i)("CodigoDeArticulo")
                            drAviso("Descripcion") = Venta.Lineas.Rows(i)("Descripcion")
                            drAviso("Cantidad") = Venta.Lineas.Rows(i)("CantidadFacturada")
                            drAviso("Periferico") = intPeriferico2
                            drAviso("Caja") = intCaja2
                            drAviso("Tienda") = intTienda2
                            drAviso("FicheroDocumento") = strDocumentoPeriferico2
                            drAviso("EsSuplemento") = "S"
                            dtAvisosCocina.Rows.Add(drAviso)
                        End If
                        If intPeriferico3 > 0 Then
                            drAviso = dtAvisosCocina.NewRow
                            drAviso("Id") = Venta.Lineas.Rows(i)("Contador")
                            drAviso("Articulo") = Venta.Lineas.Rows(i)("CodigoDeArticulo")
                            drAviso("Descripcion") = Venta.Lineas.Rows(i)("Descripcion")
                            drAviso("Cantidad") = Venta.Lineas.Rows(i)("CantidadFacturada")
                            drAviso("Periferico") = intPeriferico3
                            drAviso("Caja") = intCaja3
                            drAviso("Tienda") = intTienda3
                            drAviso("FicheroDocumento") = strDocumentoPeriferico3
                            drAviso("EsSuplemento") = "S"
                            dtAvisosCocina.Rows.Add(drAviso)
                        End If
                        ' This case happens for a supplement met before any configured line in
                        ' this call: nothing is remembered and blnLineaAsignada is still False.
                        ' The code then looks ahead for the next line that has a configuration and
                        ' uses that line's peripherals for this supplement.
                        If Not blnLineaAsignada AndAlso intPeriferico1 = 0 AndAlso intPeriferico2 = 0 AndAlso intPeriferico3 = 0 Then
                            Dim j As Integer = i + 1
                            ' On entry dtPerifericos is Nothing or empty, because a non-empty row
                            ' would have taken the configured branch. The search reads only
                            ' article rows (EsFamilia=0), with no family fallback. It checks
                            ' neither ImpresoCocina nor whether the later line is itself a
                            ' supplement. It stops at the first line with any row, even one whose
                            ' peripherals are all 0. Because it starts at i + 1, the last line
                            ' runs no query.
                            While (dtPerifericos Is Nothing OrElse dtPerifericos.Rows.Count = 0) AndAlso j <= Aplicacion.Venta.TotalLineas - 1
                                dtPerifericos = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(Convert.ToString(Venta.Lineas.Rows(j)("CodigoDeArticulo")), "'", "''") & "' AND EsFamilia=0 AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                                j = j + 1
                            End While
                            ' The configuration found is used only for this supplement and the
                            ' remembered slots are not updated, so the next supplement repeats the
                            ' search. If no later line has a row, nothing is added.
                            If Not dtPerifericos Is Nothing AndAlso dtPerifericos.Rows.Count > 0 Then
                                If Not dtPerifericos.Rows(0)("NumeroPeriferico1") Is DBNull.Value AndAlso dtPerifericos.Rows(0)("NumeroPeriferico1") > 0 Then
                                    drAviso = dtAvisosCocina.NewRow
                                    drAviso("Id") = Venta.Lineas.Rows(i)("Contador")
                                    drAviso("Articulo") = Venta.Lineas.Rows(i)("CodigoDeArticulo")
                                    drAviso("Descripcion") = Venta.Lineas.Rows(i)("Descripcion")
                                    drAviso("Cantidad") = Venta.Lineas.Rows(i)("CantidadFacturada")
                                    drAviso("Periferico") = dtPerifericos.Rows(0)("NumeroPeriferico1")
                                    drAviso("Caja") = dtPerifericos.Rows(0)("CajaPeriferico1")
                                    drAviso("Tienda") = dtPerifericos.Rows(0)("TiendaPeriferico1")
                                    drAviso("FicheroDocumento") = dtPerifericos.Rows(0)("DocumentoPeriferico1")
                                    drAviso("EsSuplemento") = "S"
                                    dtAvisosCocina.Rows.Add(drAviso)
                                End If
                                If Not dtPerifericos.Rows(0)("NumeroPeriferico2") Is DBNull.Value AndAlso dtPerifericos.Rows(0)("NumeroPeriferico2") > 0 Then
                                    drAviso = dtAvisosCocina.NewRow
                                    drAviso("Id") = Venta.Lineas.Rows(i)("Contador")
                                    drAviso("Articulo") = Venta.Lineas.Rows(i)("CodigoDeArticulo")
                                    drAviso("Descripcion") = Venta.Lineas.Rows(i)("Descripcion")
                                    drAviso("Cantidad") = Venta.Lineas.Rows(i)("CantidadFacturada")
                                    drAviso("Periferico") = dtPerifericos.Rows(0)("NumeroPeriferico2")
                                    drAviso("Caja") = dtPerifericos.Rows(0)("CajaPeriferico2")
                                    drAviso("Tienda") = dtPerifericos.Rows(0)("TiendaPeriferico2")
                                    drAviso("FicheroDocumento") = dtPerifericos.Rows(0)("DocumentoPeriferico2")
                                    drAviso("EsSuplemento") = "S"
                                    dtAvisosCocina.Rows.Add(drAviso)
                                End If
                                If Not dtPerifericos.Rows(0)("NumeroPeriferico3") Is DBNull.Value AndAlso dtPerifericos.Rows(0)("NumeroPeriferico3") > 0 Then
                                    drAviso = dtAvisosCocina.NewRow
                                    drAviso("Id") = Venta.Lineas.Rows(i)("Contador")
                                    drAviso("Articulo") = Venta.Lineas.Rows(i)("CodigoDeArticulo")
                                    drAviso("Descripcion") = Venta.Lineas.Rows(i)("Descripcion")
                                    drAviso("Cantidad") = Venta.Lineas.Rows(i)("CantidadFacturada")
                                    drAviso("Periferico") = dtPerifericos.Rows(0)("NumeroPeriferico3")
                                    drAviso("Caja") = dtPerifericos.Rows(0)("CajaPeriferico3")
                                    drAviso("Tienda") = dtPerifericos.Rows(0)("TiendaPeriferico3")
                                    drAviso("FicheroDocumento") = dtPerifericos.Rows(0)("DocumentoPeriferico3")
                                    drAviso("EsSuplemento") = "S"
                                    dtAvisosCocina.Rows.Add(drAviso)
                                End If
                            End If
                        End If

                    Else
                        ' A non-supplement line with no configuration adds no notice and stops the
                        ' look-ahead for the supplements after it. The remembered peripherals are
                        ' left as they were, so those supplements still go to an earlier
                        ' configured line's peripherals if any are remembered.
                        blnLineaAsignada = True
                    End If

                End If
            End If
        Next
        ' Cancelled lines follow the same routing rules as sale lines, with three differences.
        ' There is no ImpresoCocina check, quantities are negated, and the loop starts from the
        ' remembered peripherals and blnLineaAsignada left by the sale-line loop.
        If Not Venta.LineasAnulacion Is Nothing Then
            For i = 0 To Venta.LineasAnulacion.Rows.Count - 1
                '/// Obtenemos la configuración del artículo
                dtPerifericos = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(Convert.ToString(Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")), "'", "''") & "' AND EsFamilia=0 AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                '/// Verificamos si es un suplemento
                If Not Aplicacion.Venta.EsUnSuplemento(Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")) Then
                    If dtPerifericos Is Nothing OrElse dtPerifericos.Rows.Count = 0 OrElse ((dtPerifericos.Rows(0)("NumeroPeriferico1") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico1") = 0) AndAlso (dtPerifericos.Rows(0)("NumeroPeriferico2") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico2") = 0) AndAlso (dtPerifericos.Rows(0)("NumeroPeriferico3") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico3") = 0)) Then
                        '/// si no existe año obtenemos la configuración de la familia del artículo
                        Dim strFamilia As String = VGSQL.ExecuteSQLScalar("SELECT Familia FROM Articulos WHERE CodigoDeArticulo='" & Replace(Convert.ToString(Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")), "'", "''") & "'", True)
                        dtPerifericos = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(strFamilia, "'", "''") & "' AND EsFamilia=1 AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                    End If
                Else
                    If dtPerifericos Is Nothing OrElse dtPerifericos.Rows.Count = 0 OrElse ((dtPerifericos.Rows(0)("NumeroPeriferico1") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico1") = 0) AndAlso (dtPerifericos.Rows(0)("NumeroPeriferico2") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico2") = 0) AndAlso (dtPerifericos.Rows(0)("NumeroPeriferico3") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico3") = 0)) Then
                        '/// si no existe año obtenemos la configuración de la familia del artículo
                        Dim strFamilia As String = VGSQL.ExecuteSQLScalar("SELECT Familia FROM Articulos WHERE CodigoDeArticulo='" & Replace(Convert.ToString(Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")), "'", "''") & "'", True)
                        dtPerifericos = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(strFamilia, "'", "''") & "' AND EsFamilia=1 AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                    End If
                    If Not dtPerifericos Is Nothing AndAlso dtPerifericos.Rows.Count > 0 Then
                        If (dtPerifericos.Rows(0)("NumeroPeriferico1") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico1") = 0) Then
                            If (dtPerifericos.Rows(0)("NumeroPeriferico2") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico2") = 0) Then
                                If (dtPerifericos.Rows(0)("NumeroPeriferico3") Is DBNull.Value OrElse dtPerifericos.Rows(0)("NumeroPeriferico3") = 0) Then
                                    dtPerifericos = Nothing
                                End If
                            End If
                        End If
                    End If
                End If
                ' This mirrors the sale-line branch. A cancelled line with a configuration row
                ' resets the remembered slots, and the cancelled supplements after it reuse its
                ' peripherals.
                If Not dtPerifericos Is Nothing AndAlso dtPerifericos.Rows.Count > 0 Then
                    intPeriferico1 = 0
                    intTienda1 = 0
                    intCaja1 = 0
                    strDocumentoPeriferico1 = ""

                    intPeriferico2 = 0
                    intTienda2 = 0
                    intCaja2 = 0
                    strDocumentoPeriferico2 = ""

                    intPeriferico3 = 0
                    intTienda3 = 0
                    intCaja3 = 0
                    strDocumentoPeriferico3 = ""
                    If dtPerifericos.Rows(0)("DocumentoPeriferico1") Is DBNull.Value Then
                        dtPerifericos.Rows(0)("DocumentoPeriferico1") = ""
                    End If
                    If dtPerifericos.Rows(0)("DocumentoPeriferico2") Is DBNull.Value Then
                        dtPerifericos.Rows(0)("DocumentoPeriferico2") = ""
                    End If
                    If dtPerifericos.Rows(0)("DocumentoPeriferico3") Is DBNull.Value Then
                        dtPerifericos.Rows(0)("DocumentoPeriferico3") = ""
                    End If
                    blnLineaAsignada = True
                    If Not dtPerifericos.Rows(0)("NumeroPeriferico1") Is DBNull.Value AndAlso dtPerifericos.Rows(0)("NumeroPeriferico1") > 0 Then
                        drAviso = dtAvisosCocina.NewRow
                        drAviso("Id") = Venta.LineasAnulacion.Rows(i)("Contador")
                        drAviso("Articulo") = Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")
                        drAviso("Descripcion") = Venta.LineasAnulacion.Rows(i)("Descripcion")
                        ' Negation marks the notice as a cancellation, so a CantidadFacturada of 2
                        ' is queued as -2. Every notice built in this loop, supplement or not, is
                        ' negated the same way.
                        drAviso("Cantidad") = Venta.LineasAnulacion.Rows(i)("CantidadFacturada") * -1
                        drAviso("Periferico") = dtPerifericos.Rows(0)("NumeroPeriferico1")
                        drAviso("Caja") = dtPerifericos.Rows(0)("CajaPeriferico1")
                        drAviso("Tienda") = dtPerifericos.Rows(0)("TiendaPeriferico1")
                        drAviso("FicheroDocumento") = dtPerifericos.Rows(0)("DocumentoPeriferico1")
                        drAviso("EsSuplemento") = "N"
                        dtAvisosCocina.Rows.Add(drAviso)
                        intPeriferico1 = dtPerifericos.Rows(0)("NumeroPeriferico1")
                        intTienda1 = dtPerifericos.Rows(0)("TiendaPeriferico1")
                        intCaja1 = dtPerifericos.Rows(0)("CajaPeriferico1")
                        strDocumentoPeriferico1 = dtPerifericos.Rows(0)("DocumentoPeriferico1")
                        blnLineaAsignada = False
                    End If
                    If Not dtPerifericos.Rows(0)("NumeroPeriferico2") Is DBNull.Value AndAlso dtPerifericos.Rows(0)("NumeroPeriferico2") > 0 Then
                        drAviso = dtAvisosCocina.NewRow
                        drAviso("Id") = Venta.LineasAnulacion.Rows(i)("Contador")
                        drAviso("Articulo") = Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")
                        drAviso("Descripcion") = Venta.LineasAnulacion.Rows(i)("Descripcion")
                        drAviso("Cantidad") = Venta.LineasAnulacion.Rows(i)("CantidadFacturada") * -1
                        drAviso("Periferico") = dtPerifericos.Rows(0)("NumeroPeriferico2")
                        drAviso("Caja") = dtPerifericos.Rows(0)("CajaPeriferico2")
                        drAviso("Tienda") = dtPerifericos.Rows(0)("TiendaPeriferico2")
                        drAviso("FicheroDocumento") = dtPerifericos.Rows(0)("DocumentoPeriferico2")
                        drAviso("EsSuplemento") = "N"
                        dtAvisosCocina.Rows.Add(drAviso)
                        intPeriferico2 = dtPerifericos.Rows(0)("NumeroPeriferico2")
                        intTienda2 = dtPerifericos.Rows(0)("TiendaPeriferico2")
                        intCaja2 = dtPerifericos.Rows(0)("CajaPeriferico2")
                        strDocumentoPeriferico2 = dtPerifericos.Rows(0)("DocumentoPeriferico2")
                        blnLineaAsignada = False
                    End If
                    If Not dtPerifericos.Rows(0)("NumeroPeriferico3") Is DBNull.Value AndAlso dtPerifericos.Rows(0)("NumeroPeriferico3") > 0 Then
                        drAviso = dtAvisosCocina.NewRow
                        drAviso("Id") = Venta.LineasAnulacion.Rows(i)("Contador")
                        drAviso("Articulo") = Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")
                        drAviso("Descripcion") = Venta.LineasAnulacion.Rows(i)("Descripcion")
                        drAviso("Cantidad") = Venta.LineasAnulacion.Rows(i)("CantidadFacturada") * -1
                        drAviso("Periferico") = dtPerifericos.Rows(0)("NumeroPeriferico3")
                        drAviso("Caja") = dtPerifericos.Rows(0)("CajaPeriferico3")
                        drAviso("Tienda") = dtPerifericos.Rows(0)("TiendaPeriferico3")
                        drAviso("FicheroDocumento") = dtPerifericos.Rows(0)("DocumentoPeriferico3")
                        drAviso("EsSuplemento") = "N"
                        dtAvisosCocina.Rows.Add(drAviso)
                        intPeriferico3 = dtPerifericos.Rows(0)("NumeroPeriferico3")
                        intTienda3 = dtPerifericos.Rows(0)("TiendaPeriferico3")
                        intCaja3 = dtPerifericos.Rows(0)("CajaPeriferico3")
                        strDocumentoPeriferico3 = dtPerifericos.Rows(0)("DocumentoPeriferico3")
                        blnLineaAsignada = False
                    End If
                Else
                    ' Supplements are handled the same way as for sale lines. The remembered
                    ' peripherals may still come from the last configured sale line if no
                    ' cancelled line has reset them.
                    If Aplicacion.Venta.EsUnSuplemento(Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")) Then
                        '/// Imprimimos el suplemento en cocina
                        If intPeriferico1 > 0 Then
                            drAviso = dtAvisosCocina.NewRow
                            drAviso("Id") = Venta.LineasAnulacion.Rows(i)("Contador")
                            drAviso("Articulo") = Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")
                            drAviso("Descripcion") = Venta.LineasAnulacion.Rows(i)("Descripcion")
                            drAviso("Cantidad") = Venta.LineasAnulacion.Rows(i)("CantidadFacturada") * -1
                            drAviso("Periferico") = intPeriferico1
                            drAviso("Caja") = intCaja1
                            drAviso("Tienda") = intTienda1
                            drAviso("FicheroDocumento") = strDocumentoPeriferico1
                            drAviso("EsSuplemento") = "S"
                            dtAvisosCocina.Rows.Add(drAviso)
                        End If
                        If intPeriferico2 > 0 Then
                            drAviso = dtAvisosCocina.NewRow
                            drAviso("Id") = Venta.LineasAnulacion.Rows(i)("Contador")
                            drAviso("Articulo") = Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")
                            drAviso("Descripcion") = Venta.LineasAnulacion.Rows(i)("Descripcion")
                            drAviso("Cantidad") = Venta.LineasAnulacion.Rows(i)("CantidadFacturada") * -1
                            drAviso("Periferico") = intPeriferico2
                            drAviso("Caja") = intCaja2
                            drAviso("Tienda") = intTienda2
                            drAviso("FicheroDocumento") = strDocumentoPeriferico2
                            drAviso("EsSuplemento") = "S"
                            dtAvisosCocina.Rows.Add(drAviso)
                        End If
                        If intPeriferico3 > 0 Then
                            drAviso = dtAvisosCocina.NewRow
                            drAviso("Id") = Venta.LineasAnulacion.Rows(i)("Contador")
                            drAviso("Articulo") = Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")
                            drAviso("Descripcion") = Venta.LineasAnulacion.Rows(i)("Descripcion")
                            drAviso("Cantidad") = Venta.LineasAnulacion.Rows(i)("CantidadFacturada") * -1
                            drAviso("Periferico") = intPeriferico3
                            drAviso("Caja") = intCaja3
                            drAviso("Tienda") = intTienda3
                            drAviso("FicheroDocumento") = strDocumentoPeriferico3
                            drAviso("EsSuplemento") = "S"
                            dtAvisosCocina.Rows.Add(drAviso)
                        End If
                        If Not blnLineaAsignada AndAlso intPeriferico1 = 0 AndAlso intPeriferico2 = 0 AndAlso intPeriferico3 = 0 Then
                            Dim j As Integer = i + 1
                            ' The look-ahead scans only later cancelled lines, bounded by the row
                            ' count of LineasAnulacion, and never goes back into the sale lines.
                            While (dtPerifericos Is Nothing OrElse dtPerifericos.Rows.Count = 0) AndAlso j <= Venta.LineasAnulacion.Rows.Count - 1
                                dtPerifericos = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(Convert.ToString(Venta.LineasAnulacion.Rows(j)("CodigoDeArticulo")), "'", "''") & "' AND EsFamilia=0 AND SeccionId='" & Replace(Aplicacion.Seccion, "'", "''") & "'", False, True)
                                j = j + 1
                            End While
                            If Not dtPerifericos Is Nothing AndAlso dtPerifericos.Rows.Count > 0 Then
                                If Not dtPerifericos.Rows(0)("NumeroPeriferico1") Is DBNull.Value AndAlso dtPerifericos.Rows(0)("NumeroPeriferico1") > 0 Then
                                    drAviso = dtAvisosCocina.NewRow
                                    drAviso("Id") = Venta.LineasAnulacion.Rows(i)("Contador")
                                    drAviso("Articulo") = Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")
                                    drAviso("Descripcion") = Venta.LineasAnulacion.Rows(i)("Descripcion")
                                    drAviso("Cantidad") = Venta.LineasAnulacion.Rows(i)("CantidadFacturada") * -1
                                    drAviso("Periferico") = dtPerifericos.Rows(0)("NumeroPeriferico1")
                                    drAviso("Caja") = dtPerifericos.Rows(0)("CajaPeriferico1")
                                    drAviso("Tienda") = dtPerifericos.Rows(0)("TiendaPeriferico1")
                                    drAviso("FicheroDocumento") = dtPerifericos.Rows(0)("DocumentoPeriferico1")
                                    drAviso("EsSuplemento") = "S"
                                    dtAvisosCocina.Rows.Add(drAviso)
                                End If
                                If Not dtPerifericos.Rows(0)("NumeroPeriferico2") Is DBNull.Value AndAlso dtPerifericos.Rows(0)("NumeroPeriferico2") > 0 Then
                                    drAviso = dtAvisosCocina.NewRow
                                    drAviso("Id") = Venta.LineasAnulacion.Rows(i)("Contador")
                                    drAviso("Articulo") = Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")
                                    drAviso("Descripcion") = Venta.LineasAnulacion.Rows(i)("Descripcion")
                                    drAviso("Cantidad") = Venta.LineasAnulacion.Rows(i)("CantidadFacturada") * -1
                                    drAviso("Periferico") = dtPerifericos.Rows(0)("NumeroPeriferico2")
                                    drAviso("Caja") = dtPerifericos.Rows(0)("CajaPeriferico2")
                                    drAviso("Tienda") = dtPerifericos.Rows(0)("TiendaPeriferico2")
                                    drAviso("FicheroDocumento") = dtPerifericos.Rows(0)("DocumentoPeriferico2")
                                    drAviso("EsSuplemento") = "S"
                                    dtAvisosCocina.Rows.Add(drAviso)
                                End If
                                If Not dtPerifericos.Rows(0)("NumeroPeriferico3") Is DBNull.Value AndAlso dtPerifericos.Rows(0)("NumeroPeriferico3") > 0 Then
                                    drAviso = dtAvisosCocina.NewRow
                                    drAviso("Id") = Venta.LineasAnulacion.Rows(i)("Contador")
                                    drAviso("Articulo") = Venta.LineasAnulacion.Rows(i)("CodigoDeArticulo")
                                    drAviso("Descripcion") = Venta.LineasAnulacion.Rows(i)("Descripcion")
                                    drAviso("Cantidad") = Venta.LineasAnulacion.Rows(i)("CantidadFacturada") * -1
                                    drAviso("Periferico") = dtPerifericos.Rows(0)("NumeroPeriferico3")
                                    drAviso("Caja") = dtPerifericos.Rows(0)("CajaPeriferico3")
                                    drAviso("Tienda") = dtPerifericos.Rows(0)("TiendaPeriferico3")
                                    drAviso("FicheroDocumento") = dtPerifericos.Rows(0)("DocumentoPeriferico3")
                                    drAviso("EsSuplemento") = "S"
                                    dtAvisosCocina.Rows.Add(drAviso)
                                End If
                            End If
                        End If

                    Else
                        blnLineaAsignada = True
                    End If

                End If
            Next
            ' The list is emptied before printing starts, once its notices are queued, so a later
            ' call does not queue the same cancellations again.
            Venta.LineasAnulacion.Clear()
        End If
        ' Drains the queue one destination at a time. Each pass selects every row that shares row
        ' 0's peripheral, caja and tienda and removes those rows after printing, so the table
        ' shrinks until it is empty.
        Do While dtAvisosCocina.Rows.Count > 0
            strDocumento = "Periferico={0} AND Caja={1} AND Tienda={2}"
            ' Builds a DataTable.Select filter from the typed columns. For example, Periferico 2,
            ' Caja 1 and Tienda 3 give "Periferico=2 AND Caja=1 AND Tienda=3". Rows for the same
            ' peripheral number at another caja or tienda form a separate group.
            strDocumento = String.Format(strDocumento, dtAvisosCocina.Rows(0)("Periferico"), dtAvisosCocina.Rows(0)("Caja"), dtAvisosCocina.Rows(0)("Tienda"))
            ' Select returns a separate array of rows, so rows can be removed from the table while
            ' that array is iterated below.
            drPeriferico = dtAvisosCocina.Select(strDocumento)
            If drPeriferico.Length > 0 Then
                ' Fetches the TPVPerifericos row for this exact tienda, caja and peripheral, using
                ' the same three values that built the group filter.
                dtDescPerifericos = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=" & dtAvisosCocina.Rows(0)("Tienda") & " AND NumeroDeCaja=" & dtAvisosCocina.Rows(0)("Caja") & " AND NumeroDePeriferico=" & dtAvisosCocina.Rows(0)("Periferico"), False, True)
                ' The whole group is printed with one call, and the lines are flagged only after
                ' this call.
                BaseImpresionAvisoCocina(dtDescPerifericos, drPeriferico)
                For Each drAviso In drPeriferico
                    ' Finds the sale line whose Contador equals the notice's Id. Notices whose Id
                    ' matches no row in Venta.Lineas are simply removed from the queue. A line
                    ' with notices on several peripherals is found and flagged once per notice.
                    For i = 0 To Aplicacion.Venta.TotalLineas - 1
                        If Venta.Lineas.Rows(i)("Contador") = drAviso("Id") Then
                            ' This in-memory flag is what makes the first loop skip the line on
                            ' the next call.
                            Venta.Lineas.Rows(i)("ImpresoCocina") = True
                            ' When blnAvisosDespuesDeCobrar is set, only the in-memory row is
                            ' flagged, and both the grid cell update and the ActualizaLinea call
                            ' are skipped.
                            If Parametros.Impresion.Cocina.blnAvisosDespuesDeCobrar Then
                                Exit For
                            End If
                            GridView.SetRowCellValue(GridView.GetRowHandle(i), "ImpresoCocina", 1)
                            ' Passes the Contador read back from the grid at index i, with the
                            ' flag as 1. The grid row at that index is expected to be the same
                            ' line as row i of Venta.Lineas.
                            Aplicacion.Venta.ActualizaLinea(GridView.GetRowCellValue(GridView.GetRowHandle(i), "Contador"), "ImpresoCocina", 1, False)
                            Exit For
                        End If
                    Next
                    ' The notice is removed whether or not a sale line was found, which keeps the
                    ' Do loop moving toward an empty table.
                    dtAvisosCocina.Rows.Remove(drAviso)
                Next
            End If
        Loop
        ' Runs once, after every group has been printed and its lines flagged.
        RefrescarEstiloLineas()
    End Sub

#End Region

End Class
