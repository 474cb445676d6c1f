Imports System.Net.Mail
Imports System.IO
Imports System.Net

Partial Public Class ServicioComunicaciones

#Region "Estadisticas"


    Public Shared Function GenerarEstadisticaCompra(ByVal dttDetAP As DataTable, ByVal dttProv As DataTable, ByVal tFechaDoc As DateTime, ByRef sMsg As String) As Boolean

        Dim dttTemp As DataTable
        Dim dttFam As DataTable
        Dim i As Integer
        Dim sSQL As String = ""
        Dim dImporteCoste As Double = 0
        Dim dImporteIva As Double = 0
        sMsg = ""
        Try

            ' The header is read once from the first line's NumeroOrden, Serie and Año, so every
            ' line is treated as belonging to that delivery note. dttDetAP must hold at least one
            ' row.
            dttTemp = VGSQL.ExecuteSQL2DT("SELECT * FROM AlbaranProveedor WHERE NumeroOrden=" & dttDetAP.Rows(0)("NumeroOrden") & " AND Serie='" & Replace(dttDetAP.Rows(0)("Serie") & "", "'", "''") & "' AND Año=" & dttDetAP.Rows(0)("Año"), False, True)

            With dttDetAP
                For i = 0 To .Rows.Count - 1
                    ' Lines with no article code, or whose code has no row in Articulos, write
                    ' nothing and still count as success.
                    If .Rows(i)("CodigoDeArticulo") Is System.DBNull.Value = False Then
                        dttFam = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(.Rows(i)("CodigoDeArticulo") & "", "'", "''") & "'", False, True)

                        If dttFam IsNot Nothing AndAlso dttFam.Rows.Count > 0 Then

                            'Código Proveedor  Nº Factura C.Postal Nº Linea Documento Referencia Cantidad Día Año Mes ImporteIva Importe Coste Proveedor Serie

                            dImporteCoste = .Rows(i)("Cantidad") * .Rows(i)("Precio")
                            ' Worked example: Cantidad 3 at Precio 10 with PorDescuento 20 gives
                            ' 30 - 6 = 24; PorIva 21 then gives 5.04 in IVA.
                            If .Rows(i)("PorDescuento") Is System.DBNull.Value = False AndAlso .Rows(i)("PorDescuento") > 0 Then
                                dImporteCoste = dImporteCoste - ((dImporteCoste / 100) * .Rows(i)("PorDescuento"))
                            End If

                            dImporteIva = (dImporteCoste / 100) * .Rows(i)("PorIva")
                            ' The VALUES built below must follow this column order exactly; every
                            ' value but the last ends with a comma.
                            sSQL = "INSERT INTO EstadisticasCompras (FechaFactura,NumeroDeTienda,CodigoDeArticulo, Familia, Subfamilia, Fabricante,Marca,Temporada,Modelo, "
                            sSQL &= " CodigoDeProveedor,NumeroDeFactura,Cantidad, ImporteCoste, PorDescuento,CodigoDeProvincia,ImporteIva,TipoIva,PorcentajeIva,"
                            sSQL &= " PorcentajeRecargoEquivalencia,  Serie,Pais, Zona,Divisa, Color, Talla, TipoDocumento, "
                            sSQL &= " NumeroDetalleDocumento, ActivadoNumeroDetalle,BloquearInfoArticulo)"
                            sSQL &= " VALUES ("
                            If IsDate(tFechaDoc) = False Then
                                sSQL &= "CONVERT(Datetime,'" & Now.ToString & "',103),"
                            Else
                                ' The date comes from the document and the time from the current
                                ' clock. Style 103 reads dd/mm/yyyy, matching the format used.
                                sSQL &= "CONVERT(Datetime,'" & Format(tFechaDoc, "dd/MM/yyyy") & " " & Format(Now(), "HH:mm:ss") & "',103),"
                            End If
                            sSQL &= .Rows(i)("Almacen") & ",'" & Replace(.Rows(i)("CodigoDeArticulo") & "", "'", "''") & "',"

                            'Familia
                            If dttFam.Rows(0)("Familia") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(dttFam.Rows(0)("Familia") & "", "'", "''") & "',"
                            End If

                            'Subfamilia
                            If dttFam.Rows(0)("Subfamilia") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(dttFam.Rows(0)("Subfamilia") & "", "'", "''") & "',"
                            End If

                            'Fabricante
                            If dttFam.Rows(0)("Fabricante") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(dttFam.Rows(0)("Fabricante") & "", "'", "''") & "',"
                            End If
                            'Marca
                            If dttFam.Rows(0)("Marca") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(dttFam.Rows(0)("Marca") & "", "'", "''") & "',"
                            End If
                            'Temporada
                            If dttFam.Rows(0)("Temporada") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(dttFam.Rows(0)("Temporada") & "", "'", "''") & "',"
                            End If
                            'Modelo
                            If dttFam.Rows(0)("Modelo") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(dttFam.Rows(0)("Modelo") & "", "'", "''") & "',"
                            End If

                            ' Supplier code, province, country and zone come from the first row of
                            ' dttProv for every line.
                            sSQL &= dttProv.Rows(0)("CodigoDeProveedor") & "," & .Rows(i)("NumeroOrden") & ","
                            ' Numbers are turned to text in the current culture, so a decimal
                            ' comma is replaced by a point for SQL, e.g. 24,5 becomes 24.5.
                            sSQL &= Replace(.Rows(i)("Cantidad") & "", ",", ".") & "," & Replace(dImporteCoste & "", ",", ".") & ","
                            If .Rows(i)("PorDescuento") Is System.DBNull.Value Then
                                sSQL &= "0,"
                            Else
                                sSQL &= "" & Replace(.Rows(i)("PorDescuento") & "", ",", ".") & "" & ","
                            End If

                            'Código de Provincia / Comunidad
                            If dttProv.Rows(0)("Provincia") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(dttProv.Rows(0)("Provincia") & "", "'", "''") & "',"
                            End If

                            sSQL &= Replace(dImporteIva & "", ",", ".") & ","
                            If .Rows(i)("TipoDeIva") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(.Rows(i)("TipoDeIva") & "", "'", "''") & "',"
                            End If
                            If .Rows(i)("PorIva") Is System.DBNull.Value Then
                                sSQL &= "0,"
                            Else
                                sSQL &= "" & Replace(.Rows(i)("PorIva") & "", ",", ".") & "" & ","
                            End If
                            If .Rows(i)("PorRecargoDeEquivalencia") Is System.DBNull.Value Then
                                sSQL &= "0,"
                            Else
                                sSQL &= "" & Replace(.Rows(i)("PorRecargoDeEquivalencia") & "", ",", ".") & "" & ","
                            End If


                            sSQL &= "N'" & Replace(.Rows(i)("Serie") & "", "'", "''") & "',"

                            If dttProv.Rows(0)("Pais") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(dttProv.Rows(0)("Pais") & "", "'", "''") & "',"
                            End If

                            If dttProv.Rows(0)("Zona") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(dttProv.Rows(0)("Zona") & "", "'", "''") & "',"
                            End If

                            'Divisa
                            If dttTemp.Rows(0)("Divisa") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(dttTemp.Rows(0)("Divisa") & "", "'", "''") & "',"
                            End If

                            'Color
                            If dttFam.Rows(0)("Color") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(dttFam.Rows(0)("Color") & "", "'", "''") & "',"
                            End If
                            'Talla
                            If dttFam.Rows(0)("Talla") Is System.DBNull.Value Then
                                sSQL &= "null,"
                            Else
                                sSQL &= "N'" & Replace(dttFam.Rows(0)("Talla") & "", "'", "''") & "',"
                            End If

                            'TipoDocumento, 
                            sSQL &= "'" & "AP" & "',"

                            'Numero Detalle Documento
                            If .Rows(i)("Contador") Is System.DBNull.Value Then
                                sSQL &= "0,"
                            Else
                                sSQL &= "" & Replace(.Rows(i)("Contador") & "", ",", ".") & "" & ","
                            End If

                            'Activado Numero Detalle Documento
                            sSQL &= "" & "1" & ","
                            sSQL &= "" & "0" & ")"

                            ' Each line is inserted on its own. A failure on a later line returns
                            ' False without undoing the lines already inserted here.
                            VGSQL.ExecuteSQL(sSQL, False, True)

                        End If
                    End If
                Next
            End With

            GenerarEstadisticaCompra = True

        Catch ex As Exception
            EscribeLog(Now & "   GenerarEstadisticaCompra: " & ex.Message & " " & dttDetAP.Rows(0)("NumeroOrden") & "-" & dttDetAP.Rows(0)("Serie") & " sSQL:" & sSQL)
            sMsg = Now & "   GenerarMovimientosAlmacen: " & ex.Message & " sSQL:" & sSQL
            GenerarEstadisticaCompra = False
        End Try

    End Function

