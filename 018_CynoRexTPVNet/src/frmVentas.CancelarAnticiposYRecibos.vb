' Cancels customer advances and settles pending receipts for the current sale, and also holds the
' touch keyboard handler for the input box and a shared wrapper around the scale's Metrology COM
' object. Both receipt routines read each receipt from Recibos, change its Situacion and write an
' audit entry. They then insert a MovimientosCliente row dated with the sale's FechaOperacion and
' numbered with its NumeroDeDocumento, read back its identity and stamp it with an
' IdMovimientoCliente and a Justificante. The scale methods share one static object, which
' InicializaBalanzaDLL must create before any other scale call.
Imports telviZa.Win.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports TelviZa.DAL
Imports TelviZa.DAL.DataTier
Imports CynoRex.TPV.Net.Helpers
Imports CynoRex.TPV.Net.Parametros
Imports DevExpress.XtraBars
Imports DevExpress.XtraNavBar
Imports CynoRex.TPV.Net.Modelo

Partial Public Class frmVentas
  Inherits DevExpress.XtraEditors.XtraForm

  ''' <summary>
  ''' Only receipts in situation "AN" are changed, to "CA", and each one gets a debit ("D") movement
  ''' for the absolute receipt amount, rounded to the company's decimals. strPosicionMov is ByRef,
  ''' so the caller receives the id of the last movement created, or its own value untouched if no
  ''' receipt was "AN". Returns "" on success or the exception message. A receipt number with no row
  ''' makes Rows(0) throw, which ends up in that message.
  ''' </summary>
  Private Function CancelarAnticipos(ByVal aRecibos As ArrayList, ByRef strPosicionMov As String, Optional ByVal arlPosicion As ArrayList = Nothing) As String
    Dim strErrores As String
    Dim dTablaMov, dTablaMovCliente As DataTable
    Dim intX As Integer
    Dim lPosicion As Long
    Dim strSql As String
    Dim strJustificante As String
    Dim intOrden As Integer

    Try
      strErrores = ""
      For intX = 0 To aRecibos.Count - 1
        dTablaMov = ExecuteSQL2DT("SELECT * FROM Recibos WHERE NumeroRecibo=" & aRecibos(intX), False, True)
        If dTablaMov.Rows(0).Item("Situacion") = "AN" Then
          ExecuteSQL("UPDATE Recibos SET Situacion='CA' WHERE NumeroRecibo=" & aRecibos(intX), False, True)
          GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "pnbRecibos", False).ToUpper, "Anticipo cancelado", aRecibos(intX), "M")


          ' Mid(..., 1, 50) truncates the concept text to its first 50 characters, giving
          ' "description Serie-NumeroDocumento/YY".
          strJustificante = Mid(Conceptos.Configuracion.strDescripcionDevolucionAnticipo & " " & dTablaMov.Rows(0).Item("Serie") & "-" & dTablaMov.Rows(0).Item("NumeroDocumento") & "/" & Strings.Right(dTablaMov.Rows(0).Item("FechaDocumento").Year.ToString, 2), 1, 50)

          strSql = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,NumeroDeTienda,"
          strSql &= " DH,CodigoConcepto,DescripcionConcepto,GeneradoPorTpvNet)"
          ' Style 103 in CONVERT reads the date string as dd/mm/yyyy. The amount's local decimal
          ' separator is swapped for "." so SQL parses it as a number.
          strSql &= " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},{6},'{7}','{8}','{9}',1)"

          strSql = String.Format(strSql, dTablaMov.Rows(0).Item("CodigoDeCliente"), Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString,
            TextoSql(General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")), Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), Replace(Math.Round(Math.Abs(dTablaMov.Rows(0).Item("Importe")), General.Empresa.intDecimalesImporte), Aplicacion.sSeparadorDecimales, "."), dTablaMov.Rows(0).Item("TipoDocumento"), intNumeroDeTienda, "D", TextoSql(Conceptos.Configuracion.strCodigoDevolucionAnticipo), TextoSql(strJustificante))

          ' SQL Compact takes the identity in a second statement, while the other engine appends
          ' scope_identity() to the insert batch, so the id read back belongs to that insert.
          If blnSQLCompac Then
            ExecuteSQL(strSql, False, True)
            strSql = "SELECT @@IDENTITY"
            lPosicion = ExecuteSQLScalar(strSql, True)
          Else
            strSql = strSql & " ;SELECT scope_identity();"
            lPosicion = ExecuteSQLScalar(strSql, True)
          End If

          ' The id is "C-<identity>" on the central site and "<store number>-<identity>"
          ' otherwise, for example "3-125".
          strPosicionMov = IIf(SoyCentral, "C", intNumeroDeTienda) & "-" & lPosicion

          strSql = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
          ' InStr is 1-based and Substring is 0-based, so Substring(InStr(...)) returns the text
          ' after the dash. For "3-125" with series "A", this gives "MC" & "A00" & YY &
          ' "00000125".
          strSql = String.Format(strSql, strPosicionMov, TextoSql("MC" & Strings.Left(General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "000", 3) & Strings.Right(Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year, 2) & Strings.Right("00000000" & strPosicionMov.Substring(InStr(strPosicionMov, "-")), 8)), lPosicion)
          ExecuteSQL(strSql, False, True)
          If Not arlPosicion Is Nothing Then
            ' Links at most one cash journal line to the new movement. It must carry the same
            ' absolute amount and be either a refund on account or paid by a received voucher, and
            ' the loop stops at the first such line.
            For intOrden = 0 To arlPosicion.Count - 1
              dTablaMov = ExecuteSQL2DT("SELECT * FROM DiarioCaja WHERE Posicion=" & arlPosicion(intOrden), False, True)
              ' Re-reads the movement just inserted so the comparison uses the amount as the
              ' database stored it.
              dTablaMovCliente = ExecuteSQL2DT("SELECT * FROM MovimientosCliente WHERE Posicion=" & lPosicion, False, True)

              ' Verificar que son iguales los importes
              If Math.Abs(dTablaMov.Rows(0).Item("Importe")) = dTablaMovCliente.Rows(0).Item("Importe") Then
                If dTablaMov.Rows(0).Item("ConceptoId") = Conceptos.Configuracion.strCodigoDevolucionACuenta OrElse
                  dTablaMov.Rows(0).Item("FormaDePago") = FormasDePago.Configuracion.strCodigoValeRecibido Then
                  ExecuteSQLScalar("UPDATE DiarioCaja SET IdMovimientoCliente='" & strPosicionMov & "' WHERE Posicion=" & arlPosicion(intOrden), True)
                  Exit For
                End If
              End If
            Next
          End If
        End If
      Next
      strErrores = ""
    Catch ex As Exception
      CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   CancelarAnticipos: " & ex.Message)
      If General.Configuracion.blnUtilizarLog Then
        CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, "Error cancelando : " & ex.Message)
      End If
      strErrores = ex.Message
    End Try
    Return strErrores
  End Function

  ''' <summary>
  ''' Settles every receipt that is neither advanced ("AN") nor cancelled ("CA") by marking it "CO"
  ''' and adding a credit ("H") movement. Unlike CancelarAnticipos, this uses the receipt amount
  ''' unrounded and with its sign. Returns "" or the exception message, and the log also records the
  ''' last SQL text built.
  ''' </summary>
  Private Function CancelarRecibos(ByVal aRecibos As ArrayList) As String

    ' Marcar los recibos a cancelar como cobrados
    Dim strErrores As String
    Dim dTablaMov As DataTable
    Dim intX As Integer
    Dim lPosicion As Long
    Dim strSql As String = ""
    Dim strIdMovimientoCliente As String

    Try
      strErrores = ""
      For intX = 0 To aRecibos.Count - 1
        strSql = "SELECT * FROM Recibos WHERE NumeroRecibo={0}"
        strSql = String.Format(strSql, aRecibos(intX))

        dTablaMov = ExecuteSQL2DT(strSql, False, True)
        ' Receipts already in "AN" or "CA" are skipped, so calling this again on settled receipts
        ' does not block on them. A receipt already "CO" passes the test, though, and gets another
        ' movement.
        If dTablaMov.Rows(0).Item("Situacion") <> "AN" AndAlso dTablaMov.Rows(0).Item("Situacion") <> "CA" Then
          strSql = "UPDATE Recibos SET Situacion='CO' WHERE NumeroRecibo={0}"
          strSql = String.Format(strSql, aRecibos(intX))
          ExecuteSQL(strSql, False, True)


          GrabarAuditoria(Aplicacion.CadenaTraducidaT("Generico", "pnbRecibos", False).ToUpper, "Recibo cobrado", aRecibos(intX), "M")

          strSql = "INSERT INTO MovimientosCliente (CodigoCliente,Fecha,Serie,NumeroDocumento,Importe,TipoDocumento,DH,"
          strSql &= " CodigoConcepto,DescripcionConcepto,GeneradoPorTpvNet,NumeroDeTienda)"
          strSql &= " VALUES ({0},CONVERT(Datetime,'{1}',103),'{2}',{3},{4},{5},'{6}','{7}','{8}',1,{9})"

          strSql = String.Format(strSql, dTablaMov.Rows(0).Item("CodigoDeCliente"), Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.ToString,
         TextoSql(General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas")), Venta.Cabecera.Rows(0).Item("NumeroDeDocumento"), Replace(dTablaMov.Rows(0).Item("Importe"), Aplicacion.sSeparadorDecimales, "."), dTablaMov.Rows(0).Item("TipoDocumento"), "H", TextoSql(Conceptos.Configuracion.strCodigoNuestroCobro), TextoSql(Mid(Conceptos.Configuracion.strDescripcionNuestroCobro & " " & dTablaMov.Rows(0).Item("Serie") & "-" & dTablaMov.Rows(0).Item("NumeroDocumento") & "/" & Strings.Right(dTablaMov.Rows(0).Item("FechaDocumento").Year.ToString, 2), 1, 50)), intNumeroDeTienda)


          If blnSQLCompac Then
            ExecuteSQL(strSql, False, True)
            strSql = "SELECT @@IDENTITY"
            lPosicion = ExecuteSQLScalar(strSql, True)
          Else
            strSql = strSql & " ;SELECT scope_identity();"
            lPosicion = ExecuteSQLScalar(strSql, True)
          End If
          ' Uses the same id and justificante scheme as CancelarAnticipos, so both kinds of
          ' movement share one numbering format.
          strIdMovimientoCliente = IIf(SoyCentral, "C", intNumeroDeTienda) & "-" & lPosicion.ToString

          strSql = "UPDATE MovimientosCliente SET IdMovimientoCliente='{0}',Justificante='{1}' WHERE Posicion={2}"
          strSql = String.Format(strSql, strIdMovimientoCliente, TextoSql("MC" & Strings.Left(General.Configuracion.dttTienda.Rows(0).Item("SerieFacturas") & "000", 3) & Strings.Right(Venta.Cabecera.Rows(0).Item("FechaOperacion").Date.Year, 2) & Strings.Right("00000000" & strIdMovimientoCliente.Substring(InStr(strIdMovimientoCliente, "-")), 8)), lPosicion)

          ExecuteSQL(strSql, False, True)
        End If
      Next
    Catch ex As Exception
      CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, Now & "   CancelarRecibos: " & ex.Message & " SQL: " & strSql)
      If General.Configuracion.blnUtilizarLog Then
        CintaDeControl.EscribeAFichero(Aplicacion.strDirectorioLog, "Error cancelando recibos: " & ex.Message)
      End If
      strErrores = ex.Message
    End Try
    Return strErrores
  End Function


  Private Sub ForzarFoco()

  End Sub


  ''' <summary>
  ''' On touch-screen setups, clicking the box opens a popup keyboard preloaded with its text. The
  ''' form and status bar geometry are passed so the keyboard can position itself, and the text is
  ''' replaced only when the dialog returns OK.
  ''' </summary>
  Private Sub txtInput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInput.Click
    Dim txt As WiCTextEdit = sender

    If General.Configuracion.blnPantallaTactil Then
      Dim frmTeclado As New frmTecladoEmergente(txt.Text)
      With frmTeclado
        .PadreTop = Me.Top
        .PadreHeight = Me.Height
        .PadreWight = Me.Width
        .HeightStatus = StbDatosVenta.Height
        .LeftVenta = Me.Left
        If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
          txt.Text = .Buffer
        End If
        .Dispose()
      End With
    End If
  End Sub
