' Saves the settings of peripheral number 7 for the current store and till into TPvPerifericos,
' then points the kitchen document setting at a report or template file. GuardarConfPrint4 first
' reads any existing row for that peripheral, which decides between UPDATE and INSERT. The checked
' connection-type radio button decides which columns are written. TextoSQL quotes each form value
' into the statement text. Only when a statement was built does it also update the
' 'Cocina'/'FicheroDocumento' parameter in two tables, and a translated success or failure message
' is always shown at the end.
Imports CynoRex
Imports VgTpv
Imports CynoRex.Win.Helpers.Idiomas
Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Print 4 "

    ''' <summary>
    ''' Builds one SQL statement from the Print 4 controls, runs it, and reports the outcome in a
    ''' message box. The kitchen parameters are only touched when the peripheral statement was
    ''' actually built.
    ''' </summary>
    Private Sub GuardarConfPrint4()
        Dim DTPerif As DataTable
        Dim MSGE As String
        Dim MSGETp As MessageBoxIcon
        Dim strSQL As String = ""

        Cursor = Cursors.WaitCursor

        ' Store and till numbers are concatenated unquoted, so this row lookup is scoped to the
        ' current till. The row count it returns is the sole test for whether the row exists.
        strSQL = "SELECT * FROM TPvPerifericos WHERE NumeroDePeriferico=7 AND NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & _
        " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja
        DTPerif = VGSQL.ExecuteSQL2DT(strSQL, False, True)

        strSQL = ""
        ' An empty name falls back to the checkbox caption, so NombrePeriferico is never saved
        ' blank.
        If txNomPrint4.Text = "" Then txNomPrint4.Text = ckActivarPrint4.Text


        ' The branches are tested in order and the first match wins. A connection type whose value
        ' field is empty does not match, so strSQL stays empty and the failure message follows.
        If RDPrint4PuertoCOM.Checked AndAlso cbCOMPrint4.Text <> "" Then
            ' A Nothing table or zero rows both lead to INSERT. This keeps at most one row per
            ' store, till and peripheral 7 as long as no other code inserts one.
            If Not DTPerif Is Nothing AndAlso DTPerif.Rows.Count > 0 Then
                ' TipoPuerto 'S' (COM) is the only branch that writes the serial line settings.
                ' Mid from position 4 drops the first three characters, so a text such as COM12
                ' stores 12. BitsStop turns a decimal comma into a dot (1,5 becomes 1.5), and
                ' FlowControl keeps only the first three characters. The date is formatted
                ' dd/MM/yyyy to match CONVERT style 103.
                strSQL = "UPDATE TPVPerifericos  SET NombrePeriferico = N'" & Replace(txNomPrint4.Text, "'", "''") _
         & "',TipoPuerto ='S',NumeroDePuerto=" & TextoSQL(Mid(cbCOMPrint4.Text, 4)) & "," _
           & "Velocidad = " & TextoSQL(cbPrint4Vel.Text) & ",Paridad =" & TextoSQL(cbPrint4Paridad.Text) _
         & ",BitsDatos = " & TextoSQL(cbPrint4BDatos.Text) & "," _
           & "BitsStop = " & TextoSQL(Replace(cbPrint4BitsP.Text, ",", ".")) & ",FlowControl = " _
           & TextoSQL(Mid(cbPrint4CF.Text, 1, 3)) & ",IdCharset = " & TextoSQL(cbPrint4Charset.Text) & "," _
           & "IdCodigoDeControl = " & TextoSQL(cbPrint4CC.Text) & "," _
           & "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103)" _
           & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja _
           & " AND NumeroDePeriferico=7"
            Else
                ' New rows are always written with TipoPeriferico 'I' and Activo 1. The UPDATE
                ' branches never change either column, so an existing row keeps its own values.
                strSQL = "INSERT INTO TPVPerifericos  " _
                & "(NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto,NumeroDePuerto," _
                & " Velocidad,Paridad,BitsDatos,BitsStop,FlowControl,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)" _
                & " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja _
                & ",7,N'" & Replace(txNomPrint4.Text, "'", "''") & "','I','S'," _
                & TextoSQL(Mid(cbCOMPrint4.Text, 4)) & "," _
                & TextoSQL(cbPrint4Vel.Text) & "," & TextoSQL(cbPrint4Paridad.Text) _
                & "," & TextoSQL(cbPrint4BDatos.Text) & "," _
                & TextoSQL(Replace(cbPrint4BitsP.Text, ",", ".")) & "," _
                & TextoSQL(Mid(cbPrint4CF.Text, 1, 3)) & "," _
                & "1," & TextoSQL(cbPrint4Charset.Text) & "," & TextoSQL(cbPrint4CC.Text) & "," _
                & "CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103))"
            End If

        ElseIf RDPrint4PuertoDriver.Checked AndAlso cbDriverPrint4.Text <> "" Then
            If Not DTPerif Is Nothing AndAlso DTPerif.Rows.Count > 0 Then
                ' For 'W', the driver name is saved in NombreWin. Port and serial columns are left
                ' untouched, so values from an earlier COM setup stay in the row.
                strSQL = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomPrint4.Text, "'", "''") _
                 & "',TipoPuerto ='W',NombreWin = N'" & Replace(cbDriverPrint4.Text, "'", "''") & "'," _
                 & "IdCharset = " & TextoSQL(cbPrint4Charset.Text) & "," _
                 & "IdCodigoDeControl = " & TextoSQL(cbPrint4CC.Text) & "," _
                  & "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103)" _
                  & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja _
                    & " AND NumeroDePeriferico=7"
            Else
                ' This INSERT omits the port and serial columns, so they receive whatever the
                ' table defaults them to.
                strSQL = "INSERT INTO TPVPerifericos  " _
            & "(NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto," _
            & " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)" _
            & " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja _
            & ",7,N'" & Replace(txNomPrint4.Text, "'", "''") & "','I','W',N'" & Replace(cbDriverPrint4.Text, "'", "''") & "'," _
            & "1," & TextoSQL(cbPrint4Charset.Text) & "," & TextoSQL(cbPrint4CC.Text) & "," _
            & "CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103))"
            End If

        ElseIf RDPrint4PuertoOPOS.Checked AndAlso txPrint4OPOS.Text <> "" Then
            If Not DTPerif Is Nothing AndAlso DTPerif.Rows.Count > 0 Then
                ' OPOS ('O') reuses the NombreWin column for the text typed in txPrint4OPOS, just
                ' as the driver branch does.
                strSQL = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomPrint4.Text, "'", "''") _
                  & "',TipoPuerto ='O',NombreWin = N'" & Replace(txPrint4OPOS.Text, "'", "''") & "'," _
                  & "IdCharset = " & TextoSQL(cbPrint4Charset.Text) & "," _
                  & "IdCodigoDeControl = " & TextoSQL(cbPrint4CC.Text) & "," _
                  & "FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103)" _
                  & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja _
                   & " AND NumeroDePeriferico=7"
            Else
                strSQL = "INSERT INTO TPVPerifericos  " _
           & "(NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto," _
           & " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)" _
           & " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja _
           & ",7,N'" & Replace(txNomPrint4.Text, "'", "''") & "','I','O',N'" & Replace(txPrint4OPOS.Text, "'", "''") & "'," _
           & "1," & TextoSQL(cbPrint4Charset.Text) & "," & TextoSQL(cbPrint4CC.Text) & "," _
           & "CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103))"
            End If

        ElseIf RDPrint4PuertoLPT.Checked AndAlso cbLPTPrint4.Text <> "" Then
            If Not DTPerif Is Nothing AndAlso DTPerif.Rows.Count > 0 Then
                ' LPT ('P') saves only the port number, again taking Mid from position 4. A text
                ' such as LPT1 stores 1.
                strSQL = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomPrint4.Text, "'", "''") _
               & "',TipoPuerto ='P',NumeroDePuerto = " & TextoSQL(Mid(cbLPTPrint4.Text, 4)) & "," _
               & "IdCharset = " & TextoSQL(cbPrint4Charset.Text) & "," _
               & "IdCodigoDeControl = " & TextoSQL(cbPrint4CC.Text) & "," _
               & "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103)" _
               & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja _
                & " AND NumeroDePeriferico=7"
            Else
                strSQL = "INSERT INTO TPVPerifericos  " _
           & "(NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto," _
           & " NumeroDePuerto,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)" _
           & " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja _
           & ",7,N'" & Replace(txNomPrint4.Text, "'", "''") & "','I','P'," & TextoSQL(Mid(cbLPTPrint4.Text, 4)) & "," _
           & "1," & TextoSQL(cbPrint4Charset.Text) & "," & TextoSQL(cbPrint4CC.Text) & "," _
           & "CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103))"
            End If

        ElseIf RDPrint4PuertoX.Checked AndAlso txPrint4DLL.Text <> "" Then
            If Not DTPerif Is Nothing AndAlso DTPerif.Rows.Count > 0 Then
                ' Type 'X' saves the text of txPrint4DLL into NombreWin, following the same
                ' pattern as the driver and OPOS branches.
                strSQL = "UPDATE TPVPerifericos   SET NombrePeriferico = N'" & Replace(txNomPrint4.Text, "'", "''") _
                  & "',TipoPuerto ='X',NombreWin = N'" & Replace(txPrint4DLL.Text, "'", "''") & "'," _
                   & "IdCharset = " & TextoSQL(cbPrint4Charset.Text) & "," _
                  & "IdCodigoDeControl = " & TextoSQL(cbPrint4CC.Text) & "," _
                  & "FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103)" _
                  & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja _
                   & " AND NumeroDePeriferico=7"
            Else
                strSQL = "INSERT INTO TPVPerifericos  " _
                & "(NumeroDeTienda,NumeroDeCaja,NumeroDePeriferico,NombrePeriferico,TipoPeriferico,TipoPuerto," _
                & " NombreWin,Activo,IdCharset,IdCodigoDeControl,FechaUltimaModificacion)" _
                & " VALUES(" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja _
                & ",7,N'" & Replace(txNomPrint4.Text, "'", "''") & "','I','X',N'" & Replace(txPrint4DLL.Text, "'", "''") & "'," _
                & "1," & TextoSQL(cbPrint4Charset.Text) & "," & TextoSQL(cbPrint4CC.Text) & "," _
                & "CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103))"
            End If

        End If
        ' An empty strSQL here means no connection type matched with a value, so nothing is
        ' written.
        If strSQL <> "" Then
            VGSQL.ExecuteSQL(strSQL, False, True)
            ' The checkbox selects the kitchen document: checked gives AvisoCocina.rpt, unchecked
            ' gives AvisoCocina.dti. Both paths write the same two tables.
            If ckDIN4Print4.Checked Then
                ' The per-till override in TPVParametrosAlternativos is filtered by store and
                ' till, so it only changes this till's row if that row exists.
                strSQL = "UPDATE TPVParametrosAlternativos SET Valor='AvisoCocina.rpt',FechaUltimaModificacion =CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103)" _
                      & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja _
                      & " AND Seccion='Cocina' AND Clave='FicheroDocumento'"
                VGSQL.ExecuteSQL(strSQL, False, True)
                ' This general TPVParametros update has no store or till filter, so it changes the
                ' value for every row with this section and key.
                strSQL = "UPDATE TPVParametros SET Valor='AvisoCocina.rpt',FechaUltimaModificacion =CONVERT(Datetime,'" _
                & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103) WHERE Seccion='Cocina' AND Clave='FicheroDocumento'"
                VGSQL.ExecuteSQL(strSQL, False, True)
            Else
                strSQL = "UPDATE TPVParametrosAlternativos SET Valor='AvisoCocina.dti',FechaUltimaModificacion = CONVERT(Datetime,'" & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103)" _
                     & " WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND NumeroDeCaja=" & Aplicacion.intNumeroDeCaja _
                     & " AND Seccion='Cocina' AND Clave='FicheroDocumento'"
                VGSQL.ExecuteSQL(strSQL, False, True)
                strSQL = "UPDATE TPVParametros SET Valor='AvisoCocina.dti',FechaUltimaModificacion =CONVERT(Datetime,'" _
                & Format(Now(), "dd/MM/yyyy HH:mm:ss") & "',103) WHERE Seccion='Cocina' AND Clave='FicheroDocumento'"
                VGSQL.ExecuteSQL(strSQL, False, True)
            End If
            Cursor = Cursors.Default
            ' Both messages come from the 'Generico' section of the translation table, keyed
            ' GrabacionOK and GrabacionKO.
            MSGE = Aplicacion.CadenaTraducida("Generico", "GrabacionOK")
            MSGETp = MessageBoxIcon.None
        Else
            MSGE = Aplicacion.CadenaTraducida("Generico", "GrabacionKO")
            MSGETp = MessageBoxIcon.Stop
        End If
        ' The cursor is reset here as well because the failure path never reaches the earlier
        ' reset.
        Cursor = Cursors.Default
        MessageBox.Show(MSGE, Me.Text, MessageBoxButtons.OK, MSGETp)
    End Sub

    ''' <summary>
    ''' Wraps a value in single quotes and doubles any quote inside it, so O'Neil becomes 'O''Neil'
    ''' and an empty text becomes ''. Numeric columns therefore receive quoted text too, and SQL
    ''' Server converts it implicitly.
    ''' </summary>
    Private Shared Function TextoSQL(ByVal valor As String) As String
        Return "'" & Replace(valor, "'", "''") & "'"
    End Function

#End Region
End Class
