''' <summary>
''' Shows the extra data of one article in a modal dialog and returns what the user edits as a
''' single delimited string. The caller sets Articulo before the form loads, and reads Buffer after
''' the dialog closes with OK. On load, PrepararLayout configures the editors, then CargarDatos
''' reads the article row and the first row of the company settings table. For each field it decides
''' visibility and label text from the settings and the value from the article, then packs the
''' visible fields into a fixed grid. BtAceptar_Click writes every visible value, plus the hidden
''' selection checkbox, into Buffer separated by '#'. In touch-screen mode, clicking a text or memo
''' editor opens a popup keyboard titled with the field's label.
''' </summary>
Public Class frmInformacionAdicionalArticulo

#Region "Variables Form"

    ''' <summary>
    ''' Article code the caller must set before Load. CargarDatos uses it as the only key of its
    ''' query. If the code is empty or matches nothing, the table has no rows, so the first Rows(0)
    ''' read raises and ends loading through the catch.
    ''' </summary>
    Private strArticulo As String = ""
    ''' <summary>
    ''' Output of the dialog. BtAceptar_Click rebuilds it from scratch. Cancel leaves it as it was,
    ''' which is "" unless the caller assigned something earlier.
    ''' </summary>
    Private strBuffer As String = ""
    ''' <summary>
    ''' Holds the article row read once in CargarDatos. Every value is taken from Rows(0), so if
    ''' several rows matched, only the first one counts.
    ''' </summary>
    Private dttArticulo As DataTable

#End Region

#Region "Propiedades Form"

    Public Property Articulo() As String
        Get
            Return strArticulo
        End Get
        Set(ByVal value As String)
            strArticulo = value
        End Set
    End Property

    ''' <summary>
    ''' The caller reads this after ShowDialog returns OK to get the '#'-delimited values built by
    ''' BtAceptar_Click.
    ''' </summary>
    Public Property Buffer() As String
        Get
            Return strBuffer
        End Get
        Set(ByVal value As String)
            strBuffer = value
        End Set
    End Property

#End Region

#Region "Eventos Form"

    ''' <summary>
    ''' Order matters here. PrepararLayout sets the touch keyboards, button images and date formats
    ''' on the editors before CargarDatos fills them and moves them into place.
    ''' </summary>
    Private Sub frmInformacionAdicionalArticulo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PrepararLayout()
        CargarDatos()

    End Sub

#End Region

#Region "Métodos Form"

    ''' <summary>
    ''' Every field follows the same three steps. First, the company's Tratar... flag shows or hides
    ''' the label and its editor together. Second, a non-null Etiqueta... value replaces the
    ''' designer label. Third, a non-null article column fills the editor, but only when the editor
    ''' is visible. After all fields are processed, the visible ones are repositioned into a compact
    ''' grid.
    ''' </summary>
    Private Sub CargarDatos()

        ' The single quotes in the article code are doubled so the code stays inside the N'...'
        ' literal. Any exception in this block ends the load with a message, so every field after
        ' the failing step keeps its designer label, value and position.
        Try

            'Obtener Informacion Adicional del Articulo
            dttArticulo = VGSQL.ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(Articulo, "'", "''") & "'", False, True)

            '* Fecha1 *
            lbFecha1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoFecha1")
            ' The editor copies the label's visibility, so each pair is shown or hidden as one
            ' unit. The layout code and BtAceptar_Click then only need to test the editor.
            DTFecha1.Visible = lbFecha1.Visible
            If lbFecha1.Visible Then

                ' A null label setting keeps the designer's text, so a field can be enabled
                ' without a custom caption.
                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoFecha1") Is DBNull.Value Then
                    lbFecha1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoFecha1")
                End If

            End If
            ' Hidden dates and dates with a null column both fall back to today. A hidden editor
            ' therefore still holds a value, but BtAceptar_Click skips it because it tests
            ' Visible.
            If DTFecha1.Visible AndAlso Not dttArticulo.Rows(0).Item("ArticulosExtendidoFecha1") Is DBNull.Value Then
                DTFecha1.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoFecha1")
            Else
                DTFecha1.Text = Now.Date
            End If

            '* Fecha2 *
            lbFecha2.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoFecha2")
            DTFecha2.Visible = lbFecha2.Visible
            If lbFecha2.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoFecha2") Is DBNull.Value Then
                    lbFecha2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoFecha2")
                End If

            End If
            ' Same rule as Fecha1: today's date unless the field is visible and the stored value
            ' is not null.
            If DTFecha2.Visible AndAlso Not dttArticulo.Rows(0).Item("ArticulosExtendidoFecha2") Is DBNull.Value Then
                DTFecha2.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoFecha2")
            Else
                DTFecha2.Text = Now.Date
            End If

            '* Fecha3 *
            lbFecha3.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoFecha3")
            DTFecha3.Visible = lbFecha3.Visible
            If lbFecha3.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoFecha3") Is DBNull.Value Then
                    lbFecha3.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoFecha3")
                End If

            End If
            If DTFecha3.Visible AndAlso Not dttArticulo.Rows(0).Item("ArticulosExtendidoFecha3") Is DBNull.Value Then
                DTFecha3.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoFecha3")
            Else
                DTFecha3.Text = Now.Date
            End If

            '* Nombre1 *
            lbNombre1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombre1")
            txNombre1.Visible = lbNombre1.Visible
            If lbNombre1.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombre1") Is DBNull.Value Then
                    lbNombre1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombre1")
                End If

            End If
            ' Unlike the dates, text editors have no fallback. A null column leaves whatever text
            ' the designer put there.
            If txNombre1.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNombre1") Is DBNull.Value Then
                    txNombre1.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNombre1")
                End If

            End If
            ' The Tag takes the label's final text, after any override. txNombre1_Click uses it as
            ' the popup keyboard's title, so this line must stay after the label text is set.
            txNombre1.Tag = lbNombre1.Text

            '* Nombre2 *
            lbNombre2.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombre2")
            txNombre2.Visible = lbNombre2.Visible
            If lbNombre2.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombre2") Is DBNull.Value Then
                    lbNombre2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombre2")
                End If

            End If
            If txNombre2.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNombre2") Is DBNull.Value Then
                    txNombre2.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNombre2")
                End If

            End If
            ' Popup title for txNombre2; it must follow the label override above.
            txNombre2.Tag = lbNombre2.Text

            '* Nombre3 *
            lbNombre3.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombre3")
            txNombre3.Visible = lbNombre3.Visible
            If lbNombre3.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombre3") Is DBNull.Value Then
                    lbNombre3.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombre3")
                End If

            End If
            If txNombre3.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNombre3") Is DBNull.Value Then
                    txNombre3.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNombre3")
                End If

            End If
            ' Popup title for txNombre3; it must follow the label override above.
            txNombre3.Tag = lbNombre3.Text

            '* NombreEx1 *
            lbNombreEx1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNombreEx1")
            txNomEx1.Visible = lbNombreEx1.Visible
            If lbNombreEx1.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombreEx1") Is DBNull.Value Then
                    lbNombreEx1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombreEx1")
                End If

            End If
            If txNomEx1.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx1") Is DBNull.Value Then
                    txNomEx1.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx1")
                End If

            End If
            ' Popup title for txNomEx1; it must follow the label override above.
            txNomEx1.Tag = lbNombreEx1.Text

            '* NombreEx2 *
            lbNombreEx2.Visible = True
            ' No Tratar flag is read for NombreEx2, and its label was just forced visible. This
            ' pair is therefore always shown, always placed last in the grid, and always written
            ' to Buffer.
            txNomEx2.Visible = lbNombreEx2.Visible
            If lbNombreEx2.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombreEx2") Is DBNull.Value Then
                    lbNombreEx2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNombreEx2")
                End If

            End If
            If txNomEx2.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx2") Is DBNull.Value Then
                    txNomEx2.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNombreEx2")
                End If

            End If
            ' Popup title for txNomEx2. Its value can also come from the PiLupa lookup.
            txNomEx2.Tag = lbNombreEx2.Text

            '* Obs1 *
            lbObs1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoObservaciones1")
            Memo1.Visible = lbObs1.Visible
            If lbObs1.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoObservaciones1") Is DBNull.Value Then
                    lbObs1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoObservaciones1")
                End If

            End If
            If Memo1.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones1") Is DBNull.Value Then
                    Memo1.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones1")
                End If

            End If
            ' Memo1_Click uses this Tag as the popup keyboard's title.
            Memo1.Tag = lbObs1.Text

            '* Obs2 *
            lbObs2.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoObservaciones2")
            Memo2.Visible = lbObs2.Visible
            If lbObs2.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoObservaciones2") Is DBNull.Value Then
                    lbObs2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoObservaciones2")
                End If

            End If
            If Memo2.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones2") Is DBNull.Value Then
                    Memo2.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones2")
                End If

            End If
            Memo2.Tag = lbObs2.Text

            '* Obs3 *
            lbObs3.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoObservaciones3")
            Memo3.Visible = lbObs3.Visible
            If lbObs3.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoObservaciones3") Is DBNull.Value Then
                    lbObs3.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoObservaciones3")
                End If

            End If
            If Memo3.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones3") Is DBNull.Value Then
                    Memo3.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoObservaciones3")
                End If

            End If
            Memo3.Tag = lbObs3.Text

            '* Numerador1 *
            lbNumerador1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNumerador1")
            ' The spin editors get no Tag because no click handler here opens the popup keyboard
            ' for them. Their touch input comes from TouchScreenKeyboard, which PrepararLayout
            ' sets.
            SENum1.Visible = lbNumerador1.Visible
            If lbNumerador1.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNumerador1") Is DBNull.Value Then
                    lbNumerador1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNumerador1")
                End If

            End If
            If SENum1.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador1") Is DBNull.Value Then
                    ' The stored number is assigned through Text. A null column keeps the
                    ' designer's value.
                    SENum1.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador1")
                End If

            End If

            '* Numerador2 *
            lbNumerador2.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNumerador2")
            SENum2.Visible = lbNumerador2.Visible
            If lbNumerador2.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNumerador2") Is DBNull.Value Then
                    lbNumerador2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNumerador2")
                End If

            End If
            If SENum2.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador2") Is DBNull.Value Then
                    SENum2.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador2")
                End If

            End If

            '* Numerador3 *
            lbNumerador3.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoNumerador3")
            SENum3.Visible = lbNumerador3.Visible
            If lbNumerador3.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNumerador3") Is DBNull.Value Then
                    lbNumerador3.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoNumerador3")
                End If

            End If
            If SENum3.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador3") Is DBNull.Value Then
                    SENum3.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoNumerador3")
                End If

            End If

            '* Acumulado1 *
            lbAcumulado1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoAcumulado1")
            SEAcum1.Visible = lbAcumulado1.Visible
            If lbAcumulado1.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoAcumulado1") Is DBNull.Value Then
                    lbAcumulado1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoAcumulado1")
                End If

            End If
            If SEAcum1.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado1") Is DBNull.Value Then
                    ' Accumulators follow the same null rule as the numerators: the value loads
                    ' only when visible and not null.
                    SEAcum1.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado1")
                End If

            End If

            '* Acumulado2 *
            lbAcumulado2.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoAcumulado2")
            SEAcum2.Visible = lbAcumulado2.Visible
            If lbAcumulado2.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoAcumulado2") Is DBNull.Value Then
                    lbAcumulado2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoAcumulado2")
                End If

            End If
            If SEAcum2.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado2") Is DBNull.Value Then
                    SEAcum2.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado2")
                End If

            End If

            '* Acumulado3 *
            lbAcumulado3.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoAcumulado3")
            SEAcum3.Visible = lbAcumulado3.Visible
            If lbAcumulado3.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoAcumulado3") Is DBNull.Value Then
                    lbAcumulado3.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoAcumulado3")
                End If

            End If
            If SEAcum3.Visible Then

                If Not dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado3") Is DBNull.Value Then
                    SEAcum3.Text = dttArticulo.Rows(0).Item("ArticulosExtendidoAcumulado3")
                End If

            End If

            '* Booleano1 *
            ck1.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoBooleano1")
            ' A checkbox has no separate label, so the Etiqueta... text becomes the checkbox's own
            ' caption.
            If ck1.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoBooleano1") Is DBNull.Value Then
                    ck1.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoBooleano1")
                End If

            End If
            If ck1.Visible Then
                ' There is no null check here. A null column raises while setting Checked, and the
                ' catch then skips the remaining checkboxes and the whole repositioning.
                ck1.Checked = dttArticulo.Rows(0).Item("ArticulosExtendidoBooleano1")
            End If

            '* Booleano2 *
            ck2.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoBooleano2")
            If ck2.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoBooleano2") Is DBNull.Value Then
                    ck2.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoBooleano2")
                End If

            End If
            If ck2.Visible Then
                ck2.Checked = dttArticulo.Rows(0).Item("ArticulosExtendidoBooleano2")
            End If

            '* Booleano3 *
            ck3.Visible = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("TratarArticulosExtendidoBooleano3")
            If ck3.Visible Then

                If Not Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoBooleano3") Is DBNull.Value Then
                    ck3.Text = Parametros.General.Empresa.dttEmpresa.Rows(0).Item("EtiquetaArticulosExtendidoBooleano3")
                End If

            End If
            If ck3.Visible Then
                ck3.Checked = dttArticulo.Rows(0).Item("ArticulosExtendidoBooleano3")
            End If

            'Si es un boleano que se usa como checkbox de selección
            If Parametros.General.Configuracion.strCampoInformacionAdicionalArticulo = "ArticulosExtendidoBooleano1" Then
                ' The boolean named in strCampoInformacionAdicionalArticulo is loaded first (if
                ' its flag is on) and then hidden. It takes no grid slot, but BtAceptar_Click
                ' still writes its 0/1 through its OrElse test.
                ck1.Visible = False
            End If
            If Parametros.General.Configuracion.strCampoInformacionAdicionalArticulo = "ArticulosExtendidoBooleano2" Then
                ck2.Visible = False
            End If
            If Parametros.General.Configuracion.strCampoInformacionAdicionalArticulo = "ArticulosExtendidoBooleano3" Then
                ck3.Visible = False
            End If

            '****
            '*Recolocar
            '****

            Dim arr() As String
            ' Each slot string holds "labelTop,labelLeft,editorTop,editorLeft". Slots 0–20 form
            ' seven rows, 40 pixels apart, across three columns, and each editor sits 3 pixels
            ' above its label. Slot n lands on row n \ 3 and column n Mod 3. For example, slot 4
            ' is row 1, column 1: "65,305,62,424".
            Dim Pos(21) As String

            Pos(0) = "25,26,22,151"
            Pos(1) = "25,305,22,424"
            Pos(2) = "25,579,22,716"

            Pos(3) = "65,26,62,151"
            Pos(4) = "65,305,62,424"
            Pos(5) = "65,579,62,716"

            Pos(6) = "105,26,102,151"
            Pos(7) = "105,305,102,424"
            Pos(8) = "105,579,102,716"

            Pos(9) = "145,26,142,151"
            Pos(10) = "145,305,142,424"
            Pos(11) = "145,579,142,716"

            Pos(12) = "185,26,182,151"
            Pos(13) = "185,305,182,424"
            Pos(14) = "185,579,182,716"

            Pos(15) = "225,26,222,151"
            Pos(16) = "225,305,222,424"
            Pos(17) = "225,579,222,716"

            Pos(18) = "265,26,262,151"
            Pos(19) = "265,305,262,424"
            Pos(20) = "265,579,262,716"

            'Fechas
            Dim intIndexColocando As Integer = 0
            ' The index points to the next free slot. Each visible field takes one slot and
            ' advances it, so hidden fields leave no gaps. For example, if Fecha1 is hidden and
            ' Fecha2 and Fecha3 are visible, Fecha2 takes slot 0 (25,26 / 22,151) and Fecha3 takes
            ' slot 1.
            intIndexColocando = 0
            If DTFecha1.Visible Then
                ' Split returns strings. Assigning them to Top and Left relies on Visual Basic
                ' converting each string to an integer implicitly.
                arr = Split(Pos(intIndexColocando), ",")
                lbFecha1.Top = arr(0)
                lbFecha1.Left = arr(1)
                DTFecha1.Top = arr(2)
                DTFecha1.Left = arr(3)
                intIndexColocando += 1
            End If
            If DTFecha2.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbFecha2.Top = arr(0)
                lbFecha2.Left = arr(1)
                DTFecha2.Top = arr(2)
                DTFecha2.Left = arr(3)
                intIndexColocando += 1
            End If
            If DTFecha3.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbFecha3.Top = arr(0)
                lbFecha3.Left = arr(1)
                DTFecha3.Top = arr(2)
                DTFecha3.Left = arr(3)
                intIndexColocando += 1
            End If
            ' Names come after the dates, so the first visible name starts at whatever slot the
            ' dates left free.
            If txNombre1.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbNombre1.Top = arr(0)
                lbNombre1.Left = arr(1)
                txNombre1.Top = arr(2)
                txNombre1.Left = arr(3)
                intIndexColocando += 1
            End If
            If txNombre2.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbNombre2.Top = arr(0)
                lbNombre2.Left = arr(1)
                txNombre2.Top = arr(2)
                txNombre2.Left = arr(3)
                intIndexColocando += 1
            End If
            If txNombre3.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbNombre3.Top = arr(0)
                lbNombre3.Left = arr(1)
                txNombre3.Top = arr(2)
                txNombre3.Left = arr(3)
                intIndexColocando += 1
            End If
            If txNomEx1.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbNombreEx1.Top = arr(0)
                lbNombreEx1.Left = arr(1)
                txNomEx1.Top = arr(2)
                txNomEx1.Left = arr(3)
                intIndexColocando += 1
            End If
            ' Fields are placed in this order: dates, names, NomEx1, memos, numerators,
            ' accumulators, checkboxes, and NomEx2 last. BtAceptar_Click uses a different order,
            ' writing NomEx2 right after NomEx1.
            If Memo1.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbObs1.Top = arr(0)
                lbObs1.Left = arr(1)
                Memo1.Top = arr(2)
                Memo1.Left = arr(3)
                intIndexColocando += 1
            End If
            If Memo2.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbObs2.Top = arr(0)
                lbObs2.Left = arr(1)
                Memo2.Top = arr(2)
                Memo2.Left = arr(3)
                intIndexColocando += 1
            End If
            If Memo3.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbObs3.Top = arr(0)
                lbObs3.Left = arr(1)
                Memo3.Top = arr(2)
                Memo3.Left = arr(3)
                intIndexColocando += 1
            End If
            If SENum1.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbNumerador1.Top = arr(0)
                lbNumerador1.Left = arr(1)
                SENum1.Top = arr(2)
                SENum1.Left = arr(3)
                intIndexColocando += 1
            End If
            If SENum2.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbNumerador2.Top = arr(0)
                lbNumerador2.Left = arr(1)
                SENum2.Top = arr(2)
                SENum2.Left = arr(3)
                intIndexColocando += 1
            End If
            If SENum3.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbNumerador3.Top = arr(0)
                lbNumerador3.Left = arr(1)
                SENum3.Top = arr(2)
                SENum3.Left = arr(3)
                intIndexColocando += 1
            End If
            ' The accumulators continue from wherever the numerators left the index.
            If SEAcum1.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbAcumulado1.Top = arr(0)
                lbAcumulado1.Left = arr(1)
                SEAcum1.Top = arr(2)
                SEAcum1.Left = arr(3)
                intIndexColocando += 1
            End If
            If SEAcum2.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbAcumulado2.Top = arr(0)
                lbAcumulado2.Left = arr(1)
                SEAcum2.Top = arr(2)
                SEAcum2.Left = arr(3)
                intIndexColocando += 1
            End If
            If SEAcum3.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbAcumulado3.Top = arr(0)
                lbAcumulado3.Left = arr(1)
                SEAcum3.Top = arr(2)
                SEAcum3.Left = arr(3)
                intIndexColocando += 1
            End If
            ' A checkbox uses only the first two numbers (the label position) because it has no
            ' separate editor. The editor coordinates in the slot are ignored.
            If ck1.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                ck1.Top = arr(0)
                ck1.Left = arr(1)
                intIndexColocando += 1
            End If
            If ck2.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                ck2.Top = arr(0)
                ck2.Left = arr(1)
                intIndexColocando += 1
            End If
            If ck3.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                ck3.Top = arr(0)
                ck3.Left = arr(1)
                intIndexColocando += 1
            End If
            ' NomEx2 is always visible, so it always takes the last used slot. If all 19 other
            ' fields are shown, it takes slot 19: "265,305,262,424".
            If txNomEx2.Visible Then
                arr = Split(Pos(intIndexColocando), ",")
                lbNombreEx2.Top = arr(0)
                lbNombreEx2.Left = arr(1)
                txNomEx2.Top = arr(2)
                txNomEx2.Left = arr(3)
                ' The lookup icon lines up with the editor's top and sits immediately to its
                ' right. It moves with the editor whichever slot that is.
                PiLupa.Top = arr(2)
                PiLupa.Left = txNomEx2.Left + txNomEx2.Width
                intIndexColocando += 1
            End If

        Catch ex As Exception
            ' Only a message is shown and the form stays open. Fields after the failing step keep
            ' their designer state, and none of them are repositioned.
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
       
    End Sub

    ''' <summary>
    ''' Configures the editors before any data is loaded: touch keyboards on the spin editors,
    ''' optional button images, and the date display and edit formats.
    ''' </summary>
    Private Sub PrepararLayout()

        ' Touch keyboards are enabled only when the touch-screen setting is on; the text and memo
        ' editors get their popup from the click handlers instead.
        SENum1.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
        SENum2.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
        SENum3.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil

        SEAcum1.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
        SEAcum2.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil
        SEAcum3.Properties.TouchScreenKeyboard = Parametros.General.Configuracion.blnPantallaTactil

        ' Button images are loaded from resources only when the action bar is set to show images.
        ' Otherwise the buttons keep their designer look.
        If Parametros.PantallaPrincipal.Acciones.blnBarraMostrarImagen Then
            Me.BtAceptar.ImageButton = Aplicacion.resImagenes.GetResource("General.Aceptar.png")
            Me.BtSalir.ImageButton = Aplicacion.resImagenes.GetResource("General.Salir.png")
        End If

        ' The display format and the edit mask both use sFormatoFecha, so a shown date and a typed
        ' date follow the same pattern.
        DTFecha1.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha
        DTFecha1.Properties.Mask.EditMask = Aplicacion.sFormatoFecha

        DTFecha1.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha
        DTFecha1.Properties.Mask.EditMask = Aplicacion.sFormatoFecha

        ' Same format and mask for DTFecha2.
        DTFecha2.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha
        DTFecha2.Properties.Mask.EditMask = Aplicacion.sFormatoFecha

        ' Same format and mask for DTFecha3.
        DTFecha3.Properties.DisplayFormat.FormatString = Aplicacion.sFormatoFecha
        DTFecha3.Properties.Mask.EditMask = Aplicacion.sFormatoFecha

    End Sub

    ''' <summary>
    ''' Buffer becomes "#" followed by each included value and a "#" after it. For example, with
    ''' only Fecha1, Nombre1 and NombreEx2 visible and no selection field, the result is
    ''' "#&lt;date&gt;#&lt;name&gt;#&lt;nomex2&gt;#". A value that itself contains '#' would be
    ''' indistinguishable from a separator in this format.
    ''' </summary>
    Private Sub BtAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtAceptar.Click

        ' The leading '#' means that even with no fields at all the result is "#", and every value
        ' sits between two separators.
        Buffer = "#"
        If DTFecha1.Visible Then
            ' Dates are taken from EditValue, not Text, and concatenation turns them into a string
            ' with Visual Basic's default conversion.
            Buffer = Buffer & DTFecha1.EditValue & "#"
        End If
        If DTFecha2.Visible Then
            Buffer = Buffer & DTFecha2.EditValue & "#"
        End If
        If DTFecha3.Visible Then
            Buffer = Buffer & DTFecha3.EditValue & "#"
        End If
        If txNombre1.Visible Then
            Buffer = Buffer & txNombre1.Text & "#"
        End If
        If txNombre2.Visible Then
            Buffer = Buffer & txNombre2.Text & "#"
        End If
        If txNombre3.Visible Then
            Buffer = Buffer & txNombre3.Text & "#"
        End If
        If txNomEx1.Visible Then
            Buffer = Buffer & txNomEx1.Text & "#"
        End If
        If txNomEx2.Visible Then
            ' NomEx2 is written here, after NomEx1, even though the layout places it last. A
            ' reader of Buffer must follow this order, not the visual one.
            Buffer = Buffer & txNomEx2.Text & "#"
        End If
        If Memo1.Visible Then
            Buffer = Buffer & Memo1.Text & "#"
        End If
        If Memo2.Visible Then
            Buffer = Buffer & Memo2.Text & "#"
        End If
        If Memo3.Visible Then
            Buffer = Buffer & Memo3.Text & "#"
        End If
        If SENum1.Visible Then
            ' Spin editors are taken as their displayed Text, so the number appears as formatted
            ' by the control.
            Buffer = Buffer & SENum1.Text & "#"
        End If
        If SENum2.Visible Then
            Buffer = Buffer & SENum2.Text & "#"
        End If
        If SENum3.Visible Then
            Buffer = Buffer & SENum3.Text & "#"
        End If
        If SEAcum1.Visible Then
            Buffer = Buffer & SEAcum1.Text & "#"
        End If
        If SEAcum2.Visible Then
            Buffer = Buffer & SEAcum2.Text & "#"
        End If
        If SEAcum3.Visible Then
            Buffer = Buffer & SEAcum3.Text & "#"
        End If
        ' The selection boolean is written even though CargarDatos hid it. If its Tratar flag was
        ' off, its Checked state was never loaded and keeps its designer value.
        If ck1.Visible OrElse Parametros.General.Configuracion.strCampoInformacionAdicionalArticulo = "ArticulosExtendidoBooleano1" Then
            ' IIf returns 1 or 0, so each checkbox contributes a single digit.
            Buffer = Buffer & IIf(ck1.Checked, 1, 0) & "#"
        End If
        If ck2.Visible OrElse Parametros.General.Configuracion.strCampoInformacionAdicionalArticulo = "ArticulosExtendidoBooleano2" Then
            Buffer = Buffer & IIf(ck2.Checked, 1, 0) & "#"
        End If
        If ck3.Visible OrElse Parametros.General.Configuracion.strCampoInformacionAdicionalArticulo = "ArticulosExtendidoBooleano3" Then
            Buffer = Buffer & IIf(ck3.Checked, 1, 0) & "#"
        End If
        ' Setting DialogResult closes the modal dialog, and the caller then reads Buffer.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click

        ' Buffer is left untouched, so a caller must test the dialog result before using it.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    Private Sub PiLupa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PiLupa.Click

        ' The search lists codes, names, tax IDs and addresses from the Modistas table.
        Dim consulta As String = "SELECT Codigo,Nombre,DniCif,Domicilio FROM Modistas"
        ' Whatever Buscadora returns for the Codigo column replaces the editor's text, so the
        ' field stores the code, not the name.
        txNomEx2.Text = Helpers.DAL.Rutinas.Buscadora(consulta, "Codigo", "Modistas", False)

    End Sub

    ''' <summary>
    ''' One handler is shared by all five single-line text editors. It does nothing unless the
    ''' touch-screen setting is on.
    ''' </summary>
    Private Sub txNombre1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txNombre2.Click, txNombre1.Click, txNombre3.Click, txNomEx2.Click, txNomEx1.Click

        ' The cast assumes every wired sender is a WiCTextEdit, which holds for the five controls
        ' listed in Handles.
        Dim txtSender As TelviZa.Win.Controls.WiCTextEdit = sender
        If Parametros.General.Configuracion.blnPantallaTactil Then
            ' The popup starts with the editor's current text, so the user edits rather than
            ' retypes.
            Dim frmCaptura As New frmTecladoEmergente(txtSender.Text)
            With frmCaptura
                ' The popup is sized and positioned from the sales form's geometry, including its
                ' status bar height, not from this dialog.
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                ' The title is the Tag set in CargarDatos, which is the field's label text.
                .Text = txtSender.Tag
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' Only OK copies the popup's Buffer back. Cancelling keeps the editor's
                    ' previous text.
                    txtSender.Text = frmCaptura.Buffer
                End If
                ' The popup is disposed whatever result it returned.
                .Dispose()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Same popup-keyboard flow as txNombre1_Click, for the three multi-line memo editors.
    ''' </summary>
    Private Sub Memo1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Memo3.Click, Memo2.Click, Memo1.Click

        ' The cast assumes every wired sender is a WiCMemoEdit, which holds for Memo1, Memo2 and
        ' Memo3.
        Dim txtSender As TelviZa.Win.Controls.WiCMemoEdit = sender
        If Parametros.General.Configuracion.blnPantallaTactil Then
            Dim frmCaptura As New frmTecladoEmergente(txtSender.Text)
            With frmCaptura
                .PadreTop = frmVentas.Top
                .PadreHeight = frmVentas.Height
                .PadreWight = frmVentas.Width
                .HeightStatus = frmVentas.StbDatosVentaHeight
                .LeftVenta = frmVentas.Left
                ' The memo's Tag, taken from its label in CargarDatos, becomes the popup title.
                .Text = txtSender.Tag
                If .ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    ' Only an OK result writes back, replacing the memo's text with the popup's
                    ' Buffer.
                    txtSender.Text = frmCaptura.Buffer
                End If
                .Dispose()
            End With
        End If

    End Sub

#End Region

End Class
