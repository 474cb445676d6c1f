' Exports images stored in a database table to files in a folder, after loading the connection
' settings from the command line or from an ini file. ComprobarArgumentos fills shared fields from
' comma-separated KEY:value arguments, or from the "UltimaEmpresa" section of VgeTpvNet.ini when
' there are none. CargarValoresPorDefecto then copies those fields into the form and locks the
' connection controls when arguments were given, so it must run after ComprobarArgumentos.
' LeerDirectorioExportar walks the rows already loaded in oDtt and reads each row's image through
' oCnn, which must already be open. GrabaImagenADirectorio then resizes the image, shows it in PB
' and saves it, writing failures to slog.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports DevExpress.XtraEditors

Partial Public Class frmPrincipal
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Typed as Object so it can hold either a SQL Server Compact or a SqlClient connection, and
    ''' its members are resolved at run time.
    ''' </summary>
    Private oCnn As Object
    Public Shared Sub ComprobarArgumentos()
        Dim vArgumentos As String()
        Dim i As Integer
        Dim sArg As String
        Dim vSeparadores As String()
        Dim vDatos As String()
        Dim sDirPpal As String
        Dim sIniPath As String
        Dim oIniFile As TelviZa.Helpers.IniFileIO

        ' Element 0 is the executable path, so only elements from 1 onward are treated as
        ' settings.
        vArgumentos = Environment.GetCommandLineArgs
        If vArgumentos.Length > 1 Then 'Hay argumentos luego el finciones desde ahí
            sArg = ""
            ' Arguments are joined with no separator, so "BD:Emp1," and "SQL:srv" become
            ' "BD:Emp1,SQL:srv" and any spaces between them disappear.
            For i = 1 To vArgumentos.Length - 1
                sArg = sArg & vArgumentos(i)
            Next
            vSeparadores = Split(sArg, ",") 'Los separadores, no se por qué pero no puedo separar con él &
            ' Split on a non-empty string returns at least one element, so this is true whenever
            ' arguments exist, and the lock flag is set even if no pair parses.
            If UBound(vSeparadores) > -1 Then 'Hay separadores luego extraemos los valores
                For i = 0 To UBound(vSeparadores)
                    vDatos = Split(vSeparadores(i), ":")
                    ' A pair whose value itself contains ":" (for example "SQL:srv:1433") splits
                    ' into three parts and is skipped. Keys match in any case, unknown keys are
                    ' ignored, and a repeated key keeps the last value.
                    If UBound(vDatos) = 1 Then 'dato bien formado
                        Select Case UCase(vDatos(0))
                            Case "BD"
                                sArgBase = vDatos(1)
                            Case "SQL"
                                sArgServidor = vDatos(1)
                            Case "USUARIOSQL"
                                sArgUsuario = vDatos(1)
                            Case "PWSQL"
                                sArgPWD = vDatos(1)
                            Case "TABLA"
                                sArgTabla = vDatos(1)
                            Case "CAMPO"
                                sArgCampo = vDatos(1)
                        End Select
                    End If
                Next
                blnEntradaPorArgumentosBloquear = True
            End If
        Else
            sDirPpal = Application.ExecutablePath
            ' Keeps everything up to and including the last backslash, so the ini name can be
            ' appended directly.
            sDirPpal = Mid$(sDirPpal, 1, InStrRev(sDirPpal, "\"))
            sIniPath = sDirPpal & "VgeTpvNet.ini"

            If IO.File.Exists(sIniPath) Then
                oIniFile = New TelviZa.Helpers.IniFileIO(sIniPath)
                ' Missing keys come back as "". The table and field settings are only taken from
                ' arguments, and the Compact flag is only taken from the ini.
                sArgBase = oIniFile.GetString("UltimaEmpresa", "BaseDeDatos", "")
                sArgServidor = oIniFile.GetString("UltimaEmpresa", "Servidor", "")
                sArgUsuario = oIniFile.GetString("UltimaEmpresa", "Usuario", "")
                sArgPWD = oIniFile.GetString("UltimaEmpresa", "Password", "")
                ' The stored password is decoded with mode False before it is used.
                If sArgPWD <> "" Then
                    sArgPWD = Encriptar(sArgPWD, False)
                End If

                ' Any value other than "S" (in any case), including a missing key, leaves Compact
                ' mode off.
                blnSQLCompac = (oIniFile.GetString("UltimaEmpresa", "SQLCOMPACT", "N").ToUpper = "S")
            End If
        End If
    End Sub
    ''' <summary>
    ''' With True, each character found in the first table is replaced by the character at the same
    ''' position in the second table; with False, the lookup runs the other way. Characters in
    ''' neither table stay unchanged and the length never changes. Only positions 1 to 255 are
    ''' processed.
    ''' </summary>
    Private Shared Function Encriptar(ByVal Text As String, ByVal bModoEncriptacion As Boolean) As String
        Dim i As Integer
        Dim iLetra As Integer
        If bModoEncriptacion Then    ' Encriptar.
            i = 1
            Do
                ' Terminar el bucle si empieza una cadena de ceros.
                If Mid$(Text, i, 1).Length = 0 Then Exit Do

                ' Obtener el siguiente carácter.
                iLetra = InStr("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", Mid$(Text, i, 1))
                If iLetra > 0 Then
                    ' Rebuilds the string with only position i replaced: the prefix, the mapped
                    ' character, then the remainder.
                    Text = Mid$(Text, 1, i - 1) & Mid$("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", iLetra, 1) & Mid$(Text, i + 1)
                End If
                i = i + 1
            Loop While i <= 255
        Else    ' Desencriptar.
            i = 1
            Do
                ' Terminar el bucle si empieza una cadena de ceros.
                If Mid$(Text, i, 1).Length = 0 Then Exit Do

                ' Obtener el siguiente carácter.
                iLetra = InStr("CHKOPIEÑNMQRABDFZWLYSVUJGTXchkopieñnmqrabdfzwlysvujgtx3701549862#", Mid$(Text, i, 1))
                If iLetra > 0 Then
                    Text = Mid$(Text, 1, i - 1) & Mid$("ABCDEFGHIJKLMNÑOPQRSTUVWXYZabcdefghijklmnñopqrstuvwxyz0123456789 ", iLetra, 1) & Mid$(Text, i + 1)
                End If
                i = i + 1
            Loop While i <= 255
        End If
        Encriptar = Text
    End Function
    Private Sub CargarValoresPorDefecto()

        ' Any exception ends the block silently, so assignments after the failing one are skipped.
        Try
            cbServidor.Text = sArgServidor
            txtUsuario.Text = sArgUsuario
            txtPassword.Text = sArgPWD
            cbBases.Text = sArgBase
            cbTablas.Text = sArgTabla
            cbCampos.Text = sArgCampo

        Catch ex As Exception
        End Try

        ' Only the connection controls are locked; the table and field combos stay editable.
        If blnEntradaPorArgumentosBloquear Then
            cbServidor.Enabled = False
            txtUsuario.Enabled = False
            txtPassword.Enabled = False
            cbBases.Enabled = False

            ' Actualizamos los datos en los helpers generales
            Aplicacion.Servidor = cbServidor.Text
            Aplicacion.BaseDatos = cbBases.Text

            Helpers.Rutinas.ObtenerZaldaNixIni()
            sRuta = Helpers.Rutinas.Leer_Ini("Imagenes", "Ruta", Aplicacion.gsFicheroini, True)
            ' An empty path leaves the directory box as it was and editable.
            If Len(sRuta) <> 0 Then
                txtDirectorio.Text = sRuta
                txtDirectorio.Enabled = False
            End If
        End If

        ' Compact mode is detected by this exact display text; it hides the user box and shows the
        ' file search button.
        If cbServidor.Text = "SQL Server Compact" Then
            txtUsuario.Enabled = False
            btBuscar.Visible = True
        Else
            txtUsuario.Enabled = True
            btBuscar.Visible = False
        End If
    End Sub
    Private Sub LeerDirectorioExportar()
        Dim i As Integer
        Dim oCmd As Object
        Dim sSRC As String
        Dim dImagen As Byte()

        Try
            ' The command type must match the kind of connection held in oCnn; late binding
            ' resolves Connection and Parameters on either type.
            If cbServidor.Text = "SQL Server Compact" Then
                oCmd = New SqlCeCommand
            Else
                oCmd = New SqlClient.SqlCommand
            End If
            pBar.Visible = True
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            oCmd.Connection = oCnn

            pBar.Properties.Maximum = oDtt.Rows.Count
            For i = 0 To oDtt.Rows.Count - 1

                ' The image column (cbCamposImagen), table (cbTablas) and key column (cbCampos)
                ' are inserted as text, and only the key value is passed as a parameter.
                sSRC = "SELECT {0} FROM {1} WHERE {2}= @pk"
                sSRC = String.Format(sSRC, cbCamposImagen.Text, cbTablas.Text, cbCampos.Text)

                oCmd.CommandText = sSRC
                oCmd.Parameters.Clear()
                oCmd.Parameters.AddWithValue("@pk", oDtt.Rows(i).Item(cbCampos.Text))

                Try
                    ' ExecuteScalar returns the first column of the first row, or Nothing if no
                    ' row matches. A DBNull or non-binary value fails the cast and is logged by
                    ' the inner Catch, so the loop moves on to the next row.
                    dImagen = oCmd.ExecuteScalar
                    If dImagen IsNot Nothing Then
                        If dImagen.Length > 0 Then
                            GrabaImagenADirectorio(dImagen, i)
                        End If
                    End If

                Catch ex As Exception
                    slog.WriteLine("Se ha producido un error extrayendo el artículo: {0}  {1}", oDtt.Rows(i).Item(cbCampos.Text), ex.Message)
                End Try

                ' Lets the form repaint and process the stop button, which sets bParar.
                Application.DoEvents()
                pBar.Position = i + 1
                ' Incrementing i before leaving makes the message count the rows handled. For
                ' example, stopping after index 3 reports 4, and a full run of 10 rows leaves i at
                ' 10.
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
            ' Reports the current row's key only when i still points inside the table.
            If oDtt IsNot Nothing AndAlso i < oDtt.Rows.Count Then
                slog.WriteLine("Se ha producido un error leyendo las imagenes a exportar: {0}  {1}", oDtt.Rows(i).Item(cbCampos.Text), ex.Message)
            Else
                slog.WriteLine("Se ha producido un error leyendo las imagenes a exportar: {0}", ex.Message)
            End If
            bParar = False
            Me.Cursor = Windows.Forms.Cursors.Default
            pBar.Visible = False
            BtSalir.Text = "Salir" : BtSalir.ImageButton = ImageList1.Images(2)
            btnCargarDatos.Enabled = True
            MsgBox("Se ha producido un error leyendo las imagenes a exportar: " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' index selects the oDtt row whose key column gives the file name.
    ''' </summary>
    Private Sub GrabaImagenADirectorio(ByVal oImagen As Byte(), ByVal index As Integer)
        Dim lResize As Boolean
        Dim oImgcnv As New System.Drawing.ImageConverter
        Dim oImagennew As System.Drawing.Image
        Dim icaca As System.Drawing.Image.GetThumbnailImageAbort = Nothing
        Dim alto, ancho As Integer
        Dim sRutaAuxiliar As String

        'Comprobamos si tenemos que re-dimencionar la imagen
        lResize = True
        ' A conversion failure here is outside the local Try, so it reaches the caller's per-row
        ' handler.
        oImagennew = oImgcnv.ConvertFrom(oImagen)
        sRutaAuxiliar = txtDirectorio1.Text

        ' In percentage mode, 100 means the original size, so resizing is skipped.
        If Val(txtPixeles.Text) = 100 And Op2.Checked Then
            lResize = False
        End If

        Try
            If lResize Then 'Redimensionamos
                ancho = oImagennew.Width
                alto = oImagennew.Height
                If Op1.Checked Then ' proporción con el lado más largo
                    ' Example, a portrait 600x800 with a limit of 200: width = (200/800)*600 = 150
                    ' and height = 200.
                    If alto >= ancho Then
                        If alto > Val(txtPixeles.Text) Then
                            ancho = (Val(txtPixeles.Text) / alto) * ancho
                            alto = Val(txtPixeles.Text)
                        End If
                    Else
                        ' Example, 800x600 with a limit of 200: height = (200/800)*600 = 150 and
                        ' width = 200. A landscape picture is only changed when it is wider than
                        ' the limit.
                        If ancho > Val(txtPixeles.Text) Then
                            alto = (Val(txtPixeles.Text) / ancho) * alto
                            ancho = Val(txtPixeles.Text)
                        End If
                    End If
                Else ' Proporcion a los Tantos por ciento
                    ' Scales both sides by the percentage. For example, 800x600 at 50 becomes
                    ' 800/(100/50) = 400 by 300.
                    alto = alto / (100 / Val(txtPixeles.Text))
                    ancho = ancho / (100 / Val(txtPixeles.Text))
                End If

                ' The scaled copy replaces the decoded image, and the source is disposed. If
                ' resizing fails, the unscaled image is saved instead.
                Dim oOriginal As System.Drawing.Image = oImagennew
                oImagennew = New Bitmap(oOriginal, ancho, alto)
                oOriginal.Dispose()
            End If

        Catch ex As Exception
            MsgBox("Error redimensionando la imagen")
        End Try

        ' The previous preview is disposed only after PB shows the new image, so PB never holds a
        ' disposed image.
        Dim oAnterior As System.Drawing.Image = PB.Image
        PB.Image = oImagennew
        If oAnterior IsNot Nothing Then oAnterior.Dispose()
        ' Grabamos la imagen a fichero
        Try
            ' The key becomes the file name. Characters Windows rejects in file names are replaced
            ' by #word# markers, so "A/B?" becomes "A#barranormal#B#interrogacion#".
            Dim sIMG As String = oDtt.Rows(index).Item(cbCampos.Text)
            If InStr(oDtt.Rows(index).Item(cbCampos.Text), "\") > 0 Then
                sIMG = Replace(sIMG, "\", "#barrainvertida#", 1, -1, CompareMethod.Binary)
            End If
            If InStr(oDtt.Rows(index).Item(cbCampos.Text), "/") > 0 Then
                sIMG = Replace(sIMG, "/", "#barranormal#", 1, -1, CompareMethod.Binary)
            End If
            If InStr(oDtt.Rows(index).Item(cbCampos.Text), "?") > 0 Then
                sIMG = Replace(sIMG, "?", "#interrogacion#", 1, -1, CompareMethod.Binary)
            End If
            If InStr(oDtt.Rows(index).Item(cbCampos.Text), "*") > 0 Then
                sIMG = Replace(sIMG, "*", "#asterisco#", 1, -1, CompareMethod.Binary)
            End If
            If InStr(oDtt.Rows(index).Item(cbCampos.Text), """") > 0 Then
                sIMG = Replace(sIMG, """", "#comillas#", 1, -1, CompareMethod.Binary)
            End If
            If InStr(oDtt.Rows(index).Item(cbCampos.Text), ":") > 0 Then
                sIMG = Replace(sIMG, ":", "#2puntos#", 1, -1, CompareMethod.Binary)
            End If
            If InStr(oDtt.Rows(index).Item(cbCampos.Text), "|") > 0 Then
                sIMG = Replace(sIMG, "|", "#pipe#", 1, -1, CompareMethod.Binary)
            End If
            If InStr(oDtt.Rows(index).Item(cbCampos.Text), "<") > 0 Then
                sIMG = Replace(sIMG, "<", "#picomas#", 1, -1, CompareMethod.Binary)
            End If
            If InStr(oDtt.Rows(index).Item(cbCampos.Text), ">") > 0 Then
                sIMG = Replace(sIMG, ">", "#picomenos#", 1, -1, CompareMethod.Binary)
            End If

            ' Saves to txtDirectorio1, not to the txtDirectorio box filled from the ini.
            sRutaAuxiliar = IO.Path.Combine(sRutaAuxiliar, sIMG)
            ' If the combo text matches none of these cases, nothing is saved and nothing is
            ' logged.
            Select Case cboExtension1.Text.ToUpper
                Case "*.BMP"
                    oImagennew.Save(sRutaAuxiliar & ".bmp", System.Drawing.Imaging.ImageFormat.Bmp)
                Case "*.GIF"
                    oImagennew.Save(sRutaAuxiliar & ".gif", System.Drawing.Imaging.ImageFormat.Gif)
                Case "*.JPG"
                    oImagennew.Save(sRutaAuxiliar & ".jpg", System.Drawing.Imaging.ImageFormat.Jpeg)
                Case "*.PNG"
                    oImagennew.Save(sRutaAuxiliar & ".png", System.Drawing.Imaging.ImageFormat.Png)

            End Select
        Catch ex As Exception
            ' Save failures are logged with the attempted path, and the export continues with the
            ' next row.
            slog.WriteLine("No se puede exportar la imagen: {0} por {1}", sRutaAuxiliar, ex.Message)
        End Try

    End Sub

End Class
