' Saves the label printer's settings for the current store and till, then points the label
' parameters at that printer. GuardarConfEtiquetas reads the existing peripheral row 6, builds one
' INSERT or UPDATE from whichever connection type is selected and has a value, and runs it. Only
' if that statement was built does it also rewrite the label document and peripheral-number
' parameters, in both the per-till and the global parameter tables. Either way, it ends by
' restoring the cursor and showing a translated success or failure message.
Imports System.Globalization
Imports SolnoVik.Aplicacion
Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Peripheral number 6 is hard-coded in the lookup, in every INSERT and UPDATE, and in the
    ''' NumeroDePeriferico parameter written at the end. The key is always store, till and
    ''' peripheral 6.
    ''' </summary>
    Private Sub GuardarConfEtiquetas()
        Dim sSQL As String = ""
        Dim tb As DataTable
        Dim sMsg As String
        Dim iIcon As MessageBoxIcon
        ' The wait cursor is set before any database work and reset at the end of the method, on
        ' both the save path and the nothing-to-save path.
        Me.Cursor = Cursors.WaitCursor
        ' The row lookup only decides between INSERT and UPDATE; none of its column values are
        ' used later.
        sSQL = "SELECT * FROM TPvPerifericos WHERE NumeroDePeriferico=6 AND NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja
        tb = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        sSQL = ""
        ' An empty name is replaced by the translated default. It is written back into the text
        ' box, so the same value is saved and shown to the user.
        If txNomE.Text = "" Then
            txNomE.Text = CadenaTraducida("Generico", "Etiquetas")
        End If

        ' The ElseIf chain gives priority to COM, then driver, OPOS, LPT and X. Only the first
        ' branch whose radio is checked and whose field is non-empty builds SQL. When none
        ' qualifies, sSQL stays empty and the failure message is shown.
        If RDEPuertoCOM.Checked = True AndAlso cbCOME.Text <> "" Then
            ' A missing table or zero rows both lead to INSERT. Any existing row, however many,
            ' leads to an UPDATE of every row matching the key.
            If tb Is Nothing OrElse tb.Rows.Count = 0 Then
                sSQL = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,NumeroDePuerto,"
                sSQL = sSQL & " Velocidad,Paridad,BitsDatos,BitsStop,FlowControl,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                ' Text values are embedded by doubling single quotes and prefixing N for Unicode.
                ' TipoPeriferico 'I' is only written on INSERT; UPDATE never changes it.
                sSQL = sSQL & " VALUES(" & intNumeroDeTienda & "," & intNumeroDeCaja & ",6,N'" & Replace(txNomE.Text, "'", "''") & "','I','S',"
                ' Mid(...,4) drops the first three characters of the port name, so "COM3" gives
                ' "3". The stop bits have a comma turned into a point, so "1,5" becomes "1.5".
                ' Flow control keeps only its first three characters.
                sSQL = sSQL & ValorNumericoSQL(Mid(cbCOME.Text, 4)) & "," & ValorNumericoSQL(cbEVel.Text) & ",'" & Replace(cbEParidad.Text, "'", "''") & "'," & ValorNumericoSQL(cbEBDatos.Text) & "," & ValorNumericoSQL(Replace(cbEBitsP.Text, ",", ".")) & ",'" & Replace(Mid(cbECF.Text, 1, 3), "'", "''")
                sSQL = sSQL & "',1," & ValorNumericoSQL(cbECharset.Text) & "," & ValorNumericoSQL(cbECC.Text)
                ' The timestamp is formatted day/month/year and parsed by CONVERT style 103, which
                ' expects that same order.
                sSQL = sSQL & ",CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else
                ' UPDATE rewrites only the listed columns. Columns not named here, such as Activo
                ' or NombreWin, keep whatever the row already held.
                sSQL = "UPDATE TPVPerifericos " & _
                    " SET NombrePeriferico = N'" & Replace(txNomE.Text, "'", "''") & "',TipoPuerto ='S',NumeroDePuerto=" & ValorNumericoSQL(Mid(cbCOME.Text, 4)) & "," & _
                    "Velocidad = " & ValorNumericoSQL(cbEVel.Text) & ",Paridad ='" & Replace(cbEParidad.Text, "'", "''") & "',BitsDatos = " & ValorNumericoSQL(cbEBDatos.Text) & "," & _
                    "BitsStop = " & ValorNumericoSQL(Replace(cbEBitsP.Text, ",", ".")) & ",FlowControl = '" & Replace(Mid(cbECF.Text, 1, 3), "'", "''") & "',IdCharset = " & ValorNumericoSQL(cbECharset.Text) & ","
                sSQL = sSQL & "IdCodigoDeControl = " & ValorNumericoSQL(cbECC.Text) & ","
                sSQL = sSQL & "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103)"
                sSQL = sSQL & " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=6"
            End If
        ElseIf RDEPuertoDriver.Checked = True AndAlso cbDriverE.Text <> "" Then
            ' The driver branch stores the selected Windows printer name in NombreWin with port
            ' type 'W'. It has no serial or port-number columns.
            If tb Is Nothing OrElse tb.Rows.Count = 0 Then
                sSQL = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                sSQL = sSQL & " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                ' On insert, Activo is set to 1, the same as in every other connection type.
                sSQL = sSQL & " VALUES(" & intNumeroDeTienda & "," & intNumeroDeCaja & ",6,N'" & Replace(txNomE.Text, "'", "''") & "','I','W',N'" & Replace(cbDriverE.Text, "'", "''") & "',"
                sSQL = sSQL & "1," & ValorNumericoSQL(cbECharset.Text) & "," & ValorNumericoSQL(cbECC.Text)
                sSQL = sSQL & ",CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else
                sSQL = "UPDATE TPVPerifericos  " & _
                    " SET NombrePeriferico = N'" & Replace(txNomE.Text, "'", "''") & "',TipoPuerto ='W',NombreWin = N'" & Replace(cbDriverE.Text, "'", "''") & "'," & _
                    "IdCharset = " & ValorNumericoSQL(cbECharset.Text) & ",IdCodigoDeControl = " & ValorNumericoSQL(cbECC.Text)
                sSQL = sSQL & ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103)"
                sSQL = sSQL & " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=6"

            End If
        ElseIf RDEPuertoOPOS.Checked = True AndAlso txEOPOS.Text <> "" Then
            ' The OPOS branch reuses the NombreWin column to hold the OPOS name, with port type
            ' 'O'.
            If tb Is Nothing OrElse tb.Rows.Count = 0 Then
                sSQL = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                sSQL = sSQL & " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                sSQL = sSQL & " VALUES(" & intNumeroDeTienda & "," & intNumeroDeCaja & ",6,N'" & Replace(txNomE.Text, "'", "''") & "','I','O',N'" & Replace(txEOPOS.Text, "'", "''") & "',"
                sSQL = sSQL & "1," & ValorNumericoSQL(cbECharset.Text) & "," & ValorNumericoSQL(cbECC.Text)
                sSQL = sSQL & ",CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else
                sSQL = "UPDATE TPVPerifericos  " & _
                    " SET NombrePeriferico = N'" & Replace(txNomE.Text, "'", "''") & "',TipoPuerto ='O',NombreWin = N'" & Replace(txEOPOS.Text, "'", "''") & "'," & _
                    "IdCharset = " & ValorNumericoSQL(cbECharset.Text) & ",IdCodigoDeControl = " & ValorNumericoSQL(cbECC.Text)
                sSQL = sSQL & ",FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103)"
                sSQL = sSQL & " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=6"

            End If
        ElseIf RDEPuertoLPT.Checked = True AndAlso cbLPTE.Text <> "" Then
            ' The LPT branch stores a port number, like COM, with port type 'P'. "LPT1" becomes
            ' "1" through the same Mid(...,4) cut.
            If tb Is Nothing OrElse tb.Rows.Count = 0 Then
                sSQL = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                sSQL = sSQL & " NumeroDePuerto,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                sSQL = sSQL & " VALUES(" & intNumeroDeTienda & "," & intNumeroDeCaja & ",6,N'" & Replace(txNomE.Text, "'", "''") & "','I','P'," & ValorNumericoSQL(Mid(cbLPTE.Text, 4)) & ","
                sSQL = sSQL & "1," & ValorNumericoSQL(cbECharset.Text) & "," & ValorNumericoSQL(cbECC.Text)
                sSQL = sSQL & ",CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else
                sSQL = "UPDATE TPVPerifericos  " & _
                    " SET NombrePeriferico = N'" & Replace(txNomE.Text, "'", "''") & "',TipoPuerto ='P',NumeroDePuerto = " & ValorNumericoSQL(Mid(cbLPTE.Text, 4)) & "," & _
                    "IdCharset = " & ValorNumericoSQL(cbECharset.Text) & ",IdCodigoDeControl = " & ValorNumericoSQL(cbECC.Text)
                sSQL = sSQL & ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103)"
                sSQL = sSQL & " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=6"

            End If
        ElseIf RDEPuertoX.Checked = True AndAlso txEDLL.Text <> "" Then
            ' The X branch puts the text from txEDLL into NombreWin with port type 'X', following
            ' the same INSERT/UPDATE split as the other branches.
            If tb Is Nothing OrElse tb.Rows.Count = 0 Then
                sSQL = "INSERT INTO TPVPerifericos  (NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,"
                sSQL = sSQL & " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)"
                sSQL = sSQL & " VALUES(" & intNumeroDeTienda & "," & intNumeroDeCaja & ",6,N'" & Replace(txNomE.Text, "'", "''") & "','I','X',N'" & Replace(txEDLL.Text, "'", "''") & "',"
                sSQL = sSQL & "1," & ValorNumericoSQL(cbECharset.Text) & "," & ValorNumericoSQL(cbECC.Text)
                sSQL = sSQL & ",CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103))"
            Else
                sSQL = "UPDATE TPVPerifericos  " &
              " SET NombrePeriferico = N'" & Replace(txNomE.Text, "'", "''") & "',TipoPuerto ='X',NombreWin = N'" & Replace(txEDLL.Text, "'", "''") & "'," & _
              "IdCharset = " & ValorNumericoSQL(cbECharset.Text) & ",IdCodigoDeControl = " & ValorNumericoSQL(cbECC.Text)
                sSQL = sSQL & ",FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103)"
                sSQL = sSQL & " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND NumeroDePeriferico=6"
            End If
        End If
        ' An empty sSQL means no branch qualified, so no parameters are touched and the error
        ' message is shown instead.
        If sSQL <> "" Then
            ' The parameter updates below run only after the peripheral statement. They are plain
            ' UPDATEs, so a parameter row that does not exist is left absent rather than created.
            VGSQL.ExecuteSQL(sSQL, False, True)
            'Actualizar el fichero en uso para las etiquetas
            If ckDIN4Etiq.Checked = True Then
                ' With ckDIN4Etiq checked, the document file becomes 'Etiquetas.rpt' for this
                ' till, and the chosen model is stored as the article document.
                sSQL = "UPDATE TPVParametrosAlternativos SET Valor='Etiquetas.rpt',FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103) WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND Seccion='Etiquetas' AND Clave='FicheroDocumento'"
                VGSQL.ExecuteSQL(sSQL, False, True)
                ' The TPVParametros statements have no store or till filter, so they change the
                ' value for every row with that section and key.
                sSQL = "UPDATE TPVParametros SET Valor='Etiquetas.rpt',FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103) WHERE Seccion='Etiquetas' AND Clave='FicheroDocumento'"
                VGSQL.ExecuteSQL(sSQL, False, True)
                ' The model name from cbModeloE is quote-escaped like the other text values before
                ' it is embedded.
                sSQL = "UPDATE TPVParametrosAlternativos SET Valor='" & Replace(cbModeloE.Text, "'", "''") & "',FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103) WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND Seccion='Etiquetas' AND Clave='FicheroDocumentoArticulos'"
                VGSQL.ExecuteSQL(sSQL, False, True)
                sSQL = "UPDATE TPVParametros SET Valor='" & Replace(cbModeloE.Text, "'", "''") & "',FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103) WHERE Seccion='Etiquetas' AND Clave='FicheroDocumentoArticulos'"
                VGSQL.ExecuteSQL(sSQL, False, True)
            Else
                ' When ckDIN4Etiq is unchecked, only FicheroDocumento changes, to 'Etiquetas.dti'.
                ' FicheroDocumentoArticulos keeps its previous value.
                sSQL = "UPDATE TPVParametrosAlternativos SET Valor='Etiquetas.dti',FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103) WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND Seccion='Etiquetas' AND Clave='FicheroDocumento'"
                VGSQL.ExecuteSQL(sSQL, False, True)
                sSQL = "UPDATE TPVParametros SET Valor='Etiquetas.dti',FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103) WHERE Seccion='Etiquetas' AND Clave='FicheroDocumento'"
                VGSQL.ExecuteSQL(sSQL, False, True)
            End If

            'Para que siempre sea VgPeriféricos 
            sSQL = "UPDATE TPVParametrosAlternativos SET Valor=6,FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103) WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " AND Seccion='Etiquetas' AND Clave='NumeroDePeriferico'"
            VGSQL.ExecuteSQL(sSQL, False, True)
            ' The global row receives the same peripheral number 6 that was just written for this
            ' till.
            sSQL = "UPDATE TPVParametros SET Valor=6,FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103) WHERE Seccion='Etiquetas' AND Clave='NumeroDePeriferico'"
            VGSQL.ExecuteSQL(sSQL, False, True)
            ' The cursor is reset here before the success message is prepared, and reset again
            ' just before the message box appears.
            Me.Cursor = Cursors.Default
            ' MessageBoxIcon.None shows the success message without an icon.
            sMsg = CadenaTraducida("Generico", "GrabacionOK")
            iIcon = MessageBoxIcon.None
        Else
            ' The failure path runs no SQL after the initial lookup. The only change it leaves
            ' behind is the default name that may have been written into txNomE.
            sMsg = CadenaTraducida("Generico", "GrabacionKO")
            iIcon = MessageBoxIcon.Error
        End If

        ' This reset covers the failure path, which skips the earlier reset.
        Me.Cursor = Cursors.Default
        MessageBox.Show(sMsg, Me.Text, MessageBoxButtons.OK, iIcon)

    End Sub

End Class