#End Region

#Region "Funciones Auxiliares"

    Public Shared Function AdjustDSTimeZone(ByVal Originaldtt As DataTable) As DataTable
        ''' Any/all DateTime columns for rows in a dataset returned from the
        ''' web service will be set to the UTC time and NOT the local
        ''' server time. This method shifts them back using the
        ''' "UTCDifference" extended property of the table.
        ''' 
        ''' The handling depends on each row's RowState; DataRow.RejectChanges()
        ''' returns a row to its original state before the adjustment.

        If Originaldtt Is Nothing Then Return Originaldtt

        Try

            ' A missing property fails on ToString, and a non-numeric one fails in Long.Parse. The
            ' Catch logs either, and the table comes back with no dates shifted.
            Dim UTCDifferenceString As String = _
                Originaldtt.ExtendedProperties("UTCDifference").ToString()

            Dim UTCDifferenceLong As Long = Long.Parse(UTCDifferenceString)

            ' Line takes time to represent local time zone at the time of the method call
            Dim currentDateTime As DateTime = System.DateTime.Now
            Dim localTimeZoneDifferenceUTCLong = _
              System.TimeZone.CurrentTimeZone.GetUtcOffset(currentDateTime).Ticks

            ' Number of 100 nanosecond ticks
            Dim ticksDiff As Long = UTCDifferenceLong - localTimeZoneDifferenceUTCLong

            Dim timespan As TimeSpan = New TimeSpan(ticksDiff)

            With Originaldtt.Columns

                ' VB sizes this array by upper bound, so it holds .Count + 1 slots. Only the first
                ' DTCount entries are DateTime column ordinals; the rest stay 0 and must not be
                ' read.
                Dim datefieldlist(.Count) As System.Int32

                Dim DTCount As Integer = 0

                For i As Integer = 0 To .Count - 1
                    Dim col As DataColumn = .Item(i)
                    If col.DataType Is GetType(DateTime) Then
                        datefieldlist(DTCount) = i
                        DTCount += 1
                    End If
                Next

                For Each row As System.Data.DataRow In Originaldtt.Rows

                    ' Rows are brought back to their original incoming state
                    ' where needed, the fix is performed, then the datarow
                    ' accepts the changes.
                    Select Case row.RowState

                        ' Setting a value makes the row Modified. AcceptChanges puts it back to
                        ' Unchanged, so the shift is not sent as a pending edit.
                        Case DataRowState.Unchanged

                            row = AdjustDateTimeValues(row, datefieldlist, _
                                DTCount, timespan)

                            row.AcceptChanges()

                        Case DataRowState.Added
                            ' Fix the datarow using its original values, but do
                            ' NOT accept these changes on the row: accepting them
                            ' causes a runtime error when updating data.
                            row = AdjustDateTimeValues(row, datefieldlist, _
                            DTCount, timespan)

                        ' No AcceptChanges here, so the user's pending edits stay pending. Only
                        ' the Current version is shifted; the Original version keeps the unshifted
                        ' values.
                        Case DataRowState.Modified
                            ' This is *similar* to the Unchanged state:
                            row = AdjustDateTimeValues(row, datefieldlist, _
                            DTCount, timespan)

                        ' A Deleted row's current values cannot be read. RejectChanges restores it
                        ' to Unchanged, the shift is accepted, and Delete marks it deleted again,
                        ' so the pending delete keeps the shifted original values.
                        Case DataRowState.Deleted

                            row.RejectChanges()

                            row = AdjustDateTimeValues(row, datefieldlist, _
                                DTCount, timespan)

                            row.AcceptChanges()

                            row.Delete()

                        ' This throw lands in the Catch below, so the remaining rows are
                        ' left unshifted and the caller is not told.
                        Case Else
                            Throw New System.ApplicationException( _
                        "You must add a case statement that handles the new version of the dataset.")
                    End Select

                Next
            End With

        Catch ex As Exception
            EscribeLog(Now & "   AdjustDSTimeZone: " & ex.Message)
        End Try

        Return Originaldtt

    End Function
    ''' <summary>
    ''' Unlike the DataTable overload there is no Nothing check. A Nothing dataset fails inside the
    ''' Try and is returned as Nothing.
    ''' </summary>
    Public Shared Function AdjustDSTimeZone(ByVal OriginalDataSet As DataSet) As DataSet
        ''' Any/all DateTime columns for rows in a dataset returned from the
        ''' web service will be set to the UTC time and NOT the local
        ''' server time. This method shifts them back using the
        ''' "UTCDifference" extended property of the dataset.
        ''' 
        ''' The handling depends on each row's RowState; DataRow.RejectChanges()
        ''' returns a row to its original state before the adjustment.

        Try

            Dim UTCDifferenceString As String = _
                OriginalDataSet.ExtendedProperties("UTCDifference").ToString()

            Dim UTCDifferenceLong As Long = Long.Parse(UTCDifferenceString)

            ' Line takes time to represent local time zone at the time of the method call
            Dim currentDateTime As DateTime = System.DateTime.Now
            Dim localTimeZoneDifferenceUTCLong = _
              System.TimeZone.CurrentTimeZone.GetUtcOffset(currentDateTime).Ticks

            ' Number of 100 nanosecond ticks
            Dim ticksDiff As Long = UTCDifferenceLong - localTimeZoneDifferenceUTCLong

            Dim timespan As TimeSpan = New TimeSpan(ticksDiff)


            ' Each table gets its own DateTime column list, but all tables share the one offset
            ' taken from the dataset.
            For Each table As DataTable In OriginalDataSet.Tables

                With table.Columns

                    Dim datefieldlist(.Count) As System.Int32

                    Dim DTCount As Integer = 0

                    For i As Integer = 0 To .Count - 1
                        Dim col As DataColumn = .Item(i)
                        If col.DataType Is GetType(DateTime) Then
                            datefieldlist(DTCount) = i
                            DTCount += 1
                        End If
                    Next

                    For Each row As System.Data.DataRow In table.Rows

                        ' Rows are brought back to their original incoming state
                        ' where needed, the fix is performed, then the datarow
                        ' accepts the changes.
                        Select Case row.RowState

                            Case DataRowState.Unchanged

                                row = AdjustDateTimeValues(row, datefieldlist, _
                                    DTCount, timespan)

                                row.AcceptChanges()

                            Case DataRowState.Added
                                ' Fix the datarow using its original values, but do
                                ' NOT accept these changes on the row: accepting them
                                ' causes a runtime error when updating data.
                                row = AdjustDateTimeValues(row, datefieldlist, _
                                DTCount, timespan)

                            Case DataRowState.Modified
                                ' This is *similar* to the Unchanged state:
                                row = AdjustDateTimeValues(row, datefieldlist, _
                                DTCount, timespan)

                            Case DataRowState.Deleted

                                row.RejectChanges()

                                row = AdjustDateTimeValues(row, datefieldlist, _
                                    DTCount, timespan)

                                row.AcceptChanges()

                                row.Delete()

                            Case Else
                                Throw New System.ApplicationException( _
                            "You must add a case statement that handles the new version of the dataset.")
                        End Select

                    Next
                End With
            Next table
        Catch ex As Exception
            EscribeLog(Now & "   AdjustDSTimeZone: " & ex.Message)
        End Try

        Return OriginalDataSet

    End Function

    ''' <summary>
    ''' Shifts the first columnCount ordinals in ColumnNumbers by timespan on the given row and
    ''' returns the same row instance.
    ''' </summary>
    Public Shared Function AdjustDateTimeValues(ByVal row As DataRow, ByVal ColumnNumbers() As System.Int32, ByVal columnCount As Integer, ByVal timespan As TimeSpan) As DataRow

        ' This method just loops through the array of datetime positions.
        ' Once the datetime column of a specific datarow is modified,
        ' you get an invalid cast exception. It's important to notice
        ' that this method should not act directly on the row, but cast
        ' the value, then "set" the value of the row instance value.

        For columnIndex As Integer = 0 To columnCount - 1

            Try

                Dim columnOrdinal As Integer = ColumnNumbers(columnIndex)
                ' A DBNull value fails the cast to DateTime and that column is skipped. Other
                ' failures, such as Add overflowing the DateTime range, are not caught here.
                Dim origDate As DateTime = row.Item(columnOrdinal)
                Dim newDate As DateTime = origDate.Add(timespan)
                row(columnOrdinal) = newDate

            Catch ex As InvalidCastException
            End Try

        Next

        Return row

    End Function

