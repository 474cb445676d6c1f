' Validates and stores the settings entered on the company-configuration form, reacting to control
' events rather than being called directly. When a text box loses focus, its value is checked.
' Names typed into the first nine boxes may not clash with the dimension and key field names, and
' codes in five lookup boxes must exist, as reported through CargarDescripcionesDetalladas. Combo
' box and radio button choices are written as short codes into the first row of taEmpresa, which
' must already be loaded and hold a row. Check box changes switch the related input boxes on or
' off and keep CheckBox3 in step with CheckBox2.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient

Imports System.Security.Cryptography

Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports ZaldaNix.NET.DataSetConfiguracion

Partial Public Class frmConfigurarEmpresaArchivo
    Inherits System.Windows.Forms.Form


#Region "Declaraciones"


    ''' <summary>
    ''' The WithEvents fields let the Handles clauses below bind to these controls, such as
    ''' CheckBox2 and CheckBox4 in the check box handler and ComboBox1 in its selection handler.
    ''' </summary>
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents TextBox63 As System.Windows.Forms.TextBox

#End Region

#Region "Validaciones"

    ''' <summary>
    ''' One handler serves every listed text box. Because sender arrives as Object, Text, Tag and
    ''' Name are resolved at run time. Boxes not named in the Select below get only the early exits
    ''' and are otherwise left alone.
    ''' </summary>
    Private Sub TextBox1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.LostFocus, TextBox2.LostFocus, TextBox1.LostFocus, TextBox7.LostFocus, TextBox6.LostFocus, TextBox5.LostFocus, TextBox4.LostFocus, TextBox9.LostFocus, TextBox8.LostFocus, TextBox10.LostFocus, TextBox11.LostFocus, TextBox12.LostFocus, TextBox15.LostFocus, TextBox14.LostFocus, TextBox13.LostFocus, TextBox22.LostFocus, TextBox21.LostFocus, TextBox20.LostFocus, TextBox19.LostFocus, TextBox18.LostFocus, TextBox17.LostFocus, TextBox16.LostFocus, TextBox33.LostFocus, TextBox32.LostFocus, TextBox31.LostFocus, TextBox30.LostFocus, TextBox29.LostFocus, TextBox28.LostFocus, TextBox27.LostFocus, TextBox26.LostFocus, TextBox25.LostFocus, TextBox23.LostFocus, TextBox35.LostFocus, TextBox34.LostFocus, TextBox43.LostFocus, TextBox42.LostFocus, TextBox41.LostFocus, TextBox40.LostFocus, TextBox39.LostFocus, TextBox38.LostFocus, TextBox37.LostFocus, TextBox36.LostFocus, TextBox24.LostFocus, TextBox44.LostFocus, TextBox45.LostFocus, TextBox46.LostFocus, TextBox47.LostFocus, TextBox48.LostFocus, TextBox49.LostFocus, TextBox50.LostFocus, TextBox51.LostFocus, TextBox52.LostFocus, TextBox53.LostFocus, TextBox54.LostFocus, TextBox55.LostFocus, TextBox56.LostFocus, TextBox57.LostFocus, TextBox58.LostFocus, TextBox59.LostFocus, TextBox60.LostFocus, TextBox61.LostFocus, TextBox62.LostFocus
        Dim sTabla As String = ""
        Dim bExiste As Boolean = False
        ' While bBuscadora is True the check is skipped entirely.
        If Me.bBuscadora = True Then Exit Sub

        ' Tag holds the text as it stood after the last lookup check, so leaving a box without
        ' changing it repeats neither the check nor its message; only the lookup branch below
        ' refreshes Tag.
        If sender.text = sender.tag Then Exit Sub


        ' Names are compared upper-cased, so the match does not depend on the capitalisation of
        ' the control's Name.
        Select Case UCase(sender.name)
            Case UCase("textbox1"), UCase("textbox2"), UCase("textbox3"), UCase("textbox4"), UCase("textbox5"), UCase("textbox6"), UCase("textbox7"), UCase("textbox8"), UCase("textbox9")
                If Len(Trim(UCase(sender.text))) > 0 Then
                    '---------------------------------------------------------
                    'Hay que comprobar que no es un nombre de dimensión club 
                    'o nombre de clave
                    '---------------------------------------------------------
                    Dim stNomDimensiones As String = "FAMILIA," & _
                                                    "SUBFAMILIA," & _
                                                    "FABRICANTE," & _
                                                    "MARCA," & _
                                                    "TEMPORADA," & _
                                                    "MODELO," & _
                                                    "ARTICULO," & _
                                                    "CLIENTE," & _
                                                    "VENDEDOR," & _
                                                    "PROVEEDOR," & _
                                                    "PROVINCIA," & _
                                                    "PAIS," & _
                                                    "ZONA,"
                    ' The typed name is trimmed, upper-cased and given commas on both sides, so it
                    ' matches only a whole list entry. For example, " familia" becomes
                    ' ",FAMILIA," and is rejected, while "CIA" is not found in ",PROVINCIA,". The list
                    ' ends with a comma so that ZONA matches too.
                    If InStr("," & stNomDimensiones, "," & Trim(UCase(sender.text)) & ",") > 0 Then
                        ' On a clash the box is cleared, but focus is not sent back to it, unlike
                        ' in the lookup branch.
                        sStr = "No puede asignar un nombre asociado a otra dimensión o campo clave."
                        MsgBox(sStr, MsgBoxStyle.Information, Aplicacion.Traducir("Aviso"))
                        sender.text = ""
                    End If
                End If

            ' Each lookup box is paired with its magnifier picture box, which is what gets passed
            ' to CargarDescripcionesDetalladas; sTabla only names the table in the message.
            Case UCase("textbox34"), UCase("textbox36"), UCase("textbox38"), UCase("textbox40"), UCase("textbox42")
                Select Case UCase(sender.name)
                    Case UCase("textBox34") 'Agencia transporte
                        sTabla = "Agencia de transporte"
                        CargarDescripcionesDetalladas(piLupa34, bExiste)
                    Case UCase("textbox36") 'Tarifa cliente
                        sTabla = "Tipo de cliente"
                        CargarDescripcionesDetalladas(piLupa36, bExiste)
                    Case UCase("textbox38") 'forma pago cliente
                        sTabla = "Forma de pago"
                        CargarDescripcionesDetalladas(piLupa38, bExiste)
                    Case UCase("textbox40") 'vendedor
                        sTabla = "Vendedor"
                        CargarDescripcionesDetalladas(piLupa40, bExiste)
                    Case UCase("textbox42") 'Tarifa proveedor
                        sTabla = "Tarifa"
                        CargarDescripcionesDetalladas(piLupa42, bExiste)
                End Select
                ' bExiste starts False, so unless the call sets it, any non-empty code is reported
                ' as missing, while an empty box passes as no value. On failure the box is cleared
                ' and focus is pushed back to it.
                If bExiste = False And sender.Text <> "" Then
                    sStr = sTabla & Space(1) & sender.Text & " no existe."
                    MsgBox(sStr, MsgBoxStyle.Critical, Me.Text)
                    sender.Text = ""
                    sender.Focus()
                End If

                ' Storing the text in Tag lets the early exit above skip the next LostFocus if
                ' nothing changed; after a rejection Tag is the empty string.
                sender.tag = sender.text
        End Select

    End Sub

#End Region

#Region "Lupas"

    ''' <summary>
    ''' All five magnifier buttons share this handler and pass their own control name, so
    ''' Mostrar_Busquedas decides which search to open from that name.
    ''' </summary>
    Private Sub piLupa34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles piLupa34.Click, piLupa42.Click, piLupa40.Click, piLupa38.Click, piLupa36.Click
        Mostrar_Busquedas(sender.Name)
    End Sub

#End Region

#Region "Selects"

    Private Sub NumericUpDown1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.Enter, NumericUpDown2.Enter, NumericUpDown4.Enter, NumericUpDown3.Enter
        ' Selecting from 0 for the length of the value's text highlights the whole number on
        ' entry, so typing replaces it; for a value of 125 this is Select(0, 3).
        sender.Select(0, Len(sender.Value.tostring))
    End Sub

#End Region


    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        ' Nothing is written until taEmpresa exists and has a row, and the setting is kept in row
        ' 0 only.
        If Not taEmpresa Is Nothing Then
            If taEmpresa.Rows.Count > 0 Then
                ' The match is on the exact displayed text, so the list items must read character
                ' for character as these literals; any other text leaves the stored value
                ' unchanged.
                Select Case ComboBox1.Text
                    Case "FM - Familia"
                        taEmpresa.Rows(0)("AsignacionProveedorHabitual") = "FM"
                    Case "SF -Subfamilia"
                        taEmpresa.Rows(0)("AsignacionProveedorHabitual") = "SF"
                    Case "FA - Fabricante"
                        taEmpresa.Rows(0)("AsignacionProveedorHabitual") = "FA"
                    Case "MA - Marca"
                        taEmpresa.Rows(0)("AsignacionProveedorHabitual") = "MA"
                    ' "< Ninguno >" stores the empty string rather than leaving the column
                    ' untouched.
                    Case "< Ninguno >"
                        taEmpresa.Rows(0)("AsignacionProveedorHabitual") = ""
                    Case Else

                End Select


            End If

        End If

    End Sub

    ''' <summary>
    ''' Every button in the group shares this handler and reads all six states rather than the
    ''' sender, so whichever event arrives last writes the code of the checked button, e.g.
    ''' RadioButton4 gives "B".
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton6.CheckedChanged, RadioButton5.CheckedChanged, RadioButton4.CheckedChanged, RadioButton3.CheckedChanged, RadioButton2.CheckedChanged
        If Not taEmpresa Is Nothing Then
            If taEmpresa.Rows.Count > 0 Then
                If RadioButton1.Checked = True Then taEmpresa.Rows(0)("TipoFacturacion") = "T"
                If RadioButton2.Checked = True Then taEmpresa.Rows(0)("TipoFacturacion") = "Q"
                If RadioButton3.Checked = True Then taEmpresa.Rows(0)("TipoFacturacion") = "S"
                If RadioButton4.Checked = True Then taEmpresa.Rows(0)("TipoFacturacion") = "B"
                If RadioButton5.Checked = True Then taEmpresa.Rows(0)("TipoFacturacion") = "M"
                If RadioButton6.Checked = True Then taEmpresa.Rows(0)("TipoFacturacion") = "D"
            End If
        End If
    End Sub

    Private Sub piLupa1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


    End Sub

    Private Sub TextBox34_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox34.TextChanged

    End Sub


    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    ''' <summary>
    ''' Errors raised while toggling, including those from ComprobarCodigosRepetidos, are shown in a
    ''' message box titled with the form's caption instead of propagating.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox4.CheckedChanged, CheckBox5.CheckedChanged

        Try

            ' CheckBox1, CheckBox4 and CheckBox5 also raise this handler but match no case, so for
            ' them it does nothing; setting CheckBox4 below re-enters it and falls through.
            Select Case UCase(sender.name)
                Case UCase("CheckBox2")
                    Dim bExiste As Boolean

                    Select Case sender.checked
                        Case False 'Si es descheck
                            ' CheckBox3 is cleared before ComprobarCodigosRepetidos(True) runs, so
                            ' the check sees it off. If repeated codes are found, CheckBox3 and
                            ' CheckBox4 are switched back on, and TextBox5 keeps its value and
                            ' state.
                            If CheckBox3.Checked = True Then
                                CheckBox3.Checked = False

                                bExiste = ComprobarCodigosRepetidos(True)

                                If bExiste = True Then
                                    CheckBox3.Checked = True
                                    CheckBox4.Checked = True
                                    Exit Sub
                                End If
                                'si no están repetidos borro el campo código clave
                                TextBox5.Text = ""
                                TextBox5.Enabled = False
                                CheckBox3.Checked = False
                            Else
                                ' With CheckBox3 already off, there is nothing to verify, so the
                                ' key-code box is simply cleared and disabled.
                                TextBox5.Text = ""
                                TextBox5.Enabled = False
                                CheckBox3.Checked = False
                            End If

                        Case True 'Si es check
                            ' Checking CheckBox2 enables TextBox5 and turns CheckBox3 on, the
                            ' reverse of the unchecking path.
                            TextBox5.Enabled = True
                            CheckBox3.Checked = True

                    End Select


                ' This branch runs only when the sender is named CheckBox59. Checking enables
                ' Label53 and TextBox63, and unchecking clears TextBox63 first so no value is kept
                ' while it is disabled.
                Case UCase("CheckBox59")
                    If CheckBox59.Checked = True Then
                        Label53.Enabled = True
                        TextBox63.Enabled = True
                    Else
                        TextBox63.Text = ""
                        Label53.Enabled = False
                        TextBox63.Enabled = False
                    End If

            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
        End Try

    End Sub

    Private Sub TextBox62_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox62.TextChanged

    End Sub

End Class
