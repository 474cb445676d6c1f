' Defines the detail grid columns of the cash-journal query form and prints its summary.
' PreparaGridDetalle rebuilds the detail view's columns from scratch. It takes captions from the
' translation tables, number formats from the company's DecimalesImporte setting and fonts from
' the form's settings. ImprimirResumen takes the rows already loaded in dttGridResumen and totals
' them. It packs them with company, shop, till and salesperson tables into one DataSet, saves that
' as XML and hands it to either a ticket document or a report document. The summary grid must be
' filled before printing, since its rows are the only source of the totals.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.Math
Imports DevExpress.Utils
Imports DevExpress.Data
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors
Imports TelviZa.Win.Controls
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Parametros

Partial Public Class frmConsultaDiarioDeCaja
    Inherits XtraForm

#Region " Declaraciones Privadas "

#End Region

#Region " Métodos Privados "

    Private Sub PreparaGridDetalle()

        ' Clearing first lets the method run again without duplicating columns, because every
        ' column below is recreated with a new GridColumn.
        GridViewDetalle.Columns.Clear()

        Dim clm As New GridColumn
        With clm
            .FieldName = "Posicion"
            .Caption = CadenaTraducida(Name, "GridDetalle_Col_Posicion", False)
            ' A VisibleIndex of -1 keeps the column bound to its field but hidden from the view.
            .VisibleIndex = -1
            .Width = 100
        End With
        GridViewDetalle.Columns.Add(clm)

        clm = New GridColumn
        With clm
            .FieldName = "PosicionCinta"
            .Caption = CadenaTraducida(Name, "GridDetalle_Col_PosicionCinta", False)
            .VisibleIndex = -1
            .Width = 100
        End With
        GridViewDetalle.Columns.Add(clm)

        clm = New GridColumn
        With clm
            .FieldName = "Fecha"
            .Caption = CadenaTraducida(Name, "GridDetalle_Col_Fecha", False)
            ' The time is appended to the configured date pattern, so a pattern of dd/MM/yyyy
            ' displays as dd/MM/yyyy HH:mm.
            .DisplayFormat.FormatString = sFormatoFecha & " HH:mm"
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime

            .VisibleIndex = 1
            .Width = 120

            ' A Custom summary produces no value by itself. The view's custom summary calculation
            ' must supply the footer value for this column, and the same holds for Concepto and
            ' Cliente.
            .SummaryItem.SummaryType = SummaryItemType.Custom
        End With
        GridViewDetalle.Columns.Add(clm)

        clm = New GridColumn
        With clm
            .FieldName = "Concepto"
            .Caption = CadenaTraducida(Name, "GridDetalle_Col_Concepto", False)
            .VisibleIndex = 2
            .Width = 230

            .SummaryItem.SummaryType = SummaryItemType.Custom
        End With
        GridViewDetalle.Columns.Add(clm)

        clm = New GridColumn
        With clm
            .FieldName = "Cliente"
            ' This caption comes from the frmSeleccionClientes translation entry, not from this
            ' form's own entries.
            .Caption = CadenaTraducida("frmSeleccionClientes", "Busqueda_lblCodigoDeClienteBusqueda", False)
            .VisibleIndex = 3
            .Width = 300

            .SummaryItem.SummaryType = SummaryItemType.Custom
        End With
        GridViewDetalle.Columns.Add(clm)

        clm = New GridColumn
        With clm
            .FieldName = "DocumentoDePago"
            .Caption = CadenaTraducida(Name, "GridDetalle_Col_DocumentoDePago", False)
            .VisibleIndex = 4
            .Width = 150
        End With
        GridViewDetalle.Columns.Add(clm)

        clm = New GridColumn
        With clm
            .FieldName = "ImporteZ"
            .Caption = CadenaTraducida(Name, "GridDetalle_Col_Importe", False)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            ' The format string is built from the company's decimal count. For example, a
            ' DecimalesImporte of 2 gives "n2", so 1234.5 shows as 1,234.50, with separators
            ' following the current culture.
            .DisplayFormat.FormatString = "n" & Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
            .VisibleIndex = 5
            .Width = 100
        End With
        GridViewDetalle.Columns.Add(clm)
        Grid.SetColumnHAlignment(clm, DevExpress.Utils.HorzAlignment.Far)

        clm = New GridColumn
        With clm
            .FieldName = "ImporteCobro"
            .Caption = CadenaTraducida(Name, "GridDetalle_Col_Cobros", False)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = "n" & Empresa.dttEmpresa.Rows(0)("DecimalesImporte")
            .VisibleIndex = 6

            ' The footer sum is added only when totals are not hidden and the form settings ask
            ' for them; otherwise the column has no summary. The sum always displays two decimals,
            ' whatever DecimalesImporte says.
            If Not TotalesInvisibles AndAlso DiarioDeCaja.Formulario.blnMostrarImportesTotales Then
                .SummaryItem.DisplayFormat = "{0:n2}"
                .SummaryItem.SummaryType = SummaryItemType.Sum
            End If

            .Width = 100
        End With
        GridViewDetalle.Columns.Add(clm)
        Grid.SetColumnHAlignment(clm, DevExpress.Utils.HorzAlignment.Far)

        clm = New GridColumn
        With clm
            .FieldName = "ImportePago"
            .Caption = CadenaTraducida(Name, "GridDetalle_Col_Pagos", False)
            .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
            .DisplayFormat.FormatString = "n" & Empresa.dttEmpresa.Rows(0)("DecimalesImporte")

            If Not TotalesInvisibles AndAlso DiarioDeCaja.Formulario.blnMostrarImportesTotales Then
                .SummaryItem.DisplayFormat = "{0:n2}"
                .SummaryItem.SummaryType = SummaryItemType.Sum
            End If

            .VisibleIndex = 7
            .Width = 100
        End With
        GridViewDetalle.Columns.Add(clm)

        clm = New GridColumn
        With clm
            .FieldName = "Caja"
            .Caption = CadenaTraducida(Name, "lblCaja", False)
            .VisibleIndex = -1
            .Width = 100
        End With
        GridViewDetalle.Columns.Add(clm)

        clm = New GridColumn
        With clm
            .FieldName = "Vendedor"
            .Caption = CadenaTraducida("Generico", "Vendedor_CONF", False)
            .VisibleIndex = -1
            .Width = 100
        End With
        GridViewDetalle.Columns.Add(clm)

        clm = New GridColumn
        With clm
            .FieldName = "Ticket"
            .Caption = CadenaTraducida("Generico", "Ticket", False)
            .VisibleIndex = -1
            .Width = 100
        End With
        GridViewDetalle.Columns.Add(clm)

        clm = New GridColumn
        With clm
            .FieldName = "Serie"
            .Caption = CadenaTraducida("Generico", "Serie", False)
            .VisibleIndex = -1
            .Width = 100
        End With
        GridViewDetalle.Columns.Add(clm)
        Grid.SetColumnHAlignment(clm, DevExpress.Utils.HorzAlignment.Far)

        ' The header and footer share one font, and the data lines use their own.
        Grid.SetFont(GridViewDetalle, TelviZa.Win.Helpers.GridSection.Header, DiarioDeCaja.Formulario.fntFuenteDetalleCabecera)
        Grid.SetFont(GridViewDetalle, TelviZa.Win.Helpers.GridSection.Data, DiarioDeCaja.Formulario.fntFuenteDetalleLineas)
        Grid.SetFont(GridViewDetalle, TelviZa.Win.Helpers.GridSection.Footer, DiarioDeCaja.Formulario.fntFuenteDetalleCabecera)

    End Sub

    Private Sub ImprimirResumen()
        Dim objTotalImporteInicio As Double
        Dim objTotalImporteCobros As Double
        Dim objTotalImportePagos As Double
        Dim objTotalImporteSaldos As Double

        Dim dtsResumen As New DataSet("DiarioCajaResumen")
        Dim dttResumen As New DataTable
        Dim drwConcepto As DataRow
        Dim dttResumen2 As DataTable

        objTotalImporteInicio = 0R
        objTotalImporteCobros = 0R
        objTotalImportePagos = 0R
        objTotalImporteSaldos = 0R

        Dim i As Integer
        Dim lngPosicionDeCinta As Long = 0
        Dim arrTicket As ArrayList
        Dim doc As DocumentoTicket
        Dim docReport As DocumentoInforme
        Dim strFilename As String

        ' A fresh control-tape position is taken once here. It is reused both in the General row
        ' and in the saved report's file name, so both refer to the same print.
        lngPosicionDeCinta = Rutinas.NuevaPosicionCinta()

        ' General holds a single row of header data. Its four total columns stay empty until the
        ' loop below has summed the summary rows.
        With dttResumen
            .Columns.Add("PosicionCinta", GetType(Integer))
            .Columns.Add("FechaOperacion", GetType(String))
            .Columns.Add("FechaHoraOperacion", GetType(String))
            .Columns.Add("FechaInicio", GetType(String))
            .Columns.Add("FechaFin", GetType(String))
            .Columns.Add("Concepto", GetType(String))
            .Columns.Add("Z", GetType(Integer))

            .Columns.Add("TotalImporteInicio", GetType(Double))
            .Columns.Add("TotalImporteCobros", GetType(Double))
            .Columns.Add("TotalImportePagos", GetType(Double))
            .Columns.Add("TotalImporteSaldos", GetType(Double))

            drwConcepto = .NewRow
            drwConcepto("PosicionCinta") = lngPosicionDeCinta
            ' ObtenerFecha is called twice, so the date and the time come from two separate reads.
            drwConcepto("FechaOperacion") = Format(ObtenerFecha(True), "dd/MM/yyyy")
            drwConcepto("FechaHoraOperacion") = Format(ObtenerFecha(True), "HH:mm:ss")
            drwConcepto("FechaInicio") = Format(dteFechaInicio, "dd/MM/yyyy")
            drwConcepto("FechaFin") = Format(dteFechaFin, "dd/MM/yyyy")
            drwConcepto("Concepto") = strConcepto
            drwConcepto("Z") = intZ
            .Rows.Add(drwConcepto)
        End With

        dttResumen.TableName = "General"

        ' Working on a copy lets it be renamed Resumen and added to this DataSet without changing
        ' the grid's own table.
        dttResumen2 = dttGridResumen.Copy()

        ' The loop accumulates each row's Inicio, Cobros, Pagos and Saldo. With no rows, all
        ' totals stay 0.
        For i = 0 To dttResumen2.Rows.Count - 1
            objTotalImporteInicio = objTotalImporteInicio + dttResumen2.Rows(i)("Inicio")
            objTotalImporteCobros = objTotalImporteCobros + dttResumen2.Rows(i)("Cobros")
            objTotalImportePagos = objTotalImportePagos + dttResumen2.Rows(i)("Pagos")
            objTotalImporteSaldos = objTotalImporteSaldos + dttResumen2.Rows(i)("Saldo")
        Next

        dttResumen2.TableName = "Resumen"

        ' Totals are rounded only once, after summing, to the company's decimal count. For
        ' example, 100.456 + 20.1 = 120.556 becomes 120.56 with 2 decimals.
        dttResumen.Rows(0)("TotalImporteInicio") = Round(objTotalImporteInicio, Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
        dttResumen.Rows(0)("TotalImporteCobros") = Round(objTotalImporteCobros, Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
        dttResumen.Rows(0)("TotalImportePagos") = Round(objTotalImportePagos, Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
        dttResumen.Rows(0)("TotalImporteSaldos") = Round(objTotalImporteSaldos, Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

        ' DataSet necesario para el diseñador de informes
        dtsResumen.Tables.Add(dttResumen)
        ' The report sees these tables alongside General and Resumen. The salesperson is taken
        ' from the first row of Vendedor, which must exist.
        dtsResumen.Tables.Add(Tablas.Empresa())
        dtsResumen.Tables.Add(Tablas.Tienda(0))
        dtsResumen.Tables.Add(Tablas.Caja(0, 0))
        dtsResumen.Tables.Add(Tablas.Vendedor(CInt(Vendedor.Rows(0)("Vendedor"))))
        dtsResumen.Tables.Add(dttResumen2)
        ' Translation is applied to the whole DataSet before it is saved or printed.
        Rutinas.Traducir(dtsResumen)
        ' Writing the schema with the data lets the XML be loaded with its table structure, as the
        ' report designer needs. The same file name is used on every call.
        dtsResumen.WriteXml(strDirectorioDatos & "DiaroCajaResumen.xml", XmlWriteMode.WriteSchema)

        If Impresion.DiarioDeCaja.blnFormatoTicketResumen Then

            ' In ticket format, the configured document file builds the ticket lines from the
            ' DataSet. Those lines are written to the control-tape file before any printing.
            doc = New DocumentoTicket(Impresion.DiarioDeCaja.strFicheroDocumentoResumen)
            doc.Generar(dtsResumen)
            arrTicket = doc.ArrayTicket
            CintaDeControl.EscribeAFichero(strFicheroCintaDeControl, arrTicket)

            ' Imprimimos el documento 
            If Impresion.DiarioDeCaja.blnImprimir And Impresion.DiarioDeCaja.dttTPVPeriferico.Rows(0)("Activo") Then
                ' Copies are printed only when printing is enabled and the first peripheral row is
                ' marked Activo. Because the condition uses And rather than AndAlso, that row is
                ' read even when printing is off, so the peripheral table needs at least one row.
                doc.Imprimir(Impresion.DiarioDeCaja.intNumeroDeCopias, Impresion.DiarioDeCaja.dttTPVPeriferico)
            End If

        Else

            ' Instanciamos la clase DocumentoInforme
            docReport = New DocumentoInforme(Impresion.DiarioDeCaja.strFicheroDocumentoResumen, DocumentoInforme.DataSourceType.DataSet, Impresion.DiarioDeCaja.dttTPVPeriferico)

            ' Para que cargue las formulas del informe, de lo contrario daria un error
            docReport.ActivarFormulasInforme()

            ' Exporting and printing happen only if the report was generated. When Generar returns
            ' False, nothing is exported or printed, and this branch never writes the control
            ' tape.
            If docReport.Generar(dtsResumen) Then

                ' Guardamos una copia del informe
                ' Lo hacemos despues de generar el documento porque antes, no conoce la información necesaria
                If Impresion.DiarioDeCaja.blnGuardarInformesImpresos Then
                    ' For example, shop 3, till 2, tape position 150 and a configured name Resumen
                    ' give T3C2P150_Resumen.rpt. The file is placed in the printed-reports
                    ' directory, so each print gets its own file.
                    strFilename = "T" & intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "P" & lngPosicionDeCinta & "_" & Impresion.DiarioDeCaja.strFicheroDocumentoImpresoResumen & ".rpt"
                    strFilename = Impresion.General.strDirectorioInformesImpresos & strFilename
                    docReport.ExportToRPT(strFilename)
                End If

                ' This is the same print condition as in the ticket branch, with the same need for
                ' a first peripheral row.
                If Impresion.DiarioDeCaja.blnImprimir And Impresion.DiarioDeCaja.dttTPVPeriferico.Rows(0)("Activo") Then
                    docReport.Imprimir(Impresion.DiarioDeCaja.intNumeroDeCopias)
                End If

            End If

        End If

    End Sub

#End Region

End Class
