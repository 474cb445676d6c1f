' Lets the sales form's layout be edited in design mode. A click on the article, family, usual,
' supplement or alternative button bar positions a DevExpress popup near the pointer, loads that
' bar's buttons and closes the other design popups. The popup is only opened when
' bEstadoModoDiseño is set and neither blnCargando nor blnRefrescando is. bPopupDeFamilias and
' sHabSupAlt record which bar the open popup is editing. In design mode, clicking the logo stores
' a chosen image in Empresa.Logo through SQL Server or SQL Server Compact; otherwise it refreshes
' sales, and a right click can delete every parked sale.
Imports VSArticulos
Imports System.IO
Imports CynoRex.BD.DAL
Imports CynoRex.TPV.Net.Puertos

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Opens the family/article design popup for the article bar, first placing it vertically
    ''' around the pointer so it stays inside the usable height of the form.
    ''' </summary>
    Private Sub BarraArticulos1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles BarraArticulos1.MouseClick
        If bEstadoModoDiseño = True Then
            If Not blnCargando AndAlso Not blnRefrescando Then
                Dim iVDBarra As Integer
                Dim intY As Integer
                Dim posicionY As Integer
                ' Usable height is the form height minus twice the status bar height; the branches
                ' below compare the pointer's screen Y against this bound.
                iVDBarra = Me.Height - (StbDatosVenta.Height * 2)
                intY = System.Windows.Forms.Control.MousePosition.Y
                ' Centred case: with a container height of 600 (half 300) and iVDBarra 900, a
                ' click at Y=400 has 400>=300 and 500>=300, so Top becomes 400-300=100.
                If intY >= Int(PopupContainerFamilia.Height / 2) AndAlso (iVDBarra - intY) >= Int(PopupContainerFamilia.Height / 2) Then
                    posicionY = intY - Int(PopupContainerFamilia.Height / 2)
                    PopupEditFamilia.Top = posicionY
                ElseIf (iVDBarra - intY) < 500 Then
                    ' With Y=700 and container height 600, only 200 pixels remain below and
                    ' 700>600, so the popup's bottom edge is put at the pointer (Top = 700 minus
                    ' the popup editor height).
                    If intY > PopupContainerFamilia.Height Then
                        PopupEditFamilia.Top = intY - PopupEditFamilia.Height
                    Else
                        ' Pointer is no lower than the container height, so the popup is raised
                        ' only by the part of its height that does not fit in the space left below
                        ' the pointer.
                        PopupEditFamilia.Top = intY - (PopupEditFamilia.Height - (iVDBarra - intY))
                    End If
                Else
                    ' Reached when the pointer is above half the container height and at least 500
                    ' pixels remain below; for example Y=200 with half 300 and iVDBarra 900 gives
                    ' Top = 200 minus the editor height.
                    posicionY = intY - PopupEditFamilia.Height
                    PopupEditFamilia.Top = posicionY
                End If
                PopupEditFamilia.Left = System.Windows.Forms.Control.MousePosition.X
                ' The False argument goes together with bPopupDeFamilias = False further down,
                ' both marking that the popup is editing article buttons rather than family
                ' buttons.
                CargarBotonFamilias("", False)
                ' The tab caption uses LiteralModelo from the first Empresa row when it is neither
                ' DBNull nor empty, and otherwise falls back to the translated word for articles;
                ' the table must have at least one row.
                If Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") Is System.DBNull.Value = False Then
                    If Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo") <> "" Then
                        TFamParam.Text = CadenaTraducida("Diseño", "Panel", False) + " " & Parametros.General.Empresa.dttEmpresa.Rows(0)("LiteralModelo")
                    Else
                        TFamParam.Text = CadenaTraducida("Diseño", "Panel", False) + " " + CadenaTraducida("Diseño", "Articulos", False)
                    End If
                Else
                    TFamParam.Text = CadenaTraducida("Diseño", "Panel", False) + " " + CadenaTraducida("Diseño", "Articulos", False)
                End If
                ' Shows the parameters tab and disables the design tab while this popup is open.
                TabFamilias.SelectedTabPage = TFamParam
                TabFamDiseño.PageEnabled = False
                bPopupDeFamilias = False
                PopupEditHabSupAlt.ClosePopup()
                PopupEditTeclado.ClosePopup()
                PopupEditGrid.ClosePopup()
                PopupEditVisor.ClosePopup()
                PopupEditVendedores.ClosePopup()
                PopupEditAcciones.ClosePopup()
                PopupEditFamilia.ShowPopup()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same placement logic as the article bar, but the family popup is closed first so that it
    ''' reopens at the new position with the family buttons.
    ''' </summary>
    Private Sub BarraFamilias1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles BarraFamilias1.MouseClick
        If bEstadoModoDiseño = True Then
            If Not blnCargando AndAlso Not blnRefrescando Then
                PopupEditFamilia.ClosePopup()
                Dim iVDBarra As Integer
                Dim intY As Integer
                Dim posicionY As Integer
                iVDBarra = Me.Height - (StbDatosVenta.Height * 2)

                intY = System.Windows.Forms.Control.MousePosition.Y
                If intY >= Int(PopupContainerFamilia.Height / 2) AndAlso (iVDBarra - intY) >= Int(PopupContainerFamilia.Height / 2) Then
                    posicionY = intY - Int(PopupContainerFamilia.Height / 2)
                    PopupEditFamilia.Top = posicionY
                ElseIf (iVDBarra - intY) < 500 Then
                    If intY > PopupContainerFamilia.Height Then
                        PopupEditFamilia.Top = intY - PopupEditFamilia.Height
                    Else
                        PopupEditFamilia.Top = intY - (PopupEditFamilia.Height - (iVDBarra - intY))
                    End If
                Else
                    posicionY = intY - PopupEditFamilia.Height
                    PopupEditFamilia.Top = posicionY
                End If
                PopupEditFamilia.Left = System.Windows.Forms.Control.MousePosition.X
                ' True here, together with bPopupDeFamilias = True, selects family-button editing
                ' for the shared popup.
                CargarBotonFamilias("", True)
                TFamParam.Text = CadenaTraducida("Diseño", "Panel", False) + " " + CadenaTraducida("Generico", "Familia", False)
                TabFamilias.SelectedTabPage = TFamParam
                TabFamDiseño.PageEnabled = False
                bPopupDeFamilias = True
                PopupEditHabSupAlt.ClosePopup()
                PopupEditTeclado.ClosePopup()
                PopupEditGrid.ClosePopup()
                PopupEditVisor.ClosePopup()
                PopupEditVendedores.ClosePopup()
                PopupEditAcciones.ClosePopup()
                PopupEditFamilia.ShowPopup()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other bars, this popup is not centred or clamped: its top-left corner goes
    ''' straight to the pointer, and the container keeps whatever size it had last.
    ''' </summary>
    Private Sub BarraArticulosHabituales1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles BarraArticulosHabituales1.MouseClick
        If bEstadoModoDiseño = True Then
            If Not blnCargando AndAlso Not blnRefrescando Then
                PopupEditHabSupAlt.ClosePopup()
                PopupEditHabSupAlt.Top = System.Windows.Forms.Control.MousePosition.Y
                PopupEditHabSupAlt.Left = System.Windows.Forms.Control.MousePosition.X
                ' sHabSupAlt is set before CargarBotonHabSupAlt, which receives it, so the shared
                ' popup knows which of the three bars it is editing.
                sHabSupAlt = "HABITUALES"
                THabSupAltParam.Text = CadenaTraducida("Diseño", "Panel", False) + " " + CadenaTraducida("Diseño", "Habituales", False)
                CargarBotonHabSupAlt(sHabSupAlt)
                PopupEditFamilia.ClosePopup()
                PopupEditTeclado.ClosePopup()
                PopupEditGrid.ClosePopup()
                PopupEditVisor.ClosePopup()
                PopupEditVendedores.ClosePopup()
                PopupEditAcciones.ClosePopup()
                PopupEditHabSupAlt.ShowPopup()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the shared usual/supplement/alternative popup for the supplement bar after resetting
    ''' the container to a fixed 483 by 233.
    ''' </summary>
    Private Sub BarraSuplementos1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles BarraSuplementos1.MouseClick
        If bEstadoModoDiseño = True Then
            If Not blnCargando AndAlso Not blnRefrescando Then
                PopupEditHabSupAlt.ClosePopup()
                ' The container size is fixed before placement because the vertical rule uses half
                ' its height: Int(483/2) = 241, so centring needs 241 pixels above and below the
                ' pointer.
                PopupContainerHabSupAlt.Height = 483
                PopupContainerHabSupAlt.Width = 233

                Dim iVDBarra As Integer
                Dim intY As Integer
                Dim posicionY As Integer
                iVDBarra = Me.Height - (StbDatosVenta.Height * 2)

                intY = System.Windows.Forms.Control.MousePosition.Y
                If intY >= Int(PopupContainerHabSupAlt.Height / 2) AndAlso (iVDBarra - intY) >= Int(PopupContainerHabSupAlt.Height / 2) Then
                    posicionY = intY - Int(PopupContainerHabSupAlt.Height / 2)
                    PopupEditHabSupAlt.Top = posicionY
                ElseIf (iVDBarra - intY) < 500 Then
                    If intY > PopupContainerHabSupAlt.Height Then
                        PopupEditHabSupAlt.Top = intY - PopupEditHabSupAlt.Height
                    Else
                        PopupEditHabSupAlt.Top = intY - (PopupEditHabSupAlt.Height - (iVDBarra - intY))
                    End If
                Else
                    posicionY = intY - PopupEditHabSupAlt.Height
                    PopupEditHabSupAlt.Top = posicionY
                End If

                PopupEditHabSupAlt.Left = System.Windows.Forms.Control.MousePosition.X
                sHabSupAlt = "SUPLEMENTOS"
                THabSupAltParam.Text = CadenaTraducida("Diseño", "Panel", False) + " " + CadenaTraducida("Diseño", "Complementos", True)
                CargarBotonHabSupAlt(sHabSupAlt)
                PopupEditFamilia.ClosePopup()
                PopupEditTeclado.ClosePopup()
                PopupEditGrid.ClosePopup()
                PopupEditVisor.ClosePopup()
                PopupEditVendedores.ClosePopup()
                PopupEditAcciones.ClosePopup()
                PopupEditHabSupAlt.ShowPopup()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Identical to the supplement handler except for the mode string and caption, so the popup is
    ''' resized and placed the same way.
    ''' </summary>
    Private Sub BarraAlternativos1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles BarraAlternativos1.MouseClick
        If bEstadoModoDiseño = True Then
            If Not blnCargando AndAlso Not blnRefrescando Then
                PopupEditHabSupAlt.ClosePopup()
                PopupContainerHabSupAlt.Height = 483
                PopupContainerHabSupAlt.Width = 233
                Dim iVDBarra As Integer
                Dim intY As Integer
                Dim posicionY As Integer
                iVDBarra = Me.Height - (StbDatosVenta.Height * 2)

                intY = System.Windows.Forms.Control.MousePosition.Y
                If intY >= Int(PopupContainerHabSupAlt.Height / 2) AndAlso (iVDBarra - intY) >= Int(PopupContainerHabSupAlt.Height / 2) Then
                    posicionY = intY - Int(PopupContainerHabSupAlt.Height / 2)
                    PopupEditHabSupAlt.Top = posicionY
                ElseIf (iVDBarra - intY) < 500 Then
                    If intY > PopupContainerHabSupAlt.Height Then
                        PopupEditHabSupAlt.Top = intY - PopupEditHabSupAlt.Height
                    Else
                        PopupEditHabSupAlt.Top = intY - (PopupEditHabSupAlt.Height - (iVDBarra - intY))
                    End If
                Else
                    posicionY = intY - PopupEditHabSupAlt.Height
                    PopupEditHabSupAlt.Top = posicionY
                End If

                PopupEditHabSupAlt.Left = System.Windows.Forms.Control.MousePosition.X
                sHabSupAlt = "ALTERNATIVOS"
                THabSupAltParam.Text = CadenaTraducida("Diseño", "Panel", False) + " " + CadenaTraducida("Diseño", "Alternativos", False)
                CargarBotonHabSupAlt(sHabSupAlt)
                PopupEditFamilia.ClosePopup()
                PopupEditTeclado.ClosePopup()
                PopupEditGrid.ClosePopup()
                PopupEditVisor.ClosePopup()
                PopupEditVendedores.ClosePopup()
                PopupEditAcciones.ClosePopup()
                PopupEditHabSupAlt.ShowPopup()
            End If
        End If
    End Sub

    ''' <summary>
    ''' In design mode, replaces the logo with a user-chosen image and saves its bytes to the
    ''' database; outside design mode, the click only refreshes the sales view.
    ''' </summary>
    Private Sub PiLogo_Click(sender As System.Object, e As System.EventArgs) Handles PiLogo.Click
        If bEstadoModoDiseño = True Then
            OFD.Filter = "Images (*.jpg;*.png;*.bmp)|*.jpg;*.png;*.bmp"
            OFD.Title = "Logo"

            If OFD.ShowDialog() = DialogResult.OK Then
                ' The picture box is updated before the save is tried, so if the database write
                ' fails the new logo still shows on screen.
                PiLogo.Image = Image.FromFile(OFD.FileName)
                Dim arrImage() As Byte
                Dim strConnection As String

                ' blnSQLCompac chooses the provider; both branches run the same UPDATE and
                ' serialisation and differ only in the connection and command classes.
                If blnSQLCompac = False Then
                    ' The SQL Server connection string is built from ConnectionParams with SQL
                    ' login credentials and a 120-second connect timeout.
                    strConnection = "Initial Catalog= " & ConnectionParams.Database & ";Data Source=" & ConnectionParams.Server & ";User Id=" & ConnectionParams.User & ";Pwd=" & ConnectionParams.Pwd & " ;Connect Timeout=120"
                    Dim cn As New System.Data.SqlClient.SqlConnection(strConnection)

                    Try
                        cn.Open()
                        ' The UPDATE has no WHERE clause, so every row of Empresa gets the same
                        ' logo.
                        Dim cmd As New System.Data.SqlClient.SqlCommand("UPDATE Empresa SET Logo=@Imagen", cn)
                        Dim prmImage As New System.Data.SqlClient.SqlParameter("@Imagen", SqlDbType.Image)

                        ' Create a memory stream to hold the output.
                        Dim mstream As New System.IO.MemoryStream()
                        ' The image is saved in the RawFormat it was loaded in, so the stored
                        ' bytes keep the format of the chosen file.
                        PiLogo.Image.Save(mstream, PiLogo.Image.RawFormat)
                        arrImage = mstream.ToArray()

                        prmImage.Value = arrImage
                        cmd.Parameters.Add(prmImage)
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        ' Any failure, from opening the connection to running the command, ends in
                        ' a warning box with the exception message and nothing is retried.
                        DevExpress.XtraEditors.XtraMessageBox.Show(Me, ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Finally
                        cn.Dispose()
                    End Try
                Else
                    ' For SQL Server Compact, ConnectionParams.Database is used as the data source
                    ' itself, with only a password and no server or user.
                    strConnection = "Data Source=" & ConnectionParams.Database & "; Password =" & ConnectionParams.Pwd
                    Dim cn As New System.Data.SqlServerCe.SqlCeConnection(strConnection)

                    Try
                        cn.Open()
                        Dim cmd As New System.Data.SqlServerCe.SqlCeCommand("UPDATE Empresa SET Logo=@Imagen", cn)
                        Dim prmImage As New System.Data.SqlServerCe.SqlCeParameter("@Imagen", SqlDbType.Image)

                        ' Create a memory stream to hold the output.
                        Dim mstream As New System.IO.MemoryStream()
                        PiLogo.Image.Save(mstream, PiLogo.Image.RawFormat)
                        arrImage = mstream.ToArray()

                        prmImage.Value = arrImage
                        cmd.Parameters.Add(prmImage)
                        cmd.ExecuteNonQuery()
                    Catch ex As Exception
                        DevExpress.XtraEditors.XtraMessageBox.Show(Me, ex.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Finally
                        cn.Dispose()
                    End Try
                End If
            End If
        Else
            ' Not in design mode: the logo acts as a button that refreshes sales through Mesa.
            Mesa.RefrescarVentas(False)
        End If
    End Sub

    ''' <summary>
    ''' A right click deletes all parked sales, unless the vendor's permissions deny it.
    ''' </summary>
    Private Sub PiLogo_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles PiLogo.MouseClick
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' The permission list is semicolon-delimited, so searching for ";OcultoBorrarVenta;"
            ' matches the whole token; when it is found the action is refused.
            If InStr(sPermisosVendedor, ";OcultoBorrarVenta;") > 0 Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Me, CadenaTraducida(Name, "msg_NoPermiso", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            Else
                ' The audit record is written before the confirmation dialog, so an attempt is
                ' logged even if the user then answers No.
                Helpers.DAL.Rutinas.GrabarAuditoria(CadenaTraducidaT("Accion", "OcultoBorrarVenta", False).ToUpper, "Remove all sales", "TPVNET", "Sesión")

                If DevExpress.XtraEditors.XtraMessageBox.Show(Me, CadenaTraducida("Generico", "msg_EliminarVentas", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then

                    ' Lines are deleted before their headers, and both tables are cleared
                    ' completely, not just the current sale.
                    VGSQL.ExecuteSQL("DELETE FROM TPVVentasEnReposoLin", False, True)
                    VGSQL.ExecuteSQL("DELETE FROM TPVVentasEnReposo", False, True)

                    ' After clearing, a new empty sale is started through the same action
                    ' dispatcher the buttons use.
                    ProcesaAccion("OcultoNuevaVenta", Me)
                    ' The vendor bar is reset only when sales are tied to a single vendor and the
                    ' bar is visible.
                    If Parametros.Vendedores.Formulario.blnVincularVentaUnica = True Then
                        If Parametros.PantallaPrincipal.Vendedores.blnBarraVisible = True Then
                            BarraVendedores1.Reinicializar()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

End Class
