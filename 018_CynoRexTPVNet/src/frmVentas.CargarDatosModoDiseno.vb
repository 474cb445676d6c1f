' Fills the design-mode controls of the sales form from the loaded parameter objects and from
' database queries. CargarDatosModoDiseño sets blnCargando to True first and back to False only as
' its last step. Between those two steps it works through each section in turn: general options,
' the restaurant tariff schedule, main-screen bars and skin, the printer lists, the print-document
' grid, the ticket options and the raw parameter grid. The code from Aplicacion.OrigenParametros
' ("G", "T" or "C") chooses both the parameter table and the shop/till filter for the two grids.
' Translation through CargarIdiomaDiseño runs after every grid column has been created.
Imports DevExpress.XtraEditors.Controls
Imports CynoRex.Helpers.DAL
Imports CynoRex.CBDatos
Imports CynoRex.VGSQL
Imports DevExpress.XtraEditors
Imports CynoRex.TPV.Net.Parametros.ArqueoDeCaja
Imports CynoRex.TPV.Net.Equipamiento

Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Reads state from the Parametros objects, dttTienda, intNumeroDeTienda and intNumeroDeCaja,
    ''' and writes it to the controls, so those must already be loaded when this is called.
    ''' </summary>
    Private Sub CargarDatosModoDiseño()
        Dim strSql As String = ""
        Dim dtMaster As DataTable
        Dim dtParam As DataTable
        Dim dtPerifericos As DataTable
        Dim dtDoc As DataTable
        Dim dtVal As DataTable
        Dim i, j As Integer
        Dim objColumn As DevExpress.XtraGrid.Columns.GridColumn
        blnCargando = True          ' Inicio de la carga

        '************************************************************
        '** DATOS GENERALES
        '************************************************************
        Dim miwhere As String
        ' Sectors GEN and RET share one set of establishments, while any other sector sees only
        ' its own. For sector "ali" the filter becomes "Siglas='ALI'". Single quotes are doubled
        ' so the value stays inside the SQL literal.
        Select Case Parametros.General.Configuracion.strSector.ToUpper()
            Case "GEN", "RET" : miwhere = "Siglas='GEN' OR Siglas='RET'"
            Case Else : miwhere = "Siglas='" + Parametros.General.Configuracion.strSector.ToUpper().Replace("'", "''") & "'"
        End Select
        CargarEstablecimientos(miwhere)     ' Establecimientos
        ' The empty Catch swallows any exception from assigning the stored establishment, so the
        ' combo simply keeps whatever CargarEstablecimientos left in it.
        Try : cbEstablecimientos.Text = Parametros.General.Configuracion.strEstablecimiento : Catch ex As Exception : End Try
        ' Only these four sector codes tick a box, so RET or any other code leaves all four
        ' unchecked.
        Select Case Parametros.General.Configuracion.strSector.ToUpper()
            Case "GEN" : ckGenerico.Checked = True
            Case "CONF" : ckConfeccion.Checked = True
            Case "ALI" : ckAlimentacion.Checked = True
            Case "RES" : ckRestauracion.Checked = True
        End Select
        ckTactil.Checked = Parametros.General.Configuracion.blnPantallaTactil             ' Pantalla tactil
        ckVentas.Checked = Parametros.General.Configuracion.blnVentasEnReposo          ' Vender atendiendo en paralelo
        ckUnica.Checked = Parametros.Vendedores.Formulario.blnVincularVentaUnica
        ckVendedor.Checked = Parametros.General.Configuracion.blnPedirVendedorInicioVenta ' Vendedor al Iniciar venta
        ckContraseña.Checked = Parametros.General.Configuracion.blnPedirVendedorContraseña ' Pedir contraseña al logarse los vendedores
        ckTallas.Checked = Parametros.General.Configuracion.blnActivarTallasYColores
        ckAjustarControles.Checked = Parametros.PantallaPrincipal.Acciones.blnAjustarControlesAutomaticamente
        ckApagarEquipo.Checked = Parametros.General.Configuracion.blnApagarEquipoAlSalir
        ckPermitirModificarVenta.Checked = Parametros.General.Configuracion.blnPermitirModificarVentaFacturada
        ckArqueoCiego.Checked = Parametros.ArqueoDeCaja.Configuracion.blnArqueoCiego   ' Arqueo ciego de caja

        '************************************************************
        '** CAMBIO AUTOMÁTICO DE TARIFAS EN RESTAURACIÓN
        '************************************************************
        If Parametros.General.Configuracion.strSector.ToUpper() = "RES" Then
            ' Restaurant-only block. With Monday as the first day, WeekdayName(1..7) yields the
            ' localized names Monday through Sunday, so index 0 is Monday and index 6 is Sunday.
            cbDiaSemana.Properties.Items.Clear()
            cbDiaSemana.Properties.Items.Add(WeekdayName(1, False, FirstDayOfWeek.Monday))
            cbDiaSemana.Properties.Items.Add(WeekdayName(2, False, FirstDayOfWeek.Monday))
            cbDiaSemana.Properties.Items.Add(WeekdayName(3, False, FirstDayOfWeek.Monday))
            cbDiaSemana.Properties.Items.Add(WeekdayName(4, False, FirstDayOfWeek.Monday))
            cbDiaSemana.Properties.Items.Add(WeekdayName(5, False, FirstDayOfWeek.Monday))
            cbDiaSemana.Properties.Items.Add(WeekdayName(6, False, FirstDayOfWeek.Monday))
            cbDiaSemana.Properties.Items.Add(WeekdayName(7, False, FirstDayOfWeek.Monday))
            cbDiaSemana.SelectedIndex = 0

            cbTarHora.Properties.Items.Clear()
            Dim dttTarifa As DataTable
            ' Cargar tarifas en comboxbox
            If dttTienda.Rows(0)("TarifaTpvNET") IsNot DBNull.Value Then
                ' Reads the first row of dttTienda, so that table must hold a row here. The base
                ' tariff and the three sale tariffs are each added only when the shop column is
                ' not null and EsTarifaVigente accepts the matching TiposDeTarifa row, so the
                ' combo ends up holding between zero and four names.
                dttTarifa = ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & dttTienda.Rows(0)("TarifaTpvNET").ToString().Replace("'", "''") & "'", False, True)
                If Helpers.DAL.Rutinas.EsTarifaVigente(dttTarifa) Then
                    cbTarHora.Properties.Items.Add(dttTarifa.Rows(0)("Tarifa"))
                End If
            End If
            If dttTienda.Rows(0)("TarifaTpvNETRebaja1") IsNot DBNull.Value Then
                dttTarifa = ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & dttTienda.Rows(0)("TarifaTpvNETRebaja1").ToString().Replace("'", "''") & "'", False, True)
                If Helpers.DAL.Rutinas.EsTarifaVigente(dttTarifa) Then
                    cbTarHora.Properties.Items.Add(dttTarifa.Rows(0)("Tarifa"))
                End If
            End If
            If dttTienda.Rows(0)("TarifaTpvNETRebaja2") IsNot DBNull.Value Then
                dttTarifa = ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & dttTienda.Rows(0)("TarifaTpvNETRebaja2").ToString().Replace("'", "''") & "'", False, True)
                If Helpers.DAL.Rutinas.EsTarifaVigente(dttTarifa) Then
                    cbTarHora.Properties.Items.Add(dttTarifa.Rows(0)("Tarifa"))
                End If
            End If
            If dttTienda.Rows(0)("TarifaTpvNETRebaja3") IsNot DBNull.Value Then
                dttTarifa = ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & dttTienda.Rows(0)("TarifaTpvNETRebaja3").ToString().Replace("'", "''") & "'", False, True)
                If Helpers.DAL.Rutinas.EsTarifaVigente(dttTarifa) Then
                    cbTarHora.Properties.Items.Add(dttTarifa.Rows(0)("Tarifa"))
                End If
            End If
            ' Selects the first tariff added, which is the base tariff whenever it passed the
            ' checks above.
            cbTarHora.SelectedIndex = 0

            ' The grid is bound straight to the shared dttCambioAutomaticoTarifa table, so edits
            ' in the grid land in that table itself.
            GCHorasTarifa.DataSource = CynoRex.TPV.Net.Parametros.Especiales.Configuracion.dttCambioAutomaticoTarifa
            ' Focuses the last row of the schedule.
            GVTarifasHoras.FocusedRowHandle = GVTarifasHoras.RowCount - 1

            ' Both time editors start at the current time.
            TEHoraIni.Text = Now()
            TEHoraFin.Text = Now()
        Else
            ' Outside restaurants the whole tariff-by-hour panel is hidden and its controls are
            ' not filled.
            PnHoras.Visible = False
        End If

        '************************************************************
        '** PANTALLA PRINCIPAL
        '************************************************************
        ckBarraFamArt.Checked = Parametros.PantallaPrincipal.Familias.blnBarraVisible
        ckBarraArtHab.Checked = Parametros.PantallaPrincipal.ArticulosHabituales.blnBarraVisible
        ckBarraComp.Checked = Parametros.PantallaPrincipal.Suplementos.blnBarraVisible
        ckBarraAlt.Checked = Parametros.PantallaPrincipal.Alternativos.blnBarraVisible
        ckBarraTec.Checked = Parametros.PantallaPrincipal.Teclado.blnBarraVisible
        ckBarraVen.Checked = Parametros.PantallaPrincipal.Vendedores.blnBarraVisible
        ckBorde.Checked = Parametros.PantallaPrincipal.BordePantalla.bOcultar
        ckMenu.Checked = Parametros.PantallaPrincipal.Menu.blnOcultar
        ckSubFamilias.Checked = Parametros.General.Configuracion.blnSeleccionSubfamilia

        ' Maps the stored skin name to a radio index, and several names share an index. For
        ' example "flat" becomes "FLAT" and gives index 1. Any unknown name falls back to 3, the
        ' same index as "SKIN MONEY TWINS".
        Select Case Parametros.General.Configuracion.strAspectoPantalla.ToUpper()
            Case "SKIN CARAMEL", "XP" : RGAspecto.SelectedIndex = 0
            Case "SKIN COFFEE", "FLAT", "STYLE3D" : RGAspecto.SelectedIndex = 1
            Case "SKIN STARDUST", "OFFICE2003", "GRIS" : RGAspecto.SelectedIndex = 2
            Case "SKIN MONEY TWINS" : RGAspecto.SelectedIndex = 3
            Case "METALICO" : RGAspecto.SelectedIndex = 4
            Case "AZUL", "ULTRAFLAT", "SKIN LIQUID SKY", "SKIN THE ASPHALT WORLD", "CELESTE1", "CELESTE2" : RGAspecto.SelectedIndex = 5
            Case "NAVIDAD" : RGAspecto.SelectedIndex = 6
            Case "VALENTIN" : RGAspecto.SelectedIndex = 7
            Case "VERANO" : RGAspecto.SelectedIndex = 8
            Case "AZUL CLARO" : RGAspecto.SelectedIndex = 9
            Case "PLATA", "GRIS OSCURO" : RGAspecto.SelectedIndex = 10
            Case "VERDE", "TPVNET VERDE" : RGAspecto.SelectedIndex = 11
            Case "ROSA" : RGAspecto.SelectedIndex = 12
            Case "MAC", "GRIS CLARO" : RGAspecto.SelectedIndex = 13
            Case Else : RGAspecto.SelectedIndex = 3
        End Select

        '************************************************************
        '** IMPRESION
        '************************************************************
        dtMaster = ExecuteSQL2DT("SELECT * FROM TPVPerifericos WHERE TipoPeriferico='I' ORDER BY NumeroDeTienda,NumeroDeCaja", False, True)
        ' The three family-printer combos list every printer (type 'I') of every shop and till,
        ' ordered by shop and then till. Printer 5 on shop 1, till 2 reads "5 - Name / T1C2" in
        ' all three.
        cbFamImp1.Properties.Items.Clear()
        cbFamImp2.Properties.Items.Clear()
        cbFamImp3.Properties.Items.Clear()
        For i = 0 To dtMaster.Rows.Count - 1
            cbFamImp1.Properties.Items.Add(dtMaster.Rows(i)("NumeroDePeriferico") & " - " & dtMaster.Rows(i)("NombrePeriferico") & " / T" & dtMaster.Rows(i)("NumeroDeTienda") & "C" & dtMaster.Rows(i)("NumeroDeCaja"))
            cbFamImp2.Properties.Items.Add(dtMaster.Rows(i)("NumeroDePeriferico") & " - " & dtMaster.Rows(i)("NombrePeriferico") & " / T" & dtMaster.Rows(i)("NumeroDeTienda") & "C" & dtMaster.Rows(i)("NumeroDeCaja"))
            cbFamImp3.Properties.Items.Add(dtMaster.Rows(i)("NumeroDePeriferico") & " - " & dtMaster.Rows(i)("NombrePeriferico") & " / T" & dtMaster.Rows(i)("NumeroDeTienda") & "C" & dtMaster.Rows(i)("NumeroDeCaja"))
        Next

        '****************************************************************
        '** Definir datatable de colores
        '****************************************************************
        dttFamColores = New DataTable()
        ' The colour table is recreated on each load with a single Color column, so any earlier
        ' rows are discarded.
        dttFamColores.Columns.Add("Colores", GetType(Color))

        ' The background colour is passed through the current skin so the list matches the active
        ' theme.
        CLPerifericos.Appearance.BackColor = Aplicacion.SkinActual.TranslateColor(SystemColors.Control)
        CLPerifericos.Items.Clear()
        ' Only this shop and till's peripherals are listed, and each item's check state comes from
        ' its Activo column.
        dtPerifericos = ExecuteSQL2DT("SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja=" & intNumeroDeCaja & " ORDER BY NumeroDePeriferico", False, True)
        For i = 0 To dtPerifericos.Rows.Count - 1
            CLPerifericos.Items.Add(dtPerifericos.Rows(i)("NumeroDePeriferico") & " - " & dtPerifericos.Rows(i)("NombrePeriferico"), dtPerifericos.Rows(i)("Activo"))
        Next

        ' Columns are cleared before rebinding so that columns from an earlier load, including the
        ' unbound Editar column added below, don't pile up.
        GVDoc.Columns.Clear()
        Dim strSqlPer As String = ""
        ' "G" reads TPVParametros, "T" reads the per-shop rows of TPVParametrosAlternativos
        ' (NumeroDeCaja = 0), and "C" reads the rows for this exact shop and till. Each branch
        ' builds two queries, one for the documents and one for each section's printer number.
        Select Case Aplicacion.OrigenParametros()

            Case "G"    ' Somos PCI, cargar parámetros generales de Impresión
                ' 'FicheroDocumento' is 16 characters long, so SUBSTRING from position 17 keeps
                ' the suffix: Clave 'FicheroDocumentoA4' gives Tipo 'A4'. The LIKE pair keeps
                ' FicheroDocumento keys but drops the FicheroDocumentoImpreso ones.
                strSql = "SELECT Seccion, SUBSTRING(Clave, 17, 20) AS Tipo, Valor FROM TPVParametros"
                strSql &= " WHERE Ambito = 'Impresion' AND Clave NOT LIKE 'FicheroDocumentoImpreso%' AND Clave LIKE 'FicheroDocumento%'"
                strSqlPer = "SELECT Seccion, Valor FROM TPVParametros WHERE Ambito = 'Impresion' AND Clave = 'NumeroDePeriferico'"

            Case "T"    ' Somos PCA, cargar parámetros Alternativos Por Tienda
                strSql = "SELECT Seccion, SUBSTRING(Clave, 17, 20) AS Tipo, Valor " & _
                    " FROM TPVParametrosAlternativos WHERE NumeroDeTienda =" & intNumeroDeTienda
                strSql &= " AND NumeroDeCaja = 0 AND Ambito = 'Impresion' AND Clave NOT LIKE 'FicheroDocumentoImpreso%' AND Clave LIKE 'FicheroDocumento%'"
                strSqlPer = "SELECT Seccion, Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda = " & intNumeroDeTienda & " AND NumeroDeCaja = 0 "
                strSqlPer &= " AND Ambito = 'Impresion' AND Clave = 'NumeroDePeriferico'"

            Case "C"    ' Somos PCP, cargar parámetros Alternativos Por Caja
                strSql = "SELECT Seccion, SUBSTRING(Clave, 17, 20) AS Tipo, Valor " & _
                    " FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & intNumeroDeTienda & _
                    " AND NumeroDeCaja =" & intNumeroDeCaja
                strSql &= "  AND Ambito = 'Impresion' AND Clave NOT LIKE 'FicheroDocumentoImpreso%' AND Clave LIKE 'FicheroDocumento%'"
                strSqlPer = "SELECT Seccion, Valor FROM TPVParametrosAlternativos WHERE NumeroDeTienda = " & intNumeroDeTienda & _
                    " AND NumeroDeCaja =" & intNumeroDeCaja
                strSqlPer &= " AND Ambito = 'Impresion' AND Clave = 'NumeroDePeriferico'"
        End Select
        ' Compared as strings, '-1' to '-4' put Ticket, Factura, Etiquetas and Cocina in that
        ' order relative to one another. Every other section is sorted by its own name.
        strSql &= " ORDER BY CASE" & _
            " WHEN Seccion='Ticket' THEN '-1'" & _
            " WHEN Seccion='Factura' THEN '-2'" & _
            " WHEN Seccion='Etiquetas' THEN '-3'" & _
            " WHEN Seccion='Cocina' THEN '-4'" & _
            " ELSE Seccion END"
        dtDoc = ExecuteSQL2DT(strSql, False, True)
        dtVal = ExecuteSQL2DT(strSqlPer, False, True)

        ' NPer exists only in this local table. Each document row takes the Valor of the first
        ' printer row with the same Seccion. For example, a printer row ('Ticket', '3') sets NPer
        ' to 3 on every Ticket document. Sections with no printer row keep DBNull, and Valor must
        ' be convertible to Int32.
        dtDoc.Columns.Add("NPer", GetType(System.Int32))
        For i = 0 To dtDoc.Rows.Count - 1
            For j = 0 To dtVal.Rows.Count - 1
                If dtVal.Rows(j)("Seccion") = dtDoc.Rows(i)("Seccion") Then
                    dtDoc.Rows(i)("NPer") = dtVal.Rows(j)("Valor")
                    Exit For    'show must go on...
                End If
            Next
        Next

        GCDoc.DataSource = dtDoc
        ' The Editar column is unbound and has no data field. It only hosts the PiEditar editor,
        ' with caption and filtering turned off.
        objColumn = GVDoc.Columns.AddVisible("Editar", "Edit")
        objColumn.UnboundType = DevExpress.Data.UnboundColumnType.Object
        objColumn.ColumnEdit = PiEditar
        objColumn.OptionsFilter.AllowFilter = False
        objColumn.OptionsColumn.ShowCaption = False
        ' Seccion, Tipo and Editar are locked, so only Valor and NPer can be edited in the grid.
        GVDoc.Columns("Seccion").OptionsColumn.AllowEdit = False
        GVDoc.Columns("Tipo").OptionsColumn.AllowEdit = False
        GVDoc.Columns("Editar").OptionsColumn.AllowEdit = False

        ' Captions come from the translation table, looked up by group and key.
        GVDoc.Columns("Seccion").Caption = CadenaTraducida("Diseño", "Seccion", False)
        GVDoc.Columns("Tipo").Caption = CadenaTraducida("Generico", "Tipo", False)
        GVDoc.Columns("Valor").Caption = CadenaTraducida("Diseño", "Valor", False)
        GVDoc.Columns("NPer").Caption = CadenaTraducida("Diseño", "Impresora", False)

        GVDoc.Columns("Seccion").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GVDoc.Columns("Valor").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GVDoc.Columns("Tipo").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' BestFit runs after binding, so widths follow the loaded values.
        GVDoc.Columns("Valor").BestFit()
        GVDoc.Columns("Editar").BestFit()

        '************************************************************
        '** TICKET
        '************************************************************
        ckRegalo.Checked = Parametros.Impresion.Ticket.blnImprimirTicketSV     ' Imprimir sin valor
        ' Both ticket options are read directly from the Impresion.Ticket parameters.
        ckETicket.Checked = Parametros.Impresion.Ticket.blneTicket              ' e-Ticket

        '************************************************************
        '** PARAMETROS
        '************************************************************
        Select Case Aplicacion.OrigenParametros()

            ' Uses the same origin codes as the printing section. "G" loads every general
            ' parameter, since WHERE 1=1 filters nothing.
            Case "G"    ' Somos PCI, cargar parámetros generales
                strSql = "SELECT Ambito,Seccion, Clave, Valor FROM TPVParametros WHERE 1=1"

            Case "T"    ' Somos PCA, cargar parámetros Alternativos Por Tienda
                strSql = "SELECT Ambito,Seccion, Clave, Valor" & _
                    " FROM TPVParametrosAlternativos WHERE NumeroDeTienda =" & intNumeroDeTienda & " AND NumeroDeCaja = 0"

            Case "C"    ' Somos PCP, cargar parámetros Alternativos Por Caja
                strSql = "SELECT Ambito,Seccion, Clave, Valor" & _
                    " FROM TPVParametrosAlternativos WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND NumeroDeCaja =" & intNumeroDeCaja
        End Select
        ' In the raw parameter grid Ambito, Seccion and Clave are locked, which leaves Valor as
        ' the only editable column.
        dtParam = ExecuteSQL2DT(strSql, False, True)
        GCParametros.DataSource = dtParam
        GVParametros.Columns("Ambito").Caption = CadenaTraducida("Diseño", "Ambito", False)
        GVParametros.Columns("Seccion").Caption = CadenaTraducida("Diseño", "Seccion", False)
        GVParametros.Columns("Clave").Caption = CadenaTraducida("Diseño", "Clave", False)
        GVParametros.Columns("Valor").Caption = CadenaTraducida("Diseño", "Valor", False)

        GVParametros.Columns("Ambito").OptionsColumn.AllowEdit = False
        GVParametros.Columns("Seccion").OptionsColumn.AllowEdit = False
        GVParametros.Columns("Clave").OptionsColumn.AllowEdit = False

        GVParametros.Columns("Ambito").BestFit()
        GVParametros.Columns("Seccion").BestFit()
        GVParametros.Columns("Clave").BestFit()
        GVParametros.Columns("Valor").BestFit()

        GVParametros.Columns("Ambito").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GVParametros.Columns("Seccion").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GVParametros.Columns("Clave").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains
        GVParametros.Columns("Valor").OptionsFilter.AutoFilterCondition = DevExpress.XtraGrid.Columns.AutoFilterCondition.Contains

        ' Es el inicio de la traducción
        CargarIdiomaDiseño()

        ' In cloud mode the HPTienda control is hidden.
        If Aplicacion.blnCloud Then
            HPTienda.Visible = False
        End If
        ' The flag is cleared only after translation, so changes made while loading and
        ' translating all happen with blnCargando set to True.
        blnCargando = False ' Fin de la carga

    End Sub

End Class
