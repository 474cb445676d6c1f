' Part of a configuration form that edits a company's accounting and financial settings held in
' taEmpresa. RellenarDataBindings ties check boxes, text boxes, a combo box and numeric controls
' to columns of taEmpresa, so edits flow into that data source, and the ColumnChanged handlers
' then raise the modified flags. Lookup routines use the Name of the clicked lupa control to
' choose a query, run it through MiConexion and show the returned description next to the code.
' Other routines clear a flag in the application's ini file and open
' frmConceptosCuentasAlternativas for the value typed in TextBox29.
#Region " Imports "

Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common

#End Region

Partial Public Class frmConfigurarEmpresaFinanciero
    Inherits System.Windows.Forms.Form

#Region "Declaraciones"


    ''' <summary>
    ''' Set by OnColumnChangedConceptosCuentas whenever a column of the table it handles changes;
    ''' kept apart from bModificado so callers can tell whether that table in particular was edited,
    ''' while bModificado still records every change.
    ''' </summary>
    Dim bModificadoConceptosCuentas As Boolean

    ''' <summary>
    ''' Controls declared WithEvents so that Handles clauses elsewhere in the class can receive
    ''' their events; RellenarDataBindings binds them to taEmpresa columns.
    ''' </summary>
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBox22 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox20 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox19 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox25 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox24 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox23 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox27 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox26 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox9 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents TextBox28 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox29 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox11 As System.Windows.Forms.CheckBox
    Friend WithEvents NumericUpDown10 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBox30 As System.Windows.Forms.TextBox

#End Region

#Region " Rutinas...      "
    ''' <summary>
    ''' Returns True when every binding was added, or False after showing a message if any Add
    ''' throws. Bindings added before the failure stay in place, and because Add throws when the
    ''' same control property is bound a second time, the routine can run only once per form
    ''' instance.
    ''' </summary>
    Private Function RellenarDataBindings() As Boolean


        Dim bResultado As Boolean = True
        Try



            ' Check boxes bind their Checked property and other controls their Text property; the
            ' third argument is the taEmpresa column name, which must exist or Add throws and the
            ' remaining bindings are skipped.
            CheckBox1.DataBindings.Add("checked", taEmpresa, "EnlaceContable")
            CheckBox2.DataBindings.Add("checked", taEmpresa, "EnlaceVentas")
            CheckBox3.DataBindings.Add("checked", taEmpresa, "EnlaceCompras")
            CheckBox4.DataBindings.Add("checked", taEmpresa, "EnlaceAltaCliente")
            CheckBox5.DataBindings.Add("checked", taEmpresa, "EnlaceAltaProveedor")
            CheckBox6.DataBindings.Add("checked", taEmpresa, "EnlaceAltaBanco")
            CheckBox7.DataBindings.Add("checked", taEmpresa, "EnlaceCarteraCobrar")
            CheckBox8.DataBindings.Add("checked", taEmpresa, "EnlaceCarteraPagar")

            ComboBox1.DataBindings.Add("text", taEmpresa, "TipoContabilidad")
            TextBox1.DataBindings.Add("text", taEmpresa, "ArchivoDeEnlace")

            TextBox2.DataBindings.Add("text", taEmpresa, "CuentaProveedores")
            TextBox3.DataBindings.Add("text", taEmpresa, "CuentaCompras")
            TextBox4.DataBindings.Add("text", taEmpresa, "CuentaPortesCompras")
            TextBox5.DataBindings.Add("text", taEmpresa, "CuentaIrpf")

            TextBox6.DataBindings.Add("text", taEmpresa, "CuentaClientes")
            TextBox7.DataBindings.Add("text", taEmpresa, "CuentaVentas")
            TextBox8.DataBindings.Add("text", taEmpresa, "CuentaPortes")
            TextBox9.DataBindings.Add("text", taEmpresa, "CuentaContableClientesEmpleados")
            TextBox10.DataBindings.Add("text", taEmpresa, "TipoClientesEmpleados")

            TextBox11.DataBindings.Add("text", taEmpresa, "CuentaDtopp")
            TextBox12.DataBindings.Add("text", taEmpresa, "CuentaFinanciacion")


            TextBox13.DataBindings.Add("text", taEmpresa, "CuentaIvaRepercutido")
            TextBox14.DataBindings.Add("text", taEmpresa, "CuentaIvaSoportado")
            TextBox15.DataBindings.Add("text", taEmpresa, "CuentaIvaRecargo")
            TextBox16.DataBindings.Add("text", taEmpresa, "CuentaIvaNoDeducible")
            TextBox17.DataBindings.Add("text", taEmpresa, "CuentaIvaCeeRepercutido")
            TextBox18.DataBindings.Add("text", taEmpresa, "CuentaIvaCeeSoportado")

            TextBox19.DataBindings.Add("text", taEmpresa, "PrefijoCuentaCliente")
            ' NumericUpDown controls are bound on Text rather than Value, so the column value
            ' travels through its text form in both directions.
            NumericUpDown1.DataBindings.Add("text", taEmpresa, "LongitudMaxCliente")
            NumericUpDown2.DataBindings.Add("text", taEmpresa, "LongitudMaxTienda")

            TextBox20.DataBindings.Add("text", taEmpresa, "PrefijoCuentaProveedor")
            NumericUpDown3.DataBindings.Add("text", taEmpresa, "LongitudMaxProveedor")
            TextBox21.DataBindings.Add("text", taEmpresa, "PrefijoCuentaAcreedor")
            NumericUpDown4.DataBindings.Add("text", taEmpresa, "LongitudMaxAcreedor")

            TextBox22.DataBindings.Add("text", taEmpresa, "PrefijoCuentaBanco")
            NumericUpDown5.DataBindings.Add("text", taEmpresa, "LongitudMaxBanco")

            TextBox23.DataBindings.Add("text", taEmpresa, "DiarioDeVentas")
            TextBox24.DataBindings.Add("text", taEmpresa, "DiarioDeCompras")
            TextBox25.DataBindings.Add("text", taEmpresa, "DiarioDeBancos")
            TextBox26.DataBindings.Add("text", taEmpresa, "DiarioDeCaja")
            TextBox27.DataBindings.Add("text", taEmpresa, "DiarioDeVarios")
            CheckBox9.DataBindings.Add("checked", taEmpresa, "AsientoRetailDiario")
            CheckBox10.DataBindings.Add("checked", taEmpresa, "RecopilarPorCliente")
            TextBox28.DataBindings.Add("text", taEmpresa, "ImporteFacturasRecopilacion")

            CheckBox11.DataBindings.Add("checked", taEmpresa, "RegimenEspecialProrrata")
            CheckBox12.DataBindings.Add("checked", taEmpresa, "RegimenGeneralProrrata")
            TextBox34.DataBindings.Add("text", taEmpresa, "PorProrrata")

            TextBox30.DataBindings.Add("text", taEmpresa, "SufijoTitular")
            NumericUpDown9.DataBindings.Add("text", taEmpresa, "UltimoCodigoRemesa")
            NumericUpDown10.DataBindings.Add("text", taEmpresa, "UltimoCodigoRemesaProveedor")
            TextBox31.DataBindings.Add("text", taEmpresa, "Apoderado")
            TextBox32.DataBindings.Add("text", taEmpresa, "Apoderado1")
            CheckBox13.DataBindings.Add("checked", taEmpresa, "TalonesAlPortador")
            CheckBox14.DataBindings.Add("checked", taEmpresa, "AbonarEnCuenta")
            TextBox33.DataBindings.Add("text", taEmpresa, "TipoDeDocumento")
            NumericUpDown11.DataBindings.Add("text", taEmpresa, "DiasEntreCartas")

            ' With DataSourceUpdateMode.OnPropertyChanged these check boxes write to taEmpresa as
            ' soon as they are toggled instead of when the control is validated, so the
            ' ColumnChanged handlers fire at once; the True argument turns on formatting for the
            ' value conversion.
            CheckBox16.DataBindings.Add("checked", taEmpresa, "ReciboAlCobroACobrado", True, DataSourceUpdateMode.OnPropertyChanged)
            CheckBox17.DataBindings.Add("checked", taEmpresa, "ReciboAlCobroAplazadoACobrado", True, DataSourceUpdateMode.OnPropertyChanged)
            CheckBox18.DataBindings.Add("checked", taEmpresa, "ReciboAlDescuentoACobrado", True, DataSourceUpdateMode.OnPropertyChanged)
            CheckBox19.DataBindings.Add("checked", taEmpresa, "ReciboTalonesACobrado", True, DataSourceUpdateMode.OnPropertyChanged)

            NumericUpDown12.DataBindings.Add("text", taEmpresa, "DiasACobrado")

            CheckBox21.DataBindings.Add("checked", taEmpresa, "RecibosEnviadosAPagados", True, DataSourceUpdateMode.OnPropertyChanged)
            NumericUpDown13.DataBindings.Add("text", taEmpresa, "DiasAPagado")

            CheckBox23.DataBindings.Add("checked", taEmpresa, "RecibosCobradosACancelados", True, DataSourceUpdateMode.OnPropertyChanged)
            CheckBox24.DataBindings.Add("checked", taEmpresa, "RecibosPagadosACancelados", True, DataSourceUpdateMode.OnPropertyChanged)
            NumericUpDown14.DataBindings.Add("text", taEmpresa, "DiasACancelado")

            'AEAT MODELO 340
            CheckBox25.DataBindings.Add("checked", taEmpresa, "AEAT_M340", True)

            ' Formatting is enabled but the default update mode is kept, so these values reach
            ' taEmpresa only when the check box validates.
            CheckBox26.DataBindings.Add("checked", taEmpresa, "Activacion85", True)
            CheckBox27.DataBindings.Add("checked", taEmpresa, "Activacion75", True)
            CheckBox28.DataBindings.Add("checked", taEmpresa, "Activacion60", True)
            CheckBox29.DataBindings.Add("checked", taEmpresa, "ActivacionADiasPago", True)

            ' Server, database and ini values for the accounting link are bound as plain text
            ' columns.
            TextBoxServidor.DataBindings.Add("text", taEmpresa, "ContabilidadServer")
            TextBoxBaseDatos.DataBindings.Add("text", taEmpresa, "ContabilidadDBName")
            TextBoxINI.DataBindings.Add("text", taEmpresa, "ContabilidadINI")

            TextBox37.DataBindings.Add("text", taEmpresa, "CuentaIvaNoCeeRepercutido")
            TextBox38.DataBindings.Add("text", taEmpresa, "CuentaIvaNoCeeSoportado")

        Catch ex As Exception

            bResultado = False
            MsgBox("Error rellenando DataBindings : " & ex.Message, MsgBoxStyle.Exclamation)

        End Try

        Return bResultado

    End Function

    ''' <summary>
    ''' Chooses the query by the sender's Name, compared in upper case so letter case does not
    ''' matter; sender must expose a Name property because the access is late bound. Returns the
    ''' description read by ObtenerDatos, or an empty string when the name matches no case or an
    ''' exception occurs. bEncontrado is passed by reference straight to ObtenerDatos, so the caller
    ''' sees whatever it sets.
    ''' </summary>
    Private Function BuscarValor(ByVal sender As Object, Optional ByRef bEncontrado As Boolean = False) As String

        Dim sMensaje As String = ""
        BuscarValor = ""

        Try

            Select Case UCase(sender.name)

                Case UCase("piLupa7")

                    ' Single quotes in the typed code are doubled, so a value such as A'B stays
                    ' inside the SQL string literal as A''B; TOP 1 returns at most one row, and
                    ' With (nolock) reads without waiting for locks.
                    sSql = "SELECT TOP 1 TipoDeCliente, Descripcion FROM TiposDeCliente With (nolock) " & _
                            "WHERE TipoDeCliente = '" & Replace(TextBox10.Text, "'", "''") & "'"
                    ObtenerDatos(MiConexion, sSql, "Descripcion", sMensaje, bEncontrado)

                Case UCase("piLupa17")

                    sSql = "SELECT TOP 1 TipoDeDocumento,Nombre FROM TiposDeDocumento With (nolock) " & _
                                "WHERE TipoDeDocumento = '" & Replace(TextBox33.Text, "'", "''") & "'"
                    ObtenerDatos(MiConexion, sSql, "Nombre", sMensaje, bEncontrado)

            End Select

            BuscarValor = sMensaje

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Buscar valor")
        End Try

    End Function

    ''' <summary>
    ''' Runs the same lookup as BuscarValor and writes the description into the box paired with the
    ''' clicked lupa: piLupa7 fills Textbox36 from the code in TextBox10, and piLupa17 fills
    ''' TextBox35 from the code in TextBox33. A sender that matches neither case leaves both boxes
    ''' unchanged.
    ''' </summary>
    Private Sub CargarDescripcionesDetalladas(ByVal sender As Object, Optional ByRef bEncontrado As Boolean = False)

        Dim sMensaje As String = ""

        Try

            sMensaje = BuscarValor(sender, bEncontrado)

            Select Case UCase(sender.name)

                Case UCase("piLupa7")

                    Textbox36.Text = sMensaje

                Case UCase("piLupa17")

                    TextBox35.Text = sMensaje

            End Select

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Descripciones detalladas")
        End Try

    End Sub


    ''' <summary>
    ''' Reloads the ini location through ObtenerZaldaNixIni before touching the file, then writes an
    ''' empty string to the FlagTen key of the Contabilidad section and confirms this to the user;
    ''' any error is only reported in a message box.
    ''' </summary>
    Private Sub EliminarFlagContabilidadTEN()

        Dim sMensaje As String
        Dim oFichero As IniFileIO

        Try

            'Accedo al fichero ini
            Call ObtenerZaldaNixIni()

            oFichero = New IniFileIO(gsFicheroIni)
            oIniIO.WriteString("Contabilidad", "FlagTen", "")

            sMensaje = "Se ha eliminado el flag de contabilidad de TEN."
            MsgBox(sMensaje, MsgBoxStyle.Information)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' The signature matches DataTable.ColumnChanged, so it can be attached to any table whose
    ''' edits should mark the form as modified; it only sets the flag and never clears it.
    ''' </summary>
    Private Sub OnColumnChanged(ByVal sender As Object, ByVal args As System.Data.DataColumnChangeEventArgs)
        bModificado = True
    End Sub

    ''' <summary>
    ''' Records the change for this table and then delegates to OnColumnChanged, so the same edit
    ''' also sets the general flag.
    ''' </summary>
    Private Sub OnColumnChangedConceptosCuentas(ByVal sender As Object, ByVal args As System.Data.DataColumnChangeEventArgs)
        bModificadoConceptosCuentas = True
        OnColumnChanged(sender, args)
    End Sub

    ''' <summary>
    ''' Opens frmConceptosCuentasAlternativas for the number in TextBox29, or brings forward an
    ''' instance that is already open.
    ''' </summary>
    Private Sub CargarConceptosCuentasAlternativas()

        Dim frmNuevo As frmConceptosCuentasAlternativas
        Dim frmChild As Form

        Try

            'buscar el formulario en la colección de formularios hijo
            'que no esté ya abierto el formulario
            For Each frmChild In Me.MdiChildren
                ' The match is made on the form's Name, so an open child of that name is activated
                ' and no second copy is created.
                If frmChild.Name = "frmConceptosCuentasAlternativas" Then
                    'activar el formulario abierto
                    frmChild.Activate()
                    Exit Sub
                End If
            Next

            'si no se ha encontrado ningún formulario abierto, crear uno nuevo
            frmNuevo = New frmConceptosCuentasAlternativas
            ' Val reads only the leading numeric part of the text, so "15abc" becomes 15 and empty
            ' or non-numeric text becomes 0; CLng then rounds any fraction, for example 12.6
            ' becomes 13.
            frmNuevo.InicializarForm(CLng(Val(TextBox29.Text)))
            ' ShowDialog blocks until the user closes the form, and a modal form is not an MDI
            ' child, so it is disposed here as soon as it closes.
            frmNuevo.ShowDialog()
            frmNuevo.Dispose()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try

    End Sub
#End Region


End Class
