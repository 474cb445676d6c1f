' Builds a one-row peripheral definition from the fifth printer's controls and sends it to a test
' print, and offers a Yes/No/Cancel save prompt for each device section. The test reads an empty
' TpvPerifericos table to get its columns, fills a single row according to the selected port
' option, and passes the table to BaseGenerarImpresion. Each prompt shows a translated question;
' Yes saves that section and shows its OK indicator, Cancel returns True without saving, and No
' returns False.
Imports CynoRex.Win.Controls
Imports CynoRex.Win.Helpers
Imports System.Windows.Forms
Imports System.io
Imports System.Drawing.Printing
Imports System.Management
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports CynoRex.Helpers

Partial Public Class frmPerifericos
    Inherits DevExpress.XtraEditors.XtraForm

#Region " test impresión - app "
    ''' <summary>
    ''' The print runs only when a port option is checked and its input is non-empty; otherwise the
    ''' method just switches the cursor and returns.
    ''' </summary>
    Private Sub RealizarPruebaPrint5()

        Me.Cursor = Cursors.WaitCursor

        ' Set only inside a matching branch, so with no valid selection the row is never added and
        ' nothing is printed.
        Dim EstoyRellenando As Boolean = False

        Dim dr As DataRow
        Dim dt As DataTable
        ' The always-false filter returns no rows but carries the table's schema, so NewRow gets
        ' every TpvPerifericos column.
        dt = ExecuteSQL2DT("SELECT * FROM TpvPerifericos WHERE 1<>1", False, True)

        dr = dt.NewRow

        ' The branches are tried in order (serial, driver, OPOS, LPT, X), and only the first match
        ' fills the row.
        If RDPrint5PuertoCOM.Checked AndAlso cbCOMPrint5.Text <> "" Then

            dr("TipoPeriferico") = "I"
            dr("TipoPuerto") = "S"
            ' Serial ports have no Windows printer name, so it is set to an empty string rather
            ' than left unset.
            dr("NombreWin") = ""
            ' Drops the first three characters of the selected port, e.g. "COM3" gives "3".
            dr("NumeroDePuerto") = Mid(cbCOMPrint5.Text, 4)
            dr("Velocidad") = cbPrint5Vel.Text
            dr("Paridad") = cbPrint5Paridad.Text
            dr("BitsDatos") = cbPrint5BDatos.Text
            ' Commas become dots, e.g. "1,5" is stored as "1.5".
            dr("BitsStop") = Replace(cbPrint5BitsP.Text, ",", ".")
            ' Keeps only the first three characters of the selected flow-control text.
            dr("FlowControl") = Mid(cbPrint5CF.Text, 1, 3)
            dr("Activo") = 1
            dr("IdCharset") = cbPrint5Charset.Text
            dr("IdCodigoDeControl") = cbPrint5CC.Text

            EstoyRellenando = True

        ElseIf RDPrint5PuertoDriver.Checked AndAlso cbDriverPrint5.Text <> "" Then

            dr("TipoPeriferico") = "I"
            ' The driver branch stores only the printer name; port number and serial settings stay
            ' unset.
            dr("TipoPuerto") = "W"
            dr("NombreWin") = cbDriverPrint5.Text
            dr("Activo") = 1
            dr("IdCharset") = cbPrint5Charset.Text
            dr("IdCodigoDeControl") = cbPrint5CC.Text

            EstoyRellenando = True

        ElseIf RDPrint5PuertoOPOS.Checked AndAlso txPrint5OPOS.Text <> "" Then

            dr("TipoPeriferico") = "I"
            dr("TipoPuerto") = "O"
            ' For OPOS the typed device name goes into NombreWin.
            dr("NombreWin") = txPrint5OPOS.Text
            dr("Activo") = 1
            dr("IdCharset") = cbPrint5Charset.Text
            dr("IdCodigoDeControl") = cbPrint5CC.Text

            EstoyRellenando = True

        ElseIf RDPrint5PuertoLPT.Checked AndAlso cbLPTPrint5.Text <> "" Then

            dr("TipoPeriferico") = "I"
            dr("TipoPuerto") = "P"
            ' For LPT the selected text is stored whole as the port number.
            dr("NumeroDePuerto") = cbLPTPrint5.Text
            dr("Activo") = 1
            dr("IdCharset") = cbPrint5Charset.Text
            dr("IdCodigoDeControl") = cbPrint5CC.Text

            EstoyRellenando = True

        ElseIf RDPrint5PuertoX.Checked AndAlso txPrint5DLL.Text <> "" Then

            dr("TipoPeriferico") = "I"
            dr("TipoPuerto") = "X"
            ' The DLL name is stored upper-cased, e.g. "print.dll" becomes "PRINT.DLL".
            dr("NombreWin") = txPrint5DLL.Text.ToUpper
            dr("Activo") = 1
            dr("IdCharset") = cbPrint5Charset.Text
            dr("IdCodigoDeControl") = cbPrint5CC.Text

            EstoyRellenando = True

        End If

        If EstoyRellenando Then

            ' The label shows the port type and, for serial, the port number, otherwise NombreWin,
            ' e.g. "S - 3" or "W - <printer name>".
            lbPB.Text = dr("TipoPuerto") & " - " & IIf(dr("TipoPuerto") = "S", dr("NumeroDePuerto"), dr("NombreWin"))
            dt.Rows.Add(dr)

            ' The row must be in the table before this call; the first argument is the inverse of
            ' the DIN4 checkbox.
            BaseGenerarImpresion(Not ckDIN4Print5.Checked, dt)

        End If

        Me.Cursor = Cursors.Default

    End Sub

