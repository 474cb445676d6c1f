' Reprints the last ticket, on a fiscal printer, through an OPOS device or on ordinary paper, and
' prints an invoice. The reprint does nothing unless blnRecuperarTicketDesdeVisor is set. For
' paper it draws on the shared alTicketUltimaImpresion and strUltimoFicheroImpreso.
Imports System.Data.SqlClient
Imports CynoRex.Helpers.CDesTextos
Imports CynoRex.Helpers

Imports System.Drawing.Printing
Imports System.Text
Imports DevExpress.BonusSkins

Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository

Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Views.Base

Imports CynoRex.Helpers.CFuncTextos
Imports CynoRex.Helpers.Configuracion
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Componentes del diseñador de Windows Forms"
#End Region

#Region " Declaraciones " 


#End Region


#Region " Métodos Públicos"

    Public Shared Sub ImprimirUltimoTicket(ByVal dttPer As Data.DataTable, ByVal strFicheroDocumento As String, _
                                           ByVal blnFormatoTicket As Boolean, Optional ByVal bPresentacionPreliminar As Boolean = False)

        If Parametros.General.Configuracion.blnRecuperarTicketDesdeVisor = False Then Return

        ' Any failure, including an empty dttPer, ends in a message box rather than an exception.
        Try
            'Verificar si es impresora fiscal si es el caso mandar a imprimir el Copy del ticket:
            If Parametros.Impresion.Ticket.strRutaImpresoraFiscal <> "" AndAlso Parametros.Impresion.Ticket.intTipoImpresoraFiscal = Constantes.TipoImpresoraFiscal.Talleres Then
                ' If the fiscal path is empty but the type is Talleres, neither fiscal branch runs
                ' and printing falls through to the paper path.
                Dim sLinea As String = "#C"
                ' For example, shop 3 and till 2 give "T3C2_Copy.bon" inside the fiscal printer
                ' folder.
                Dim FicheroCopy As String = Parametros.Impresion.Ticket.strRutaImpresoraFiscal & "\" & "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja & "_Copy.bon"
                If Not System.IO.File.Exists(FicheroCopy) Then
                    Dim TicketCopy As System.IO.FileStream = System.IO.File.Create(FicheroCopy)
                    TicketCopy.Close()
                End If
                ' Passing False replaces any earlier content, so the file holds only "#C".
                My.Computer.FileSystem.WriteAllText(FicheroCopy, sLinea, False, System.Text.Encoding.Default)
            ElseIf Parametros.Impresion.Ticket.intTipoImpresoraFiscal = Constantes.TipoImpresoraFiscal.Opos Then

                DispositivosOPOS.ImprimirUltimoTicket()
            Else
                ' Needs at least one row in dttPer, and nothing prints when its Activo is false.
                If CBool(dttPer.Rows(0).Item("Activo")) Then
                    If blnFormatoTicket Then
                        Dim Doc As New DocumentoTicket(strFicheroDocumento)
                        ' Reprints the stored lines of the last ticket instead of rebuilding the
                        ' sale.
                        Doc.ArrayTicket = alTicketUltimaImpresion
                        Doc.Imprimir(1, dttPer)
                    Else
                        With New VisorInforme
                            .HabilitarRecuperarTicket = False
                            ' Reopens the last printed file without a data source, in a modal
                            ' viewer that is disposed once closed.
                            .Documento = New DocumentoInforme(strUltimoFicheroImpreso, DocumentoInforme.DataSourceType.None, dttPer)
                            .ShowDialog()
                            .Dispose()
                        End With
                    End If
                End If
            End If
        Catch exc As Exception
            MsgBox("Error imprimiendo último ticket : " & exc.Message)
        End Try

    End Sub

    Public Sub ImprimirFactura(ByVal ImprimirAPeriferico As Boolean, Optional ByVal sObservaciones As String = "")
        ' The invoice is printed first, and only then does Venta.FacturarLineas run on the sale
        ' lines.
        BaseImprimirFactura(ImprimirAPeriferico, False, sObservaciones)
        Venta.FacturarLineas()
    End Sub


#End Region

End Class
