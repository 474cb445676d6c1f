' Backs the general company configuration form with code lookups, loading and saving. Each code
' box pairs with a lupa control of the same number and a description box one number higher. F8
' sends the active control's name to Mostrar_Busquedas, which opens Aplicacion.Buscadora, writes
' the chosen code back and calls CargarDescripcionesDetalladas; that routine asks BuscarValor for
' the matching name. Load fills the unbound controls from the first row of taEmpresa and only then
' hooks OnColumnChanged, so bModificado records later edits. GuardarDatosBD copies the controls
' back into that row, adds an audit entry for each changed column other than Logo, and saves both
' tables through their adapters.
Imports System.Data.SqlClient

Partial Public Class frmConfigurarEmpresaGeneral
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The query is chosen by the upper-cased Name of sender, so callers must pass the lupa
    ''' control, not the code box. A name outside the list leaves sRetorno empty and the function
    ''' returns "". Text codes are quoted with single quotes doubled, so O'B becomes 'O''B'.
    ''' bEncontrado is handed ByRef to ObtenerDatos, which reports through it whether the lookup
    ''' found a row.
    ''' </summary>
    Private Function BuscarValor(ByVal sender As Object, Optional ByRef bEncontrado As Boolean = False) As String
        Dim sRetorno As String = ""
        ' Setting the result first means that an exception, caught and shown below, still returns
        ' "" rather than Nothing.
        BuscarValor = ""

        Try
            Select Case UCase(sender.name)
                Case UCase("piLupa04")
                    sSql = "SELECT TOP 1 CodigoPostal,NombreDeLaPoblacion FROM Poblaciones WHERE CodigoPostal = '" & Replace(txt04.Text, "'", "''") & "'"
                    Call ObtenerDatos(MiConexion, sSql, "NombreDeLaPoblacion", sRetorno, bEncontrado)
                Case UCase("piLupa06")
                    sSql = "SELECT TOP 1 CodigoDeProvincia,NombreDeProvincia FROM PROVINCIAS WHERE CodigoDeProvincia = '" & Replace(txt06.Text, "'", "''") & "'"
                    Call ObtenerDatos(MiConexion, sSql, "NombreDeProvincia", sRetorno, bEncontrado)
                Case UCase("piLupa15")
                    sSql = "SELECT TOP 1 Idioma,NombreIdioma FROM Idiomas WHERE Idioma = '" & Replace(txt15.Text, "'", "''") & "'"
                    Call ObtenerDatos(MiConexion, sSql, "NombreIdioma", sRetorno, bEncontrado)
                Case UCase("piLupa17")
                    sSql = "SELECT TOP 1 Pais,NombrePais FROM PAISES WHERE Pais = '" & Replace(txt17.Text, "'", "''") & "'"
                    Call ObtenerDatos(MiConexion, sSql, "NombrePais", sRetorno, bEncontrado)
                Case UCase("piLupa19")
                    sSql = "SELECT TOP 1 Zona,NombreZona FROM Zonas WHERE Zona = '" & Replace(txt19.Text, "'", "''") & "'"
                    Call ObtenerDatos(MiConexion, sSql, "NombreZona", sRetorno, bEncontrado)
                Case UCase("piLupa21")
                    ' piLupa21 and piLupa23 read the same DIVISAS table, each with the code from
                    ' its own text box.
                    sSql = "SELECT TOP 1 Divisa,NombreDivisa FROM DIVISAS WHERE Divisa = '" & Replace(txt21.Text, "'", "''") & "'"
                    Call ObtenerDatos(MiConexion, sSql, "NombreDivisa", sRetorno, bEncontrado)
                Case UCase("piLupa23")
                    sSql = "SELECT TOP 1 Divisa,NombreDivisa FROM DIVISAS WHERE Divisa = '" & Replace(txt23.Text, "'", "''") & "'"
                    Call ObtenerDatos(MiConexion, sSql, "NombreDivisa", sRetorno, bEncontrado)
                Case UCase("piLupa25")
                    ' Val turns the text into a number that goes into the SQL unquoted: "12ab"
                    ' gives 12 and "abc" gives 0. This case accepts only sub-central stores, while
                    ' piLupa27 accepts any store.
                    sSql = "SELECT Nombre,NumeroDeTienda FROM Tiendas WHERE EsSubCentral = 1 AND NumeroDeTienda = " & Val(txt25.Text)
                    Call ObtenerDatos(MiConexion, sSql, "Nombre", sRetorno, bEncontrado)
                Case UCase("piLupa27")
                    sSql = "SELECT Nombre,NumeroDeTienda FROM Tiendas WHERE NumeroDeTienda = " & Val(txt27.Text)
                    Call ObtenerDatos(MiConexion, sSql, "Nombre", sRetorno, bEncontrado)
            End Select
            BuscarValor = sRetorno
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Buscar valor")
        End Try

    End Function

    ''' <summary>
    ''' Gets the description through BuscarValor and writes it to the box after the code box; for
    ''' example, piLupa04 reads the code in txt04 and fills txt05. A sender name outside the list
    ''' matches no case in either routine, so no description box is written.
    ''' </summary>
    Private Sub CargarDescripcionesDetalladas(ByVal sender As Object, Optional ByRef bEncontrado As Boolean = False)

        Dim sDetalle As String

        Try
            sDetalle = BuscarValor(sender, bEncontrado)

            Select Case UCase(sender.name)
                Case UCase("piLupa04")
                    txt05.Text = sDetalle
                Case UCase("piLupa06")
                    txt07.Text = sDetalle
                Case UCase("piLupa15")
                    txt16.Text = sDetalle
                Case UCase("piLupa17")
                    txt18.Text = sDetalle
                Case UCase("piLupa19")
                    txt20.Text = sDetalle
                Case UCase("piLupa21")
                    txt22.Text = sDetalle
                Case UCase("piLupa23")
                    txt24.Text = sDetalle
                Case UCase("piLupa25")
                    txt26.Text = sDetalle
                Case UCase("piLupa27")
                    txt28.Text = sDetalle
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Descripciones detalladas")
        End Try
    End Sub

    ''' <summary>
    ''' Accepts the name of either the code box or its lupa, so both open the same list. Buscadora
    ''' receives the SELECT, the column whose value it returns, the connection details and a title.
    ''' An empty return is treated as a cancel, and nothing on the form changes.
    ''' </summary>
    Private Function Mostrar_Busquedas(ByVal sNombreLupa As String) As Boolean
        Dim sCampo As String
        Dim sqlselect As String

        ' bBuscadora stays raised while the list is open. It is lowered after the Try block, and
        ' because the Catch swallows the exception, it is reset even when the lookup fails.
        bBuscadora = True

        Try
            Select Case UCase(sNombreLupa)
                Case UCase("txt04"), UCase("piLupa04")
                    sqlselect = "SELECT CodigoPostal as [Cod Postal],NombreDeLaPoblacion as Población FROM Poblaciones "
                    sCampo = Aplicacion.Buscadora(sqlselect, "Cod Postal", Servidor, BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Códigos Postales")
                    If sCampo <> "" Then
                        txt04.Text = sCampo
                        ' The lupa control is passed rather than txt04 because BuscarValor and
                        ' CargarDescripcionesDetalladas switch on lupa names; passing txt04 would
                        ' match no case and leave txt05 unchanged.
                        Call CargarDescripcionesDetalladas(piLupa04, False)
                        ' Only the postal-code case copies the accepted code into Tag.
                        txt04.Tag = txt04.Text
                        Me.ActiveControl = txt04
                        Call ForzarActualizacionDataBinding()
                    End If
                Case UCase("txt06"), UCase("piLupa06")
                    sqlselect = "SELECT CodigoDeProvincia as Código ,NombreDeProvincia as Nombre FROM PROVINCIAS "
                    sCampo = Aplicacion.Buscadora(sqlselect, "Código", Servidor, BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Provincias")
                    If sCampo <> "" Then
                        txt06.Text = sCampo
                        Call CargarDescripcionesDetalladas(piLupa06, False)
                        Me.ActiveControl = txt06
                        Call ForzarActualizacionDataBinding()
                    End If
                Case UCase("txt15"), UCase("piLupa15")
                    sqlselect = "SELECT Idioma as Código,NombreIdioma as Idioma FROM IDIOMAS "
                    sCampo = Aplicacion.Buscadora(sqlselect, "Código", Servidor, BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Idiomas")
                    If sCampo <> "" Then
                        txt15.Text = sCampo
                        Call CargarDescripcionesDetalladas(piLupa15, False)
                        Me.ActiveControl = txt15
                        Call ForzarActualizacionDataBinding()
                    End If
                Case UCase("txt17"), UCase("piLupa17")
                    sqlselect = "SELECT Pais as Código,NombrePais as Pais FROM PAISES "
                    sCampo = Aplicacion.Buscadora(sqlselect, "Código", Servidor, BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Paises")
                    If sCampo <> "" Then
                        txt17.Text = sCampo
                        Call CargarDescripcionesDetalladas(piLupa17, False)
                        Me.ActiveControl = txt17
                        Call ForzarActualizacionDataBinding()
                    End If
                Case UCase("txt19"), UCase("piLupa19")
                    sqlselect = "SELECT Zona as Código,NombreZona as Zona FROM ZONAS "
                    sCampo = Aplicacion.Buscadora(sqlselect, "Código", Servidor, BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Zonas")
                    If sCampo <> "" Then
                        txt19.Text = sCampo
                        Call CargarDescripcionesDetalladas(piLupa19, False)
                        Me.ActiveControl = txt19
                        Call ForzarActualizacionDataBinding()
                    End If
                Case UCase("txt21"), UCase("piLupa21")
                    sqlselect = "SELECT Divisa as Código,NombreDivisa as Divisa FROM Divisas "
                    sCampo = Aplicacion.Buscadora(sqlselect, "Código", Servidor, BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Divisas")
                    If sCampo <> "" Then
                        txt21.Text = sCampo
                        Call CargarDescripcionesDetalladas(piLupa21, False)
                        Me.ActiveControl = txt21
                        Call ForzarActualizacionDataBinding()
                    End If
                Case UCase("txt23"), UCase("piLupa23")
                    sqlselect = "SELECT Divisa as Código,NombreDivisa as Divisa FROM Divisas "
                    sCampo = Aplicacion.Buscadora(sqlselect, "Código", Servidor, BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Divisas")
                    If sCampo <> "" Then
                        txt23.Text = sCampo
                        Call CargarDescripcionesDetalladas(piLupa23, False)
                        Me.ActiveControl = txt23
                        Call ForzarActualizacionDataBinding()
                    End If
                Case UCase("txt25"), UCase("piLupa25")
                    ' The list uses the same EsSubCentral = 1 filter as BuscarValor's piLupa25
                    ' query, so a store picked here passes that filter again when its name is
                    ' looked up.
                    sqlselect = "SELECT NumeroDeTienda as Subcentral,Nombre FROM Tiendas WHERE EsSubCentral = 1"
                    sCampo = Aplicacion.Buscadora(sqlselect, "Subcentral", Servidor, BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Tiendas")
                    If sCampo <> "" Then
                        txt25.Text = sCampo
                        Call CargarDescripcionesDetalladas(piLupa25, False)
                        Me.ActiveControl = txt25
                        Call ForzarActualizacionDataBinding()
                    End If
                Case UCase("txt27"), UCase("piLupa27")
                    sqlselect = "SELECT NumeroDeTienda as Tienda,Nombre FROM Tiendas"
                    sCampo = Aplicacion.Buscadora(sqlselect, "Tienda", Servidor, BaseDatos, Aplicacion.Usuario, Aplicacion.Password, False, "", "Tiendas")
                    If sCampo <> "" Then
                        txt27.Text = sCampo
                        Call CargarDescripcionesDetalladas(piLupa27, False)
                        Me.ActiveControl = txt27
                        Call ForzarActualizacionDataBinding()
                    End If
            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "No se ha podido lanzar la lista")
        End Try
        bBuscadora = False
        ' The result is False whether or not a value was picked, so callers cannot use it to tell
        ' a selection from a cancel.
        Return False
    End Function

    ''' <summary>
    ''' Sets the unbound legal-form option pair from the Juridica column of the first row. A null
    ''' value selects Juridica, and an empty table leaves both options as they are. The result is
    ''' set to True at the start and never changed.
    ''' </summary>
    Private Function RellenarCamposDesligados() As Boolean

        RellenarCamposDesligados = True

        If taEmpresa.Rows.Count > 0 Then
            If taEmpresa.Rows(0)("Juridica") Is DBNull.Value Then
                OpJuridica.Checked = True
                OpFisica.Checked = False
            Else
                ' CheckDBNull with BoolType yields the Boolean that the two cases below test; True
                ' selects Juridica and False selects Fisica.
                Select Case CheckDBNull(taEmpresa.Rows(0)("Juridica"), enumObjectType.BoolType)
                    Case True
                        OpJuridica.Checked = True
                        OpFisica.Checked = False
                    Case False
                        OpJuridica.Checked = False
                        OpFisica.Checked = True
                End Select
            End If
        End If

    End Function

    Private Sub frmConfigurarEmpresaGeneral_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' SalirForzadoConfiguracionEmpresa runs before MiConexion is disposed, so it still has the
        ' connection object available.
        Call SalirForzadoConfiguracionEmpresa(False)
        If MiConexion IsNot Nothing Then MiConexion.Dispose()
    End Sub

    Private Sub frmConfigurarEmpresaGeneral_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Call Intro(sender, e)
    End Sub

    ''' <summary>
    ''' This handler is attached only at the end of Load, so the values written while loading do not
    ''' count as edits. Any later column change in taEmpresa sets bModificado, which GuardarDatosBD
    ''' checks before writing audit entries.
    ''' </summary>
    Private Sub OnColumnChanged(ByVal sender As Object, ByVal args As System.Data.DataColumnChangeEventArgs)
        bModificado = True
    End Sub

    Private Sub frmConfigurarEmpresaGeneral_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

        ' F8 passes the active control's name to Mostrar_Busquedas; names outside its list fall
        ' through without effect.
        If e.KeyCode = Keys.F8 Then
            ' Busquedas
            Call Mostrar_Busquedas(Me.ActiveControl.Name)
        ElseIf e.KeyCode = Keys.F12 Then
            ' F12 goes through btAceptar's click, so saving from the keyboard follows the same
            ' path as the button.
            btAceptar.PerformClick()
        ElseIf e.KeyCode = Keys.F1 Then
            ' Ayuda
            Aplicacion.Help(HelpTopicId)
        End If

    End Sub

    Private Sub frmConfigurarEmpresaGeneral_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        HelpTopicId = "99900005"
        ' The image loads only when the connection succeeds. If taEmpresa is still Nothing
        ' afterwards, the form closes before any row is read.
        If ConectarBD() = True Then
            Call CargarImagen()
        End If
        If taEmpresa Is Nothing Then
            Me.Close()
            Exit Sub
        End If

        Try
            ' The value is converted implicitly. A null or unconvertible value throws, and the
            ' empty Catch leaves txt27 unchanged.
            If taEmpresa.Rows.Count > 0 Then txt27.Text = taEmpresa.Rows(0)("NumeroDeTiendaTpv")
        Catch
            ' The end, my friend.
        End Try

        ' Cargamos los ultimos datos...
        Try
            If taEmpresa.Rows.Count > 0 Then
                If taEmpresa.Rows(0)("EjercicioActual") Is DBNull.Value Then
                    ' A missing year shows as 1900. If 1900 or the stored year falls outside the
                    ' NumericUpDown's Minimum and Maximum, the assignment throws and the Catch
                    ' swallows the exception.
                    ud01.Value = 1900
                Else
                    ud01.Value = CInt(taEmpresa.Rows(0)("EjercicioActual"))
                End If
            End If
        Catch
            ' rajao
        End Try

        Try
            If taEmpresa.Rows.Count > 0 Then
                If taEmpresa.Rows(0)("FechaCierre") Is DBNull.Value Then
                    dt01.Value = DateSerial(1900, 1, 1)
                Else
                    dt01.Value = taEmpresa.Rows(0)("FechaCierre")
                End If
            End If
        Catch
            ' rajao
        End Try

        ' Runs after the bound values are loaded and before the change handler is attached, so
        ' setting the option pair does not mark the form modified.
        Call RellenarCamposDesligados()

        ' Rellenamos los datos de la auditoria
        Call CargarAuditoria()

        ' Attached last, so only edits made after loading set bModificado.
        AddHandler taEmpresa.ColumnChanged, AddressOf OnColumnChanged
    End Sub

    ''' <summary>
    ''' Everything works on row 0. With an empty table, the first row access throws; the Catch then
    ''' shows the message and returns False without saving.
    ''' </summary>
    Private Function GuardarDatosBD(Optional ByVal bActualizarAuditoria As Boolean = True) As Boolean

        Try
            ' Guardamos la imagen
            Call GrabarImagen()

            If (txt27.Text = "") Then
                taEmpresa.Rows(0)("NumeroDeTiendaTpv") = DBNull.Value
            Else
                ' Val stores the number, so "7" becomes 7. An empty box stores null instead.
                taEmpresa.Rows(0)("NumeroDeTiendaTpv") = Val(txt27.Text)
            End If

            ' The picker is written back, except that a record loaded with no closing date stays
            ' empty while the picker still shows 1 January 1900, the value Load put into it.
            If Not (taEmpresa.Rows(0)("FechaCierre") Is DBNull.Value AndAlso dt01.Value.Date = DateSerial(1900, 1, 1)) Then
                taEmpresa.Rows(0)("FechaCierre") = dt01.Value
            End If
            ' rajao # Los puestos a mano
            taEmpresa.Rows(0)("Poblacion") = txt05.Text

            ' Miramos si ha cambiado de ejercicio...
            If Not VerSiCambioEjercicio(iEjercicioActual, ud01.Value, True) Then
                ' VerSiCambioEjercicio compares the year held in iEjercicioActual with the new
                ' value. If it fails, the row keeps the previous year, so the saved year always
                ' matches what that check accepted.
                sStr = "No se ha podido efectuar el cambio de ejercicio. Se cancelará el cambio de ejercicio."
                MsgBox(sStr, MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2)
                ' No cambiamos el ejercicio.
                taEmpresa.Rows(0)("EjercicioActual") = iEjercicioActual
            Else
                taEmpresa.Rows(0)("EjercicioActual") = CInt(ud01.Value)
            End If

            'ADD --> Auditoria
            If taEmpresa.Rows(0).RowState = DataRowState.Modified Or bModificado = True Then
                ' Algo ha cambiado...
                For i As Integer = 0 To taEmpresa.Columns.Count - 1
                    Try
                        ' Both names are wrapped in quotes before InStr so that only the whole
                        ' name Logo is skipped. For example, a column named Log gives 'LOG', which
                        ' is not found inside 'LOGO', so it is still audited.
                        If InStr(UCase("'Logo'"), UCase("'" & taEmpresa.Columns(i).ColumnName & "'")) = 0 Then
                            ' While the row is still being edited, the new value sits in the
                            ' Proposed version; otherwise it is in Current. Each is compared with
                            ' Original as a string, so only columns whose text changed get an
                            ' audit entry prefixed "GENERAL: ". A column whose versions cannot be
                            ' read is skipped by the empty Catch, and the loop goes on to the next
                            ' one.
                            If taEmpresa.Rows(0).HasVersion(DataRowVersion.Proposed) = True Then
                                'leeremos los valores modificados...
                                If CheckDBNull(taEmpresa.Rows(0)(i, DataRowVersion.Original), enumObjectType.StrType) <> CheckDBNull(taEmpresa.Rows(0)(i, DataRowVersion.Proposed), enumObjectType.StrType) Then
                                    Call ActualizarAuditoriaEmpresa(taAuditoria, "GENERAL: " & taEmpresa.Columns(i).ColumnName, CheckDBNull(taEmpresa.Rows(0)(i, DataRowVersion.Proposed), enumObjectType.StrType), "M", "EMPRESA")
                                End If
                            ElseIf taEmpresa.Rows(0).HasVersion(DataRowVersion.Current) = True Then
                                If CheckDBNull(taEmpresa.Rows(0)(i, DataRowVersion.Original), enumObjectType.StrType) <> CheckDBNull(taEmpresa.Rows(0)(i, DataRowVersion.Current), enumObjectType.StrType) Then
                                    Call ActualizarAuditoriaEmpresa(taAuditoria, "GENERAL: " & taEmpresa.Columns(i).ColumnName, CheckDBNull(taEmpresa.Rows(0)(i, DataRowVersion.Current), enumObjectType.StrType), "M", "EMPRESA")
                                End If
                            End If
                        End If
                    Catch

                    End Try
                Next
            End If
            'ADD <--

            taEmpresa.Rows(0).EndEdit()
            ' EndEdit runs first so that proposed values become current before the adapter writes
            ' them. The company table is saved before the audit table; if the first update throws,
            ' the audit table is not saved and the function returns False.
            daEmpresa.Update(taEmpresa)
            daAuditoria.Update(taAuditoria)

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Guardar datos")
            Return False
        End Try
    End Function
End Class
