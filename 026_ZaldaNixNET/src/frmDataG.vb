Imports System.Windows.Forms
Imports System.Data.SqlClient

Public Class frmDataG

    Public MiConexion As SqlConnection
    Public Grup As cGrup
    Public GrupsAplicacio As cGrups
    Public AltaGrup As Boolean
    Public GrupModificat As Boolean


    Private EstatForm As Integer
    Private Const E_ALTA_GRUP As Integer = 0
    Private Const E_EDICIO_GRUP As Integer = 1
    Private Const E_EDICIO_GRUP_MODIFICAT As Integer = 2

    Private bCargando As Boolean = False

    ''' <summary>
    ''' Only edit mode moves to modified; add mode stays add so Aceptar still reports a new group.
    ''' </summary>
    Private Sub Canvis()
        ' Actualiza el estado del formulario

        If EstatForm = E_EDICIO_GRUP Then EstatForm = E_EDICIO_GRUP_MODIFICAT

    End Sub

#Region " Metodos privados de validación de datos "

    Private Function ValidacioCodiGrup() As Boolean
        ' Valida el grupo tecleado

        Dim bCodiGrupOk As Boolean
        Dim iGrup As Integer
        Dim oGruAux As cGrup
        Dim sMsg As String

        ' Load fills the fields in code, so validation is skipped while bCargando is set.
        If bCargando Then Exit Function

        bCodiGrupOk = True

        ' Comprueba que el código no esté vacío
        If TextBoxCodigoGrupo.Text = "" Then
            Beep()
            sMsg = "El código del grupo no puede estar vacío. Es necesario introducir un código para el grupo."
            MsgBox(sMsg, MsgBoxStyle.Exclamation, Traducir("Aviso"))
            bCodiGrupOk = False
            ' On error the last accepted code is restored, so Grup never holds an empty or
            ' duplicate code.
            TextBoxCodigoGrupo.Text = Grup.CodiGrup
            TextBoxCodigoGrupo.Focus()
            Exit Function
        End If

        ' Comprueba que no haya dos grupos con el mismo código

        iGrup = 0
        For Each oGruAux In GrupsAplicacio.Grups
            ' Case-insensitive comparison, so "abc" and "ABC" count as the same code.
            If UCase$(oGruAux.CodiGrup) = UCase$(TextBoxCodigoGrupo.Text) Then
                iGrup = iGrup + 1
            End If
        Next

        ' In add mode the new group is not yet in the collection, so a match means another group
        ' already uses the code; in edit mode a match is allowed only when it is the group's own
        ' unchanged code.
        If EstatForm = E_ALTA_GRUP And iGrup = 1 Then
            ' Error, grupo único
            bCodiGrupOk = False

        ElseIf EstatForm <> E_ALTA_GRUP AndAlso (iGrup >= 1 And UCase$(Grup.CodiGrup) <> UCase$(TextBoxCodigoGrupo.Text)) Then
            ' Estamos editando, permitimos ir al mismo. Otro grupo con las mismas condiciones. Marcamos error
            bCodiGrupOk = False
        End If

        If bCodiGrupOk Then
            If Grup.CodiGrup <> TextBoxCodigoGrupo.Text Then
                If EstatForm = E_EDICIO_GRUP Or EstatForm = E_EDICIO_GRUP_MODIFICAT Then
                    ' Estamos cambiando el nombre del grupo

                    Grup.CopiarDadesGrup(GrupsAplicacio.Grups.Item(Grup.CodiGrup))
                    GrupsAplicacio.Grups.Remove(Grup.CodiGrup)
                    Grup.CodiGrup = TextBoxCodigoGrupo.Text
                    GrupsAplicacio.Grups.Add(Grup, Grup.CodiGrup)
                End If
                Grup.CodiGrup = TextBoxCodigoGrupo.Text
                Canvis()
            End If
        Else
            Beep()
            sMsg = "Existe otro grupo con el mismo código. Debe identificar al grupo de forma única."
            MsgBox(sMsg, MsgBoxStyle.Exclamation, Traducir("Aviso"))
            bCodiGrupOk = False
            TextBoxCodigoGrupo.Text = Grup.CodiGrup
            TextBoxCodigoGrupo.Focus()
        End If

        ValidacioCodiGrup = bCodiGrupOk

    End Function

    Private Function ValidacioNomGrup() As Boolean
        ' Valida el nombre tecleado
        ' Solo tiene validación porqué es necesario teclear el nombre del grupo

        ValidacioNomGrup = True

        If TextBoxNombreGrupo.Text = Grup.Nom Then Exit Function

        Grup.Nom = TextBoxNombreGrupo.Text
        Canvis()

    End Function

    Private Function ValidacioNivell() As Boolean
        ' Validación del nivel de seguridad cuando se pierde el foco el TextBox correspondiente

        ValidacioNivell = True

        If NivelSeguridad.Value = Grup.Nivel Then Exit Function

        Grup.Nivel = NivelSeguridad.Value
        Canvis()

    End Function

#End Region

    Private Function Validar_Dades(ByVal sender As Object) As Boolean
        ' Funcion para validar un campo
        ' Recibe el control que realizó la llamada, usaremos su nombre para determinar si se llamó por pérdida de foco o por cerrar
        ' Debemos mirar de no confundirnos en el nombre del control asignado al botón de cancelar
        ' Devuelve un false en caso de error y el foco en el campo correspondiente

        Dim bRetorn As Boolean

        Validar_Dades = True
        Try

            ' No es un evento de un boton

            bRetorn = True
            ' Dispatch is by the control's Name property, so renaming a control silently skips its
            ' validation.
            Select Case sender.name
                Case "TextBoxCodigoGrupo"
                    bRetorn = ValidacioCodiGrup()

                Case "TextBoxNombreGrupo"
                    bRetorn = ValidacioNomGrup()

                Case "NivelSeguridad"
                    bRetorn = ValidacioNivell()

            End Select

            If bRetorn = False Then
                sender.Focus()
            End If

            Validar_Dades = bRetorn

        Catch

            ' Any exception during validation counts as a failed validation.
            Validar_Dades = False

        End Try

    End Function

    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancelar.Click, btAceptar.Click

        Select Case UCase(sender.name)
            Case UCase("BtAceptar")
                ' Damos de alta el grupo y cerramos. Validamos los datos antes (el nivel mostrado también)

                If Validar_Dades(TextBoxCodigoGrupo) AndAlso Validar_Dades(NivelSeguridad) Then

                    Select Case EstatForm
                        Case E_ALTA_GRUP
                            ' Dates are stored as dd/MM/yyyy text, the same format used for
                            ' DataAlta.
                            Grup.DataUltimaModificacio = Format$(Now, "dd/MM/yyyy")
                            AltaGrup = True
                        Case E_EDICIO_GRUP_MODIFICAT
                            Grup.DataUltimaModificacio = Format$(Now, "dd/MM/yyyy")
                            GrupModificat = True
                        Case E_EDICIO_GRUP
                            GrupModificat = False
                    End Select
                Else
                    Exit Sub
                End If

            Case UCase("btCancelar")
                ' Hay que regresar a la situación anterior
                Select Case EstatForm
                    Case E_ALTA_GRUP
                        AltaGrup = False
                    Case E_EDICIO_GRUP, E_EDICIO_GRUP_MODIFICAT
                        GrupModificat = False
                End Select
        End Select

        ' Both buttons set OK, so callers read AltaGrup and GrupModificat to know the outcome.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub TextBoxCodigoGrupo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxCodigoGrupo.LostFocus, NivelSeguridad.LostFocus, TextBoxNombreGrupo.LostFocus

        ' Skipping validation when focus goes to Cancel lets the user leave with an invalid code.
        If btCancelar.Focused Then Exit Sub

        Validar_Dades(sender)

    End Sub

    Private Sub frmDataG_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed

    End Sub

    Private Sub frmDataG_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Intro(sender, e)

    End Sub

    Private Sub frmDataG_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        ' KeyPreview lets F12 reach the form from any control.
        If (e.KeyCode = Windows.Forms.Keys.F12) Then
            ' Acepta los cambios. Equivalente a hacer clic en el botón Aceptar
            btAceptar.PerformClick()
        End If

    End Sub

    Private Sub frmDataG_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Limits are set before Value is assigned, so the value is checked against these limits
        ' and not the designer maximum of 10.
        NivelSeguridad.Minimum = MinimoNivelUsuarioOGrupo
        NivelSeguridad.Maximum = MaximoNivelUsuarioOGrupo
        bCargando = True
        If Not Grup Is Nothing Then
            TextBoxCodigoGrupo.Text = Grup.CodiGrup
            TextBoxNombreGrupo.Text = Grup.Nom
            TextBoxFechaAlta.Text = Grup.DataAlta
            TextBoxUltimaModificacion.Text = Grup.DataUltimaModificacio
            ' A null or negative stored level is shown as 0.
            NivelSeguridad.Value = IIf(CheckDBNull(Grup.Nivel, enumObjectType.IntType) >= 0, Grup.Nivel, 0)
            EstatForm = E_EDICIO_GRUP
        Else
            Grup = New cGrup
            Grup.CodiGrup = ""
            Grup.DataAlta = Format$(Now, "dd/MM/yyyy")
            Grup.MiConexion = MiConexion
            Grup.ObtenirPermisos()
            TextBoxFechaAlta.Text = Grup.DataAlta
            NivelSeguridad.Value = NivelSeguridad.Minimum
            EstatForm = E_ALTA_GRUP
        End If
        bCargando = False
    End Sub

End Class
