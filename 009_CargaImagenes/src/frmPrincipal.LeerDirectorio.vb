' Paths come either from a folder listing or from a field of the rows already loaded in oDtt, and
' each is handed to GuardaImagen with its index while pBar tracks progress. bParar is shared with
' the Stop button, which sets it to end the loop early, and the button caption, icon and progress
' bar are reset afterwards.
Imports System.IO

Partial Public Class frmPrincipal
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Import: each image file of the folder with the chosen extension (or, in path-field mode, each
    ''' path of the loaded rows) goes through GuardaImagen; progress, stop and log as in the export.
    ''' </summary>
    Private Sub LeerDirectorio()
        Dim i As Integer
        Dim aFicheros() As String

        Try
            ' cbRuta is enabled only in path-field mode, set by PnRuta_Click.
            If Not cbRuta.Enabled Then
                aFicheros = Directory.GetFiles(CStr(txtDirectorio.EditValue), cboExtension.Text)
                ' Sorted so files are processed, and indexed, in name order.
                Array.Sort(aFicheros)
            Else
                ' With zero rows this gives an empty array and the loop below does nothing.
                ReDim aFicheros(oDtt.Rows.Count - 1)
                For i = 0 To oDtt.Rows.Count - 1
                    aFicheros(i) = Convert.ToString(oDtt.Rows(i).Item(cbRuta.Text))
                Next
            End If
            pBar.Visible = True
            Me.Cursor = Windows.Forms.Cursors.WaitCursor

            pBar.Properties.Maximum = aFicheros.Length
            For i = 0 To aFicheros.Length - 1
                lbProceso.Text = aFicheros(i)
                GuardaImagen(aFicheros(i), i)

                Application.DoEvents()
                pBar.Position = i + 1
                ' i is advanced before leaving so the count includes the file just processed, e.g.
                ' stopping after the first file (i=0) reports 1, the same as a normal end where i
                ' ends at Length.
                If bParar = True Then i = i + 1 : Exit For
            Next
            bParar = False
            Me.Cursor = Windows.Forms.Cursors.Default
            MsgBox("Procesados " & i & " ficheros.", MsgBoxStyle.Information, "Proceso completado")
            BtSalir.Text = "Salir" : BtSalir.ImageButton = ImageList1.Images(2)
            btnCargarDatos.Enabled = True

            slog.Close()
            pBar.Properties.Maximum = 1
            pBar.Properties.Minimum = 0
            pBar.Visible = False

        Catch ex As Exception
            bParar = False
            Me.Cursor = Windows.Forms.Cursors.Default
            pBar.Visible = False
            BtSalir.Text = "Salir" : BtSalir.ImageButton = ImageList1.Images(2)
            btnCargarDatos.Enabled = True
            slog.WriteLine("Se ha producido un error leyendo las imagenes a importar: {0}", ex.Message)
            MsgBox("Se ha producido un error leyendo las imagenes a importar: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

End Class
