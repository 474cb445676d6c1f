' Exposes ASMX web methods, callable over SOAP and from script, that read and update customer
' records in a database chosen per request. Each method first turns IdClienteSydeRel into a
' connection string through Aplicacion.CadenaDeConexion. It then passes that string to
' oCredenciales.ComprobarCredenciales and runs its SQL only when the check returns True; otherwise
' it returns its type's default of 0, False, Nothing or an empty string. The credentials arrive in
' a SOAP header bound to the public oCredenciales field and are sent back in it. SQL text is built
' by concatenation and run through Aplicacion's ExecuteScalar, ExecuteSQL2DT, ExecuteSQL2DS and
' ExecuteSQL helpers.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Web.Script.Services
Imports System.Data
Imports System.Data.SqlClient
Imports System.Runtime.Serialization.Formatters.Binary

<ScriptService()> _
<WebService(Namespace:="http://tempuri.org/")> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<WebServiceBinding(ConformsTo:=WsiProfiles.BasicProfile1_1)> _
Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService
    Private oAplicacion As New Aplicacion
    ''' <summary>
    ''' This must stay public because every SoapHeader attribute names this field. The framework
    ''' fills it from the request header before each web method runs and, since the direction is
    ''' InOut, writes it back into the response header.
    ''' </summary>
    Public oCredenciales As New VgeCredencialesUsuario

    ''' <summary>
    ''' Counts customers joined to their DireccionesVarias rows of Tipo 'Cliente', so a customer
    ''' with three such rows adds 3 to the total and one with none adds nothing. sWHERE is appended
    ''' verbatim after WHERE and may name columns of either table. An empty string counts every
    ''' joined row, and a Nothing value throws on .Length.
    ''' </summary>
    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function NumeroFilasClientesDireccionesVarias(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String) As Long
        Dim oRet As Long
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(sCnx) Then
            Dim sSQL As String = "SELECT isnull(Count(*),0) FROM Clientes"
            sSQL &= " INNER JOIN DireccionesVarias ON Clientes.CodigoDeCliente=DireccionesVarias.ValorTipo AND DireccionesVarias.Tipo='Cliente' "
            If sWHERE.Length > 0 Then
                sSQL &= " WHERE " & sWHERE
            End If
            ' The scalar is converted to Integer here and widened to Long only on return. When the
            ' credential check fails, oRet keeps its default, so a rejected request also returns
            ' 0.
            Dim oNumFichasTemp As Integer = Aplicacion.ExecuteScalar(sCnx, sSQL)
            'Devolvemos un long ya que en los servicios web no se permiten alrgunos tipos de objetos
            oRet = oNumFichasTemp
        End If
        Return oRet
    End Function

    ''' <summary>
    ''' Same counting pattern as the method above but over Clientes alone, so each customer counts
    ''' once; sWHERE follows the same rules.
    ''' </summary>
    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function NumeroFilasClientes(ByVal IdClienteSydeRel As Integer, ByVal sWHERE As String) As Long
        Dim oRet As Long
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(sCnx) Then
            Dim sSQL As String = "SELECT isnull(Count(*),0) FROM Clientes"
            If sWHERE.Length > 0 Then
                sSQL &= " WHERE " & sWHERE
            End If
            Dim oNumFichasTemp As Integer = Aplicacion.ExecuteScalar(sCnx, sSQL)
            'Devolvemos un long ya que en los servicios web no se permiten alrgunos tipos de objetos
            oRet = oNumFichasTemp
        End If
        Return oRet
    End Function

    ''' <summary>
    ''' Sums the Puntos of a customer's MovimientosPuntos rows whose Estado is null. For a customer
    ''' with GenerarChequeRegalo set, only rows with TipoDocumento 'X' count, so for lCliente 42 the
    ''' filter becomes CodigoCliente=42 AND Estado is null AND TipoDocumento='X'. ISNULL makes a
    ''' customer with no matching rows return 0.
    ''' </summary>
    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function PuntosClientes(ByVal IdClienteSydeRel As Integer, ByVal lCliente As Long) As Long
        Dim lRet As Long
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(sCnx) Then
            Dim bEsChequeRegalo As Boolean
            Dim lPuntos As Long = 0
            Dim sWhere As String = "CodigoCliente=" & lCliente & " AND Estado is null"
            ' The flag must be read before the sum because it decides which filter the sum uses;
            ' the scalar is converted implicitly to Boolean.
            bEsChequeRegalo = Aplicacion.ExecuteScalar(sCnx, "SELECT GenerarChequeRegalo FROM Clientes WHERE CodigoDeCliente=" & lCliente)
            If bEsChequeRegalo = True Then
                'Solo los puntos con documento x cuentan!!!
                sWhere = sWhere & " AND TipoDocumento='X'"
            End If
            lPuntos = Aplicacion.ExecuteScalar(sCnx, "SELECT ISNULL(SUM(Puntos),0) FROM MovimientosPuntos WHERE " & sWhere)
            lRet = lPuntos
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' Mirrors PuntosClientes step for step, including the GenerarChequeRegalo filter, but sums
    ''' ImportePuntos and returns a Double. For the same customer, both methods therefore select the
    ''' same rows.
    ''' </summary>
    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function PuntosClientesImporte(ByVal IdClienteSydeRel As Integer, ByVal lCliente As Long) As Double
        Dim lRet As Double
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(sCnx) Then
            Dim bEsChequeRegalo As Boolean
            Dim lPuntos As Double = 0
            Dim sWhere As String = "CodigoCliente=" & lCliente & " AND Estado is null"
            bEsChequeRegalo = Aplicacion.ExecuteScalar(sCnx, "SELECT GenerarChequeRegalo FROM Clientes WHERE CodigoDeCliente=" & lCliente)
            If bEsChequeRegalo = True Then
                'Solo los puntos con documento x cuentan!!!
                sWhere = sWhere & " AND TipoDocumento='X'"
            End If
            lPuntos = Aplicacion.ExecuteScalar(sCnx, "SELECT ISNULL(SUM(ImportePuntos),0) FROM MovimientosPuntos WHERE " & sWhere)
            lRet = lPuntos
        End If
        Return lRet
    End Function

    ''' <summary>
    ''' Returns True only when a Clientes row has the given CodigoDeCliente. No rows, a Nothing
    ''' table or a rejected credential check all leave Ret at its default of False. UpdateCliente
    ''' calls this method, so the credential check runs a second time there.
    ''' </summary>
    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ExisteCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer) As Boolean
        Dim Ret As Boolean
        Dim dt As DataTable
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(sCnx) Then
            Dim query As String = "SELECT * FROM Clientes WHERE CodigoDeCliente=" & CodigoDeCliente
            dt = Aplicacion.ExecuteSQL2DT(sCnx, query)
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Ret = True
            Else
                Ret = False
            End If
        End If
        Return Ret
    End Function

    ''' <summary>
    ''' The argument order here is customer code first, then IdClienteSydeRel, which is the reverse
    ''' of the other methods. Returns the DataSet from ExecuteSQL2DS for the customer's row, or
    ''' Nothing when credentials are rejected.
    ''' </summary>
    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function CargarCliente(ByVal CodigoDeCliente As Integer, ByVal IdClienteSydeRel As Integer) As DataSet
        Dim ds As DataSet
        Dim sCnx As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        If oCredenciales.ComprobarCredenciales(sCnx) Then
            Dim query As String = "SELECT * FROM Clientes WHERE CodigoDeCliente= " & CodigoDeCliente
            ds = Aplicacion.ExecuteSQL2DS(sCnx, query)
        Else
            ds = Nothing
        End If
        Return ds
    End Function

    ''' <summary>
    ''' Overwrites every listed column of an existing customer, then copies the shared contact
    ''' fields onto that customer's base DireccionesVarias row. Returns an empty string when the
    ''' updates ran and "Cliente no encontrado en central" when ExisteCliente finds no row. When any
    ''' step throws, it returns the exception message. A rejected credential check also returns an
    ''' empty string.
    ''' </summary>
    <WebMethod()> _
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function UpdateCliente(ByVal IdClienteSydeRel As Integer, ByVal CodigoDeCliente As Integer, ByVal Nombre As String, ByVal RazonSocial As String, ByVal Domicilio As String, _
                              ByVal CP As String, ByVal Poblacion As String, ByVal CIF As String, ByVal Exportacion As Integer, ByVal Telf1 As String, _
                              ByVal Telf2 As String, ByVal Fax As String, ByVal Tarifa As String, ByVal RecargoEnIva As Integer, ByVal ExentoDeIva As Integer, _
                              ByVal VentasConIva As Integer, ByVal Descuento1 As Double, ByVal Pais As String, ByVal ClienteObsoleto As Integer, ByVal AlbaranValorado As Integer, _
                              ByVal FacturaPorAlbaran As Integer, ByVal FacturacionPorCentros As Integer, ByVal SuministroTotal As Integer, ByVal CodArtSegunCli As Integer, _
                              ByVal Intracomunitario As Integer, ByVal Nacional As Integer, ByVal EsGrupo As Integer, ByVal FormaDePago As String, ByVal Serie As String, _
                              ByVal Observaciones As String, ByVal Email1 As String, ByVal Email2 As String, ByVal TarjetaFidelizacion As String, ByVal TipoDeCliente As String) As String
        Dim RetVal As String
        Dim CnxPOS As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        RetVal = ""
        If oCredenciales.ComprobarCredenciales(CnxPOS) Then
            Try
                Dim EstaCliente As Boolean
                ' The existence check comes first, so a missing customer produces a message
                ' instead of an UPDATE that matches no rows.
                EstaCliente = ExisteCliente(IdClienteSydeRel, CodigoDeCliente)
                If EstaCliente Then
                    Dim sSQL As String = "UPDATE Clientes SET "
                    ' Each text field follows one rule: Nothing writes SQL null, and any other
                    ' value is written as an N'' Unicode literal with its single quotes doubled,
                    ' so O'Brien becomes N'O''Brien'. An empty string is not Nothing and is stored
                    ' as N''.
                    If Nombre Is Nothing Then
                        sSQL &= "Nombre=null,"
                    Else
                        sSQL &= "Nombre=N'" & Replace(Nombre, "'", "''") & "',"
                    End If
                    If RazonSocial Is Nothing Then
                        sSQL &= "RazonSocial=null,"
                    Else
                        sSQL &= "RazonSocial=N'" & Replace(RazonSocial, "'", "''") & "',"
                    End If
                    If Domicilio Is Nothing Then
                        sSQL &= "Domicilio=null,"
                    Else
                        sSQL &= "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
                    End If
                    If CP Is Nothing Then
                        sSQL &= "CodigoPostal=null,"
                    Else
                        sSQL &= "CodigoPostal=N'" & Replace(CP, "'", "''") & "',"
                    End If
                    If Poblacion Is Nothing Then
                        sSQL &= "Poblacion=null,"
                    Else
                        sSQL &= "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                    End If
                    If CIF Is Nothing Then
                        sSQL &= "CIF=null,"
                    Else
                        sSQL &= "CIF=N'" & Replace(CIF, "'", "''") & "',"
                    End If
                    ' Integer flags go through IIf, which converts them to Boolean, so 0 writes 0
                    ' and any nonzero value, such as 5 or -1, writes 1.
                    sSQL &= "Exportacion=" & IIf(Exportacion, 1, 0) & ","
                    If Telf1 Is Nothing Then
                        sSQL &= "Telefono1=null,"
                    Else
                        sSQL &= "Telefono1=N'" & Replace(Telf1, "'", "''") & "',"
                    End If
                    If Telf2 Is Nothing Then
                        sSQL &= "Telefono2=null,"
                    Else
                        sSQL &= "Telefono2=N'" & Replace(Telf2, "'", "''") & "',"
                    End If
                    If Fax Is Nothing Then
                        sSQL &= "Fax=null,"
                    Else
                        sSQL &= "Fax=N'" & Replace(Fax, "'", "''") & "',"
                    End If
                    If Tarifa Is Nothing Then
                        sSQL &= "Tarifa=null,"
                    Else
                        sSQL &= "Tarifa=N'" & Replace(Tarifa, "'", "''") & "',"
                    End If
                    sSQL &= "RecargoEnElIva=" & IIf(RecargoEnIva, 1, 0) & ",ExentoDeIva=" & IIf(ExentoDeIva, 1, 0) & ",VentasConIvaIncluido=" & IIf(VentasConIva, 1, 0) & ","
                    ' Descuento1 is turned into text with the current culture, so under a
                    ' comma-decimal culture 12.5 becomes "12,5". Replacing the comma gives 12.5,
                    ' the decimal form SQL parses.
                    sSQL &= "Descuento1=" & Replace(Descuento1, ",", ".") & ","
                    If Pais Is Nothing Then
                        sSQL &= "Pais=null,"
                    Else
                        sSQL &= "Pais=N'" & Replace(Pais, "'", "''") & "',"
                    End If
                    sSQL &= "ClienteObsoleto=" & IIf(ClienteObsoleto, 1, 0) & ",AlbaranValorado=" & IIf(AlbaranValorado, 1, 0) & ",FacturaPorAlbaran=" & IIf(FacturaPorAlbaran, 1, 0) & ","
                    ' FacturacionPorCentros skips IIf and is written as the raw integer, so a
                    ' value of 2 is stored as 2.
                    sSQL &= "FacturacionPorCentros=" & Replace(FacturacionPorCentros, ",", ".") & ", SuministroTotal=" & IIf(SuministroTotal, 1, 0) & ","
                    ' CodArtSegunCli is an Integer, so it is written as a quoted number such as
                    ' N'1'.
                    sSQL &= "CodigoArticuloSegunCliente=N'" & Replace(CodArtSegunCli, "'", "''") & "',"
                    sSQL &= "Intracomunitario=" & IIf(Intracomunitario, 1, 0) & ",Nacional=" & IIf(Nacional, 1, 0) & ",EsGrupo=" & IIf(EsGrupo, 1, 0) & ","
                    If FormaDePago Is Nothing Then
                        sSQL &= "FormaDePago=null,"
                    Else
                        sSQL &= "FormaDePago=N'" & Replace(FormaDePago, "'", "''") & "',"
                    End If
                    If Serie Is Nothing Then
                        sSQL &= "Serie=null,"
                    Else
                        sSQL &= "Serie=N'" & Replace(Serie, "'", "''") & "',"
                    End If
                    If Email1 Is Nothing Then
                        sSQL &= "Email1=null,"
                    Else
                        sSQL &= "Email1=N'" & Replace(Email1, "'", "''") & "',"
                    End If
                    If Email2 Is Nothing Then
                        sSQL &= "Email2=null,"
                    Else
                        sSQL &= "Email2=N'" & Replace(Email2, "'", "''") & "',"
                    End If
                    If Observaciones Is Nothing Then
                        sSQL &= "Observaciones=null,"
                    Else
                        sSQL &= "Observaciones=N'" & Replace(Observaciones, "'", "''") & "',"
                    End If
                    If TarjetaFidelizacion Is Nothing Then
                        sSQL &= "TarjetaFidelizacion=null,"
                    Else
                        sSQL &= "TarjetaFidelizacion=N'" & Replace(TarjetaFidelizacion, "'", "''") & "',"
                    End If
                    ' Unlike the other text fields, TipoDeCliente has no Nothing branch and is
                    ' written as a plain literal without the N prefix.
                    sSQL &= "TipoDeCliente='" & Replace(TipoDeCliente, "'", "''") & "',"
                    ' This is the last SET item, so it carries no trailing comma; any column added
                    ' after it must add one. FechaSQL formats the server's current time for the
                    ' modification stamp.
                    sSQL &= "FechaUltimaModificacion='" & FechaSQL(Now()) & "'"
                    sSQL &= " WHERE CodigoDeCliente=" & CodigoDeCliente
                    Aplicacion.ExecuteSQL(CnxPOS, sSQL, Nothing)
                    'Comprobamos si existen direcciones Varias
                    sSQL = "UPDATE DireccionesVarias SET "
                    ' The second UPDATE reuses the same values under DireccionesVarias column
                    ' names: Telf2 goes to Movil, RazonSocial to Empresa and Email1 to Email. Pais
                    ' comes last without a trailing comma so that it closes the SET list.
                    If Nombre Is Nothing Then
                        sSQL &= "Nombre=null,"
                    Else
                        sSQL &= "Nombre=N'" & Replace(Nombre, "'", "''") & "',"
                    End If
                    If Domicilio Is Nothing Then
                        sSQL &= "Domicilio=null,"
                    Else
                        sSQL &= "Domicilio=N'" & Replace(Domicilio, "'", "''") & "',"
                    End If
                    If CP Is Nothing Then
                        sSQL &= "CodigoPostal=null,"
                    Else
                        sSQL &= "CodigoPostal=N'" & Replace(CP, "'", "''") & "',"
                    End If
                    If Poblacion Is Nothing Then
                        sSQL &= "Poblacion=null,"
                    Else
                        sSQL &= "Poblacion=N'" & Replace(Poblacion, "'", "''") & "',"
                    End If
                    If Telf1 Is Nothing Then
                        sSQL &= "Telefono1=null,"
                    Else
                        sSQL &= "Telefono1=N'" & Replace(Telf1, "'", "''") & "',"
                    End If
                    If Telf2 Is Nothing Then
                        sSQL &= "Movil=null,"
                    Else
                        sSQL &= "Movil=N'" & Replace(Telf2, "'", "''") & "',"
                    End If
                    If Fax Is Nothing Then
                        sSQL &= "Fax=null,"
                    Else
                        sSQL &= "Fax=N'" & Replace(Fax, "'", "''") & "',"
                    End If
                    If RazonSocial Is Nothing Then
                        sSQL &= "Empresa=null,"
                    Else
                        sSQL &= "Empresa=N'" & Replace(RazonSocial, "'", "''") & "',"
                    End If
                    If Email1 Is Nothing Then
                        sSQL &= "Email=null,"
                    Else
                        sSQL &= "Email=N'" & Replace(Email1, "'", "''") & "',"
                    End If

                    If Pais Is Nothing Then
                        sSQL &= "Pais=null"
                    Else
                        sSQL &= "Pais=N'" & Replace(Pais, "'", "''") & "'"
                    End If

                    ' Only the customer's 'Cliente' row marked EsBase=1 changes, keyed the same
                    ' way as the join in NumeroFilasClientesDireccionesVarias. If no such row
                    ' exists, the statement affects no rows and no error is raised.
                    sSQL &= " WHERE Tipo='Cliente' AND ValorTipo=" & CodigoDeCliente & " AND EsBase=1"
                    Aplicacion.ExecuteSQL(CnxPOS, sSQL, Nothing)
                Else
                    'No encontrado
                    RetVal = "Cliente no encontrado en central"
                End If
            Catch ex As Exception
                ' Any failure is returned to the SOAP client as the exception text instead of
                ' being thrown, including a failure in the second UPDATE after the first has
                ' already run.
                RetVal = ex.Message
            End Try
        End If
        Return RetVal
    End Function

End Class
