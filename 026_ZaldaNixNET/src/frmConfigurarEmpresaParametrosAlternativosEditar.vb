' Edits one row of EmpresaParametrosAlternativos on the caller's connection. The row is keyed by
' section, parameter key, PC or user identifier and a user flag. The caller sets the public fields
' first: ModoNuevo picks INSERT or UPDATE, IdValor seeds a new row's value, and the Id fields hold
' the edited row's original key. Load fills the boxes, GuardarDatos writes them, and accept
' returns OK only after a successful save.
Imports System.Data.SqlClient
''' <summary>
''' Alta o edición de un valor alternativo (por usuario o por PC) de un parámetro de empresa en
''' EmpresaParametrosAlternativos. Se graba al aceptar.
''' </summary>
Public Class frmConfigurarEmpresaParametrosAlternativosEditar

    Public IdSeccionParametro As String
    Public IdTipoParametro As String
    Public IdValor As String
    Public IdEsUsuario As Object
    Public IdIdentificador As Object
    Public MiConexion As SqlConnection
    Public ModoNuevo As Boolean

    Private Sub frmConfigurarEmpresaParametrosAlternativosEditar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtSeccion.Text = IdSeccionParametro
        txtClave.Text = IdTipoParametro
        If ModoNuevo Then
            txtValor.Text = IdValor
        Else
            ' Any text other than "1" from CheckDBNull leaves the box unchecked, which means PC.
            chkUsuario.Checked = (CheckDBNull(IdEsUsuario, enumObjectType.StrType) = "1")
            txtIdentificador.Text = CheckDBNull(IdIdentificador)
            ' ExecuteScalar needs MiConexion to be open already. A NULL user flag is compared as
            ' 0.
            Dim cmd As New SqlCommand("SELECT Valor FROM EmpresaParametrosAlternativos WHERE Seccion = @Seccion AND Clave = @Clave AND IdPCUsuario = @Id AND ISNULL(Usuario,0) = @Usuario", MiConexion)
            cmd.Parameters.AddWithValue("@Seccion", If(IdSeccionParametro, ""))
            cmd.Parameters.AddWithValue("@Clave", If(IdTipoParametro, ""))
            cmd.Parameters.AddWithValue("@Id", txtIdentificador.Text)
            cmd.Parameters.AddWithValue("@Usuario", IIf(chkUsuario.Checked, 1, 0))
            ' Only the first column of the first matching row is read.
            txtValor.Text = CheckDBNull(cmd.ExecuteScalar)
        End If
    End Sub

    Private Function GuardarDatos() As Boolean
        Dim cmd As SqlCommand
        GuardarDatos = False
        ' Only the identifier is checked, so an empty value can be saved.
        If Trim(txtIdentificador.Text) = "" Then
            MsgBox("No se puede grabar el registro sin un usuario o PC asociado.", MsgBoxStyle.Exclamation, Traducir("Aviso"))
            Exit Function
        End If
        Try
            If ModoNuevo Then
                cmd = New SqlCommand("INSERT INTO EmpresaParametrosAlternativos (Seccion, Clave, IdPCUsuario, Usuario, Valor) VALUES (@Seccion, @Clave, @Id, @Usuario, @Valor)", MiConexion)
            Else
                ' The WHERE clause uses the original key fields, not the edited boxes, so changing
                ' the identifier or the user flag re-keys the row. If no row matches, nothing is
                ' updated and the function still returns True.
                cmd = New SqlCommand("UPDATE EmpresaParametrosAlternativos SET IdPCUsuario = @Id, Usuario = @Usuario, Valor = @Valor WHERE Seccion = @Seccion AND Clave = @Clave AND IdPCUsuario = @IdAnterior AND ISNULL(Usuario,0) = @UsuarioAnterior", MiConexion)
                cmd.Parameters.AddWithValue("@IdAnterior", CheckDBNull(IdIdentificador))
                cmd.Parameters.AddWithValue("@UsuarioAnterior", IIf(CheckDBNull(IdEsUsuario, enumObjectType.StrType) = "1", 1, 0))
            End If
            cmd.Parameters.AddWithValue("@Seccion", If(IdSeccionParametro, ""))
            cmd.Parameters.AddWithValue("@Clave", If(IdTipoParametro, ""))
            cmd.Parameters.AddWithValue("@Id", Trim(txtIdentificador.Text))
            cmd.Parameters.AddWithValue("@Usuario", IIf(chkUsuario.Checked, 1, 0))
            cmd.Parameters.AddWithValue("@Valor", txtValor.Text)
            cmd.ExecuteNonQuery()
            GuardarDatos = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click, BtCancelar.Click
        Select Case UCase(sender.name)
            Case UCase("BtAceptar")
                If Not GuardarDatos() Then Exit Sub
                ' A failed save exits before DialogResult is set, so the form stays open.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Case UCase("BtCancelar")
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

End Class