#End Region

    ''' <summary>
    ''' Returns True on Yes (after saving) or Cancel, and False on No.
    ''' </summary>
    Private Function PreguntarGuardarTickets(Optional ByVal sNombre As String = "") As Boolean
        ' With no caption passed, the translated generic warning text is used as the dialog title.
        If sNombre = "" Then sNombre = Aplicacion.CadenaTraducida("Generico", "Aviso")
        Dim resp As DialogResult = XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "GuardarConfImpr"), sNombre, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If resp = Windows.Forms.DialogResult.Yes Then
            GuardarConfTickets()
            ' The indicator is shown only after the save call has returned.
            PiTkOk.Visible = True
            Return True
        ElseIf resp = Windows.Forms.DialogResult.Cancel Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same flow as the tickets prompt, but saves the document configuration.
    ''' </summary>
    Private Function PreguntarGuardarDocumentos(Optional ByVal sNombre As String = "") As Boolean
        If sNombre = "" Then sNombre = Aplicacion.CadenaTraducida("Generico", "Aviso")
        Dim resp As DialogResult = XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "GuardarConfImpr"), sNombre, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If resp = Windows.Forms.DialogResult.Yes Then
            GuardarConfDoc()
            PiDocOk.Visible = True
            Return True
        ElseIf resp = Windows.Forms.DialogResult.Cancel Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Uses its own message key, unlike the printer prompts that share GuardarConfImpr.
    ''' </summary>
    Private Function PreguntarGuardarVisor(Optional ByVal sNombre As String = "") As Boolean
        If sNombre = "" Then sNombre = Aplicacion.CadenaTraducida("Generico", "Aviso")
        Dim resp As DialogResult = XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "GuardarConfVisor"), sNombre, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If resp = Windows.Forms.DialogResult.Yes Then
            GuardarConfVisor()
            PiViOk.Visible = True
            Return True
        ElseIf resp = Windows.Forms.DialogResult.Cancel Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Uses the drawer-specific message key and saves the drawer configuration on Yes.
    ''' </summary>
    Private Function PreguntarGuardarCajon(Optional ByVal sNombre As String = "") As Boolean
        If sNombre = "" Then sNombre = Aplicacion.CadenaTraducida("Generico", "Aviso")
        Dim resp As DialogResult = XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "GuardarConfCajon"), sNombre, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If resp = Windows.Forms.DialogResult.Yes Then
            GuardarConfCajon()
            PiCjOk.Visible = True
            Return True
        ElseIf resp = Windows.Forms.DialogResult.Cancel Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Shares the printer message key and saves the label configuration on Yes.
    ''' </summary>
    Private Function PreguntarGuardarEtiquetas(Optional ByVal sNombre As String = "") As Boolean
        If sNombre = "" Then sNombre = Aplicacion.CadenaTraducida("Generico", "Aviso")
        Dim resp As DialogResult = XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "GuardarConfImpr"), sNombre, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If resp = Windows.Forms.DialogResult.Yes Then
            GuardarConfEtiquetas()
            PiEtOk.Visible = True
            Return True
        ElseIf resp = Windows.Forms.DialogResult.Cancel Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Shares the printer message key and saves the fourth printer's configuration on Yes.
    ''' </summary>
    Private Function PreguntarGuardarPrint4(Optional ByVal sNombre As String = "") As Boolean
        If sNombre = "" Then sNombre = Aplicacion.CadenaTraducida("Generico", "Aviso")
        Dim resp As DialogResult = XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "GuardarConfImpr"), sNombre, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If resp = Windows.Forms.DialogResult.Yes Then
            GuardarConfPrint4()
            PiPrint4OK.Visible = True
            Return True
        ElseIf resp = Windows.Forms.DialogResult.Cancel Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Shares the printer message key and saves the fifth printer's configuration on Yes.
    ''' </summary>
    Private Function PreguntarGuardarPrint5(Optional ByVal sNombre As String = "") As Boolean
        If sNombre = "" Then sNombre = Aplicacion.CadenaTraducida("Generico", "Aviso")
        Dim resp As DialogResult = XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "GuardarConfImpr"), sNombre, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If resp = Windows.Forms.DialogResult.Yes Then
            GuardarConfPrint5()
            PiPrint5OK.Visible = True
            Return True
        ElseIf resp = Windows.Forms.DialogResult.Cancel Then
            Return True
        Else
            Return False
        End If
    End Function

End Class
