' Finds a stored sales document by store, register and tape position, then fetches its printable
' content. The constructor loads the document's first DiarioCaja row and records whether any of
' its rows used the issued-voucher payment code. It reads from the web service when the store is
' not the local one and the store allows online customer queries, and from the local database
' otherwise. The row's FormatoDocumento value then picks the retrieval path: "I" documents come
' from printed-report files through Encargo or Informe, and "T" documents come from the control
' tape through Ticket.
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Helpers.DAL
Imports VGSQL = CynoRex.DAL.SQLStatement

Public Class VisorDocumento

    ''' <summary>
    ''' Tape position of the document; used in report file-name patterns and in the control-tape
    ''' start marker.
    ''' </summary>
    Private mlngPosicionCinta As Long
    ''' <summary>
    ''' First row found by the constructor, or Nothing when neither lookup matched;
    ''' FormatoDocumento, CodigoZ and Fecha are read from it.
    ''' </summary>
    Private moDiarioCaja As DataRow
    ''' <summary>
    ''' Only set on the tape-position lookup path; the Posicion fallback leaves it False.
    ''' </summary>
    Private moVale As Boolean
    Private mTicket As ArrayList
    Private mInforme As DocumentoInforme
    Private strCodigoEncargo As String
    ''' <summary>
    ''' When True, Ticket reads the file named by CodigoEncargo instead of searching the control
    ''' tape.
    ''' </summary>
    Private blnEncargo As Boolean
    Private mintCaja As Integer
    Private mintTienda As Integer


    Property EsEncargo() As Boolean
        Get
            Return blnEncargo
        End Get
        Set(ByVal Value As Boolean)
            blnEncargo = Value
        End Set
    End Property
    Property CodigoEncargo() As String
        Get
            Return Me.strCodigoEncargo
        End Get
        Set(ByVal Value As String)
            Me.strCodigoEncargo = Value
        End Set
    End Property

    Public Property PosicionCinta() As Long
        Get
            Return Me.mlngPosicionCinta
        End Get
        Set(ByVal Value As Long)
            Me.mlngPosicionCinta = Value
        End Set
    End Property

    Public ReadOnly Property drDiarioCaja() As DataRow
        Get
            Return Me.moDiarioCaja
        End Get
    End Property
    Public ReadOnly Property EsVale() As Boolean
        Get
            Return moVale
        End Get
    End Property

    ''' <summary>
    ''' Any failure, including moDiarioCaja being Nothing, gives "", and every retrieval method then
    ''' returns Nothing.
    ''' </summary>
    Public ReadOnly Property FormatoDocumento() As String
        Get
            Try
                Return moDiarioCaja("FormatoDocumento")
            Catch ex As Exception
                ' si no existe la columna FormatoDocumento 
                Return ""
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Zero register or store means the local one; iPosicion is used only when no row matches the
    ''' tape position.
    ''' </summary>
    Public Sub New(ByVal lngPosicionCinta As Long, Optional ByVal iPosicion As Long = 0, Optional ByVal iCaja As Integer = 0, Optional ByVal iTienda As Integer = 0)
        Dim dt As DataTable = Nothing
        If iCaja = 0 Then iCaja = Aplicacion.intNumeroDeCaja
        If iTienda = 0 Then iTienda = Aplicacion.intNumeroDeTienda
        ' Kept for the report file names, which carry the document's store and register.
        Me.mintCaja = iCaja
        Me.mintTienda = iTienda
        Me.mlngPosicionCinta = lngPosicionCinta
        Dim intContador As Integer
        Dim strFiltro As String = "Tienda={0} AND "
        strFiltro += "Caja={1} AND "
        strFiltro += "PosicionCinta={2}"
        ' Example: store 3, register 2, position 150 gives "Tienda=3 AND Caja=2 AND
        ' PosicionCinta=150".
        strFiltro = String.Format(strFiltro, iTienda, iCaja, Me.mlngPosicionCinta)
        If iTienda <> Aplicacion.intNumeroDeTienda AndAlso Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente") Then
            ' The web-service result is copied and its times are adjusted to the local zone before
            ' use.
            dt = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM DiarioCaja WHERE " & strFiltro & " ORDER BY Posicion").Tables(0).Copy
            Rutinas.AdjustDSTimeZone(dt)
        Else
            dt = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE " & strFiltro & " ORDER BY Posicion", False, True)
        End If
        ' Ordering by Posicion makes row 0 the one with the lowest Posicion for this document.
        If dt.Rows.Count > 0 Then
            Me.moDiarioCaja = dt.Rows(0)
            For intContador = 0 To dt.Rows.Count - 1
                ' The scan stops at the first row paid with the issued-voucher code.
                If dt.Rows(intContador).Item("FormaDePago") = FormasDePago.Configuracion.strCodigoValeEmitido Then
                    moVale = True
                    Exit For
                End If
            Next
        Else
            Dim dttResultado As DataTable = Nothing
            If iTienda <> Aplicacion.intNumeroDeTienda AndAlso Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineConsultaCliente") Then
                ' This fallback filters on Posicion alone, with no store or register condition.
                dttResultado = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM DiarioCaja WHERE Posicion=" & iPosicion).Tables(0).Copy
                Rutinas.AdjustDSTimeZone(dttResultado)
            Else
                dttResultado = VGSQL.ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=" & iPosicion, False, True)
            End If
            If Not dttResultado Is Nothing AndAlso dttResultado.Rows.Count > 0 Then
                Me.moDiarioCaja = dttResultado.Rows(0)
            Else
                Me.moDiarioCaja = Nothing
            End If
        End If
    End Sub

    Public Function Encargo() As DocumentoTicket
        Dim aFiles As String()
        Dim strFiltroArchivos As String

        ' Example: store 3, register 2, code 45 searches for "T3C2P45.dti"; only the first match
        ' is loaded.
        If FormatoDocumento = "I" Then
            strFiltroArchivos = "T" & mintTienda & "C" & mintCaja & "P" & CodigoEncargo & ".dti"
            aFiles = System.IO.Directory.GetFiles(Impresion.General.strDirectorioInformesImpresos, strFiltroArchivos)
            If aFiles.Length > 0 Then
                Encargo = New DocumentoTicket(aFiles(0))
            Else
                Encargo = Nothing
            End If
        Else
            Encargo = Nothing
        End If
    End Function

    ''' <summary>
    ''' iReport indexes into the matched files and must be below the number of matches; a positive
    ''' lNumDoc takes priority over the tape position unless sTipoDoc is "Ticket".
    ''' </summary>
    Public Function Informe(Optional ByVal iReport As Integer = 0, Optional ByVal sTipoDoc As String = "", Optional ByVal lNumDoc As Long = 0) As DocumentoInforme
        Dim i As Integer
        Dim aFiles As String()
        Dim strFiltroArchivos As String
        If FormatoDocumento = "I" Then
            Select Case sTipoDoc
                Case "Ticket"
                    ' Example: store 3, register 2, position 150 gives the pattern
                    ' "T3C2P150_Ticket_*.rpt".
                    strFiltroArchivos = "T" & mintTienda & "C" & mintCaja & "P" & Me.PosicionCinta & "_Ticket_*.rpt"
                Case Else
                    If lNumDoc > 0 Then
                        ' A document number overrides the tape position and matches any file
                        ' of the document's register ending in "_<number>.rpt".
                        strFiltroArchivos = "T" & mintTienda & "C" & mintCaja & "*_" & lNumDoc & ".rpt"
                    Else
                        strFiltroArchivos = "T" & mintTienda & "C" & mintCaja & "P" & Me.PosicionCinta & "_*.rpt"
                    End If
            End Select

            aFiles = System.IO.Directory.GetFiles(Impresion.General.strDirectorioInformesImpresos, strFiltroArchivos)
            i = iReport
            If aFiles.Length > 0 Then
                ' Ticket reports take the ticket peripheral table, and every other type takes the
                ' invoice peripheral table.
                If sTipoDoc = "Ticket" Then
                    Informe = New DocumentoInforme(aFiles(i), DocumentoInforme.DataSourceType.None, Impresion.Ticket.dttTPVPeriferico)
                Else
                    Informe = New DocumentoInforme(aFiles(i), DocumentoInforme.DataSourceType.None, Impresion.Factura.dttTPVPeriferico)
                End If
            Else
                Informe = Nothing
            End If
        Else
            Informe = Nothing
        End If
    End Function

    Public Function Ticket(Optional ByVal bImprimirAsociado As Boolean = True, Optional ByVal intCaja As Integer = 0) As ArrayList
        If FormatoDocumento = "T" Then
            Dim sFichero As String
            ' The order path reads the file under Impresos directly and never consults the tape or
            ' the Z lookup.
            If EsEncargo Then
                sFichero = Aplicacion.strDirectorioAplicacion & "Impresos\" & CodigoEncargo
                mTicket = Rutinas.LeeDeFichero(sFichero)
                Return mTicket
            Else
                sFichero = Aplicacion.strDirectorioAplicacion & "Temp.txt"
                If intCaja = 0 Then
                    intCaja = Aplicacion.intNumeroDeCaja
                End If
                ' Voucher documents always include the associated content, whatever the caller
                ' passed.
                If EsVale Then bImprimirAsociado = True
                ' With no CodigoZ the live control-tape file is searched. Otherwise that Z's tape
                ' is first written to Temp.txt and searched there.
                If drDiarioCaja("CodigoZ") Is DBNull.Value Then
                    ' The ticket is delimited by a start marker such as "(#ITicket)150(#FTicket)"
                    ' for position 150 and the end marker "(#Fin)".
                    mTicket = CintaDeControl.LeeDeFichero(Aplicacion.strFicheroCintaDeControl, "(#ITicket)" & Me.PosicionCinta & "(#FTicket)", "(#Fin)", bImprimirAsociado)
                Else
                    CintaDeControl.CampoAFichero(sFichero, CInt(drDiarioCaja("CodigoZ")), intCaja)
                    mTicket = CintaDeControl.LeeDeFichero(sFichero, "(#ITicket)" & Me.PosicionCinta & "(#FTicket)", "(#Fin)", bImprimirAsociado)
                End If
                If mTicket.Count > 0 Then
                    Return mTicket
                Else
                    ' When the ticket is not found and cash counts are per seller or unified, the
                    ' first Z recorded for the register after the document's Fecha is tried
                    ' instead.
                    If ArqueoDeCaja.Configuracion.blnArquearPorVendedor Or ArqueoDeCaja.Configuracion.blnUnificarArqueo Then
                        Dim lngZ As Integer
                        Dim strSQL As String
                        ' The two statements differ only in the TOP syntax, "TOP 1" against "TOP
                        ' (1)", chosen by the blnSQLCompac setting.
                        If Not Aplicacion.blnSQLCompac Then
                            strSQL = "SELECT TOP 1 Z FROM TpvCintaDeControlCajas WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND Fecha >'{2}' ORDER BY Fecha"
                        Else
                            strSQL = "SELECT TOP (1) Z FROM TpvCintaDeControlCajas WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND Fecha >'{2}' ORDER BY Fecha"
                        End If
                        ' The store is always the local one here, even if the document was loaded
                        ' for another store; the date is embedded in its default string form.
                        strSQL = String.Format(strSQL, Aplicacion.intNumeroDeTienda, intCaja, drDiarioCaja("Fecha"))

                        ' The web service is used only when per-seller counting is active and the
                        ' store has online DiarioCaja enabled.
                        If Aplicacion.blnUtilizarWS AndAlso ArqueoDeCaja.Configuracion.blnArquearPorVendedor AndAlso Aplicacion.dttTienda.Rows(0).Item("OnlineDiarioCaja") Then
                            lngZ = Aplicacion.WS.ObtenerValor(Aplicacion.iOfficeClienteID, strSQL)
                        Else
                            lngZ = VGSQL.ExecuteSQLScalar(strSQL, True)
                        End If
                        ' A Z of zero means no later Z was found, so no ticket is returned.
                        If lngZ > 0 Then
                            CintaDeControl.CampoAFichero(sFichero, lngZ, intCaja)
                            ' The same markers are searched, now in the tape extracted for the
                            ' later Z.
                            mTicket = CintaDeControl.LeeDeFichero(sFichero, "(#ITicket)" & CStr(Me.PosicionCinta) & "(#FTicket)", "(#Fin)", bImprimirAsociado)
                            If mTicket.Count > 0 Then
                                Return mTicket
                            Else
                                Return Nothing
                            End If
                        Else
                            Return Nothing
                        End If
                    Else
                        Return Nothing
                    End If
                End If
            End If
        Else
            ' Formats other than "T", including the "" returned when no row exists, yield no
            ' ticket.
            Return Nothing
        End If
    End Function
End Class
