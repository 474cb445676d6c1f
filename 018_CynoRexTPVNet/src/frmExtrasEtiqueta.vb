' Dialog for viewing and editing a product's optional extra fields: dates, names, extended names,
' notes, counters, accumulators and checkboxes. Company settings decide which of these are shown
' and what their captions say. The caller sets Articulo before showing the form. On Load,
' PrepararLayout sets the editor formats and touch options, then CargarDatos reads the product row
' into dttArticulo and fills the shown controls. Aceptar writes every extra column back in one
' UPDATE keyed by the loaded row's code, using LiteralFecha and LiteralNumerico to turn date and
' number text into SQL literals, and closes with OK; Salir closes with Cancel.
Imports CynoRex
Imports TelviZa.Win.Controls
Public Class frmExtrasEtiqueta

    ''' <summary>
    ''' Product code the dialog works on. It must be set through Articulo before the form loads,
    ''' because CargarDatos builds its query from it.
    ''' </summary>
    Dim strArticulo As String = ""
    ''' <summary>
    ''' Product row read in CargarDatos. BtAceptar takes its WHERE key from the first row, so saving
    ''' depends on a successful load, which is why a failed load disables Aceptar.
    ''' </summary>
    Dim dttArticulo As DataTable

    Public Property Articulo() As String
        Get
            Return strArticulo
        End Get
        Set(ByVal value As String)
            strArticulo = value
        End Set
    End Property

    ''' <summary>
    ''' Layout runs first so the date editors already use sFormatoFecha when CargarDatos writes
    ''' stored dates into them.
    ''' </summary>
    Private Sub frmExtrasEtiqueta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        PrepararLayout()
        CargarDatos()
    End Sub
    ''' <summary>
    ''' Fills captions, visibility and values from company row 0 and the product's first row. Any
    ''' exception stops loading at that point with a message and disables Aceptar, as controls
    ''' not reached yet keep their designer captions, visibility and values.
    ''' </summary>
    Private Sub CargarDatos()
        Try
            ' Quotes inside the code are doubled so the N'...' literal stays well formed. If no
            ' row comes back, the first Rows(0) access below throws and control goes to the Catch.
            dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Articulo, "'", "''") & "'", False, True)

            ' Every group follows the same three steps. The company flag decides whether the
            ' caption and editor are shown. The company caption replaces the designer one when it
            ' is not null. The product's stored value is loaded when it is not null. Hidden
            ' editors keep their designer value.
            lbFecha1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoFecha1")
            DtFecha1.Visible = lbFecha1.Visible
            If lbFecha1.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoFecha1") IsNot System.DBNull.Value Then
                    lbFecha1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoFecha1")
                End If
            End If
            If DtFecha1.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoFecha1") IsNot System.DBNull.Value Then
                    DtFecha1.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoFecha1")
                End If
            End If
            lbFecha2.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoFecha2")
            DtFecha2.Visible = lbFecha2.Visible
            If lbFecha2.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoFecha2") IsNot System.DBNull.Value Then
                    lbFecha2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoFecha2")
                End If
            End If
            If DtFecha2.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoFecha2") IsNot System.DBNull.Value Then
                    DtFecha2.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoFecha2")
                End If
            End If
            lbFecha3.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoFecha3")
            DtFecha3.Visible = lbFecha3.Visible
            If lbFecha3.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoFecha3") IsNot System.DBNull.Value Then
                    lbFecha3.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoFecha3")
                End If
            End If
            If DtFecha3.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoFecha3") IsNot System.DBNull.Value Then
                    DtFecha3.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoFecha3")
                End If
            End If

            lbNombre1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombre1")
            txNombre1.Visible = lbNombre1.Visible
            If lbNombre1.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombre1") IsNot System.DBNull.Value Then
                    lbNombre1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombre1")
                End If
            End If
            If txNombre1.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoNombre1") IsNot System.DBNull.Value Then
                    txNombre1.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNombre1")
                End If
            End If
            ' The Tag keeps the final caption so that txNombre1_Click can use it as the pop-up
            ' keyboard's title. It is copied even when the pair is hidden.
            txNombre1.Tag = lbNombre1.Text
            lbNombre2.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombre2")
            txNombre2.Visible = lbNombre2.Visible
            If lbNombre2.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombre2") IsNot System.DBNull.Value Then
                    lbNombre2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombre2")
                End If
            End If
            If txNombre2.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoNombre2") IsNot System.DBNull.Value Then
                    txNombre2.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNombre2")
                End If
            End If
            txNombre2.Tag = lbNombre2.Text

            lbNombre3.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombre3")
            txNombre3.Visible = lbNombre3.Visible
            If lbNombre3.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombre3") IsNot System.DBNull.Value Then
                    lbNombre3.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombre3")
                End If
            End If
            If txNombre3.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoNombre3") IsNot System.DBNull.Value Then
                    txNombre3.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNombre3")
                End If
            End If
            txNombre3.Tag = lbNombre3.Text

            lbNombreEx1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombreEx1")
            txNomEx1.Visible = lbNombreEx1.Visible
            If lbNombreEx1.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombreEx1") IsNot System.DBNull.Value Then
                    lbNombreEx1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombreEx1")
                End If
            End If
            If txNomEx1.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx1") IsNot System.DBNull.Value Then
                    txNomEx1.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx1")
                End If
            End If
            txNomEx1.Tag = lbNombreEx1.Text
            lbNombreEx2.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombreEx2")
            txNomEx2.Visible = lbNombreEx2.Visible
            If lbNombreEx2.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombreEx2") IsNot System.DBNull.Value Then
                    lbNombreEx2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombreEx2")
                End If
            End If
            If txNomEx2.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx2") IsNot System.DBNull.Value Then
                    txNomEx2.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx2")
                End If
            End If
            txNomEx2.Tag = lbNombreEx2.Text

            lbObs1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoObservaciones1")
            Memo1.Visible = lbObs1.Visible
            If lbObs1.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoObservaciones1") IsNot System.DBNull.Value Then
                    lbObs1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoObservaciones1")
                End If
            End If
            If Memo1.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones1") IsNot System.DBNull.Value Then
                    Memo1.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones1")
                End If
            End If
            Memo1.Tag = lbObs1.Text
            lbObs2.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoObservaciones2")
            Memo2.Visible = lbObs2.Visible
            If lbObs2.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoObservaciones2") IsNot System.DBNull.Value Then
                    lbObs2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoObservaciones2")
                End If
            End If
            If Memo2.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones2") IsNot System.DBNull.Value Then
                    Memo2.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones2")
                End If
            End If
            Memo2.Tag = lbObs2.Text
            lbObs3.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoObservaciones3")
            Memo3.Visible = lbObs3.Visible
            If lbObs3.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoObservaciones3") IsNot System.DBNull.Value Then
                    lbObs3.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoObservaciones3")
                End If
            End If
            If Memo3.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones3") IsNot System.DBNull.Value Then
                    Memo3.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones3")
                End If
            End If
            Memo3.Tag = lbObs3.Text


            ' Counters and accumulators get no Tag and are not wired to the pop-up keyboard
            ' handlers below. On touch screens they rely instead on the TouchScreenKeyboard option
            ' set in PrepararLayout.
            lbNumerador1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNumerador1")
            SENum1.Visible = lbNumerador1.Visible
            If lbNumerador1.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNumerador1") IsNot System.DBNull.Value Then
                    lbNumerador1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNumerador1")
                End If
            End If
            If SENum1.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador1") IsNot System.DBNull.Value Then
                    SENum1.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador1")
                End If
            End If
            lbNumerador2.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNumerador2")
            SENum2.Visible = lbNumerador2.Visible
            If lbNumerador2.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNumerador2") IsNot System.DBNull.Value Then
                    lbNumerador2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNumerador2")
                End If
            End If
            If SENum2.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador2") IsNot System.DBNull.Value Then
                    SENum2.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador2")
                End If
            End If
            lbNumerador3.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNumerador3")
            SENum3.Visible = lbNumerador3.Visible
            If lbNumerador3.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNumerador3") IsNot System.DBNull.Value Then
                    lbNumerador3.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNumerador3")
                End If
            End If
            If SENum3.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador3") IsNot System.DBNull.Value Then
                    SENum3.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador3")
                End If
            End If

            lbAcumulado1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoAcumulado1")
            SEAcum1.Visible = lbAcumulado1.Visible
            If lbAcumulado1.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoAcumulado1") IsNot System.DBNull.Value Then
                    lbAcumulado1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoAcumulado1")
                End If
            End If
            If SEAcum1.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado1") IsNot System.DBNull.Value Then
                    SEAcum1.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado1")
                End If
            End If
            lbAcumulado2.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoAcumulado2")
            SEAcum2.Visible = lbAcumulado2.Visible
            If lbAcumulado2.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoAcumulado2") IsNot System.DBNull.Value Then
                    lbAcumulado2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoAcumulado2")
                End If
            End If
            If SEAcum2.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado2") IsNot System.DBNull.Value Then
                    SEAcum2.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado2")
                End If
            End If
            lbAcumulado3.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoAcumulado3")
            SEAcum3.Visible = lbAcumulado3.Visible
            If lbAcumulado3.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoAcumulado3") IsNot System.DBNull.Value Then
                    lbAcumulado3.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoAcumulado3")
                End If
            End If
            If SEAcum3.Visible Then
                If dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado3") IsNot System.DBNull.Value Then
                    SEAcum3.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado3")
                End If
            End If

            ' Checkboxes have no separate caption label, so the checkbox itself carries both the
            ' visibility and the caption.
            ck1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoBooleano1")
            If ck1.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoBooleano1") IsNot System.DBNull.Value Then
                    ck1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoBooleano1")
                End If
            End If
            If ck1.Visible Then
                ' The stored value is converted to Boolean directly, so a null in this column ends
                ' loading through the Catch.
                ck1.Checked = dttArticulo.Rows(0).Item("ArticulosExtendidoBooleano1")
            End If
            ck2.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoBooleano2")
            If ck2.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoBooleano2") IsNot System.DBNull.Value Then
                    ck2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoBooleano2")
                End If
            End If
            If ck2.Visible Then
                ck2.Checked = dttArticulo.Rows(0).Item("ArticulosExtendidoBooleano2")
            End If
            ck3.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoBooleano3")
            If ck3.Visible Then
                If Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoBooleano3") IsNot System.DBNull.Value Then
                    ck3.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoBooleano3")
                End If
            End If
            If ck3.Visible Then
                ck3.Checked = dttArticulo.Rows(0).Item("ArticulosExtendidoBooleano3")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            ' Keeping Aceptar disabled stops BtAceptar from running against a dttArticulo that may
            ' be Nothing or hold no row.
            BtAceptar.Enabled = False
        End Try
    End Sub
    ''' <summary>
    ''' Sets editor options that must be in place before data is loaded. The six spin editors use
    ''' the touch keyboard according to blnPantallaTactil. The three date editors display and mask
    ''' with sFormatoFecha, the same pattern LiteralFecha parses on save, so a date entered here
    ''' survives the round trip; if the two patterns differed, saved dates would become null.
    ''' </summary>
    Private Sub PrepararLayout()
        SENum1.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
        SENum2.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
        SENum3.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
        SEAcum1.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
        SEAcum2.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
        SEAcum3.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil

        DtFecha1.Properties.DisplayFormat.FormatString = sFormatoFecha
        DtFecha1.Properties.Mask.EditMask = sFormatoFecha

        DtFecha1.Properties.DisplayFormat.FormatString = sFormatoFecha
        DtFecha1.Properties.Mask.EditMask = sFormatoFecha

        DtFecha2.Properties.DisplayFormat.FormatString = sFormatoFecha
        DtFecha2.Properties.Mask.EditMask = sFormatoFecha

        DtFecha3.Properties.DisplayFormat.FormatString = sFormatoFecha
        DtFecha3.Properties.Mask.EditMask = sFormatoFecha
        ' Button images are loaded only when the toolbar setting asks for them; otherwise the
        ' designer appearance stays.
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            BtAceptar.ImageButton = resImagenes.GetResource("General.Aceptar.png")
            BtSalir.ImageButton = resImagenes.GetResource("General.Salir.png")
        End If
    End Sub

    ''' <summary>
    ''' Builds a single UPDATE that lists every extra column in a fixed order. A shown editor
    ''' contributes its value, while a hidden one writes null, or 0 for the checkboxes. As a result,
    ''' hiding a field in the company settings clears its stored value the next time the product is
    ''' saved here.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click
        Dim strSQL As String = " UPDATE Articulos SET "
        If DtFecha1.Visible Then
            ' The editor's text is read with sFormatoFecha and sent in a form the server reads alike
            ' under any language setting. Empty text is stored as null.
            strSQL = strSQL & "ArticulosExtendidoFecha1=" & LiteralFecha(DtFecha1.Text) & ","
        Else
            strSQL = strSQL & "ArticulosExtendidoFecha1=null,"
        End If


        If DtFecha2.Visible Then
            strSQL = strSQL & "ArticulosExtendidoFecha2=" & LiteralFecha(DtFecha2.Text) & ","
        Else
            strSQL = strSQL & "ArticulosExtendidoFecha2=null,"
        End If
        If DtFecha3.Visible Then
            strSQL = strSQL & "ArticulosExtendidoFecha3=" & LiteralFecha(DtFecha3.Text) & ","
        Else
            strSQL = strSQL & "ArticulosExtendidoFecha3=null,"
        End If
        ' Text values are sent as N'...' Unicode literals with quotes doubled. An empty text box
        ' that is shown stores an empty string, not null.
        If txNombre1.Visible Then
            strSQL = strSQL & "ArticulosExtendidoNombre1=N'" & Replace(txNombre1.Text, "'", "''") & "',"
        Else
            strSQL = strSQL & "ArticulosExtendidoNombre1=null,"
        End If
        If txNombre2.Visible Then
            strSQL = strSQL & "ArticulosExtendidoNombre2=N'" & Replace(txNombre2.Text, "'", "''") & "',"
        Else
            strSQL = strSQL & "ArticulosExtendidoNombre2=null,"
        End If
        If txNombre3.Visible Then
            strSQL = strSQL & "ArticulosExtendidoNombre3=N'" & Replace(txNombre3.Text, "'", "''") & "',"
        Else
            strSQL = strSQL & "ArticulosExtendidoNombre3=null,"
        End If
        If txNomEx1.Visible Then
            strSQL = strSQL & "ArticulosExtendidoNombreEx1=N'" & Replace(txNomEx1.Text, "'", "''") & "',"
        Else
            strSQL = strSQL & "ArticulosExtendidoNombreEx1=null,"
        End If
        If txNomEx2.Visible Then
            strSQL = strSQL & "ArticulosExtendidoNombreEx2=N'" & Replace(txNomEx2.Text, "'", "''") & "',"
        Else
            strSQL = strSQL & "ArticulosExtendidoNombreEx2=null,"
        End If
        If Memo1.Visible Then
            strSQL = strSQL & "ArticulosExtendidoObservaciones1=N'" & Replace(Memo1.Text, "'", "''") & "',"
        Else
            strSQL = strSQL & "ArticulosExtendidoObservaciones1=null,"
        End If
        If Memo2.Visible Then
            strSQL = strSQL & "ArticulosExtendidoObservaciones2=N'" & Replace(Memo2.Text, "'", "''") & "',"
        Else
            strSQL = strSQL & "ArticulosExtendidoObservaciones2=null,"
        End If
        If Memo3.Visible Then
            strSQL = strSQL & "ArticulosExtendidoObservaciones3=N'" & Replace(Memo3.Text, "'", "''") & "',"
        Else
            strSQL = strSQL & "ArticulosExtendidoObservaciones3=null,"
        End If

        ' Empty numeric text is sent as null here. Non-empty text that LiteralNumerico cannot
        ' parse also ends up as null through its fallback.
        If SENum1.Visible AndAlso SENum1.Text <> "" Then
            strSQL = strSQL & "ArticulosExtendidoNumerador1=" & LiteralNumerico(SENum1.Text) & ","
        Else
            strSQL = strSQL & "ArticulosExtendidoNumerador1=null,"
        End If
        If SENum2.Visible AndAlso SENum2.Text <> "" Then
            strSQL = strSQL & "ArticulosExtendidoNumerador2=" & LiteralNumerico(SENum2.Text) & ","
        Else
            strSQL = strSQL & "ArticulosExtendidoNumerador2=null,"
        End If
        If SENum3.Visible AndAlso SENum3.Text <> "" Then
            strSQL = strSQL & "ArticulosExtendidoNumerador3=" & LiteralNumerico(SENum3.Text) & ","
        Else
            strSQL = strSQL & "ArticulosExtendidoNumerador3=null,"
        End If

        ' Accumulators follow the same rule as the counters: empty or unparseable text is stored
        ' as null.
        If SEAcum1.Visible AndAlso SEAcum1.Text <> "" Then
            strSQL = strSQL & "ArticulosExtendidoAcumulado1=" & LiteralNumerico(SEAcum1.Text) & ","
        Else
            strSQL = strSQL & "ArticulosExtendidoAcumulado1=null,"
        End If
        If SEAcum2.Visible AndAlso SEAcum2.Text <> "" Then
            strSQL = strSQL & "ArticulosExtendidoAcumulado2=" & LiteralNumerico(SEAcum2.Text) & ","
        Else
            strSQL = strSQL & "ArticulosExtendidoAcumulado2=null,"
        End If
        If SEAcum3.Visible AndAlso SEAcum3.Text <> "" Then
            strSQL = strSQL & "ArticulosExtendidoAcumulado3=" & LiteralNumerico(SEAcum3.Text) & ","
        Else
            strSQL = strSQL & "ArticulosExtendidoAcumulado3=null,"
        End If

        ' A hidden checkbox writes 0, so its stored value is reset to false on save.
        If ck1.Visible Then
            ' IIf returns 1 or 0, which the string concatenation writes as the digit 1 or 0.
            strSQL = strSQL & "ArticulosExtendidoBooleano1=" & IIf(ck1.Checked, 1, 0) & ","
        Else
            strSQL = strSQL & "ArticulosExtendidoBooleano1=0,"
        End If
        If ck2.Visible Then
            strSQL = strSQL & "ArticulosExtendidoBooleano2=" & IIf(ck2.Checked, 1, 0) & ","
        Else
            strSQL = strSQL & "ArticulosExtendidoBooleano2=0,"
        End If
        If ck3.Visible Then
            ' This is the last assignment in the SET list, so it has no trailing comma. Any column
            ' added after it needs a comma added here.
            strSQL = strSQL & "ArticulosExtendidoBooleano3=" & IIf(ck3.Checked, 1, 0)
        Else
            strSQL = strSQL & "ArticulosExtendidoBooleano3=0"
        End If

        ' The key comes from the loaded row rather than from the Articulo property, so the update
        ' targets the row that was actually shown.
        strSQL = strSQL & " WHERE CodigoDeArticulo=N'" & Replace(dttArticulo.Rows(0).Item("CodigoDeArticulo"), "'", "''") & "'"
        VGSQL.ExecuteSQL(strSQL, False, True)
        ' Setting DialogResult closes the modal dialog and tells the caller the save ran.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Turns editor number text into a culture-neutral SQL numeric literal, or the word null when
    ''' it does not parse. The local decimal separator is replaced by a dot, then the text is parsed
    ''' with the invariant culture, which allows only surrounding spaces, a leading sign and a
    ''' decimal point. For example, with sSeparadorDecimales as a comma, "-12,50" becomes "-12.50"
    ''' and is written as -12.50. "1.234,5" becomes "1.234.5" and yields null, because group
    ''' separators are not accepted.
    ''' </summary>
    Private Function LiteralNumerico(ByVal strTexto As String) As String
        Dim decValor As Decimal
        Dim strValor As String = Replace(strTexto, sSeparadorDecimales, ".")
        If Decimal.TryParse(strValor, System.Globalization.NumberStyles.AllowLeadingWhite Or System.Globalization.NumberStyles.AllowTrailingWhite Or System.Globalization.NumberStyles.AllowLeadingSign Or System.Globalization.NumberStyles.AllowDecimalPoint, System.Globalization.CultureInfo.InvariantCulture, decValor) Then
            Return decValor.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "null"
    End Function

    ''' <summary>
    ''' Turns editor date text in sFormatoFecha into a quoted SQL date literal, or the bare word
    ''' null when the text is empty or does not match.
    ''' </summary>
    Private Function LiteralFecha(ByVal strTexto As String) As String
        Dim datValor As DateTime
        ' Exact parsing means the text must match sFormatoFecha in full, apart from surrounding
        ' spaces. Any time part the format lacks becomes midnight in the literal.
        If DateTime.TryParseExact(strTexto, sFormatoFecha, System.Globalization.CultureInfo.CurrentCulture, System.Globalization.DateTimeStyles.AllowWhiteSpaces, datValor) Then
            Return "'" & datValor.ToString("yyyyMMdd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "'"
        End If
        Return "null"
    End Function

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        ' Cancel closes the dialog without writing anything.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Shared by the five single-line text boxes. A click opens the pop-up keyboard only when
    ''' blnPantallaTactil is set. The keyboard starts with the box's current text and is placed
    ''' using frmVentas's position and size. The box takes the keyboard's Buffer only when the
    ''' keyboard returns OK.
    ''' </summary>
    Private Sub txNombre1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txNombre1.Click, txNombre2.Click, txNombre3.Click, _
                txNomEx1.Click, txNomEx2.Click
        ' The cast requires every control in the Handles list to be a WiCTextEdit.
        Dim wicControl As WiCTextEdit = sender

        If Parametros.General.Configuracion.blnPantallaTactil Then
            Dim frmTecladoEmergente As New frmTecladoEmergente(wicControl.Text)
            With frmTecladoEmergente
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                ' The title is the Tag set in CargarDatos, which holds the field's caption.
                .Text = wicControl.Tag
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    wicControl.Text = .Buffer
                End If
                ' A form shown with ShowDialog is not disposed when it closes, so it is disposed
                ' here whatever the result.
                .Dispose()
            End With
        End If
    End Sub

    ''' <summary>
    ''' Same flow as txNombre1_Click for the three notes boxes, except that the keyboard gets no
    ''' title from the Tag.
    ''' </summary>
    Private Sub Memo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Memo1.Click, Memo2.Click, Memo3.Click
        ' The cast requires Memo1, Memo2 and Memo3 to be WiCMemoEdit controls.
        Dim wicControl As WiCMemoEdit = sender

        If Parametros.General.Configuracion.blnPantallaTactil Then
            Dim frmTecladoEmergente As New frmTecladoEmergente(wicControl.Text)
            With frmTecladoEmergente
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    wicControl.Text = .Buffer
                End If
                .Dispose()
            End With
        End If
    End Sub
End Class
