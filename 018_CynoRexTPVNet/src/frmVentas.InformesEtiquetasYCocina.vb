' Builds and prints two outputs from the sales form: a label for the article on the focused grid
' line, and a kitchen notice for a set of order lines sent to one kitchen printer. Both routines
' put named tables into a DataSet, pass it through DAL.Rutinas.Traducir and write it as XML with
' schema to the data folder. The DataSet then goes to a DocumentoTicket or a DocumentoInforme,
' chosen by a ticket-format flag. The label routine reads GridView's focused row and the sale's
' Venta tables. The kitchen routine is Shared and gets the printer and lines as arguments, but it
' still reads Venta's header and seller.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils

Imports System.Data.Common
Imports DevExpress.XtraEditors.Controls
Imports CynoRex.Win.Helpers
Imports System.Linq

Imports CynoRex.Helpers
Imports CynoRex.TPV.Net.Helpers


Partial Public Class frmVentas

    Inherits DevExpress.XtraEditors.XtraForm

    ' Grid articulos venta

#Region "   Informes"

    ''' <summary>
    ''' Prints a label for the article on GridView's focused row. If the article code matches no row
    ''' in Articulos, nothing is built or printed.
    ''' </summary>
    Private Sub ImpresionEtiquetas()
        Dim dr1 As DataRow

        Dim dttArticulos As DataTable = New DataTable

        Dim dstDatos As DataSet
        Dim dttArticuloTemp, dttArticuloPrincipal As DataTable

        ' Single quotes in the code are doubled before being put into the SQL literal, so a code
        ' A'1 is sent as N'A''1'.
        dttArticuloPrincipal = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(GridView.GetRowCellValue(GridView.FocusedRowHandle, "CodigoDeArticulo"), "'", "''") & "'", False, True)

        If Not dttArticuloPrincipal Is Nothing AndAlso dttArticuloPrincipal.Rows.Count > 0 Then
            dstDatos = New DataSet("Etiquetas")
            dstDatos.Tables.Add(DAL.Tablas.Empresa)
            dstDatos.Tables.Add(DAL.Tablas.Tienda(0))
            dstDatos.Tables.Add(DAL.Tablas.Caja(0, 0))
            dstDatos.Tables.Add(DAL.Tablas.Vendedor(Venta.Vendedor.Rows(0)("Vendedor")))
            dstDatos.Tables.Add(DAL.Tablas.Cliente(Venta.Cabecera.Rows(0)("CodigoDeCliente")))

            ' The same article is read again, and this copy is the table extended and sent to the
            ' document. It is renamed "Articulo", and the columns below carry the line values and
            ' the barcodes.
            dttArticuloTemp = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttArticuloPrincipal.Rows(0)("CodigoDeArticulo"), "'", "''") & "'", False, True)
            dttArticuloTemp.TableName = "Articulo"
            dttArticuloTemp.Columns.Add("Cantidad", GetType(Double))
            dttArticuloTemp.Columns.Add("Precio", GetType(Double))
            dttArticuloTemp.Columns.Add("Importe", GetType(Double))
            dttArticuloTemp.Columns.Add("CBImporte", GetType(String))
            dttArticuloTemp.Columns.Add("CBCantidad", GetType(String))
            dttArticuloTemp.Columns.Add("Observaciones", GetType(String))
            dttArticuloTemp.Columns.Add("FabricanteNombre", GetType(String))
            dttArticuloTemp.Columns.Add("CBCodImporte", GetType(String))
            dttArticuloTemp.Columns.Add("CBCodCantidad", GetType(String))

            ' Quantity, price and amount come from the focused grid row's CantidadFacturada,
            ' PrecioVenta and Importe columns.
            dttArticuloTemp.Rows(0)("Cantidad") = GridView.GetRowCellValue(GridView.FocusedRowHandle, "CantidadFacturada")
            dttArticuloTemp.Rows(0)("Precio") = GridView.GetRowCellValue(GridView.FocusedRowHandle, "PrecioVenta")
            dttArticuloTemp.Rows(0)("Importe") = GridView.GetRowCellValue(GridView.FocusedRowHandle, "Importe")
            ' A null observation becomes an empty string, so the label never receives DBNull for
            ' it.
            If GridView.GetRowCellValue(GridView.FocusedRowHandle, "Observaciones") IsNot DBNull.Value Then
                dttArticuloTemp.Rows(0)("Observaciones") = CStr(GridView.GetRowCellValue(GridView.FocusedRowHandle, "Observaciones"))
            Else
                dttArticuloTemp.Rows(0)("Observaciones") = ""
            End If

            Dim dttFabricante As DataTable
            ' The manufacturer name is looked up only when Fabricante is set. An unset or unknown
            ' manufacturer leaves an empty name.
            If dttArticuloPrincipal.Rows(0).Item("Fabricante") IsNot DBNull.Value Then
                dttFabricante = VGSQL.ExecuteSQL2DT("SELECT CASE WHEN Nombre IS NULL THEN '' ELSE Nombre END as Nombre FROM Fabricantes WHERE Fabricante='" & Replace(dttArticuloPrincipal.Rows(0).Item("Fabricante"), "'", "''") & "'", False, True)
                If dttFabricante IsNot Nothing AndAlso dttFabricante.Rows.Count > 0 Then
                    dttArticuloTemp.Rows(0)("FabricanteNombre") = dttFabricante.Rows(0).Item("Nombre")
                Else
                    dttArticuloTemp.Rows(0)("FabricanteNombre") = ""
                End If
            Else
                dttArticuloTemp.Rows(0)("FabricanteNombre") = ""
            End If

            ' Amount and quantity are rounded to the company's decimal settings before the barcode
            ' text is generated. For example, an amount of 3.456 with 2 decimals is passed as
            ' 3.46.
            dttArticuloTemp.Rows(0)("CBImporte") = DAL.Rutinas.GenerarCodigoBarrasEtiquetasImporte(Math.Round(dttArticuloTemp.Rows(0).Item("Importe"), Parametros.General.Empresa.intDecimalesImporte), dttArticuloTemp)
            dttArticuloTemp.Rows(0)("CBCantidad") = DAL.Rutinas.GenerarCodigoBarrasEtiquetasCantidad(Math.Round(dttArticuloTemp.Rows(0).Item("Cantidad"), Parametros.General.Empresa.intDecimalesCantidad), dttArticuloTemp)

            ' The CBCod columns take the control-digit form of the raw generated codes, before
            ' CBImporte and CBCantidad are rewritten below.
            dttArticuloTemp.Rows(0)("CBCodImporte") = DAL.Rutinas.ObtenerCBConDigitoDeControl(dttArticuloTemp.Rows(0).Item("CBImporte"))
            dttArticuloTemp.Rows(0)("CBCodCantidad") = DAL.Rutinas.ObtenerCBConDigitoDeControl(dttArticuloTemp.Rows(0).Item("CBCantidad"))
            ' Unless the label peripheral's TipoPuerto is "O", CBImporte and CBCantidad are
            ' replaced in place. Report format gets the barcode-format variant and ticket format
            ' the plain control-digit variant. With "O", they keep the raw generated value.
            If Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0).Item("TipoPuerto") <> "O" Then
                If Parametros.Impresion.Etiquetas.blnFormatoTicket = False Then
                    dttArticuloTemp.Rows(0)("CBImporte") = DAL.Rutinas.ObtenerCBConDigitoDeControlFormatoBarras(dttArticuloTemp.Rows(0).Item("CBImporte"))
                    dttArticuloTemp.Rows(0)("CBCantidad") = DAL.Rutinas.ObtenerCBConDigitoDeControlFormatoBarras(dttArticuloTemp.Rows(0).Item("CBCantidad"))
                Else
                    dttArticuloTemp.Rows(0)("CBImporte") = DAL.Rutinas.ObtenerCBConDigitoDeControl(dttArticuloTemp.Rows(0).Item("CBImporte"))
                    dttArticuloTemp.Rows(0)("CBCantidad") = DAL.Rutinas.ObtenerCBConDigitoDeControl(dttArticuloTemp.Rows(0).Item("CBCantidad"))
                End If
            End If

            dstDatos.Tables.Add(dttArticuloTemp)

            ' The "General" table has one row holding today's date as text.
            With dttArticulos
                .Columns.Add("Fecha", GetType(String))
            End With
            dr1 = dttArticulos.NewRow
            dr1.Item("Fecha") = Now.Date.ToString
            dttArticulos.Rows.Add(dr1)
            dttArticulos.TableName = "General"
            dstDatos.Tables.Add(dttArticulos)

            ' Traducir runs before WriteXml, so Etiquetas.xml holds the data as it stands after
            ' translation. The file is overwritten on each call.
            DAL.Rutinas.Traducir(dstDatos)
            dstDatos.WriteXml(Aplicacion.strDirectorioDatos & "Etiquetas.xml", XmlWriteMode.WriteSchema)

            ' In both formats the document is generated every time but printed only when the
            ' peripheral row's Activo is true. Here strFicheroDocumento is used as given, with no
            ' directory prefix.
            If Parametros.Impresion.Etiquetas.blnFormatoTicket = True Then
                Dim xDoc As DocumentoTicket = New DocumentoTicket(Parametros.Impresion.Etiquetas.strFicheroDocumento)
                xDoc.Generar(dstDatos)
                Dim arrayTicket As ArrayList = xDoc.ArrayTicket

                If Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0).Item("Activo") = True Then
                    ' The ticket document's Etiquetas flag is set before Imprimir is called.
                    xDoc.Etiquetas = True
                    xDoc.Imprimir(1, Parametros.Impresion.Etiquetas.dttTPVPeriferico)
                End If
            Else
                Dim xDoc As DocumentoInforme = New DocumentoInforme(Parametros.Impresion.Etiquetas.strFicheroDocumento, DocumentoInforme.DataSourceType.DataSet, Parametros.Impresion.Etiquetas.dttTPVPeriferico)
                xDoc.ActivarFormulasInforme()
                xDoc.Generar(dstDatos)
                If Parametros.Impresion.Etiquetas.dttTPVPeriferico.Rows(0).Item("Activo") = True Then
                    xDoc.Imprimir(1)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prints a kitchen notice for the rows in drImprimir on the printer described by the first row
    ''' of dttImpresora. Each row must have Articulo, Cantidad, Descripcion and EsSuplemento. The
    ''' first row may also carry a FicheroDocumento that overrides the configured document.
    ''' </summary>
    Private Shared Sub BaseImpresionAvisoCocina(ByVal dttImpresora As DataTable, ByVal drImprimir() As DataRow)
        Dim dr1 As DataRow
        Dim dr2 As DataRow
        Dim dst As DataSet
        Dim dttGeneral As DataTable = New DataTable
        Dim dttMesa As DataTable = New DataTable
        Dim dttLineas As DataTable = New DataTable

        ' Returns silently when there is no printer row or the first row is not Activo.
        If IsNothing(dttImpresora) OrElse dttImpresora.Rows.Count = 0 OrElse
           Not CBool(dttImpresora.Rows(0)("Activo")) Then
            Exit Sub
        End If

        ' A Windows-type printer (TipoPuerto "W", in any case) must have a NombreWin that
        ' PrinterProperties.ExistsUNC accepts. Otherwise the routine returns without printing or
        ' reporting anything.
        If dttImpresora.Rows(0)("TipoPuerto").ToUpper = "W" Then
            If dttImpresora.Rows(0).Item("NombreWin") Is DBNull.Value Then
                Exit Sub
            Else
                If PrinterProperties.ExistsUNC(dttImpresora.Rows(0).Item("NombreWin")) = False Then
                    Exit Sub
                End If
            End If
        End If

        dst = New DataSet("AvisoCocina")

        ' The outer Try covers building the data set. A failure there shows a message box and
        ' nothing is printed.
        Try
            '--- General
            With dttGeneral
                .Columns.Add("FechaHoraOperacion", GetType(String))
                .Columns.Add("HoraOperacion", GetType(String))
                .Columns.Add("TotalUnidades", GetType(Double))
                .Columns.Add("Impresora", GetType(String))
                .Columns.Add("Ticket", GetType(String))
            End With

            dr1 = dttGeneral.NewRow
            ' FechaHoraOperacion stores Now converted to text. HoraOperacion keeps the leading
            ' space of its format, e.g. " 14:05:09".
            dr1.Item("FechaHoraOperacion") = Now
            dr1.Item("HoraOperacion") = Format(Now, " HH:mm:ss")
            dr1.Item("TotalUnidades") = Aplicacion.Venta.TotalUnidades
            dr1.Item("Impresora") = dttImpresora.Rows(0).Item("NombrePeriferico")
            ' The ticket number is filled only when a header row exists with a nonzero
            ' NumeroDeDocumento. Otherwise it stays DBNull.
            If Not Venta.Cabecera Is Nothing AndAlso Venta.Cabecera.Rows.Count > 0 AndAlso Venta.Cabecera.Rows(0)("NumeroDeDocumento") <> 0 Then
                '--- Ticket
                dr1.Item("Ticket") = Venta.Cabecera.Rows(0)("NumeroDeDocumento")
            End If
            dttGeneral.Rows.Add(dr1)
            dttGeneral.TableName = "General"
            dst.Tables.Add(dttGeneral)

            '--- Mesa
            With dttMesa
                .Columns.Add("Numero", GetType(Integer))
                .Columns.Add("Nombre", GetType(String))
                .Columns.Add("Camarero", GetType(String))
                .Columns.Add("Capacidad", GetType(Integer))
            End With
            ' The Mesa row reads header row 0 without the check above. A missing header raises an
            ' exception that the outer Catch reports.
            dr1 = dttMesa.NewRow
            dr1.Item("Numero") = Venta.Cabecera.Rows(0)("Mesa")
            ' The header's Observaciones serves as the table name, and an empty string when null.
            If Not Venta.Cabecera.Rows(0).Item("Observaciones") Is DBNull.Value Then
                dr1.Item("Nombre") = Venta.Cabecera.Rows(0)("Observaciones")
            Else
                dr1.Item("Nombre") = ""
            End If
            dr1.Item("Camarero") = Venta.Vendedor.Rows(0)("Nombre")
            dr1.Item("Capacidad") = Venta.Cabecera.Rows(0)("Capacidad")

            dttMesa.Rows.Add(dr1)
            dttMesa.TableName = "Mesa"
            dst.Tables.Add(dttMesa)

            '--- Caja
            dst.Tables.Add(DAL.Tablas.Caja(0, 0))

            '--- Lineas
            With dttLineas
                ' All Lineas columns are strings, so quantities reach the document as text.
                .Columns.Add("CodigoDeArticulo", GetType(String))
                .Columns.Add("CantidadFacturada", GetType(String))
                .Columns.Add("Descripcion", GetType(String))
                .Columns.Add("EsSuplemento", GetType(String))
                .TableName = "Lineas"
            End With

            ' One line is added per row of drImprimir, in array order. With an empty array,
            ' drImprimir(0) below throws, and the inner Catch reports it.
            For Each d As DataRow In drImprimir
                dr2 = dttLineas.NewRow
                dr2.Item("CodigoDeArticulo") = d.Item("Articulo")
                dr2.Item("CantidadFacturada") = d.Item("Cantidad")
                dr2.Item("Descripcion") = d.Item("Descripcion")
                dr2.Item("EsSuplemento") = d.Item("EsSuplemento")
                dttLineas.Rows.Add(dr2)
            Next
            dst.Tables.Add(dttLineas)

            '-- Traduciendo cliente, empresa y tienda
            DAL.Rutinas.Traducir(dst)

            ' AvisoCocina.xml is overwritten on each call and holds the data after translation.
            dst.WriteXml(Aplicacion.strDirectorioDatos & "AvisoCocina.xml", XmlWriteMode.WriteSchema)

            ' Errors during document selection and printing are logged with Informacion severity
            ' and also shown in a message box.
            Try
                'Configurando para ticket
                Dim blnFormatoTicket As Boolean = Parametros.Impresion.Cocina.blnFormatoTicket
                Dim strFichero As String = Parametros.Impresion.Cocina.strFicheroDocumento
                ' The defaults come from Parametros.Impresion.Cocina. A non-empty FicheroDocumento
                ' on the first line picks ticket format when it contains ".DTI" in any case, and
                ' report format otherwise. The name is cut before its extension and strSufijoDoc
                ' is inserted, so "Cocina.dti" with suffix "_B" becomes "Cocina_B.dti". A name
                ' with neither extension makes Mid fail, and the inner Catch reports it.
                If Not drImprimir(0).Item("FicheroDocumento") Is Nothing AndAlso Not drImprimir(0).Item("FicheroDocumento") Is DBNull.Value AndAlso drImprimir(0).Item("FicheroDocumento") <> "" Then
                    blnFormatoTicket = (InStr(drImprimir(0).Item("FicheroDocumento").ToString.ToUpper, ".DTI") > 0)
                    If blnFormatoTicket Then
                        strFichero = Mid(drImprimir(0).Item("FicheroDocumento"), 1, InStr(drImprimir(0).Item("FicheroDocumento").ToString.ToUpper, ".DTI") - 1) & Parametros.General.Configuracion.strSufijoDoc & ".dti"
                    Else
                        strFichero = Mid(drImprimir(0).Item("FicheroDocumento"), 1, InStr(drImprimir(0).Item("FicheroDocumento").ToString.ToUpper, ".RPT") - 1) & Parametros.General.Configuracion.strSufijoDoc & ".rpt"
                    End If
                End If
                If blnFormatoTicket Then
                    ' Unlike the label routine, the document path is strDirectorioInformes
                    ' followed by the chosen file name.
                    Dim xDoc As DocumentoTicket = New DocumentoTicket(Aplicacion.strDirectorioInformes & strFichero)
                    xDoc.Generar(dst)
                    Dim arrayTicket As ArrayList = xDoc.ArrayTicket
                    xDoc.Imprimir(1, dttImpresora)
                Else
                    Dim xDoc As DocumentoInforme = New DocumentoInforme(Aplicacion.strDirectorioInformes & strFichero, DocumentoInforme.DataSourceType.DataSet, dttImpresora)
                    xDoc.ActivarFormulasInforme()

                    ' The report is printed only when Generar returns True. The ticket branch
                    ' prints unconditionally.
                    If xDoc.Generar(dst) Then
                        xDoc.Imprimir(1)
                    End If
                End If
                ' The tables are cleared only after printing succeeds. An exception skips this
                ' step.
                dst.Tables.Clear()
            Catch Exc As Exception
                Aplicacion.ErrorHandler("Error impresión aviso cocina: " & Exc.Message, Aplicacion.SeveridadError.Informacion)
                MsgBox("Error impresión aviso cocina: " & Exc.Message)
            End Try

        Catch exp As Exception
            MsgBox("Error obteniendo datos para la impresión a cocina: " & exp.Message)
        End Try

    End Sub

#End Region

End Class