End Class

''' <summary>
''' Holds the scale connection in a shared field, so every caller talks to the same device object.
''' Apart from LeerPeso, none of the methods catches errors, so calling them before
''' InicializaBalanzaDLL, or after LiberarDLL, throws.
''' </summary>
Public Class BalanzaDLL

  Public Shared BalanzaAvery As COMMETROLib.Metrology

  Public Shared Sub LiberarDLL()
    If Not BalanzaAvery Is Nothing Then
      BalanzaAvery = Nothing
    End If
  End Sub

  ''' <summary>
  ''' Creates the device object and shows both displays. A failure is reported in a translated
  ''' warning box and leaves BalanzaAvery as Nothing.
  ''' </summary>
  Public Shared Sub InicializaBalanzaDLL()
    Try
      BalanzaAvery = New COMMETROLib.Metrology
      BalanzaAvery.Show(enDisplay.iDispAll)
    Catch ex As Exception
      Dim str As String = CadenaTraducida("Generico", "msg_ErrorInicializandoOPOS", False)
      str = String.Format(str, ex.Message)
      XtraMessageBox.Show(str, CadenaTraducida("Generico", "msg_Imprimir", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Try
  End Sub

  ''' <summary>
  ''' Reads the weight as a string and converts it with CDbl, which follows the current culture. A
  ''' non-zero device error shows a message and returns 1. An exception shows a message and returns
  ''' the Double default, 0.
  ''' </summary>
  Public Shared Function LeerPeso(ByVal dPrecio As Double) As Double
    Dim lError As Long = 0
    Dim lStatus As Long

    Dim strPeso As String = ""
    Try
      BalanzaAvery.GetWeight(strPeso, lStatus, 0)
      BalanzaAvery.GetErrorCode(lError)
      If lError <> 0 Then
        MsgBox("Error obteniendo peso: " & lError)
        Return 1
      End If
      ' The price is set only after a successful weight read, using dPrecio as the unit price.
      BalanzaAvery.SetPrice(-1, -1)
      BalanzaAvery.SetUnitPrice(dPrecio.ToString(), 0, 18, 1)
      Return CDbl(strPeso)

    Catch ex As Exception
      MsgBox("Error: " & ex.Message & "--> " & lError)
    End Try
  End Function
  ''' <summary>
  ''' Tares with whatever weight the scale currently reports, with the local decimal separator
  ''' replaced by "." before it is passed to SetTare. Errors appear in hexadecimal.
  ''' </summary>
  Public Shared Sub Tarar()

    Dim lError As Long = 0
    Dim lStatus As Long
    Dim strPeso As String = 0
    BalanzaAvery.GetWeight(strPeso, lStatus, 0)
    BalanzaAvery.SetTare(COMMETROLib.enUnitWeight.iWeightTare, Replace(strPeso, Aplicacion.sSeparadorDecimales, "."), lStatus)
    BalanzaAvery.GetErrorCode(lError)
    If lError <> 0 Then
      MsgBox("Error tarar = 0x" & Hex(lError))
    End If
  End Sub

  Public Shared Sub DesTarar()

    Dim lError As Long = 0

    BalanzaAvery.ClearTare(COMMETROLib.enUnitWeight.iWeightTare)

    BalanzaAvery.GetErrorCode(lError)
    If lError <> 0 Then
      MsgBox("Error destarar = 0x" & Hex(lError))
    End If
  End Sub

  Public Shared Sub BalanzaZero()

    Dim lError As Long = 0

    BalanzaAvery.GetZero(lError)
  End Sub

  Public Shared Sub OcultarVisorVendedor()
    BalanzaAvery.Hide(enDisplay.iDispVendor)
  End Sub
  Public Shared Sub MostrarVisorVendedor()
    BalanzaAvery.Show(enDisplay.iDispVendor)
  End Sub

  ''' <summary>
  ''' Selects which display Show and Hide act on.
  ''' </summary>
  Private Enum enDisplay
    iDispVendor = 1
    iDispCustomer = 4
    iDispAll = 5
  End Enum
End Class