#End Region

#Region "Alertas"

    Public Shared Function EmailNotificacionesCliente() As String

        Dim VGETPV As IniFileIO
        Dim sPath As String

        ' The INI lives two levels above the startup folder: for C:\A\B\C this yields C:\A\B, then
        ' C:\A\ plus ZALDANIX.INI.
        sPath = Mid(System.Windows.Forms.Application.StartupPath, 1, InStrRev(System.Windows.Forms.Application.StartupPath, "\") - 1)
        sPath = Mid(sPath, 1, InStrRev(sPath, "\")) & "ZALDANIX.INI"

        VGETPV = New IniFileIO(sPath)

        EmailNotificacionesCliente = VGETPV.GetString("Seguridad", "Email", "")

    End Function

    Public Shared Sub EnviarNotificaciones()

        Dim straza As String = ""
        Dim m As MailMessage = Nothing
        Dim c As SmtpClient = Nothing
        Try
            Dim subject As String
            Dim message As String
            Dim nc As NetworkCredential
            Dim sNombreFichero As String
            Dim sEmailNotificacion As String
            Dim aArray() As String
            Dim j As Integer

            ' Aplicacion.dttTienda must hold at least one row, or the subject fails and the error
            ' is only logged.
            subject = "Notificacion GarsadexComunicaciones " & Aplicacion.dttTienda.Rows(0)("Nombre") & " / " & ConnectionParams.Database & " / " & Aplicacion.iOfficeClienteID
            message = "Se han detectado errores durante la ejecución de GarsadexComunicaciones, se recomienda visualizar el documento adjunto para más detalles."

            nc = New NetworkCredential
            m = New MailMessage
            c = New SmtpClient("smtp.gmail.com")

            sNombreFichero = NombreFicheroLog()
            Dim FicheroLog As New FileInfo(sNombreFichero)

            sEmailNotificacion = EmailNotificacionesCliente()
            m.From = New MailAddress("soporte@ejemplo.example", "GarsadexComunicaciones")
            If sEmailNotificacion <> "" Then
                ' Addresses are separated by semicolons. An empty entry, as from a trailing
                ' semicolon, makes To.Add throw, and no mail is sent.
                aArray = Split(sEmailNotificacion, ";")
                For j = 0 To aArray.Length - 1
                    m.To.Add(aArray(j))
                Next

                ' Support goes in Bcc when customer addresses exist, and in To otherwise, so the
                ' mail always has a To recipient.
                m.Bcc.Add("soporte@ejemplo.example")
            Else
                m.To.Add("soporte@ejemplo.example")
            End If

            m.Bcc.Add("revision@ejemplo.example")

            m.Subject = subject
            m.Body = message
            m.IsBodyHtml = True
            m.Priority = MailPriority.Normal

            ' A larger or missing log does not stop the mail; it is sent without an attachment.
            ' AndAlso keeps Length from being read on a missing file.
            If File.Exists(sNombreFichero) AndAlso FicheroLog.Length <= 5120000 Then

                Dim oMailAttachment As Attachment

                ' straza records the last step reached and is written to the log if anything
                ' fails.
                straza = "1"

                Dim sDestinationFile As String
                straza = "1_2"
                sDestinationFile = sNombreFichero & "_ERR.txt"
                straza = "1_3"
                ' An existing copy ends the call with no mail sent, so at most one notification
                ' goes out per log file. A copy left by an earlier call whose send failed also
                ' blocks later calls.
                If File.Exists(sDestinationFile) Then
                    Exit Sub
                End If

                straza = "1_4"
                File.Copy(sNombreFichero, sDestinationFile, True)
                straza = "2"

                ' The stream reads the copy, so the attachment does not hold the live log file
                ' open.
                Dim fs As FileStream = New FileStream(sDestinationFile, FileMode.Open, FileAccess.Read)
                straza = "3"

                oMailAttachment = New Attachment(fs, "")
                straza = "4"
                ' The name carries today's date, not the date of the log file.
                oMailAttachment.Name = "VGECC_" & Format(Now.Date, "yyyyMMdd") & ".log"
                straza = "5"
                m.Attachments.Add(oMailAttachment)
                straza = "6"

            End If

            nc.UserName = "soporte@ejemplo.example"
            nc.Password = "<SMTP_PASSWORD>"
            straza = "8"

            ' Port 587 with EnableSsl makes SmtpClient upgrade the plain connection with STARTTLS.
            c.Port = 587
            c.EnableSsl = True
            straza = "9"
            c.DeliveryMethod = SmtpDeliveryMethod.Network
            straza = "10"
            c.UseDefaultCredentials = False

            c.Credentials = (nc)
            straza = "11"
            c.Send(m)

            straza = "12"
        Catch ex As Exception

            EscribeLog("*** Error enviando mail: " & ex.Message & " straza: " & straza)
        Finally
            If m IsNot Nothing Then m.Dispose()
            If c IsNot Nothing Then c.Dispose()
        End Try


    End Sub

#End Region

End Class
