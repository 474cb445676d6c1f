' Dialog that renames a section. The caller sets Seccion to the current name before showing the
' form, and the user types a new name. F12 or the accept button saves the change, while Escape or
' the exit button cancels. The buttons and the form's KeyDown all go through ProcesaTecla, which
' calls GuardarEnBase and, on success, writes the new name back into Seccion and closes with
' DialogResult.OK. GuardarEnBase rejects an empty or already existing name, renames the section in
' five local tables within one transaction and, when the company row has a web service URL,
' repeats the Secciones and Mesas renames through that service.
Imports System.Windows.Forms
Imports JalraNex.Aplicacion

Public Class frmCambioNombre

    ' ************************************************************************************************
    '
    ' Clase:	    frmCambioNombre
    ' Descripcion: 	Para cambiar el nombre de una seccion
    ' Historia:	    27/11/2008      Creado
    '
    ' ************************************************************************************************

#Region " Declaraciones "

    ''' <summary>
    ''' Holds the old section name on entry; after a successful save it holds the new name, so the
    ''' same field carries both the input and the result.
    ''' </summary>
    Private sSeccion As String

#End Region

#Region " Propiedades "
    ''' <summary>
    ''' Must be set before the form loads, because the Load handler puts it in the title and
    ''' GuardarEnBase uses it as the WHERE value; after DialogResult.OK it returns the new name.
    ''' </summary>
    Public Property Seccion() As String
        Get
            Return sSeccion
        End Get
        Set(ByVal Value As String)
            sSeccion = Value
        End Set
    End Property
#End Region

