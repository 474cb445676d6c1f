' Runs as a batch job that exchanges loyalty-point data between the database and an FTP server,
' driven by command-line arguments. IniciarProceso parses the arguments and opens the shared
' connection through ConectarBD, then calls Importar, Exportar or both in the order the mode
' gives. Importar downloads card files, checks each with ValidarFichero and feeds it to
' ImportarFichero, which routes each record by its two-character type to ImportarPuntos or one of
' the PuntosDesglose importers, then moves the file to Bak. Exportar picks the invoice dates after
' the last stored date and calls GeneracionPuntosAsignadosRedimidos for each one; that method
' writes a fixed-width file and uploads it through EnviarFicherosFtp, and FechaAProcesar then
' records the date. All queries share MiConexion, so ConectarBD must succeed before any other
' step, and most failures are logged through Aplicacion.TratarError while the run carries on.
Imports VgeSQL2005

''' <summary>
''' The form is both the progress display and the whole process; Main shows it, and IniciarProceso
''' runs when btIniciar is pressed, either by hand or by the first Timer1 tick.
''' </summary>
Public Class frmEjecutar

    ''' <summary>
    ''' Built by ConectarBD from the Aplicacion server, database, user and password values and kept
    ''' for the life of the form.
    ''' </summary>
    Private strConnectionString As String
    ''' <summary>
    ''' The one connection that every query, importer and exporter uses; ConectarBD opens it once
    ''' and nothing reopens it, so every database step needs ConectarBD to have returned True first.
    ''' </summary>
    Private MiConexion As SqlClient.SqlConnection
    ''' <summary>
    ''' Holds the DELETE statements built in ImportarFichero; several other methods declare a local
    ''' sSql that hides this field.
    ''' </summary>
    Private sSql As String
    Private sStr As String
    Private bBuscadora, bModificado As Boolean
    ''' <summary>
    ''' Set by the cancel button just before the form closes and the process ends.
    ''' </summary>
    Private bCancelar As Boolean
    Private sFechaProceso As String


    ''' <summary>
    ''' Clears the file and database labels so no designer text shows before the run starts.
    ''' </summary>
    Private Sub frmEjecutar_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbFichero.Text = ""
        lbBD.Text = ""
    End Sub
    ''' <summary>
    ''' Entry point; it runs the message loop with a new instance of this form as the main form, so
    ''' closing the form ends the application.
    ''' </summary>
    Shared Sub Main()
        System.Windows.Forms.Application.Run(New frmEjecutar)

    End Sub
    ''' <summary>
    ''' Fills a fresh DataSet from the query and returns its first table. When any exception occurs,
    ''' the Catch ends the function without a Return, so the result is Nothing; callers that then
    ''' read .Rows throw inside their own Try.
    ''' </summary>
    Public Shared Function Ejecutar2DT(ByVal sQuery As String, Optional ByVal ConexionDT As SqlClient.SqlConnection = Nothing) As DataTable
        Dim da As SqlClient.SqlDataAdapter
        Dim ds As New DataSet
        Dim dt As DataTable
        Dim comando As SqlClient.SqlCommand

        Try

            comando = New SqlClient.SqlCommand(sQuery, ConexionDT)
            da = New SqlClient.SqlDataAdapter(comando)
            da.Fill(ds)
            ' Only the first result set is used. A statement that returns no result set makes
            ' Tables(0) throw, which sends control to the Catch.
            dt = ds.Tables(0)
            Return dt
        Catch ex As Exception
            dt = Nothing
        End Try

    End Function

    'Obtener el contenido de los parametros de empresa
    Private Function ObtenerParametro(ByVal sSeccion As String, ByVal sClave As String) As String
        ' Reads one value from EmpresaParametros by section and key. If several rows match, the
        ' first returned row wins. A missing row and a failed query both give an empty string, so
        ' callers cannot tell the two apart.
        Dim dt As DataTable
        Dim sSql As String
        Try
            ' Section and key are placed inside quotes in the SQL text; the callers shown pass
            ' only fixed literals.
            sSql = "SELECT Valor FROM EmpresaParametros " _
            & " WHERE Seccion = '" & sSeccion & "'" _
            & " AND Clave = '" & sClave & "'"

            dt = Ejecutar2DT(sSql, MiConexion)
            If dt.Rows.Count > 0 Then
                Return dt.Rows(0)("Valor").ToString
            Else
                Return ""
            End If
        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
            Return ""
        End Try
    End Function
    'Funcion que sube los archivos a la ubicación del FTP para su envio a la central
    Private Function EnviarFicherosFtp(ByVal sDirectorio As String, ByVal sTienda As String) As Boolean
        ' Uploads every file in sDirectorio whose name starts with "ID" followed by sTienda,
        ' deleting each local copy right after its upload succeeds. The first failed upload
        ' returns False and leaves that file and any later ones on disk. Example: the caller
        ' passes store 12 as "000012", so the pattern is ID000012*.
        Dim sArchivos() As String
        Dim sArchivo As String

        Try
            ' The pattern also matches files left behind by earlier runs, so a file whose upload
            ' failed before is sent again here.
            sArchivos = System.IO.Directory.GetFiles(sDirectorio, "ID" & sTienda & "*")
            For Each sArchivo In sArchivos
                'Se sube el archivo a la ubicacion del FTP
                If SubirArchivoFTP(sArchivo) Then
                    ' The delete runs only after the upload reports success, so an unsent file is
                    ' never lost locally.
                    System.IO.File.Delete(sArchivo)
                Else
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
            Return False
        End Try
    End Function
    'Funcion que genera el archivo de texto con los puntos asignados y redimidos ademas de la fecha solicitada
    Private Function GeneracionPuntosAsignadosRedimidos(ByVal sFecha As String) As Boolean
        ' Writes one day's points file and sends it. sFecha must be text that both CDate and SQL
        ' Server accept; Exportar passes dd/mm/yyyy text from CONVERT style 103, or the
        ' FechaProceso argument with dots in place of slashes. Returns True only when the upload
        ' step succeeds, and Exportar uses that to decide whether to store the date.
        Dim salida As IO.Stream
        Dim fila As Integer = 0
        Dim lCodigoEmpresa As Long = 0
        Dim sLinea As String
        Dim oIniFile As IniFileIO
        Dim sSql As String

        oIniFile = New IniFileIO(Aplicacion.NombreRecursoCompartido(True) & "ZaldaNix.Ini")
        Try
            'Obtengo el número de tienda
            Dim sCodigoEmpresa As String
            ' The store number comes from the company parameter. A fully numeric value is used as
            ' it is. Otherwise only the leading digits are kept: "123A" becomes "123" and then
            ' 123. A value that is empty or starts with a non-digit ends the method with an error.
            sCodigoEmpresa = ObtenerParametro("Compras", "ExportacionPedidoCodigoEmpresa")
            If IsNumeric(sCodigoEmpresa) Then
                lCodigoEmpresa = CInt(sCodigoEmpresa)
            Else
                If Len(sCodigoEmpresa) > 0 Then
                    ' Stops at the first character that is not a digit; Substring(0, i) keeps the
                    ' digits before it, and i = 0 leaves an empty string that the next check
                    ' rejects.
                    For i = 0 To Len(sCodigoEmpresa)
                        If Not IsNumeric(sCodigoEmpresa.Substring(i, 1)) Then
                            sCodigoEmpresa = sCodigoEmpresa.Substring(0, i)
                            Exit For
                        End If
                    Next
                    If Not IsNumeric(sCodigoEmpresa) Then
                        Aplicacion.TratarError("No se reconoce el número de la tienda. Revise el parametro de empresa Compras/ExportacionPedidoCodigoEmpresa", "")
                        Return False
                    End If
                Else
                    Aplicacion.TratarError("No se reconoce el número de la tienda. Revise el parametro de empresa Compras/ExportacionPedidoCodigoEmpresa", "")
                    Return False
                End If
                lCodigoEmpresa = CInt(sCodigoEmpresa)
            End If

            'Creo el Archivo
            Dim sArchivo As String = "ID" & Format(lCodigoEmpresa, "000000") & Format(CDate(sFecha).Year, "00") & Format(CDate(sFecha).Month, "00") & Format(CDate(sFecha).Day, "00")
            ' sArchivo is "ID", then the six-digit store, the year, and the two-digit month and
            ' day, with no extension. Format pads to at least the digits given, so a four-digit
            ' year stays whole: store 12 and a date CDate reads as 5 March 2024 give
            ' ID00001220240305.
            lbFichero.Text = sArchivo
            lbTabla.Text = "Exportación puntos"
            lbTabla.Visible = True
            ' The work runs on the UI thread, so DoEvents lets the labels repaint before the long
            ' query.
            Application.DoEvents()

            ' One row per card that has a non-zero redeemed sum (TipoDocumento 'X') or a non-zero
            ' assigned sum (Serie not empty and not 'RENLEZO') for the day. Cards whose sums are
            ' zero are left out.
            sSql = " SELECT " & lCodigoEmpresa & " As NumeroDeTienda , NumeroTarjeta , ISNULL((SELECT SUM(Puntos) AS Puntos FROM MovimientosPuntos R " _
            & " WHERE(R.NumeroTarjeta = M.NumeroTarjeta) " _
            & " AND FechaEntrada BETWEEN '" & sFecha & "' AND '" & sFecha & " 23:59:59' AND ISNULL(TipoDocumento,'')='X'),0)  AS PuntosRedimidos " _
            & ", ISNULL((SELECT SUM(Puntos) AS Puntos FROM MovimientosPuntos A " _
            & " WHERE(A.NumeroTarjeta = M.NumeroTarjeta) " _
            & " AND FechaEntrada BETWEEN '" & sFecha & "' AND '" & sFecha & " 23:59:59' AND ISNULL(Serie,'')<>'RENLEZO'  AND ISNULL(Serie,'')<>''),0)  AS PuntosAsignados  " _
            & " FROM MovimientosPuntos M " _
            & " WHERE " _
            & " ISNULL((SELECT SUM(Puntos) AS Puntos FROM MovimientosPuntos R " _
            & " WHERE(R.NumeroTarjeta = M.NumeroTarjeta) " _
            & " AND FechaEntrada BETWEEN '" & sFecha & "' AND '" & sFecha & " 23:59:59' AND ISNULL(TipoDocumento,'')='X'),0)<>0 " _
            & " OR " _
            & " ISNULL((SELECT SUM(Puntos) AS Puntos FROM MovimientosPuntos A " _
            & " WHERE(A.NumeroTarjeta = M.NumeroTarjeta) " _
            & " AND FechaEntrada BETWEEN '" & sFecha & "' AND '" & sFecha & " 23:59:59' AND ISNULL(Serie,'')<>'RENLEZO'  AND ISNULL(Serie,'')<>''),0) <> 0 " _
            & " GROUP BY NumeroTarjeta " _
            & " ORDER By NumeroTarjeta"
            ' One row per card, with the store number repeated as the column NumeroDeTienda and
            ' both daily sums already turned from NULL into 0.
            Dim dt As DataTable = Ejecutar2DT(sSql, MiConexion)
            With dt
                If .Rows.Count > 0 Then
                    ' When the query returns no rows, nothing is written. The upload below still
                    ' runs and can send files left from earlier runs.
                    For fila = 0 To dt.Rows.Count - 1
                        ' The header is written only on the first row, so the file exists only
                        ' when at least one card had movement that day.
                        If fila = 0 Then
                            ' Any file with the same name from an earlier run of this date is
                            ' removed, then an empty file is created and closed so every later
                            ' write can append.
                            If System.IO.File.Exists(Aplicacion.RutaExportacion & sArchivo) Then
                                System.IO.File.Delete(Aplicacion.RutaExportacion & sArchivo)
                            End If
                            If Not System.IO.File.Exists(Aplicacion.RutaExportacion & sArchivo) Then
                                salida = System.IO.File.Create(Aplicacion.RutaExportacion & sArchivo)
                                salida.Close()
                            End If
                            'Cabecera  
                            sLinea = RellenarValor("RTJC", " ", 4, Aplicacion.RutaExportacion & sArchivo)  'Tipo de Registro
                            ' Header layout: "RTJC" (4 characters), "DATAWARE" (8) and the
                            ' eight-digit store. Each piece already has the exact length, so
                            ' RellenarValor adds no padding. "DATAWARE" at positions 4 to 11 is
                            ' what ValidarFichero looks for in incoming files.
                            sLinea = sLinea & RellenarValor("DATAWARE", "0", 8, Aplicacion.RutaExportacion & sArchivo)  'Tipo de Registro
                            ' The store is formatted to eight digits before padding, so 12 becomes
                            ' 00000012.
                            sLinea = sLinea & RellenarValor(Format(CInt(lCodigoEmpresa), "00000000"), "0", 8, Aplicacion.RutaExportacion & sArchivo)  'Codigo Empresa
                            Dim F As IO.StreamWriter
                            ' Every line is appended by opening a new StreamWriter in append mode
                            ' with code page 850 and closing it at once, so the file on disk is
                            ' complete up to the last line written.
                            F = New IO.StreamWriter(Aplicacion.RutaExportacion & sArchivo, True, System.Text.Encoding.GetEncoding(850))
                            F.Write(sLinea & vbNewLine)
                            F.Close()

                        End If
                        'Lineas de Cabecera  
                        sLinea = ""
                        ' Detail layout, 39 characters in all: six-digit store, eight-character
                        ' date yyyymmdd, card number right-aligned in 13 characters with spaces,
                        ' then six-digit assigned and six-digit redeemed points. Example: card 123
                        ' with 50 assigned gives ten spaces before 123, then 000050.
                        sLinea = sLinea & RellenarValor(.Rows(fila)("NumeroDeTienda").ToString, "0", 6, Aplicacion.RutaExportacion & sArchivo)  'Numero de tienda
                        sLinea = sLinea & RellenarValor(Format(Year(CDate(sFecha)), "0000") & Format(Month(CDate(sFecha)), "00") & Format(CDate(sFecha).Day, "00"), " ", 8, Aplicacion.RutaExportacion & sArchivo) 'Fecha   
                        sLinea = sLinea & RellenarValor(.Rows(fila)("NumeroTarjeta").ToString, " ", 13, Aplicacion.RutaExportacion & sArchivo)  'Numero Tarjeta
                        sLinea = sLinea & RellenarValor(.Rows(fila)("PuntosAsignados").ToString, "0", 6, Aplicacion.RutaExportacion & sArchivo)  'PuntosAsignados
                        sLinea = sLinea & RellenarValor(.Rows(fila)("PuntosRedimidos").ToString, "0", 6, Aplicacion.RutaExportacion & sArchivo)  'PuntosRedimidos
                        Dim F2 As IO.StreamWriter
                        F2 = New IO.StreamWriter(Aplicacion.RutaExportacion & sArchivo, True, System.Text.Encoding.GetEncoding(850))
                        F2.Write(sLinea & vbNewLine)
                        F2.Close()
                        ' Progress is measured against Count - 1, so the last row reports 100, and
                        ' ValorPb then hides the label.
                        ValorPb(fila, .Rows.Count - 1)
                    Next

                    'Generación del Pie  
                    sLinea = RellenarValor("PIE", " ", 3, Aplicacion.RutaExportacion & sArchivo)
                    ' Footer is "PIE" and a nine-digit line count that includes the header and the
                    ' footer, so 40 cards give 000000042.
                    sLinea = sLinea & RellenarValor(Format((.Rows.Count) + 2, "000000000"), "0", 9, Aplicacion.RutaExportacion & sArchivo)
                    Dim Fp As IO.StreamWriter
                    Fp = New IO.StreamWriter(Aplicacion.RutaExportacion & sArchivo, True, System.Text.Encoding.GetEncoding(850))
                    Fp.Write(sLinea & vbNewLine)
                    Fp.Close()

                End If
            End With
            ' The upload runs even when no file was written this time. After success, any local
            ' copy still present is removed, and True tells Exportar to record the date.
            If EnviarFicherosFtp(Aplicacion.RutaExportacion, Format(lCodigoEmpresa, "000000")) Then
                If System.IO.File.Exists(Aplicacion.RutaExportacion & sArchivo) Then
                    System.IO.File.Delete(Aplicacion.RutaExportacion & sArchivo)
                End If
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
            Return False
        End Try
    End Function
    'Función que descarga el archivo del ftp
    Private Function BajarArchivoFTP(ByVal sArchivoOrigen As String, _
                                    ByVal sArchivoDestino As String, _
                                    Optional ByVal sDirectorioFtp As String = "", _
                                    Optional ByVal sRutaFtp As String = "", _
                                    Optional ByVal sFtpUsuario As String = "", _
                                    Optional ByVal sFtpPwd As String = "", _
                                    Optional ByVal bVerProgreso As Boolean = False, _
                                    Optional ByVal lTimeOut As Integer = 1000) As Boolean
        ' Downloads one FTP file through EnviarMail.DescargarArchivoFTP and, on success, deletes
        ' the source on the server. Empty arguments are filled from the ConfiguraciónEnvio section
        ' of Vge.ini. The assembled sRutaFtp appears only in the error text, because the download
        ' uses sArchivoOrigen as given.
        Dim oMail As VgeSQL2005.EnviarMail
        Dim bOk As Boolean
        Dim sResultado As String
        Dim sError As String = ""
        Dim bModoPasivo As Boolean = False

        Try
            bOk = False
            oMail = New VgeSQL2005.EnviarMail
            bOk = False
            oMail = New VgeSQL2005.EnviarMail

            Dim sArchivoIni As String
            ' InStrRev finds the backslash just added before "Vge.ini", and Substring keeps
            ' everything up to and including it, so the path stays StartupPath\Vge.ini.
            sArchivoIni = System.Windows.Forms.Application.StartupPath & "\Vge.ini"
            'Nos vamos a la raiz del vge
            Dim iPosicionBarra As Integer
            iPosicionBarra = InStrRev(sArchivoIni, "\", sArchivoIni.Length)
            If iPosicionBarra <> 0 Then
                sArchivoIni = sArchivoIni.Substring(0, iPosicionBarra) & "Vge.ini"
            End If
            Dim oIniFile As IniFileIO
            oIniFile = New IniFileIO(sArchivoIni)
            ' An argument the caller supplies takes priority; only empty ones are read from the
            ' ini file.
            If sDirectorioFtp = "" Then
                sDirectorioFtp = oIniFile.GetString("ConfiguraciónEnvio", "DirectorioFtp", "")
            End If
            If sRutaFtp = "" Then
                sRutaFtp = oIniFile.GetString("ConfiguraciónEnvio", "RutaFtp", "")
            End If
            If sFtpUsuario = "" Then
                sFtpUsuario = oIniFile.GetString("ConfiguraciónEnvio", "FtpUsuario", "")
            End If
            If sFtpPwd = "" Then
                sFtpPwd = oIniFile.GetString("ConfiguraciónEnvio", "FtpPwd", "")
            End If
            ' sError is reused to hold the ModoPasivo setting; "S" in either case means passive
            ' mode, and anything else, including the default "N", means active.
            sError = oIniFile.GetString("ConfiguraciónEnvio", "ModoPasivo", "N")
            bModoPasivo = UCase(sError) = "S"

            If Len(sRutaFtp) > 0 Then
                If sRutaFtp.Substring(Len(sRutaFtp) - 1, 1) <> "/" Then
                    sRutaFtp = sRutaFtp & "/"
                End If
            Else
                'A visualserver se le pasa la ruta relativa
                sRutaFtp = sRutaFtp & "/"
            End If

            If sDirectorioFtp <> "" Then
                sRutaFtp = sRutaFtp & sDirectorioFtp
            End If
            If Len(sRutaFtp) > 0 Then
                If sRutaFtp.Substring(Len(sRutaFtp) - 1, 1) <> "/" Then
                    sRutaFtp = sRutaFtp & "/"
                End If
            Else
                'A visualserver se le pasa la ruta relativa
                sRutaFtp = sRutaFtp & "/"
            End If

            ' Substring(0, 6) needs at least six characters; a shorter path throws, and the Catch
            ' returns False.
            If sRutaFtp.Substring(0, 6) <> "ftp://" Then
                sRutaFtp = "ftp://" & sRutaFtp
            End If

            sResultado = oMail.DescargarArchivoFTP(sArchivoOrigen, sArchivoDestino, sFtpUsuario, sFtpPwd, bVerProgreso)
            ' An empty or blank result string from the library means success; any text means the
            ' download failed.
            bOk = (Trim(sResultado) = "")

            If bOk Then
                ' Removing the server copy after a download means each file is fetched only once.
                oMail.EliminarArchivo(sArchivoOrigen, sFtpUsuario, sFtpPwd)
            Else
                Aplicacion.TratarError("No se puede descargar el fichero de la ubicación " & sRutaFtp & sArchivoOrigen & ".", "")
                Return False
            End If

            oMail = Nothing

            bOk = True
        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
            Return False
        End Try
        Return bOk
    End Function
    'Funcion que sube un archivo al servidor FTP (Función de Desaparición Prevista)
    Private Function SubirArchivoFTP(ByVal sArchivo As String, Optional ByVal sDirectorioFtp As String = "", Optional ByVal sRutaFtp As String = "", Optional ByVal sFtpUsuario As String = "", Optional ByVal sFtpPwd As String = "", Optional ByVal bVerProgreso As Boolean = False, Optional ByVal lTimeOut As Integer = 120000) As Boolean
        ' Uploads one local file to the FTP directory built from the arguments or Vge.ini,
        ' creating that directory first with CrearDirectorioFTP. Returns False and logs an error
        ' when the library returns any text, and also on an exception.
        Dim oMail As VgeSQL2005.EnviarMail
        Dim bOk As Boolean
        Dim sResultado As String
        Dim sError As String = ""
        Dim bModoPasivo As Boolean = False
        Try

            bOk = False
            oMail = New VgeSQL2005.EnviarMail

            Dim sArchivoIni As String
            sArchivoIni = System.Windows.Forms.Application.StartupPath & "\Vge.ini"
            'Nos vamos a la raiz del vge
            Dim iPosicionBarra As Integer
            ' Searches the startup path for "\vge\" in any case. If found, the path is cut just
            ' after the backslash that precedes "vge" and "vge\Vge.ini" is appended, so a program
            ' run from C:\app\vge\bin reads C:\app\vge\Vge.ini. If not found, StartupPath\Vge.ini
            ' is used.
            iPosicionBarra = InStrRev(LCase(sArchivoIni), LCase("\vge\"), sArchivoIni.Length)
            If iPosicionBarra <> 0 Then
                sArchivoIni = sArchivoIni.Substring(0, iPosicionBarra) & "vge\Vge.ini"
            End If
            Dim oIniFile As IniFileIO
            oIniFile = New IniFileIO(sArchivoIni)
            If sDirectorioFtp = "" Then
                sDirectorioFtp = oIniFile.GetString("ConfiguraciónEnvio", "DirectorioFtp", "")
            End If
            If sRutaFtp = "" Then
                sRutaFtp = oIniFile.GetString("ConfiguraciónEnvio", "RutaFtp", "")
            End If
            If sFtpUsuario = "" Then
                sFtpUsuario = oIniFile.GetString("ConfiguraciónEnvio", "FtpUsuario", "")
            End If
            If sFtpPwd = "" Then
                sFtpPwd = oIniFile.GetString("ConfiguraciónEnvio", "FtpPwd", "")
            End If
            sError = oIniFile.GetString("ConfiguraciónEnvio", "ModoPasivo", "N")
            bModoPasivo = UCase(sError) = "S"

            If Len(sRutaFtp) > 0 Then
                If sRutaFtp.Substring(Len(sRutaFtp) - 1, 1) <> "/" Then
                    sRutaFtp = sRutaFtp & "/"
                End If
            Else
                'A visualserver se le pasa la ruta relativa
                sRutaFtp = sRutaFtp & "/"
            End If

            If sDirectorioFtp <> "" Then
                sRutaFtp = sRutaFtp & sDirectorioFtp
            End If
            If Len(sRutaFtp) > 0 Then
                If sRutaFtp.Substring(Len(sRutaFtp) - 1, 1) <> "/" Then
                    sRutaFtp = sRutaFtp & "/"
                End If
            Else
                'A visualserver se le pasa la ruta relativa
                sRutaFtp = sRutaFtp & "/"
            End If

            If sRutaFtp.Substring(0, 6) <> "ftp://" Then
                sRutaFtp = "ftp://" & sRutaFtp
            End If

            sResultado = ""
            ' The upload is attempted only after CrearDirectorioFTP returns True for the full URL,
            ' and only with a file name, URL, user and password all present.
            If sRutaFtp <> "" And sFtpUsuario <> "" And sFtpPwd <> "" Then
                If CrearDirectorioFTP(sRutaFtp, sFtpUsuario, sFtpPwd) Then
                    If sArchivo <> "" And sRutaFtp <> "" And sFtpUsuario <> "" And sFtpPwd <> "" Then
                        sResultado = oMail.SubirArchivoFTP(sArchivo, sRutaFtp, sFtpUsuario, sFtpPwd, bVerProgreso, lTimeOut)
                    End If
                End If
            End If
            ' A result that is blank after Trim counts as a successful upload.
            bOk = (Trim(sResultado) = "")

            If Not bOk Then
                ' The message joins the FTP URL with the full local path of the file.
                Aplicacion.TratarError("No se puede subir el fichero a la ubicación " & sRutaFtp & sArchivo & ".", "")
                Return False
            End If

            oMail = Nothing

            bOk = True

        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
            Return False
        End Try
        Return bOk
    End Function

    'Función que crea un directorio en el servidor FTP (Función de Desaparición Prevista)
    Private Function CrearDirectorioFTP(ByVal sRutaYDirectorioFtp As String, Optional ByVal sFtpUsuario As String = "", Optional ByVal sFtpPwd As String = "") As Boolean
        ' Asks EnviarMail.CreaDirectorioFTP to create the directory, passing the passive-mode
        ' setting from Vge.ini. The returned text in sResultado does not change the result: the
        ' function returns True whenever the call completes and False only when an exception is
        ' thrown.
        Dim oMail As VgeSQL2005.EnviarMail
        Dim bOk As Boolean
        Dim sResultado As String
        Dim sError As String = ""
        Dim bModoPasivo As Boolean = False
        Try
            bOk = False
            oMail = New VgeSQL2005.EnviarMail
            Dim sArchivoIni As String
            sArchivoIni = System.Windows.Forms.Application.StartupPath & "\Vge.ini"
            'Nos vamos a la raiz del vge
            Dim iPosicionBarra As Integer
            ' Locates Vge.ini in the same way as SubirArchivoFTP, by searching the startup path
            ' for a "\vge\" folder.
            iPosicionBarra = InStrRev(LCase(sArchivoIni), LCase("\vge\"), sArchivoIni.Length)
            If iPosicionBarra <> 0 Then
                sArchivoIni = sArchivoIni.Substring(0, iPosicionBarra) & "vge\Vge.ini"
            End If
            Dim oIniFile As IniFileIO
            oIniFile = New IniFileIO(sArchivoIni)
            sError = oIniFile.GetString("ConfiguraciónEnvio", "ModoPasivo", "N")
            bModoPasivo = UCase(sError) = "S"


            sResultado = oMail.CreaDirectorioFTP(sRutaYDirectorioFtp, sFtpUsuario, sFtpPwd, bModoPasivo)
            bOk = True

            oMail = Nothing

            bOk = True

        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
        End Try
        Return bOk
    End Function

    Private Function RellenarValor(ByVal sValor As String, ByVal sCaracter As String, ByVal Longitud As Integer, ByVal sFichero As String) As String
        ' Left-pads sValor to Longitud with sCaracter. Non-negative and non-numeric values get
        ' Longitud - Len characters of padding in front. A value longer than Longitud makes
        ' StrDup's count negative, which throws; the error is logged with sFichero and the
        ' unpadded value is returned.
        Dim sResultado As String = sValor
        Try
            If IsNumeric(sValor) Then
                If CDbl(sValor) >= 0 Then
                    sResultado = StrDup(Longitud - (Len(sValor)), sCaracter) & sValor
                Else
                    ' For a negative number the minus goes first, then padding sized on the
                    ' original text, then the absolute value. Example: "-5" with length 6 and "0"
                    ' gives four zeros, and the check length is 6, not less than 6, so the result
                    ' is "-00005". The branch on this line adds one more pad character when the
                    ' absolute value prints shorter than the original, such as "-5.0".
                    If Len("-" & StrDup(Longitud - (Len(sValor)), sCaracter) & CStr(Math.Abs(CDbl(sValor)))) < Longitud Then
                        sResultado = "-" & StrDup(Longitud - (Len(sValor)), sCaracter) & sCaracter & Math.Abs(CDbl(sValor))
                    Else
                        sResultado = "-" & StrDup(Longitud - (Len(sValor)), sCaracter) & Math.Abs(CDbl(sValor))
                    End If
                End If
            Else
                sResultado = StrDup(Longitud - (Len(sValor)), sCaracter) & sValor
            End If
        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, sFichero)
        End Try
        Return sResultado
    End Function

    'Funcion que pone el progreso de procesado
    Private Function ValorPb(ByVal lRegistroActual As Long, ByVal lTotal As Long) As Integer
        ' Works out the percentage as current * 100 / total and rounds it with CInt, so 3 of 8
        ' gives 37.5 and then 38. The label is hidden at exactly 100.
        Dim iValor As Integer
        Try
            ' A zero total gives a non-finite quotient and CInt throws; the empty Catch leaves the
            ' label unchanged and the function returns 0.
            iValor = CInt((lRegistroActual * 100 / lTotal))
            Me.Refresh()
            lbProgreso.Refresh()
            lbProgreso.Text = iValor & " %"
            If iValor = 100 Then
                lbProgreso.Visible = False
            Else
                lbProgreso.Visible = True
            End If
            Me.Refresh()
            lbProgreso.Refresh()
            ' The loops that call this method run on the UI thread, so DoEvents is what lets the
            ' label repaint.
            Application.DoEvents()
        Catch ex As Exception

        End Try
        Return iValor
    End Function
    'Funcion principal para llamar para la exportación
    Private Sub Exportar()
        ' Makes sure the last-run table and the export folders exist. With no FechaProcesso
        ' argument it exports every invoice date after the stored date; with one, it exports only
        ' that date.
        Dim dt As DataTable
        Dim sSQL As String
        Dim sQuery As String = ""
        Dim lContador As Integer
        Dim sFecha As String
        Dim da As SqlClient.SqlDataAdapter
        lbFichero.Text = ""

        'Compruebo si existe la tabla con la fecha de ultima ejecucion
        If Not (Aplicacion.TableExists(MiConexion, "zEnlaceSABECO")) Then
            ' The table holds a single FechaUltimoProceso row that FechaAProcesar reads and
            ' writes. The identity key and the newid() default mean an insert only needs the date.
            sQuery = "CREATE TABLE zEnlaceSABECO " _
            & " ([Contador] [int] IDENTITY(1,1) NOT NULL, " _
            & " [FechaUltimoProceso] [SmallDatetime] NOT NULL, " _
            & " [lUnico] [uniqueidentifier] NOT NULL DEFAULT (newid()) " _
            & " CONSTRAINT [PK_zEnlaceSABECO] PRIMARY KEY CLUSTERED " _
            & " ([Contador] Asc " _
            & ") ON [PRIMARY]" _
            & ") ON [PRIMARY] "
            Try
                Dim cm As New SqlClient.SqlCommand(sQuery, MiConexion)
                ' DDL gets a 300-second timeout; a failure here is logged and the export still
                ' goes ahead.
                cm.CommandTimeout = 300
                cm.ExecuteNonQuery()
            Catch ex As Exception
                Aplicacion.TratarError(ex.Message, "")
            End Try
        End If
        'Comprobar existencia del directorio de salida de los archivos
        Try
            ' Both the export folder and its Errores subfolder are created on demand, and a
            ' failure is only logged.
            If Not System.IO.Directory.Exists(Aplicacion.RutaExportacion) Then
                System.IO.Directory.CreateDirectory(Aplicacion.RutaExportacion)
            End If
            If Not System.IO.Directory.Exists(Aplicacion.RutaExportacion & "Errores") Then
                System.IO.Directory.CreateDirectory(Aplicacion.RutaExportacion & "Errores")
            End If
        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
        End Try


        'Compruebo si hay una fecha exacta para el proceso
        If Aplicacion.FechaProceso = "" Then
            ' The stored date comes back as dd/mm/yyyy. When there is no row, today's date in the
            ' same form is used instead, so only invoice dates after today would be picked.
            sFecha = FechaAProcesar()
            'Compruebo si existe fecha
            If sFecha = "" Then
                sFecha = Format(CDate(Now()).Day, "00") & "/" & Format(CDate(Now()).Month, "00") & "/" & CDate(Now()).Year
            End If

            ' Returns distinct invoice dates after the end of the stored day, counting only rows
            ' with a non-zero store, as dd/mm/yyyy text. Ordering by style 102 (yyyy.mm.dd) sorts
            ' them by date rather than by day number, and grouping by that expression as well is
            ' what allows it in ORDER BY. Example: stored 03/03/2024 gives 04/03/2024 onward.
            sSQL = "SELECT CONVERT(nvarchar(10), FechaFactura, 103) AS Fecha FROM Estadisticas WHERE 1 = 1 " _
            & " AND ISNULL(Estadisticas.NumeroDeTienda, 0) <> 0" _
            & " AND Estadisticas.FechaFactura > '" & sFecha & " 23:59:59' " _
            & " GROUP BY CONVERT(nvarchar(10), FechaFactura, 103) " _
            & " , CONVERT(nvarchar(10), FechaFactura, 102) " _
            & " ORDER BY CONVERT(nvarchar(10), FechaFactura, 102) ASC "
            da = New SqlClient.SqlDataAdapter(sSQL, MiConexion)
            dt = New DataTable
            da.Fill(dt)
            With dt
                If .Rows.Count > 0 Then
                    For lContador = 0 To dt.Rows.Count - 1
                        ' Dates are exported oldest first, and the stored date is updated only
                        ' after an export and its upload both succeed.
                        If GeneracionPuntosAsignadosRedimidos(dt.Rows(lContador)("Fecha").ToString) Then
                            'ACT. LA FECHA EN zEnlaceSABECO
                            FechaAProcesar(Replace(CStr(dt.Rows(lContador)("Fecha")), ".", "/"))
                        End If

                    Next
                End If
            End With
        Else
            ' An explicit date is passed with dots in place of slashes, and the stored last-run
            ' date is left unchanged.
            GeneracionPuntosAsignadosRedimidos(Replace(Aplicacion.FechaProceso, "/", "."))
        End If
    End Sub
    'Funcion que obtiene la fecha del archivo 
    Private Function FechaAProcesar(Optional ByVal sFecha As String = "") As String
        ' Does two jobs. With no argument it returns the stored date as dd/mm/yyyy, or "" when the
        ' table is empty or on error. With a date it writes that date into the first row, adding a
        ' row when the table is empty, and returns "".
        Dim dt As DataTable
        Dim da As SqlClient.SqlDataAdapter
        Dim sSQL As String
        Dim cm As SqlClient.SqlCommandBuilder
        Try
            If sFecha = "" Then
                ' CONVERT style 103 formats the SmallDatetime as dd/mm/yyyy, the same form
                ' Exportar builds for today.
                sSQL = "SELECT " _
                & " CONVERT(nvarchar(10),FechaUltimoProceso,103)AS FechaUltimoProceso" _
                & " FROM zEnlaceSABECO " _
                & " "
                da = New SqlClient.SqlDataAdapter(sSQL, MiConexion)
                dt = New DataTable

                da.Fill(dt)
                If dt.Rows.Count > 0 Then
                    Return CStr(dt.Rows(0)("FechaUltimoProceso").ToString)
                Else
                    Return ""
                End If
            Else
                'Grabo la fecha
                sSQL = "SELECT " _
                & " * FROM zEnlaceSABECO "
                da = New SqlClient.SqlDataAdapter(sSQL, MiConexion)
                dt = New DataTable

                da.Fill(dt)
                ' The command builder creates the UPDATE and INSERT from SELECT *. The primary key
                ' on Contador is what lets it build an UPDATE that targets the existing row.
                cm = New SqlClient.SqlCommandBuilder(da)
                da.UpdateCommand = cm.GetUpdateCommand
                da.InsertCommand = cm.GetInsertCommand
                If dt.Rows.Count = 0 Then
                    dt.Rows.Add()
                End If
                ' Only the first row is kept current; Exportar passes dd/mm/yyyy text, and the
                ' conversion to SmallDatetime happens on the way to the database.
                dt.Rows(0)("FechaUltimoProceso") = sFecha
                dt.Rows(0).EndEdit()
                da.Update(dt)
                Return ""
            End If
        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
            Return ""
        End Try
    End Function

    Private Sub ImportarFichero(ByVal sFichero As String)
        ' Reads the file in two passes: the first counts lines to use as the progress total, and
        ' the second sends each line by its first two characters. "01" goes to the card balance,
        ' "02" to article rules, "03" to generic tranches and "04" to family tranches; other
        ' prefixes, such as the header and the PIE footer, are skipped. At the end the file is
        ' moved to Bak.
        Dim oFichero As New IO.FileInfo(sFichero)
        Dim bArticulos As Boolean
        Dim bTramos As Boolean
        Dim bTramosSeccion As Boolean
        Dim lRegistroActual As Integer
        Try
            bArticulos = False
            bTramos = False
            bTramosSeccion = False

            If System.IO.File.Exists(sFichero) Then

                lbFichero.Text = Replace(sFichero, Aplicacion.RutaImportacion, "")
                lbFichero.Visible = True
                lbBD.Visible = True
                Application.DoEvents()
                Dim lRegistros As Integer = 0
                Dim sTxt As IO.StreamReader

                sTxt = New IO.StreamReader(sFichero, System.Text.Encoding.Default, True)
                ' The first pass counts every line, empty ones included, and uses that count only
                ' as the progress total.
                While sTxt.Peek <> -1
                    Dim sLine As String = sTxt.ReadLine()

                    lRegistros = lRegistros + 1
                    If String.IsNullOrEmpty(sLine) Then
                        Continue While
                    End If

                End While
                sTxt.Close()

                sTxt = New IO.StreamReader(sFichero, System.Text.Encoding.Default, True)

                While sTxt.Peek <> -1
                    Dim sLinea As String

                    sLinea = sTxt.ReadLine()
                    lRegistroActual = lRegistroActual + 1

                    ' Substring(0, 2) on a line shorter than two characters throws. That ends this
                    ' file in the Catch, and because the move to Bak is skipped, the file stays
                    ' and is read again on the next run.
                    If sLinea.Substring(0, 2) = "01" Then
                        'Cabecera
                        ImportarPuntos(sLinea)
                    ElseIf sLinea.Substring(0, 2) = "02" Then
                        'Fidelización por Artículos
                        If Not bArticulos Then
                            ' On the first "02" record of a file, all article rules are deleted,
                            ' so the file replaces that set as a whole. A file with no "02"
                            ' records leaves the existing article rules in place.
                            sSql = "DELETE FROM PuntosDesglose WHERE EsArticulo = 1 "
                            Dim cm As New SqlClient.SqlCommand(sSql, MiConexion)
                            ' Long timeouts (3600 seconds) are used throughout the import because
                            ' these deletes can touch many rows.
                            cm.CommandTimeout = 3600
                            Dim lnc As Long = cm.ExecuteNonQuery()
                            bArticulos = True
                        End If
                        ImportarFidelizacionArticulos(sLinea)
                    ElseIf sLinea.Substring(0, 2) = "03" Then
                        'Fidelizacion por Port y Prec
                        If Not bTramos Then
                            ' Matches exactly the shape that ImportarFidelizacionTramosGenerico
                            ' inserts: an empty product code, every category flag 0, and both
                            ' tranche values set. Only the first "03" record of a file triggers
                            ' it.
                            sSql = "DELETE FROM PuntosDesglose WHERE (CodigoProducto='') AND (EsArticulo = 0) AND (EsTemporada = 0) " _
                            & " AND (EsMarca = 0) AND (EsFabricante = 0) AND (EsSubFamilia = 0) AND (EsFamilia = 0) " _
                            & " AND (NOT (ValorTramo IS NULL)) AND (NOT (ImporteMinimo Is NULL)) "
                            Dim cm As New SqlClient.SqlCommand(sSql, MiConexion)
                            cm.CommandTimeout = 3600
                            Dim lnc As Long = cm.ExecuteNonQuery()
                            bTramos = True
                        End If
                        ImportarFidelizacionTramosGenerico(sLinea)
                    ElseIf sLinea.Substring(0, 2) = "04" Then
                        'Fidelizacion por Familia y Prec
                        If Not bTramosSeccion Then
                            ' Removes the family tranche rules, which have EsFamilia 1 and both
                            ' tranche values set, before the first "04" record of the file is
                            ' inserted.
                            sSql = "DELETE FROM PuntosDesglose WHERE (EsFamilia = 1) " _
                           & " AND (NOT (ValorTramo IS NULL)) AND (NOT (ImporteMinimo Is NULL)) "
                            Dim cm As New SqlClient.SqlCommand(sSql, MiConexion)
                            cm.CommandTimeout = 3600
                            Dim lnc As Long = cm.ExecuteNonQuery()
                            bTramosSeccion = True
                        End If
                        ImportarFidelizacionTramosFamilias(sLinea)
                    End If

                    If String.IsNullOrEmpty(sLinea) Then
                        Continue While
                    Else
                        ' Progress uses the count from the first pass as the total.
                        ValorPb(lRegistroActual, lRegistros)
                    End If


                End While
                sTxt.Close()
                ' Moves the processed file into the Bak subfolder so the next run does not import
                ' it again; CopiaBak overwrites any earlier backup with the same name.
                CopiaBak(sFichero, Replace(sFichero, Aplicacion.RutaImportacion, Aplicacion.RutaImportacion & "Bak\"), Replace(sFichero, Aplicacion.RutaExportacion, ""))
            End If
            lbFichero.Visible = False
            lbBD.Visible = False
        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, sFichero)
            lbFichero.Visible = False
            lbBD.Visible = False
        End Try
    End Sub

    Private Sub ImportarFidelizacionTramosGenerico(ByVal sDatos As String)
        Dim cm As SqlClient.SqlCommand
        Dim sValorTramo As Double
        Dim sImporteMinimo As Double
        Dim lPuntos As Long
        Dim sQuery As String
        Try
            lbTabla.Text = "Importación desglose puntos por tramos"
            lbTabla.Visible = True
            Application.DoEvents()

            ' Record "03" layout: characters 2 to 7 hold the points, 8 to 22 the minimum amount
            ' and 23 to 37 the tranche value, each 15-digit amount having three implied decimals.
            ' Example: 000000000012500 becomes 12.5. Non-digits make CInt or CDbl throw; the
            ' record is logged and skipped, and the file goes on.
            lPuntos = CInt(sDatos.Substring(2, 6))
            sImporteMinimo = CDbl(sDatos.Substring(8, 15)) / 1000
            sValorTramo = CDbl(sDatos.Substring(23, 15)) / 1000
            sQuery = "INSERT INTO PuntosDesglose (CodigoPromocion,  CodigoProducto,EsArticulo, EsTemporada, EsMarca, EsFabricante, EsSubFamilia, EsFamilia, FechaAlta, Puntos, ValorTramo, ImporteMinimo) " _
            & "VALUES ('TRAMOS', '', 0, 0, 0, 0, 0, 0, GETDATE(), " & lPuntos & ", " & sImporteMinimo & ", " & sValorTramo & ") "
            cm = New SqlClient.SqlCommand(sQuery, MiConexion)
            cm.CommandTimeout = 3600
            cm.ExecuteNonQuery()

        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
        End Try
    End Sub

    Private Sub ImportarFidelizacionTramosFamilias(ByVal sDatos As String)
        Dim cm As SqlClient.SqlCommand
        Dim sValorTramo As Double
        Dim sImporteMinimo As Double
        Dim lPuntos As Long
        Dim sQuery As String
        Dim sFamilia As String
        Try
            lbTabla.Text = "Importación desglose puntos por tramos por familias"
            lbTabla.Visible = True
            Application.DoEvents()

            ' Record "04" layout: characters 2 to 4 hold the family, 5 to 10 the points, 11 to 25
            ' the minimum amount and 26 to 40 the tranche value, with three implied decimals. The
            ' family goes through CInt into a string, so "007" is stored as "7".
            sFamilia = CInt(sDatos.Substring(2, 3))
            lPuntos = CInt(sDatos.Substring(5, 6))
            sImporteMinimo = CDbl(sDatos.Substring(11, 15)) / 1000
            sValorTramo = CDbl(sDatos.Substring(26, 15)) / 1000
            sQuery = "INSERT INTO PuntosDesglose (CodigoPromocion, CodigoProducto,EsArticulo, EsTemporada, EsMarca, EsFabricante, EsSubFamilia, EsFamilia, FechaAlta, Puntos, ValorTramo, ImporteMinimo) " _
            & "VALUES ('TRAMOSSECC', '" & (sFamilia) & "', 0, 0, 0, 0, 0, 1, GETDATE(), " & lPuntos & ", " & sImporteMinimo & ", " & sValorTramo & ") "
            cm = New SqlClient.SqlCommand(sQuery, MiConexion)
            cm.CommandTimeout = 3600
            cm.ExecuteNonQuery()

        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
        End Try
    End Sub

    Private Sub ImportarFidelizacionArticulos(ByVal sDatos As String)
        Dim cm As SqlClient.SqlCommand
        Dim sArticulo As String
        Dim lPuntos As Long
        Dim sQuery As String
        Try
            lbTabla.Text = "Importación desglose puntos por artículos"
            lbTabla.Visible = True
            Application.DoEvents()


            ' Record "02" layout: characters 2 to 7 hold the article code, kept as text with its
            ' leading zeros and with quotes doubled for SQL, and 8 to 13 hold the points.
            sArticulo = sDatos.Substring(2, 6)
            lPuntos = CInt(sDatos.Substring(8, 6))
            sQuery = "INSERT INTO PuntosDesglose (CodigoPromocion, CodigoProducto, EsArticulo, EsTemporada, EsMarca, EsFabricante, EsSubFamilia, EsFamilia, PorPrecioTarifa, PorPrecioPromocion, FechaAlta, Puntos) " _
            & "VALUES ('ARTICULO', '" & Replace(sArticulo, "'", "''") & "', 1, 0, 0, 0, 0, 0, 0, 0, GETDATE(), " & lPuntos & ") "
            cm = New SqlClient.SqlCommand(sQuery, MiConexion)
            cm.CommandTimeout = 3600
            cm.ExecuteNonQuery()

        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
        End Try

    End Sub

    Private Function ImportarPuntos(ByVal sDatos As String) As Boolean
        Dim cm As SqlClient.SqlCommand
        Dim lCodigoCliente As Long = 0
        Dim lTienda As Long = 0
        Dim bTransaccionIniciada As Boolean = False
        Dim TransaccionSQL As SqlClient.SqlTransaction = Nothing
        Dim lFinVigenciaPuntos As Long = 0
        Dim lCaducidadPuntos As Long = 0, sTarjetafidelizacion As String
        Dim dt As DataTable
        Try
            'INICIAMOS LA BARRA DE PROGRESO  
            lbTabla.Text = "Importación puntos"
            lbTabla.Visible = True
            Application.DoEvents()
            ' Record "01" layout: characters 2 to 14 hold the 13-character card number, and 15 to
            ' 20 hold the points that become the card's single balance movement.
            sTarjetafidelizacion = sDatos.Substring(2, 13)
            lFinVigenciaPuntos = CInt(sDatos.Substring(15, 6))
            Dim oIniFile As IniFileIO = New IniFileIO(Aplicacion.NombreRecursoCompartido(True) & "ZaldaNix.Ini")
            ' CaducidadPuntos is read from the "Tareas programadas" section of ZaldaNix.Ini on the
            ' shared resource, and defaults to 0 when the key is missing.
            lCaducidadPuntos = oIniFile.GetInteger("Tareas programadas", "CaducidadPuntos", 0)
            'Obtengo el número de tienda
            Dim sCodigoEmpresa As String
            ' The store is worked out from the same company parameter, and with the same
            ' leading-digit rule, as the export.
            sCodigoEmpresa = ObtenerParametro("Compras", "ExportacionPedidoCodigoEmpresa")
            If IsNumeric(sCodigoEmpresa) Then
                lTienda = CInt(sCodigoEmpresa)
            Else
                If Len(sCodigoEmpresa) > 0 Then
                    For i = 0 To Len(sCodigoEmpresa)
                        If Not IsNumeric(sCodigoEmpresa.Substring(i, 1)) Then
                            sCodigoEmpresa = sCodigoEmpresa.Substring(0, i)
                            Exit For
                        End If
                    Next
                    If Not IsNumeric(sCodigoEmpresa) Then
                        Aplicacion.TratarError("No se reconoce el número de la tienda. Revise el parametro de empresa Compras/ExportacionPedidoCodigoEmpresa", "")
                        Return False
                    End If
                Else
                    Aplicacion.TratarError("No se reconoce el número de la tienda. Revise el parametro de empresa Compras/ExportacionPedidoCodigoEmpresa", "")
                    Return False
                End If
                lTienda = CInt(sCodigoEmpresa)
            End If
            'busco el cliente
            Dim sQuery As String
            ' Looks up the client by the card text exactly as it appears in the file, leading
            ' zeros included.
            sQuery = "Select CodigoDeCliente,ISNULL(Tienda,0) as Tienda From Clientes Where TarjetaFidelizacion='" & Replace(sTarjetafidelizacion, "'", "''") & "' "
            dt = Ejecutar2DT(sQuery, MiConexion)
            If dt.Rows.Count > 0 Then
                ' When the card already belongs to a client, the first match's store is set to
                ' this store.
                lCodigoCliente = CInt(dt.Rows(0).Item("CodigoDeCliente"))
                sQuery = "UPDATE Clientes SET Tienda = " & lTienda & " WHERE CodigoDeCliente = " & lCodigoCliente
                cm = New SqlClient.SqlCommand(sQuery, MiConexion)
                cm.CommandTimeout = 3600
                cm.ExecuteNonQuery()
            Else
                'Insertar cliente
                sQuery = "INSERT INTO clientes (CodigoDeCliente, Nombre,Pais,VentasConIvaIncluido,TipoDeCliente,CIF,Tarifa,TipoFacturacion,FormaDePago,Divisa,Serie,Provincia,TarjetaFidelizacion,Tienda,GenerarChequeRegalo)" _
                & "Select MAX(CodigoDeCliente) + 1 ," _
                & CLng(sTarjetafidelizacion) _
                & ",(Select top 1 Pais FROM Clientes ORDER BY CodigoDeCliente)" _
                & " ,(Select top 1 VentasConIvaIncluido FROM Clientes ORDER BY CodigoDeCliente)" _
                & " ,(Select top 1 TipoDeCliente FROM Clientes ORDER BY CodigoDeCliente)" _
                & " ,'.'" _
                & " ,(Select top 1 Tarifa FROM Clientes ORDER BY CodigoDeCliente)" _
                & " ,(Select top 1 TipoFacturacion FROM Clientes ORDER BY CodigoDeCliente)" _
                & " ,(Select top 1 FormaDePago FROM Clientes ORDER BY CodigoDeCliente)" _
                & " ,(Select top 1 Divisa FROM Clientes ORDER BY CodigoDeCliente)" _
                & " ,(Select top 1 Serie FROM Clientes ORDER BY CodigoDeCliente)" _
                & " ,(Select top 1 Provincia FROM Clientes ORDER BY CodigoDeCliente)" _
                & " ,'" & Replace(sTarjetafidelizacion, "'", "''") & "' " _
                & ","
                ' This ends the INSERT…SELECT. With MAX and no GROUP BY it returns one row, so one
                ' client is added. Its code is the highest existing code plus one, Nombre is the
                ' card as a number (CLng drops leading zeros), CIF is '.', GenerarChequeRegalo is
                ' 1, and the other fields are copied from the client with the lowest code.
                sQuery = sQuery _
                & lTienda _
                & ", 1 " _
                & " FROM Clientes "
                cm = New SqlClient.SqlCommand(sQuery, MiConexion)
                cm.CommandTimeout = 3600
                cm.ExecuteNonQuery()
                sQuery = "Select CodigoDeCliente,ISNULL(Tienda,0) as Tienda From Clientes Where TarjetaFidelizacion='" & Replace(sTarjetafidelizacion, "'", "''") & "' "
                ' The client is read back by card so that the new code can be used for the
                ' movement.
                dt = Ejecutar2DT(sQuery, MiConexion)
                If dt.Rows.Count > 0 Then
                    lCodigoCliente = CInt(dt.Rows(0).Item("CodigoDeCliente"))
                End If
            End If
            ' Comienza la Grabación de la Cabecera  
            sQuery = "DELETE FROM MovimientosPuntos WHERE NumeroTarjeta='" & Replace(sTarjetafidelizacion, "'", "''") & "'"
            ' Deletes every movement of the card. This runs before the transaction begins, so a
            ' rollback below does not bring the deleted rows back.
            cm = New SqlClient.SqlCommand(sQuery, MiConexion)
            cm.CommandTimeout = 3600
            cm.ExecuteNonQuery()
            ' The balance insert and the status update commit or roll back together. Each command
            ' must have its Transaction set because the connection now has a pending transaction.
            TransaccionSQL = MiConexion.BeginTransaction()
            bTransaccionIniciada = True

            ' The card's new balance is stored as a single movement with TipoDocumento 'TK' and
            ' Serie 'RENLEZO'. The export query leaves out Serie 'RENLEZO' from assigned points
            ' and counts only TipoDocumento 'X' as redeemed, so this balance row never shows up in
            ' the daily export.
            sQuery = "INSERT INTO MovimientosPuntos (CodigoCliente" _
            & ",NumeroTarjeta" _
            & ",Puntos" _
            & ",NumeroDocumento" _
            & ",TipoDocumento" _
            & ",Serie" _
            & ",FechaEntrada" _
            & ",FechaCaducidad" _
            & ",NumeroDeTienda" _
            & ") " _
            & "SELECT " & lCodigoCliente & " AS CodigoDeCliente , " & CLng(sTarjetafidelizacion) & " AS NumeroDeTarjeta , " & lFinVigenciaPuntos & ", " & 0 & ", 'TK' , 'RENLEZO' , '" & Now() & "'"

            ' CaducidadPuntos is a number of months read from ZaldaNix.Ini. 0 or a missing key
            ' leaves FechaCaducidad NULL; 6 sets it to six months after now.
            If lCaducidadPuntos = 0 Then
                sQuery = sQuery & ", NULL"
            Else
                sQuery = sQuery & ", '" & DateAdd(DateInterval.Month, CDbl(lCaducidadPuntos), Now) & "'"
            End If
            ' The store worked out above fills NumeroDeTienda, which is the last column of the
            ' insert.
            sQuery = sQuery & ", " & lTienda
            cm = New SqlClient.SqlCommand(sQuery, MiConexion)
            cm.CommandTimeout = 3600
            cm.Transaction = TransaccionSQL
            cm.ExecuteNonQuery()
            ' Marks the card's movements as 'C', except the balance row and the redeemed 'X' rows.
            ' Rows whose TipoDocumento is NULL are not marked, because comparing NULL with 'X' is
            ' never true in SQL.
            sQuery = "UPDATE MovimientosPuntos SET Estado = 'C' WHERE NumeroTarjeta='" & Replace(sTarjetafidelizacion, "'", "''") & "' " _
            & " AND ISNULL(Serie,'') <> 'RENLEZO' " _
            & " AND TipoDocumento <> 'X' "
            cm = New SqlClient.SqlCommand(sQuery, MiConexion)
            cm.CommandTimeout = 3600
            cm.Transaction = TransaccionSQL
            cm.ExecuteNonQuery()

            TransaccionSQL.Commit()
            bTransaccionIniciada = False

            Return True
        Catch ex As Exception
            ' A rollback happens only once the transaction has begun; a failure before that leaves
            ' nothing to undo.
            If bTransaccionIniciada Then
                TransaccionSQL.Rollback()
            End If
            Aplicacion.TratarError(ex.Message, "")
            Return False
        End Try
    End Function

    Private Sub CopiaBak(ByVal sOrigen As String, ByVal sDestino As String, ByVal sFichero As String)
        ' Moves the file: copies it with overwrite, then deletes the source. RutaImportacion
        ' already ends with a backslash, so the folder checked here has a doubled separator, which
        ' Windows path functions treat as the same Bak folder.
        Try
            If Not System.IO.Directory.Exists(Aplicacion.RutaImportacion & "\Bak") Then
                System.IO.Directory.CreateDirectory(Aplicacion.RutaImportacion & "\Bak")
            End If
            If System.IO.Directory.Exists(Aplicacion.RutaImportacion & "\Bak") Then
                System.IO.File.Copy(sOrigen, sDestino, True)
                System.IO.File.Delete(sOrigen)
            End If
        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
        End Try
    End Sub
    'FUNCION QUE DESCARGA LOS FICHEROS DEL SERVIDOR FTP
    Private Sub DescargarFicherosFtp(Optional ByVal sDirectorioFtp As String = "", Optional ByVal sRutaFtp As String = "", Optional ByVal sFtpUsuario As String = "", Optional ByVal sFtpPwd As String = "", Optional ByVal bVerProgreso As Boolean = False, Optional ByVal lTimeOut As Integer = 1000)
        ' Lists the "Envio" subfolder of the configured FTP directory and downloads each entry
        ' whose name starts with "TJ" in any case and has no character that is invalid in a file
        ' name. The files go into RutaImportacion, and BajarArchivoFTP removes each one from the
        ' server afterwards.
        Dim sResultado As String = ""
        Dim lFilas As Integer
        Dim bResp As Boolean
        Dim sListadoArchivoDescarga As String = ""
        Dim lFicheros() As String
        Dim sError As String = ""
        Dim bModoPasivo As Boolean = False
        bResp = False
        Try
            Dim oMail As VgeSQL2005.EnviarMail
            oMail = New VgeSQL2005.EnviarMail
            Dim sArchivoIni As String
            sArchivoIni = System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "Vge.ini")
            'Nos vamos a la raiz del vge
            Dim iPosicionBarra As Integer
            ' Starting the search 8 characters from the end skips "\Vge.ini" and finds the
            ' previous backslash, so the ini is read from the parent of the startup folder:
            ' C:\app\bin gives C:\app\Vge.ini.
            iPosicionBarra = InStrRev(sArchivoIni, "\", sArchivoIni.Length() - 8)
            If iPosicionBarra <> 0 Then
                sArchivoIni = sArchivoIni.Substring(0, iPosicionBarra) & "Vge.ini"
            End If
            Dim oIniFile As IniFileIO
            oIniFile = New IniFileIO(sArchivoIni)
            If sDirectorioFtp = "" Then
                ' "/Envio" is appended only when the caller supplies no directory.
                sDirectorioFtp = oIniFile.GetString("ConfiguraciónEnvio", "DirectorioFtp", "") & "/Envio"
            End If
            If sRutaFtp = "" Then
                sRutaFtp = oIniFile.GetString("ConfiguraciónEnvio", "RutaFtp", "")
            End If
            If sFtpUsuario = "" Then
                sFtpUsuario = oIniFile.GetString("ConfiguraciónEnvio", "FtpUsuario", "")
            End If
            If sFtpPwd = "" Then
                sFtpPwd = oIniFile.GetString("ConfiguraciónEnvio", "FtpPwd", "")
            End If
            sError = oIniFile.GetString("ConfiguraciónEnvio", "ModoPasivo", "N")
            bModoPasivo = UCase(sError) = "S"
            If Len(sRutaFtp) > 0 Then
                If sRutaFtp.Substring(Len(sRutaFtp) - 1, 1) <> "/" Then
                    sRutaFtp = sRutaFtp & "/"
                End If
            Else
                'A visualserver se le pasa la ruta relativa
                sRutaFtp = sRutaFtp & "/"
            End If

            If sDirectorioFtp <> "" Then
                sRutaFtp = sRutaFtp & sDirectorioFtp
            End If
            If Len(sRutaFtp) > 0 Then
                If sRutaFtp.Substring(Len(sRutaFtp) - 1, 1) <> "/" Then
                    sRutaFtp = sRutaFtp & "/"
                End If
            Else
                'A visualserver se le pasa la ruta relativa
                sRutaFtp = sRutaFtp & "/"
            End If
            If sRutaFtp.Substring(0, 6) <> "ftp://" Then
                sRutaFtp = "ftp://" & sRutaFtp
            End If
            ' The directory URL is normalised like the upload URL; the list comes back in
            ' sListadoArchivoDescarga, and False means no listing.
            bResp = oMail.ListaArchivos(sRutaFtp, sFtpUsuario, sFtpPwd, sListadoArchivoDescarga, bModoPasivo)
            If bResp Then
                ' LF characters are removed and CR becomes "|", so "a CRLF b CRLF" gives "a|b|"
                ' and then the pieces a, b and "". The loop stops at UBound - 1, which skips the
                ' empty piece after the final line break.
                sListadoArchivoDescarga = Replace(sListadoArchivoDescarga, vbLf, "")
                sListadoArchivoDescarga = Replace(sListadoArchivoDescarga, vbCr, "|")

                lFicheros = Split(sListadoArchivoDescarga, "|")
                If UBound(lFicheros) >= 0 Then
                    For lFilas = 0 To UBound(lFicheros) - 1
                        'descargo archivos tj?? que son de tarjetas
                        If UCase(lFicheros(lFilas).Substring(0, 2)) = "TJ" AndAlso lFicheros(lFilas).IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) < 0 Then
                            ' bResp is overwritten for each file, so a failed download is logged
                            ' and the remaining files are still tried.
                            bResp = BajarArchivoFTP(sRutaFtp & lFicheros(lFilas), Aplicacion.RutaImportacion & lFicheros(lFilas), sRutaFtp, sRutaFtp, sFtpUsuario, sFtpPwd, bVerProgreso, lTimeOut)
                        End If
                    Next
                End If
            Else
                Aplicacion.TratarError("No se ha podido obtener la lista de ficheros del servidor ftp", "")
            End If
            oMail = Nothing
        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
        End Try
    End Sub

    Private Sub Importar()
        ' Makes sure the import folders exist, downloads new files, then imports every local
        ' TJ*.Dat that passes ValidarFichero, including files left from earlier runs. Files that
        ' fail validation stay in the folder.
        Dim oFichero As System.IO.FileInfo
        Dim lTotal As Integer
        Dim archivo As String
        Try
            'Comptuebo existencia de la ruta
            If Not System.IO.Directory.Exists(Aplicacion.RutaImportacion) Then
                System.IO.Directory.CreateDirectory(Aplicacion.RutaImportacion)
            End If
            If Not System.IO.Directory.Exists(Aplicacion.RutaImportacion & "Errores") Then
                System.IO.Directory.CreateDirectory(Aplicacion.RutaImportacion & "Errores")
            End If

            DescargarFicherosFtp("", "", "", "", False, 1000)
            Dim sArchivos() As String = System.IO.Directory.GetFiles(Aplicacion.RutaImportacion, "TJ*.Dat")
            lTotal = sArchivos.Length

            For Each archivo In sArchivos
                oFichero = New IO.FileInfo(archivo)
                ' The full path is rebuilt from the file name, so validation and import both work
                ' on the copy in RutaImportacion.
                If ValidarFichero(Aplicacion.RutaImportacion & oFichero.Name) Then

                    ImportarFichero(Aplicacion.RutaImportacion & oFichero.Name)
                End If

            Next
        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
        End Try
    End Sub
    Private Function ValidarFichero(ByVal sFichero As String) As Boolean
        Dim oFic As New IO.FileInfo(sFichero)
        Dim iLinea As Integer
        Dim sLinea As String = ""
        Try
            If System.IO.File.Exists((sFichero)) Then
                iLinea = 0
                Dim sTxt As IO.StreamReader
                sTxt = New IO.StreamReader(sFichero, System.Text.Encoding.Default, True)

                While sTxt.Peek <> -1
                    Dim sLine As String = sTxt.ReadLine()

                    iLinea = iLinea + 1
                    If iLinea = 1 Then
                        If UCase(sLine.Substring(4, 8)) <> "DATAWARE" Then
                            Return False
                        End If
                    End If
                    If String.IsNullOrEmpty(sLine) Then
                        Continue While
                    Else
                        sLinea = sLine
                    End If
                End While
                sTxt.Close()
                ' sLinea holds the last non-empty line read; it is still "" for an empty file, so
                ' Substring throws and the Catch returns False.
                If UCase(sLinea.Substring(0, 3)) = "PIE" Then

                    Return True

                Else
                    Return False
                End If
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function ConectarBD() As Boolean
        'Conecta con la BD seleccionada
        Dim oSecur As IniFileIO
        ' Opens MiConexion with a SQL login. An empty user or password is taken from VgeSecur.ini
        ' and passed through Aplicacion.Encriptar with True. On failure it clears
        ' Aplicacion.Servidor, logs the error and returns False, and IniciarProceso then skips all
        ' processing.
        Dim bOk As Boolean = False

        lbFichero.Text = "Conectando con el servidor " & UCase(Aplicacion.Servidor)
        lbFichero.Visible = True
        Application.DoEvents()
        lbBD.Text = "Base de datos " & UCase(Aplicacion.BaseDatos)
        lbBD.Visible = True
        Application.DoEvents()
        '---LEEMOS LA LINEAL DE CONEXION DEL VgeSecur.INI
        oSecur = New IniFileIO(Mid(Aplicacion.gsFicheroini, 1, InStrRev(Aplicacion.gsFicheroini, "\")) & "VgeSecur.ini")

        ' The VgeSecur.ini path keeps gsFicheroini up to its last backslash, so the file sits in
        ' the same folder as that ini.
        If Aplicacion.Usuario = "" Then
            Aplicacion.Usuario = Aplicacion.Encriptar(oSecur.GetString("Seguridad", "IdUsuario", ""), True)
        End If
        If Aplicacion.Password = "" Then
            Aplicacion.Password = Aplicacion.Encriptar(oSecur.GetString("Seguridad", "Password", ""), True)
        End If

        ' Builds a SQL-authentication connection string from the server, database, user and
        ' password held in Aplicacion.
        strConnectionString = "Initial Catalog=" & Aplicacion.BaseDatos & ";" & _
            "Data Source=" & Aplicacion.Servidor & ";" & _
            "User Id=" & Aplicacion.Usuario & ";Pwd=" & Aplicacion.Password

        Try
            MiConexion = New SqlClient.SqlConnection

            'Asignamos la cadena de conexión a la propiedad 
            'ConnectionString del objeto Connection.
            MiConexion.ConnectionString = strConnectionString

            'Abrimos la conexión llamando al método Open.

            MiConexion.Open()
            bOk = True
        Catch ex As Exception
            'o si no tienes permiso: Acceso denegado.
            Aplicacion.Servidor = ""
            Aplicacion.TratarError("Error abriendo la conexión con " & Aplicacion.BaseDatos & ": " & ex.Message, "")
        End Try
        Return bOk
    End Function

    Private Sub IniciarProceso()
        'Obtiene los parámetros de la línea de comandos (/S /U /P /BD /M)
        Dim sCmd As String
        Try
            ' Command() returns the raw argument text; with no arguments the program shows a
            ' message and End stops the process at once.
            sCmd = Command()
            If Len(sCmd) = 0 Then
                MsgBox("Errores al procesar argumentos, revise parametros", MsgBoxStyle.Critical)
                End
            End If
            ' The arguments are handed to Aplicacion.Argumentos before ConectarBD reads the
            ' server, database, user and password from Aplicacion.
            Aplicacion.Argumentos(sCmd)
            If ConectarBD() Then
                'Ponemos los nombres de carpeta con antepuesto del recurso compartido
                Aplicacion.RutaImportacion = Aplicacion.NombreRecursoCompartido(True) & "Importacion\"
                If Aplicacion.RutaImportacion.Substring(Len(Aplicacion.RutaImportacion) - 1, 1) <> "\" Then
                    Aplicacion.RutaImportacion = Aplicacion.RutaImportacion & "\"
                End If
                Aplicacion.RutaExportacion = Aplicacion.NombreRecursoCompartido(True) & "Exportacion\"
                If Aplicacion.RutaExportacion.Substring(Len(Aplicacion.RutaExportacion) - 1, 1) <> "\" Then
                    Aplicacion.RutaExportacion = Aplicacion.RutaExportacion & "\"
                End If
                Aplicacion.RutaLog = Aplicacion.NombreRecursoCompartido(True) & "Logs\"

                Select Case UCase(Aplicacion.Modo)
                    Case "I"
                        'Modo Importacion
                        Importar()

                    Case "E"
                        'Modo Exportacion
                        Exportar()

                    Case "IE"
                        'Modo Exportacion e importacion
                        Importar()
                        Exportar()
                    Case "EI"
                        'Modo Exportacion e importacion
                        Exportar()
                        Importar()
                End Select

            End If

            ' The form closes whether or not the connection opened. As the main form, closing it
            ' ends the application.
            Me.Close()
        Catch ex As Exception
            Aplicacion.TratarError(ex.Message, "")
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer disables itself first so that the process starts only once.
        Timer1.Enabled = False
        btIniciar.PerformClick()
    End Sub

    Private Sub btIniciar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btIniciar.Click
        ' The button is disabled because IniciarProceso runs on the UI thread and its DoEvents
        ' calls could otherwise let a second click start it again.
        btIniciar.Enabled = False
        Me.Refresh()
        IniciarProceso()

    End Sub

    Private Sub btCancelar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCancelar.Click
        ' Sets the flag, closes the form, and End then stops the process immediately, including
        ' any work in progress.
        bCancelar = True
        Me.Close()
        End
    End Sub
End Class
