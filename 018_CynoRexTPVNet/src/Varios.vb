' Keeps a per-till control tape as a text file of CRLF-terminated lines and moves it to and from
' the Cinta column of TpvCintaDeControlCajas, keyed by store, till and Z. Lines are appended, read
' back whole, or cut down to one tagged block, always in the system default encoding. Both
' database directions pick the WS call or the VGSQL call by the same three-part condition, so a
' tape saved one way is read back the same way. The second class decides whether an automatic
' update may run. It reads a company parameter, compares the running executable's file version
' with one published under the update folder, and compares version strings in an INI file's
' client-wide and per-computer sections. RutaVgeUpdate derives that folder from the connection's
' server name, and the other checks build their paths on it.
Imports CynoRex.Helpers
Imports CynoRex.Helpers.DAL
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.ServiceProcess
Imports System.Text
Public Class CintaDeControl

    ''' <summary>
    ''' Appends one line. Any exception is caught and discarded, so a failed write is invisible to
    ''' the caller.
    ''' </summary>
    Public Shared Sub EscribeAFichero(ByVal PathFicheroDeCintaDeControl As String, ByVal Texto As String)
        Try
            Dim f As Stream
            If Not System.IO.File.Exists(PathFicheroDeCintaDeControl) Then
                f = File.Create(PathFicheroDeCintaDeControl)
                f.Close()
            End If
            ' True opens in append mode. Encoding.Default is the system ANSI code page, which
            ' every reader in this class also uses, so accented text round-trips only while both
            ' sides keep it.
            Dim sw As New StreamWriter(PathFicheroDeCintaDeControl, True, Encoding.Default)
            sw.Write(Texto & vbCrLf)
            sw.Close()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the string overload, exceptions propagate here. A Nothing list returns without
    ''' touching the file, and an empty list leaves the file created but unchanged.
    ''' </summary>
    Public Shared Sub EscribeAFichero(ByVal PathFicheroDeCintaDeControl As String, ByVal Texto As ArrayList)
        If Texto Is Nothing Then Exit Sub
        Dim f As Stream
        If Not System.IO.File.Exists(PathFicheroDeCintaDeControl) Then
            f = File.Create(PathFicheroDeCintaDeControl)
            f.Close()
        End If
        Dim sw As New StreamWriter(PathFicheroDeCintaDeControl, True, Encoding.Default)
        Dim Registro As String

        For Each Registro In Texto
            sw.Write(Registro & vbCrLf)
        Next
        sw.Close()
    End Sub

    ''' <summary>
    ''' Returns every line in file order. A missing file yields an empty list rather than an error.
    ''' </summary>
    Public Shared Function LeeDeFichero(ByVal PathFicheroDeCintaDeControl As String) As ArrayList
        Dim Resultado As New ArrayList
        If System.IO.File.Exists(PathFicheroDeCintaDeControl) Then
            Dim sr As New StreamReader(PathFicheroDeCintaDeControl, Encoding.Default)
            Try
                ' Peek returns -1 only at end of stream, so this loop also stops cleanly on an
                ' empty file.
                Do While (sr.Peek() > -1)
                    Dim Registro As String = sr.ReadLine()
                    Resultado.Add(Registro)
                Loop
            Finally

            End Try
            sr.Close()
        End If
        Return Resultado
    End Function

    ''' <summary>
    ''' Scans for the first line containing TagInicio and collects lines up to and including the
    ''' first line containing TagFin, comparing case-insensitively. Example: lines "A", "&lt;INI&gt;
    ''' 1", "x", "&lt;FIN&gt;", "B" with tags "&lt;INI&gt;" and "&lt;FIN&gt;" give "&lt;INI&gt; 1",
    ''' "x", "&lt;FIN&gt;". If no closing tag follows, everything from the opening line to the end
    ''' of the file is returned.
    ''' </summary>
    Public Shared Function LeeDeFichero(ByVal PathFicheroDeCintaDeControl As String, ByVal TagInicio As String, ByVal TagFin As String, Optional ByVal bImprimirAsociado As Boolean = True) As ArrayList
        Dim Resultado As New ArrayList
        Dim bLeyendoComprobante As Boolean = False
        Dim bEsperandoTagDeCierre As Boolean = False
        If System.IO.File.Exists(PathFicheroDeCintaDeControl) Then
            Dim sr As New StreamReader(PathFicheroDeCintaDeControl, Encoding.Default)
            Try
                Do While (sr.Peek() > -1)
                    Dim Registro As String = sr.ReadLine()
                    If Not bLeyendoComprobante Then
                        'Si no hemos encontrado el TagdeInicio seguimos buscando
                        If InStr(Registro, TagInicio, CompareMethod.Text) > 0 Then
                            'Hemos encontrado un TagDeInicio ahora buscaremos ek TagFin
                            bLeyendoComprobante = True
                            ' The opening line itself is part of the result.
                            Resultado.Add(Registro)
                        End If
                    Else
                        'Ya hemos encontrado el TagDeInicio ahora buscamos el registro que contenga el TagFin
                        If InStr(Registro, TagFin, CompareMethod.Text) > 0 Then
                            Resultado.Add(Registro)
                            ' Looks one line past the closing tag. At end of file ReadLine gives
                            ' Nothing and InStr returns 0, so the scan ends.
                            Registro = sr.ReadLine()
                            If InStr(Registro, TagInicio, CompareMethod.Text) <= 0 Then
                                Exit Do
                            Else
                                'Comprobamos si queremos imprimir multiples apariciones del mismo comprobante
                                If bImprimirAsociado Then
                                    ' A second block that opens immediately after the first is
                                    ' copied up to its own closing line. Copying also stops at end
                                    ' of file.
                                    Do While Registro IsNot Nothing AndAlso InStr(Registro, TagFin, CompareMethod.Text) = 0
                                        Resultado.Add(Registro)
                                        Registro = sr.ReadLine()
                                    Loop
                                    Resultado.Add(Registro)
                                End If
                                ' Reading stops after at most two consecutive blocks. When
                                ' bImprimirAsociado is False, the adjacent block is detected but
                                ' dropped.
                                Exit Do
                            End If
                        Else
                            'Buscamos hasta encontrar el tag final de registro
                            Resultado.Add(Registro)
                        End If
                    End If
                Loop
            Finally

            End Try
            sr.Close()
        End If
        Return Resultado
    End Function
    ''' <summary>
    ''' Stores the whole tape file as bytes in the row for this store, till and Z, and stamps the
    ''' current time. It only updates, so nothing is saved unless that row already exists. A missing
    ''' file does nothing.
    ''' </summary>
    Public Shared Sub FicheroACampo(ByVal FicheroCintaDeControl As String, ByVal Z As Integer)
        If System.IO.File.Exists(FicheroCintaDeControl) Then
            Dim Fs As FileStream = New FileStream(FicheroCintaDeControl, FileMode.Open, FileAccess.Read)
            ' The upper bound is Length-1, so the array holds exactly Length bytes. A zero-length
            ' file gives an empty array, which is stored as DBNull below.
            Dim Binario(Fs.Length - 1) As Byte
            Fs.Read(Binario, 0, Fs.Length)
            Fs.Close()

            Dim strSQL As String = "UPDATE TpvCintaDeControlCajas SET Cinta=@Cinta, Fecha=CONVERT(Datetime,'{0}',103) WHERE NumeroDeTienda={1} AND NumeroDeCaja={2} AND Z={3}"
            ' The date text is built as dd/MM/yyyy HH:mm:ss to match CONVERT style 103 in the
            ' query.
            strSQL = String.Format(strSQL, Now.ToString("dd/MM/yyyy HH:mm:ss"), intNumeroDeTienda, intNumeroDeCaja, Z)

            ' This route condition must stay identical to the one in CampoAFichero, or the tape
            ' would be written to one store and read from another. It also requires dttTienda to
            ' have at least one row.
            If blnUtilizarWS AndAlso Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor = True AndAlso CBool(dttTienda.Rows(0)("OnlineDiarioCaja")) = True Then
                Dim Param As New web.SqlParameter
                Param.ParameterName = "@Cinta"
                Param.SqlDbType = web.SqlDbType.Binary
                Param.Value = IIf(Binario.Length = 0, System.DBNull.Value, Binario)
                WS.EjecutarQueryParam(iOfficeClienteID, strSQL, Param)
            Else
                ' Declared As Object so the same late-bound property assignments work on either
                ' the SqlClient or the SqlServerCe parameter type.
                Dim Param As Object
                If Not blnSQLCompac Then
                    Param = New System.Data.SqlClient.SqlParameter
                Else
                    Param = New System.Data.SqlServerCe.SqlCeParameter
                End If
                Param.ParameterName = "@Cinta"

                If Not blnSQLCompac Then
                    Param.SqlDbType = web.SqlDbType.Binary
                Else
                    ' Under SQL Server Compact the blob is passed as Image rather than Binary.
                    Param.SqlDbType = web.SqlDbType.Image
                End If

                Param.Value = IIf(Binario.Length = 0, System.DBNull.Value, Binario)
                VGSQL.ExecuteSQL(strSQL, Param)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Fetches the stored tape for Z and writes it over the file at the given path, then returns
    ''' its lines. An intCaja of 0 means the current till. With no row or a null Cinta, the file is
    ''' left untouched and an empty list is returned.
    ''' </summary>
    Public Shared Function CampoAFichero(ByVal PathFicheroCintaDeControl As String, ByVal Z As Integer, Optional ByVal intCaja As Integer = 0) As ArrayList
        Dim Resultado As New ArrayList
        If intCaja = 0 Then
            intCaja = intNumeroDeCaja
        End If
        If blnUtilizarWS AndAlso Parametros.ArqueoDeCaja.Configuracion.blnArquearPorVendedor = True AndAlso CBool(dttTienda.Rows(0)("OnlineDiarioCaja")) = True Then
            Dim strSQL As String = "SELECT Cinta FROM TPVCintaDeControlCajas WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND Z={2}"
            strSQL = String.Format(strSQL, intNumeroDeTienda, intCaja, Z)

            Dim dtCinta As DataTable = WS.Obtener(iOfficeClienteID, strSQL).Tables(0).Copy

            If Not dtCinta Is Nothing AndAlso dtCinta.Rows.Count > 0 AndAlso Not dtCinta.Rows(0)("Cinta") Is System.DBNull.Value Then
                Dim Fs As FileStream = File.Create(PathFicheroCintaDeControl)
                ' The cell is late-bound, so Write and Length act on the byte array returned by
                ' the query.
                Fs.Write(dtCinta.Rows(0)("Cinta"), 0, dtCinta.Rows(0)("Cinta").Length)
                Fs.Close()
                Dim sr As New StreamReader(PathFicheroCintaDeControl, Encoding.Default)
                Dim Registro As String
                Do While (sr.Peek() > -1)
                    Registro = sr.ReadLine()
                    Resultado.Add(Registro)
                Loop
                sr.Close()
            End If
        Else
            ' Same fetch through the local data layer. The store, till and Z values are
            ' concatenated straight into the query text.
            Dim dtCinta As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVCintaDeControlCajas WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intCaja & " AND Z=" & Z, False, True)

            If Not dtCinta Is Nothing AndAlso dtCinta.Rows.Count > 0 AndAlso Not dtCinta.Rows(0)("Cinta") Is System.DBNull.Value Then
                Dim Fs As FileStream = File.Create(PathFicheroCintaDeControl)
                Fs.Write(dtCinta.Rows(0)("Cinta"), 0, dtCinta.Rows(0)("Cinta").Length)
                Fs.Close()
                Dim sr As New StreamReader(PathFicheroCintaDeControl, Encoding.Default)
                Dim Registro As String
                Do While (sr.Peek() > -1)
                    Registro = sr.ReadLine()
                    Resultado.Add(Registro)
                Loop
                sr.Close()
            End If
        End If

        Return Resultado
    End Function

    ''' <summary>
    ''' Deleting a path that does not exist is a no-op.
    ''' </summary>
    Public Shared Sub BorraFichero(ByVal PathFicheroCintaDeControl As String)
        If System.IO.File.Exists(PathFicheroCintaDeControl) Then
            File.Delete(PathFicheroCintaDeControl)
        End If

    End Sub

End Class
Public Class ComprobarVersiones

#Region "Private Methods"
    ''' <summary>
    ''' Fills the two ByRef versions from the named INI section, defaulting each missing key to
    ''' "0.0.0". A missing file leaves both arguments as they were. The client-wide section keeps
    ''' the reports version under VersionTPVReports, and the other sections use
    ''' VersionTPVNetReports.
    ''' </summary>
    Private Shared Function VersionesUltimaActualizacion(ByVal sFicheroIni As String, ByVal Seccion As String, ByRef sVersionTPV As String, ByRef sVersionTPVReports As String) As Boolean
        Dim readIni As TelviZa.Helpers.IniFileIO
        If System.IO.File.Exists(sFicheroIni) Then
            readIni = New TelviZa.Helpers.IniFileIO(sFicheroIni)
            sVersionTPV = readIni.GetString(Seccion, "VersionTPVNet", "0.0.0")
            If Seccion = "UltimaActualizacionCliente" Then
                sVersionTPVReports = readIni.GetString(Seccion, "VersionTPVReports", "0.0.0")
            Else
                sVersionTPVReports = readIni.GetString(Seccion, "VersionTPVNetReports", "0.0.0")
            End If
        End If

    End Function

    ''' <summary>
    ''' Compares dot-separated parts numerically from the left, treating absent parts as 0 and
    ''' non-numeric parts as 0 via Val. Example: "1.2.10" against "1.2.9" gives True at the third
    ''' part, while "1.2" against "1.2.0" is equal and gives False. If either string is empty, the
    ''' result is True.
    ''' </summary>
    Public Shared Function EsMayorVersion(ByVal sVersion As String, ByVal sOldVersion As String) As Boolean
        Dim Resultado As Boolean = False
        If sVersion <> "" And sOldVersion <> "" Then
            Dim sVerArr() As String = Split(sVersion, ".")
            Dim sVerOldArr() As String = Split(sOldVersion, ".")
            Dim lVerMax As Long = UBound(sVerArr)
            Dim lVerOldMax As Long = UBound(sVerOldArr)
            Dim lMaximoIndice As Long
            If lVerMax > lVerOldMax Then
                lMaximoIndice = lVerMax
            Else
                lMaximoIndice = lVerOldMax
            End If
            For laux As Long = 0 To lMaximoIndice
                Dim dParte As Double = 0
                Dim dParteOld As Double = 0
                If laux <= lVerMax Then dParte = Val(sVerArr(laux))
                If laux <= lVerOldMax Then dParteOld = Val(sVerOldArr(laux))
                If dParte > dParteOld Then
                    Resultado = True
                    Exit For
                ElseIf dParte < dParteOld Then
                    Exit For
                End If
            Next

        Else
            Resultado = True
        End If
        Return Resultado
    End Function
    ''' <summary>
    ''' True when the client-wide section of VGEUpdate.INI is newer than this computer's own
    ''' section, checking both the program and the reports version. If the INI is missing, all four
    ''' strings stay empty, and EsMayorVersion then returns True.
    ''' </summary>
    Private Shared Function ComprobacionVgeUpdateIni() As Boolean
        Dim Resultado As Boolean = False
        Dim sRutaIni As String = ""
        Dim VersionUltimoVgeUpdate As String = ""
        Dim VersionTPVNetUltimoVgeUpdate As String = ""
        Dim VersionUltimoVgeUpdatePC As String = ""
        Dim VersionTPVNetVgeUpdatePC As String = ""

        Resultado = False

        sRutaIni = RutaVgeUpdate() & "VGEUpdate.INI"
        VersionesUltimaActualizacion(sRutaIni, "UltimaActualizacionCliente", VersionUltimoVgeUpdate, VersionTPVNetUltimoVgeUpdate)

        VersionesUltimaActualizacion(sRutaIni, strComputerName, VersionUltimoVgeUpdatePC, VersionTPVNetVgeUpdatePC)

        If EsMayorVersion(VersionUltimoVgeUpdate, VersionUltimoVgeUpdatePC) Then Resultado = True
        If EsMayorVersion(VersionTPVNetUltimoVgeUpdate, VersionTPVNetVgeUpdatePC) Then Resultado = True

        Return Resultado
    End Function

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' The company parameter must be "S" in any case. After that, the executable or reports check
    ''' and then the INI section check must also pass, and the checks short-circuit in that order.
    ''' </summary>
    Public Shared Function PermitirActualizacionesAutomaticas() As Boolean
        Dim strSQL As String = "SELECT Valor FROM EmpresaParametros WHERE Seccion='General' AND Clave='ActualizacionesAutomaticas'"
        Dim Resultado As String = ""
        Resultado = VGSQL.ExecuteSQLScalar(strSQL, True) 'S/N

        If Resultado.ToUpper = "S" Then
            If PuedeActualizarVersion() Then
                If ComprobacionVgeUpdateIni() Then Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Only the company parameter is consulted here. No version or INI comparison is made.
    ''' </summary>
    Public Shared Function PermitirActualizacionesAutomaticasCloud() As Boolean
        Dim strSQL As String = "SELECT Valor FROM EmpresaParametros WHERE Seccion='General' AND Clave='ActualizacionesAutomaticas'"
        Dim Resultado As String = ""
        Resultado = VGSQL.ExecuteSQLScalar(strSQL, True) 'S/N
        If Resultado.ToUpper = "S" Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Example server names: "(local)" or one containing "SQL Server Compact" map to this computer,
    ''' "SRV01\SQLEXPRESS" maps to "SRV01", and "SRV01" stays as is, giving "\\SRV01\VGE\".
    ''' </summary>
    Public Shared Function RutaVgeUpdate() As String
        Dim ServerVGE As String
        If InStr(ConnectionParams.Server.ToUpper, "LOCAL") > 0 OrElse InStr(ConnectionParams.Server.ToUpper, "SQL SERVER COMPACT") > 0 Then
            ServerVGE = Aplicacion.strComputerName
        ElseIf InStr(ConnectionParams.Server, "\") > 0 Then
            ServerVGE = Mid(ConnectionParams.Server, 1, InStr(ConnectionParams.Server, "\") - 1)
        Else
            ServerVGE = ConnectionParams.Server
        End If

        ' On a server install without the share, the fallback is a sibling folder. For example, a
        ' startup path "C:\App\Bin" becomes "C:\App\" followed by "Server\".
        If EsInstalacionServidor() AndAlso IO.Directory.Exists("\\" & ServerVGE & "\VGE\") = False Then
            Return Mid(Application.StartupPath, 1, InStrRev(Application.StartupPath, "\")) & "Server\"
        Else
            Return "\\" & ServerVGE & "\VGE\"
        End If

    End Function

    ''' <summary>
    ''' Compact databases always count as a server install. Otherwise the server name before any
    ''' backslash must equal this computer's name, ignoring case. A literal "(local)" therefore
    ''' gives False here.
    ''' </summary>
    Public Shared Function EsInstalacionServidor() As Boolean
        If blnSQLCompac Then Return True

        Try
            Dim Resultado As Boolean = False
            Dim strParametrosBDConfig() As String = Split(ConnectionParams.Server.ToUpper, "\")

            If strParametrosBDConfig(0).ToUpper = strComputerName.ToUpper Then
                Resultado = True
            Else
                Resultado = False
            End If
            Return Resultado

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Uses the same server-name derivation as RutaVgeUpdate, so the two must change together.
    ''' </summary>
    Public Shared Function NombrePC() As String
        Dim Resultado As String
        If InStr(ConnectionParams.Server.ToUpper, "LOCAL") > 0 OrElse InStr(ConnectionParams.Server.ToUpper, "SQL SERVER COMPACT") > 0 Then
            Resultado = Aplicacion.strComputerName
        ElseIf InStr(ConnectionParams.Server, "\") > 0 Then
            Resultado = Mid(ConnectionParams.Server, 1, InStr(ConnectionParams.Server, "\") - 1)
        Else
            Resultado = ConnectionParams.Server
        End If
        Return Resultado
    End Function

    Public Shared Function Version() As String
        Dim VersionActualArchivo As New CynoRex.TPV.Net.Helpers.FileVersion(Application.ExecutablePath)
        ' Only Major.Minor.Build is returned. The revision part is omitted.
        Return VersionActualArchivo.FileMajorPart & "." & VersionActualArchivo.FileMinorPart & "." & VersionActualArchivo.FileBuildPart
    End Function

    ''' <summary>
    ''' Returns True at once when the license state reports both a valid web-service license and
    ''' update rights. Otherwise it reads Vge.lic in the update folder and passes its eleventh line
    ''' through Rutinas.Encriptar with False. The result is True only if that value is longer than
    ''' skey and starts with it, ignoring case.
    ''' </summary>
    Public Shared Function DerechosDeActualizacion() As Boolean
        If Licencia.tRegistro.LicenciaWsOk AndAlso Licencia.tRegistro.DerechosActualizacion Then
            Return Licencia.tRegistro.DerechosActualizacion
        End If
        Dim skey As String = "@ ~~{}    +"
        Dim nline As Integer = 0

        Dim sr As StreamReader
        Dim StringAComprobar As String = ""
        ' Assigning the function name sets the return value, so every path that does not reach the
        ' prefix match returns False.
        DerechosDeActualizacion = False
        If File.Exists(RutaVgeUpdate().ToUpper & "Vge.lic") Then
            sr = New StreamReader(RutaVgeUpdate().ToUpper & "Vge.lic")
            Try
                Do While (sr.Peek() > -1)
                    StringAComprobar = sr.ReadLine()
                    nline = nline + 1
                    If nline = 11 Then
                        StringAComprobar = Helpers.DAL.Rutinas.Encriptar(StringAComprobar, False)
                        Exit Do
                    End If
                Loop
            Finally

            End Try
            sr.Close()
        End If
        If StringAComprobar.Length > skey.Length Then
            If Mid(StringAComprobar, 1, skey.Length).ToUpper = skey.ToUpper Then
                DerechosDeActualizacion = True
            End If
        End If
    End Function
    Private Shared Function PuedeActualizarVersion() As Boolean
        Dim VersionActualArchivo As New CynoRex.TPV.Net.Helpers.FileVersion(Application.ExecutablePath)
        Dim VersionActualUltimo As CynoRex.TPV.Net.Helpers.FileVersion
        ' blnSydeRel selects which published executable the running file is compared against.
        If blnSydeRel Then
            VersionActualUltimo = New CynoRex.TPV.Net.Helpers.FileVersion(RutaVgeUpdate() & "ClientUpdate\Tpv\SydeRel.exe")
        Else
            VersionActualUltimo = New CynoRex.TPV.Net.Helpers.FileVersion(RutaVgeUpdate() & "ClientUpdate\Tpv\VgeTpvNet.exe")
        End If
        Dim Resultado As Boolean = False
        ' Continues only if an executable with the running file's name is published in
        ' ClientUpdate\Tpv. The comparison itself is against the fixed SydeRel or VgeTpvNet
        ' executable.
        If File.Exists(RutaVgeUpdate() & "ClientUpdate\Tpv\" & VersionActualArchivo.EXEName) Then
            ' Compares Major, then Minor, then Build. Running 3.4.10 against a published 3.5.0
            ' gives True at the minor part, and equal versions give False.
            If VersionActualArchivo.FileMajorPart < VersionActualUltimo.FileMajorPart Then
                Resultado = True
            ElseIf VersionActualArchivo.FileMajorPart = VersionActualUltimo.FileMajorPart Then
                If VersionActualArchivo.FileMinorPart < VersionActualUltimo.FileMinorPart Then
                    Resultado = True
                ElseIf VersionActualArchivo.FileMinorPart = VersionActualUltimo.FileMinorPart AndAlso VersionActualArchivo.FileBuildPart < VersionActualUltimo.FileBuildPart Then
                    Resultado = True
                End If
            End If
            ' Even when the executable is current, a newer client-wide reports version in the INI
            ' still allows the update.
            If Not Resultado Then
                Dim readIni As TelviZa.Helpers.IniFileIO
                Dim sFicheroIni As String = RutaVgeUpdate() & "VGEUpdate.INI"
                If System.IO.File.Exists(sFicheroIni) Then
                    readIni = New TelviZa.Helpers.IniFileIO(sFicheroIni)
                    Dim SVersionUltimaActualizacion As String = readIni.GetString("UltimaActualizacionCliente", "VersionTPVReports", "0.0.0")
                    Dim SVersionPCActualizacion As String = readIni.GetString(strComputerName, "VersionTpvNetReports", "0.0.0")
                    If EsMayorVersion(SVersionUltimaActualizacion, SVersionPCActualizacion) = True Then Resultado = True
                End If
            End If


        End If
        Return Resultado

    End Function

#End Region

End Class