#Region " Procedimientos "
    ' -----------------------------------------------------------
    '
    ' Procedimiento:    frmSeccionFicha_KeyDown
    ' Proposito:        Captura las teclas del formulario
    '
    ' -----------------------------------------------------------
    Private Sub frmSeccionFicha_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' ProcesaTecla never assigns a return value, so the default False is what reaches
        ' e.Handled.
        e.Handled = ProcesaTecla(sender, e.KeyData)
    End Sub

    ' -----------------------------------------------------------
    '
    ' Procedimiento:    frmSeccionFicha_Load
    ' Proposito:        Evento inicial de carga
    '
    ' -----------------------------------------------------------
    Private Sub frmSeccionFicha_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        PreparaLayout()

    End Sub

    ' -----------------------------------------------------------
    '
    ' Procedimiento:    pnbAceptar_Click
    ' Proposito:        ProcesaTecla
    '
    ' -----------------------------------------------------------
    Private Sub pnbAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbAceptar.Click
        ' Clicking accept is treated exactly like pressing F12, so both paths share the same
        ' validation and saving.
        ProcesaTecla(sender, Keys.F12)
    End Sub

    ' -----------------------------------------------------------
    '
    ' Procedimiento:    pnbSalir_Click
    ' Proposito:        ProcesaTecla
    '
    ' -----------------------------------------------------------
    Private Sub pnbSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        ' Clicking exit is routed as Escape, so it cancels the same way the key does.
        ProcesaTecla(sender, Keys.Escape)
    End Sub

    ' -----------------------------------------------------------
    '
    ' Procedimiento:    GuardarEnBase
    ' Proposito:        Cambia el nombre de la seccion
    '
    ' -----------------------------------------------------------
    Private Function GuardarEnBase() As Boolean

        Dim ReturnValue As Boolean = True
        Dim sConsulta As String = ""

        ' An empty name returns False with no message, which leaves the dialog open.
        If txSeccion.Text <> "" Then


            ' Quotes are doubled before the text is placed inside the N'...' Unicode literal, so
            ' O'Hara becomes N'O''Hara'; the same escaping is used in every statement below.
            Dim dttSeccion As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionId=N" & "'" & Replace(txSeccion.Text, "'", "''") & "'", False, True)

            ' poner validacion sobre la existencia previa
            If Not dttSeccion Is Nothing AndAlso dttSeccion.Rows.Count > 0 Then
                ' A match on the new name stops here, before any transaction is opened, so there
                ' is nothing to roll back.
                MsgBox("Existing section, select another name", MsgBoxStyle.Critical)
                Return False
            End If
            
            ' blnSQLCompac picks which of the two transaction variables is used, and the same flag
            ' later picks the one to commit or roll back.
            If blnSQLCompac Then
                TransactionCobrarCOMPACT = VGSQL.VGCnn.BeginTransaction
            Else
                TransactionCobrarSQL = VGSQL.VGCnn.BeginTransaction
            End If

            Dim bConfirmada As Boolean = False

            Try
                ' Secciones is renamed first, then each table that stores the name as a plain
                ' value (Mesas.Salon, the parked sales and their lines, and the article
                ' configuration), all using the same old-to-new pair.
                sConsulta = "UPDATE Secciones SET SeccionId=N" & "'" & Replace(txSeccion.Text, "'", "''") & "' " & " WHERE SeccionId=N" & "'" & Replace(sSeccion, "'", "''") & "'"
                VGSQL.ExecuteSQL(sConsulta, False, True)

                sConsulta = "UPDATE Mesas SET Salon=N" & "'" & Replace(txSeccion.Text, "'", "''") & "' " & " WHERE Salon=N" & "'" & Replace(sSeccion, "'", "''") & "'"
                VGSQL.ExecuteSQL(sConsulta, False, True)

                sConsulta = "UPDATE TpvVentasEnReposo SET SeccionId=N" & "'" & Replace(txSeccion.Text, "'", "''") & "' " & " WHERE SeccionId=N" & "'" & Replace(sSeccion, "'", "''") & "'"
                VGSQL.ExecuteSQL(sConsulta, False, True)

                sConsulta = "UPDATE TpvVentasEnReposoLin SET SeccionId=N" & "'" & Replace(txSeccion.Text, "'", "''") & "' " & " WHERE SeccionId=N" & "'" & Replace(sSeccion, "'", "''") & "'"
                VGSQL.ExecuteSQL(sConsulta, False, True)

                sConsulta = "UPDATE TpvArticulosConfiguracion SET SeccionId=N" & "'" & Replace(txSeccion.Text, "'", "''") & "' " & " WHERE SeccionId=N" & "'" & Replace(sSeccion, "'", "''") & "'"
                VGSQL.ExecuteSQL(sConsulta, False, True)

                If blnSQLCompac Then
                    TransactionCobrarCOMPACT.Commit()
                Else
                    TransactionCobrarSQL.Commit()
                End If
                ' Set right after Commit so that a failure in the web service block below skips
                ' the rollback of an already committed transaction; in that case ReturnValue stays
                ' True and only the error message appears.
                bConfirmada = True

                '**************************************************
                '    GEN Virtual Central            -- INI --
                '**************************************************
                Dim StrWS As String = ""
                Dim intWS As Integer = 0
                ' Only row 0 of dttEmpresa is read, so that table needs at least one row; a null
                ' URL leaves StrWS empty and skips the remote update.
                If Not dttEmpresa.Rows(0).Item("UrlWS") Is DBNull.Value Then
                    StrWS = CType(dttEmpresa.Rows(0).Item("UrlWS"), String)
                End If
                If Not dttEmpresa.Rows(0).Item("WCliente") Is DBNull.Value Then
                    ' intWS is sent with each remote query; a null WCliente leaves it at 0.
                    intWS = CType(dttEmpresa.Rows(0).Item("WCliente"), Integer)
                End If
                If Not StrWS = "" Then

                    oweb.Url = StrWS
                    owebCredenciales = New web.VgeCredencialesUsuario
                    With owebCredenciales
                        ' Null user or password columns become empty strings instead of being
                        ' assigned directly.
                        If dttEmpresa.Rows(0).Item("UsuarioWS") Is DBNull.Value Then
                            .Usuario = ""
                        Else
                            .Usuario = dttEmpresa.Rows(0).Item("UsuarioWS")
                        End If
                        If dttEmpresa.Rows(0).Item("PasswordWS") Is DBNull.Value Then
                            .Password = ""
                        Else
                            .Password = dttEmpresa.Rows(0).Item("PasswordWS")
                        End If
                    End With

                    oweb.VgeCredencialesUsuarioValue = owebCredenciales

                    ' Only Secciones and Mesas are renamed remotely; the other three tables change
                    ' only in the local database.
                    sConsulta = "UPDATE Secciones SET SeccionId=N" & "'" & Replace(txSeccion.Text, "'", "''") & "' " & " WHERE SeccionId=N" & "'" & Replace(sSeccion, "'", "''") & "'"
                    oweb.EjecutarQuery(intWS, sConsulta)

                    sConsulta = "UPDATE Mesas SET Salon=N" & "'" & Replace(txSeccion.Text, "'", "''") & "' " & " WHERE Salon=N" & "'" & Replace(sSeccion, "'", "''") & "'"
                    oweb.EjecutarQuery(intWS, sConsulta)

                End If
                '**************************************************
                '    GEN Virtual Central            -- FIN --
                '**************************************************

            Catch ex As Exception

                'Roolbak de la transaccion
                If Not bConfirmada Then
                    ' Reached only when the exception happened before Commit, so the same
                    ' transaction that was opened above is rolled back.
                    If blnSQLCompac Then
                        TransactionCobrarCOMPACT.Rollback()
                    Else
                        TransactionCobrarSQL.Rollback()
                    End If

                    ReturnValue = False
                End If

                ' This message appears in both cases, whether the failure came before or after the
                ' commit.
                MsgBox("Error: " & ex.Message)

            End Try

        Else

            ReturnValue = False

        End If

        Return ReturnValue


    End Function

    ' -----------------------------------------------------------
    '
    ' Procedimiento:    PreparaLayout
    ' Proposito:        Carga los controles con las cadenas de idioma
    '
    ' -----------------------------------------------------------
    Private Sub PreparaLayout()

        ' sSeccion must already hold the old name here, or the title ends with a blank.
        Me.Text = Aplicacion.CadenaTraducida("Generico", "CambiarNombre") & " " & sSeccion
        lbSeccion.Text = Aplicacion.CadenaTraducida("Generico", "NuevoNombre")

        pnbAceptar.Text = Aplicacion.CadenaTraducida("Generico", "pnbAceptar", "F12", False, True)
        pnbSalir.Text = Aplicacion.CadenaTraducida("Generico", "pnbSalir", "Esc", False, True)

        pnbSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
        pnbAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")


        ' The input box starts empty each time the form loads.
        txSeccion.Text = ""
    End Sub

    ' -----------------------------------------------------------
    '
    ' Procedimiento:    ProcesaTecla
    ' Proposito:        Procesa las teclas de aceptar y salir
    '
    ' -----------------------------------------------------------
    Private Function ProcesaTecla(ByVal sender As Object, ByVal Key As System.Windows.Forms.Keys) As Boolean

        Select Case Key

            Case Keys.F12

                ' Seccion is overwritten only after a successful save; on failure the form stays
                ' open and DialogResult is unchanged.
                If GuardarEnBase() Then
                    Seccion = txSeccion.Text
                    Me.DialogResult = DialogResult.OK
                End If

            Case Keys.Escape
                ' Escape closes the dialog without touching the database or Seccion.
                Me.DialogResult = DialogResult.Cancel

        End Select
    End Function
#End Region

End Class
