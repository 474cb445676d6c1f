' Builds an editor at run time for one row of a shop table passed in by the caller.
' InicializarForm finds or creates the row and lays out a label and text box per column. The
' accept button writes the boxes back through GuardarDatos, changing the caller's table in memory.
' InicializarForm must run first, since it sets drTienda.
Imports System.Data.SqlClient
''' <summary>
''' Edición de una tienda on-line (fila de EmpresaTiendaOnLine) sobre la tabla que recibe del formulario
''' de configuración de Internet; los cambios se graban cuando aquel guarda sus datos.
''' </summary>
Public Class frmTiendaPSEditar

    Private MiConexion As SqlConnection
    Private taPS As DataTable
    Private drTienda As DataRow
    Private bNuevo As Boolean

    Public Sub InicializarForm(ByVal Conexion As SqlConnection, ByVal taTiendas As DataTable, ByVal lTienda As Long)
        Dim dr() As DataRow
        Dim iFila As Integer = 0

        MiConexion = Conexion
        taPS = taTiendas
        ' A shop number of 0 means a new row: NewRow gives it the table's columns, but it is not
        ' in taPS.Rows yet.
        bNuevo = (lTienda = 0)
        If bNuevo Then
            drTienda = taPS.NewRow
        Else
            dr = taPS.Select("NumeroDeTienda = " & lTienda)
            ' An unknown number leaves drTienda as Nothing and builds no boxes, so accepting then
            ' does nothing.
            If dr.Length = 0 Then Exit Sub
            drTienda = dr(0)
        End If

        ' Una etiqueta y una caja de texto por cada columna de la tabla
        For Each col As DataColumn In taPS.Columns
            Dim lb As New Label
            Dim tx As New TextBox
            lb.Text = col.ColumnName
            ' Rows are 26 pixels apart, so the third column (iFila 2) puts its label at y 67 and
            ' its box at y 64.
            lb.Location = New Point(12, 15 + iFila * 26)
            lb.Size = New Size(170, 20)
            ' The box takes its column's name so GuardarDatos can find it again through
            ' pnDatos.Controls.
            tx.Name = col.ColumnName
            tx.Location = New Point(185, 12 + iFila * 26)
            tx.Size = New Size(300, 20)
            tx.Text = CheckDBNull(drTienda(col.ColumnName))
            pnDatos.Controls.Add(lb)
            pnDatos.Controls.Add(tx)
            iFila += 1
        Next
    End Sub

    Private Function GuardarDatos() As Boolean
        GuardarDatos = False
        Try
            ' Without a numeric shop number nothing is written and the form stays open.
            If Not IsNumeric(pnDatos.Controls("NumeroDeTienda").Text) Then
                MsgBox("No se puede grabar la tienda sin un número de tienda.", MsgBoxStyle.Exclamation, Traducir("Aviso"))
                Exit Function
            End If
            drTienda.BeginEdit()
            For Each col As DataColumn In taPS.Columns
                Dim sValor As String = pnDatos.Controls(col.ColumnName).Text
                ' Empty text becomes DBNull. Boolean columns go through CBool, and other types
                ' rely on the row converting the string; a failed conversion ends in the Catch.
                If sValor = "" Then
                    drTienda(col.ColumnName) = DBNull.Value
                ElseIf col.DataType Is GetType(Boolean) Then
                    drTienda(col.ColumnName) = CBool(sValor)
                Else
                    drTienda(col.ColumnName) = sValor
                End If
            Next
            drTienda.EndEdit()
            ' Only a new row is added, after EndEdit; an existing row was changed in place.
            If bNuevo Then taPS.Rows.Add(drTienda)
            GuardarDatos = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Function

    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click, BtCancelar.Click
        ' Both buttons share this handler, told apart by the sender's name in upper case.
        Select Case UCase(sender.name)
            Case UCase("BtAceptar")
                If drTienda Is Nothing OrElse Not GuardarDatos() Then Exit Sub
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Case UCase("BtCancelar")
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Select
    End Sub

End Class
