' Lets the user pick how many loyalty points to redeem against the current sale and turns that
' choice into a money amount. The caller sets PuntosAcumulados, ImporteVenta and optionally Puntos
' before showing the form. Load works out the largest redeemable count and fills the labels and
' the input box. Both buttons and the keyboard go through ProcesaTecla. On Aceptar, a valid entry
' leaves the chosen count in Puntos and its rounded value in ImportePuntos, and the dialog closes
' with OK.
Imports CynoRex.TPV.Net.Parametros.General
Imports CynoRex.TPV.Net.Parametros.PantallaPrincipal
Imports CynoRex.TPV.Net.Parametros.Navegacion
Imports TelviZa.DAL.VGSQL
Imports CynoRex.TPV.Net.Helpers.DAL.Rutinas

Partial Public Class frmPuntos
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Backing fields for the public properties, which are the only way the caller passes data in
    ''' and reads results back.
    ''' </summary>
    Private dImportePuntos As Double
    Private iPuntos As Integer
    Private iPuntosAcumulados As Integer
    Private iPuntosVenta As Integer
    Private dImporteVenta As Double

    Public Property ImportePuntos() As Double
        Get
            Return dImportePuntos
        End Get
        Set(ByVal value As Double)
            dImportePuntos = value
        End Set
    End Property

    Public Property Puntos() As Integer
        Get
            Return iPuntos
        End Get
        Set(ByVal value As Integer)
            iPuntos = value
        End Set
    End Property

    Public Property PuntosAcumulados() As Integer
        Get
            Return iPuntosAcumulados
        End Get
        Set(ByVal value As Integer)
            iPuntosAcumulados = value
        End Set
    End Property

    Public Property PuntosVenta() As Integer
        Get
            Return iPuntosVenta
        End Get
        Set(ByVal value As Integer)
            iPuntosVenta = value
        End Set
    End Property

    Public Property ImporteVenta() As Double
        Get
            Return dImporteVenta
        End Get
        Set(ByVal value As Double)
            dImporteVenta = value
        End Set
    End Property

    ''' <summary>
    ''' ProcesaTecla returns True only for the accept and exit keys, so only those are marked
    ''' handled and other keys reach the controls.
    ''' </summary>
    Private Sub frmPuntos_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub


    Private Sub frmPuntos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        With Me
            txPuntos.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
            ' The caption shows the exchange rate of one point as stored in the Divisas row for
            ' the points code, in the usual tariff's currency. Apostrophes in the code are doubled
            ' so the SQL literal stays intact.
            .Text = "1 " & Parametros.FormasDePago.Configuracion.strDescripcionPuntos & " = " & ExecuteSQLScalar("SELECT Cambio FROM Divisas WHERE Divisa='" & Replace(Parametros.FormasDePago.Configuracion.strCodigoPuntos, "'", "''") & "'", True) & " " & Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("Divisa")
            .lbAcumulados.Text = CadenaTraducida("Generico", "PuntosAcumulados", False)
            .lbDescontar.Text = CadenaTraducida("Generico", "PuntosDescontar", False)
            .lbMax.Text = CadenaTraducida("Generico", "PuntosMaxDescontar", False)
            .lbDisponibles.Text = CadenaTraducida("Generico", "PuntosDisponibles", False)
            .BtSalir.Text = strSalir
            .BtAceptar.Text = strAceptar

            If Acciones.blnBarraMostrarImagen Then
                .BtSalir.ImageButton = resImagenes.GetResource("General.Salir.png")
                .BtAceptar.ImageButton = resImagenes.GetResource("General.Aceptar.png")
            End If

            Dim PuntosMax As Double

            .lbPuntos.Text = PuntosAcumulados

            PuntosMax = PuntosSegunImporte(ImporteVenta)

            ' The extra figure comes from PuntosAcumuladosClienteCheque only for customers flagged
            ' GenerarChequeRegalo. It is shown but never used to cap redemption.
            If Venta.Cliente.Rows(0)("GenerarChequeRegalo") Then
                .lbPuntosAcum.Text = PuntosAcumuladosClienteCheque(Venta.Cliente.Rows(0)("CodigoDeCliente"), True)
            Else
                .lbPuntosAcum.Text = .lbPuntos.Text
            End If

            ' The limit is first the smaller of the accumulated points and the count the sale
            ' amount allows. For example, 120 accumulated with 80 allowed gives a limit of 80.
            If PuntosMax > CInt(.lbPuntos.Text) Then
                .lbPuntosMax.Text = .lbPuntos.Text
            Else
                .lbPuntosMax.Text = PuntosMax
            End If

            ' An optional configured cap can lower the limit further. A value like "10%" uses the
            ' part before the sign, so a sale of 50 gives CInt(50 / 100 * 10) = 5. A plain number
            ' such as "50" caps the limit at 50.
            If Parametros.LectorTarjetas.Fidelizacion.strPuntosMaximosADescontar <> "" Then
                If InStr(Parametros.LectorTarjetas.Fidelizacion.strPuntosMaximosADescontar, "%") > 0 Then
                    Dim valor As Long
                    valor = CInt(ImporteVenta / 100 * CDbl(Mid(Parametros.LectorTarjetas.Fidelizacion.strPuntosMaximosADescontar, 1, InStr(Parametros.LectorTarjetas.Fidelizacion.strPuntosMaximosADescontar, "%") - 1)))

                    If CInt(.lbPuntosMax.Text) > valor Then
                        .lbPuntosMax.Text = valor
                    End If
                Else
                    If CInt(.lbPuntosMax.Text) > CInt(Parametros.LectorTarjetas.Fidelizacion.strPuntosMaximosADescontar) Then
                        .lbPuntosMax.Text = Parametros.LectorTarjetas.Fidelizacion.strPuntosMaximosADescontar
                    End If
                End If
            End If

            ' Zero means no earlier choice, so the box is prefilled with the limit. Otherwise the
            ' caller's previous count is shown again.
            If Puntos = 0 Then
                .txPuntos.Text = .lbPuntosMax.Text
            Else
                .txPuntos.Text = Puntos
            End If

        End With

        ' The money value of each figure comes from ImporteSegunPuntos and is formatted with the
        ' company's decimal places.
        lbImportePuntos.Text = FormatCurrency(ImporteSegunPuntos(lbPuntos.Text), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
        lbImportePuntos1.Text = FormatCurrency(ImporteSegunPuntos(lbPuntosMax.Text), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))
        lbImportePuntosAcum.Text = FormatCurrency(ImporteSegunPuntos(lbPuntosAcum.Text), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        ProcesaTecla(sender, keyAceptar)
    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ProcesaTecla(sender, keySalir)
    End Sub

    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As Keys) As Boolean
        Dim result As Boolean = True

        Select Case Key
            Case keySalir
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Case keyAceptar
                Try
                    ' An empty box counts as zero. Puntos is assigned before the range check, so a
                    ' rejected entry still leaves its value in the property.
                    Puntos = IIf(txPuntos.Text.Length > 0, txPuntos.Text, 0)
                    ' Counts above the limit or below zero show a warning and reset the box to the
                    ' limit. The dialog stays open because DialogResult is not set.
                    If Puntos > CInt(lbPuntosMax.Text) OrElse Puntos < 0 Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida(Me.Name, "msg_PuntosIncorrectos", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        txPuntos.Text = CInt(lbPuntosMax.Text)
                        Exit Try
                    End If

                    ' The amount is rounded to the company's decimal places before the caller
                    ' reads it.
                    ImportePuntos = Math.Round(ImporteSegunPuntos(Puntos), Parametros.General.Empresa.dttEmpresa.Rows(0)("DecimalesImporte"))

                    Me.DialogResult = Windows.Forms.DialogResult.OK

                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            Case Else
                result = False
        End Select

        Return result

    End Function

End Class
