' Edits one row of EmpresaInformesAlternativos on a connection the caller supplies. The row is
' keyed by report key, PC or user identifier and a user flag. The caller sets the public fields
' before showing the form: ModoNuevo picks INSERT or UPDATE, and the Id fields hold the row's
' original key. Load reads the stored report and extra copies for that key. GuardarDatos writes
' them, and the accept button closes with OK only after a successful save.
Imports System.Data.SqlClient
''' <summary>
''' Alta o edición del informe alternativo (por usuario o por PC) de un informe de empresa en
''' EmpresaInformesAlternativos. Se graba al aceptar.
''' </summary>
Public Class frmConfigurarEmpresaInformesAlternativosEditar

    Public IdTipoInforme As String
    Public IdEsUsuario As Object
    Public IdIdentificador As Object
    Public InformeDocumento As Boolean
    Public bEtiquetaArticuloCrystal As Boolean
    Public MiConexion As SqlConnection
    Public ModoNuevo As Boolean

    Private Sub frmConfigurarEmpresaInformesAlternativosEditar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtClave.Text = IdTipoInforme
        If Not ModoNuevo Then
            ' The box is checked only when CheckDBNull gives the text "1". Any other text means
            ' PC.
            chkUsuario.Checked = (CheckDBNull(IdEsUsuario, enumObjectType.StrType) = "1")
            txtIdentificador.Text = CheckDBNull(IdIdentificador)
            Dim dtt As DataTable
            ' ISNULL(Usuario,0) makes a NULL user flag match 0, so rows stored without the flag
            ' are read as PC rows.
            Dim da As New SqlDataAdapter("SELECT Valor, CopiasAdicionales FROM EmpresaInformesAlternativos WHERE Clave = @Clave AND IdPcUsuario = @Id AND ISNULL(Usuario,0) = @Usuario", MiConexion)
            da.SelectCommand.Parameters.AddWithValue("@Clave", If(IdTipoInforme, ""))
            da.SelectCommand.Parameters.AddWithValue("@Id", txtIdentificador.Text)
            da.SelectCommand.Parameters.AddWithValue("@Usuario", IIf(chkUsuario.Checked, 1, 0))
            dtt = New DataTable
            da.Fill(dtt)
            If dtt.Rows.Count > 0 Then
                txtValor.Text = CheckDBNull(dtt.Rows(0)("Valor"))
                txtCopias.Text = CheckDBNull(dtt.Rows(0)("CopiasAdicionales"))
            End If
        End If
    End Sub

    Private Function GuardarDatos() As Boolean
        Dim cmd As SqlCommand
        GuardarDatos = False
        ' Both checks trim, so text of only spaces is rejected. The copies box is not checked.
        If Trim(txtIdentificador.Text) = "" Then
            MsgBox("No se puede grabar el registro sin un usuario o PC asociado.", MsgBoxStyle.Exclamation, Traducir("Aviso"))
            Exit Function
        End If
        If Trim(txtValor.Text) = "" Then
            MsgBox("No se puede grabar el registro sin un informe asociado.", MsgBoxStyle.Exclamation, Traducir("Aviso"))
            Exit Function
        End If
        Try
            If ModoNuevo Then
                cmd = New SqlCommand("INSERT INTO EmpresaInformesAlternativos (Clave, IdPcUsuario, Usuario, Valor, CopiasAdicionales) VALUES (@Clave, @Id, @Usuario, @Valor, @Copias)", MiConexion)
            Else
                ' The WHERE clause uses the key the caller passed in, not the edited boxes, so
                ' changing the identifier or the user flag re-keys the existing row. If no row
                ' matches, nothing is written and the function still returns True.
                cmd = New SqlCommand("UPDATE EmpresaInformesAlternativos SET IdPcUsuario = @Id, Usuario = @Usuario, Valor = @Valor, CopiasAdicionales = @Copias WHERE Clave = @Clave AND IdPcUsuario = @IdAnterior AND ISNULL(Usuario,0) = @UsuarioAnterior", MiConexion)
                cmd.Parameters.AddWithValue("@IdAnterior", CheckDBNull(IdIdentificador))
                cmd.Parameters.AddWithValue("@UsuarioAnterior", IIf(CheckDBNull(IdEsUsuario, enumObjectType.StrType) = "1", 1, 0))
            End If
            cmd.Parameters.AddWithValue("@Clave", If(IdTipoInforme, ""))
            cmd.Parameters.AddWithValue("@Id", Trim(txtIdentificador.Text))
            cmd.Parameters.AddWithValue("@Usuario", IIf(chkUsuario.Checked, 1, 0))
            cmd.Parameters.AddWithValue("@Valor", txtValor.Text)
            ' Val reads the leading number: "3" gives 3, "2 copias" gives 2, and empty or
            ' non-numeric text gives 0.
            cmd.Parameters.AddWithValue("@Copias", Val(txtCopias.Text))
            ' ExecuteNonQuery needs MiConexion to be open already. This form never opens it.
            cmd.ExecuteNonQuery()
            GuardarDatos = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    Private Sub btBuscar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBuscar.Click
        ' Replace collapses a doubled separator, so a PathCliente ending in a backslash still
        ' gives "...\Reports".
        OpenFileDialog1.InitialDirectory = Replace(Aplicacion.PathCliente & "\" & "Reports", "\\", "\")
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' Only the name after the last backslash is kept, so "C:\App\Reports\Fac.rpt" becomes
        ' "Fac.rpt".
        txtValor.Text = Mid(OpenFileDialog1.FileName, InStrRev(OpenFileDialog1.FileName, "\") + 1)
    End Sub

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click, BtCancelar.Click
        Select Case UCase(sender.name)
            Case UCase("BtAceptar")
                If Not GuardarDatos() Then Exit Sub
                ' Setting DialogResult closes the modal form. A failed save exits before this, so
                ' the dialog stays open.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Case UCase("BtCancelar")
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

End Class
