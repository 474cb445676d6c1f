' Shows the tables of one restaurant or shop section as a paged grid of BotonMesa buttons and
' reports which one the user picks. Load and Reinicializar read the grid size from Secciones,
' build the buttons (InicializaBotones), apply the section's settings
' (CargarConfiguracionSeccion), fill dttMesas with the section's held sales (CargaDatos) and paint
' the first page (MuestraBotones). CargarBarra only reloads the data and repaints. In the "RES"
' sector, CargaDatos first matches Mesas against TPVVentasEnReposo: it deletes orphan sales
' through EliminarVentasEnReposo, can import sections and tables through
' CrearSeccionesYMesasOnline, and inserts free held-sale rows. The paging position lives in
' intPrimeraMesaDisplay and is shared by MuestraBotones and the button handlers. A table button
' raises Click, while the last slot may act as a next-page button.
Imports System.Drawing
Imports CynoRex.TPV.Net.Parametros.[Shared]
Imports CynoRex.TPV.Net.Aplicacion
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.Helpers
Imports DevExpress.Utils

Public Class BarraMesas


#Region "Declaraciones"
    ''' <summary>
    ''' Sentinel PrimaryKey of the next-page button. btnMesa and ClickEtiqueta test for it before
    ''' raising Click, so a button whose key equals this text pages instead of reporting a table.
    ''' </summary>
    Const strBotonPaginaSiguiente As String = "~>>~"
    ''' <summary>
    ''' Shadows the control's own Click. It is raised only for table buttons, with the pressed
    ''' BotonMesa as sender and BarraMesasEventArgs carrying its PrimaryKey (the Mesa number) and
    ''' Nombre. The next-page button never raises it.
    ''' </summary>
    Public Shadows Event Click As BarraMesasEventHandler

    Private intColumnas As Integer      ' Número total de botones en horizontal
    Private intFilas As Integer         ' Número total de botones en vertical
    Private intAnchoBoton As Integer    ' Ancho de cada botón. Se calcula en Resize
    Private intAltoBoton As Integer     ' Alto de cada botón. Se calcula en Resize
    ''' <summary>
    ''' Rows returned by the CargaDatos query, ordered by Mesa, plus the locally added
    ''' DescripcionSituacion column. MuestraBotones pages through it by row index, and Existe
    ''' searches it by name and number.
    ''' </summary>
    Private dttMesas As DataTable

    ''' <summary>
    ''' Flat array of intFilas*intColumnas buttons, where the button at row y and column x sits at
    ''' index intColumnas*y + x. When there are more tables than slots, the last element is reused
    ''' as the next-page button.
    ''' </summary>
    Private aBotones() As BotonMesa
    ' Índice de la primera mesa que se muestra en la barra
    Private intPrimeraMesaDisplay As Integer

    ''' <summary>
    ''' Translated situation texts loaded in BarraMesas_Load. CargaDatos writes them into
    ''' DescripcionSituacion, and MuestraBotones compares the lower-cased button texts against them.
    ''' Load fills them before its first CargaDatos call, and that order must stay.
    ''' </summary>
    Private strMesaSituacionAbierta, strMesaSituacionEnUso, strMesaObservacionesEnEstaCaja, strMesaObservacionesEnOtraCaja As String
#End Region

    ''' <summary>
    ''' Default grid of 4 columns by 1 row with 70-pixel buttons. Load, Resize and Reinicializar
    ''' overwrite these values from Secciones or from the form settings.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.intColumnas = 4
        Me.intFilas = 1
        Me.intAnchoBoton = 70
        Me.intAltoBoton = 70
    End Sub


#Region "Métodos privados"
    ' Convierte un valor numérico en su literal SQL (separador decimal '.')
    Private Shared Function LiteralNumerico(ByVal valor As Object) As String
        ' Nothing or DBNull gives an empty string. For the nullable CodigoDeCliente column, the
        ' callers test for DBNull first and write null themselves.
        If valor Is Nothing OrElse valor Is DBNull.Value Then Return ""
        ' Parses with the current culture and prints with the invariant one, so the SQL always
        ' gets a '.' decimal separator. For example, the text "12,5" under a comma-decimal culture
        ' becomes 12.5, and an integer 3 becomes "3".
        Return Convert.ToDecimal(valor, System.Globalization.CultureInfo.CurrentCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Insert-only sync. Each row returned for Secciones, and then for Mesas, is inserted locally
    ''' only when its key is missing. Existing local rows are neither updated nor deleted.
    ''' CargaDatos calls this when a section has no tables.
    ''' </summary>
    Private Sub CrearSeccionesYMesasOnline()

        Dim bSeccionConImagen As Boolean = False
        Dim sSql As String

        ' Sincronización de las tablas locales de Secciones y Mesas con las que hay online

        Dim dtWS As DataTable = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM Secciones").Tables(0).Copy()

        Dim dtAux As DataTable

        For i As Integer = 0 To dtWS.Rows.Count - 1
            ' Reset for every row so that a previous row's image does not send this row down the
            ' parameterised path.
            bSeccionConImagen = False

            ' Existence check by SeclionId, with quotes doubled so that a name such as O'Neil
            ' becomes 'O''Neil'.
            dtAux = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionId=N'" & Replace(dtWS.Rows(i)("SeccionId").ToString, "'", "''") & "'", False, True)
            If dtAux Is Nothing OrElse dtAux.Rows.Count = 0 Then
                ' The column list must stay in the same order as the values appended below.
                ' ImagenFondoSalon is the only column that can become a parameter.
                sSql = "INSERT INTO Secciones (SeccionId,Filas,Columnas,SizeBtn,ImagenFondoSalon,CodigoDeCliente,Fuente,VerSoloImagen,ColoresMesas)"
                sSql = sSql & " VALUES ("
                sSql = sSql & "N'" & Replace(dtWS.Rows(i)("SeccionId").ToString, "'", "''") & "'," & LiteralNumerico(dtWS.Rows(i)("Filas")) & "," & LiteralNumerico(dtWS.Rows(i)("Columnas")) & "," ' SeccionId, Filas, Columnas
                sSql = sSql & LiteralNumerico(dtWS.Rows(i)("SizeBtn")) & ","
                ' ImagenFondoSalon 
                If dtWS.Rows(i)("ImagenFondoSalon") Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    ' Image bytes cannot be concatenated into SQL text, so the value becomes the
                    ' @Imagen placeholder, and the flag sends the statement through a command that
                    ' binds the bytes.
                    sSql = sSql & "@Imagen," ' ImagenFondoSalon 
                    bSeccionConImagen = True
                End If
                ' CodigoDeCliente
                If dtWS.Rows(i)("CodigoDeCliente") Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & LiteralNumerico(dtWS.Rows(i)("CodigoDeCliente")) & ","
                End If
                ' Fuente
                If dtWS.Rows(i)("Fuente") Is DBNull.Value Then
                    sSql = sSql & "null,"
                Else
                    sSql = sSql & "'" & Replace(dtWS.Rows(i)("Fuente"), "'", "''") & "',"
                End If
                ' VerSoloImagen
                If dtWS.Rows(i)("VerSoloImagen") Is DBNull.Value Then
                    ' A missing VerSoloImagen is stored as 1.
                    sSql = sSql & "1,"
                Else
                    ' IIf turns the Boolean into the 1/0 literal that the INSERT needs.
                    sSql = sSql & IIf(dtWS.Rows(i)("VerSoloImagen"), 1, 0) & ","
                End If
                ' ColoresMesas
                If dtWS.Rows(i)("ColoresMesas") Is DBNull.Value Then
                    sSql = sSql & "null"
                Else
                    sSql = sSql & "'" & Replace(dtWS.Rows(i)("ColoresMesas"), "'", "''") & "'"
                End If

                sSql = sSql & ")"

                ' The ADO.NET provider is chosen by blnSQLCompac: SqlClient for SQL Server or
                ' SqlServerCe for SQL Server Compact. Each branch opens its own connection from
                ' ConnectionParams because the statement carries a binary parameter. If the insert
                ' fails, the exception is caught and the loop moves on to the next section.
                If bSeccionConImagen Then
                    If Not blnSQLCompac Then
                        ' SQL Server connection string built from the stored catalog, server, user
                        ' and password, with a 120-second connect timeout.
                        Dim strCadena As String = "Initial Catalog= " + ConnectionParams.Database + ";Data Source=" + ConnectionParams.Server + ";User Id=" + ConnectionParams.User + ";" + "Pwd=" + ConnectionParams.Pwd + " ;Connect Timeout=120"
                        Dim myConnection As New SqlClient.SqlConnection(strCadena)
                        Try
                            myConnection.Open()
                            Dim cmdInsert As New SqlClient.SqlCommand(sSql, myConnection)
                            Dim param As New SqlClient.SqlParameter("@Imagen", SqlDbType.Image)
                            param.Value = dtWS.Rows(i)("ImagenFondoSalon")
                            cmdInsert.Parameters.Add(param)
                            cmdInsert.ExecuteNonQuery()
                        Catch ex As Exception
                        End Try
                    Else
                        ' For SQL Server Compact, Data Source is the database named by
                        ' ConnectionParams.Database, opened with the stored password.
                        Dim strCadena As String = "Data Source=" & ConnectionParams.Database & "; Password =" & ConnectionParams.Pwd
                        Dim myConnection As New SqlServerCe.SqlCeConnection(strCadena)
                        Try
                            myConnection.Open()
                            Dim cmdInsert As New SqlServerCe.SqlCeCommand(sSql, myConnection)
                            Dim param As New SqlServerCe.SqlCeParameter("@Imagen", SqlDbType.Image)
                            param.Value = dtWS.Rows(i)("ImagenFondoSalon")
                            cmdInsert.Parameters.Add(param)
                            cmdInsert.ExecuteNonQuery()
                        Catch ex As Exception
                        End Try
                    End If

                Else
                    ' With no image, the statement is plain text and goes through
                    ' VGSQL.ExecuteSQL.
                    VGSQL.ExecuteSQL(sSql, False, True)
                End If
            End If
        Next

        ' Second pass: a table is keyed by NumeroDeTienda, Mesa and Salon, so the same Mesa number
        ' may exist in several sections.
        dtWS = Aplicacion.WS.Obtener(Aplicacion.iOfficeClienteID, "SELECT * FROM Mesas").Tables(0).Copy()
        For i As Integer = 0 To dtWS.Rows.Count - 1
            ' Reset for every row so that only a row carrying its own Imagen uses the
            ' parameterised insert.
            bSeccionConImagen = False

            dtAux = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE NumeroDeTienda=" & LiteralNumerico(dtWS.Rows(i)("NumeroDeTienda")) & " AND Mesa=" & LiteralNumerico(dtWS.Rows(i)("Mesa")) & " AND Salon=N'" & Replace(dtWS.Rows(i)("Salon").ToString, "'", "''") & "'", False, True)
            If dtAux Is Nothing OrElse dtAux.Rows.Count = 0 Then

                ' Imagen is the last column, so its null or @Imagen value is appended after the
                ' shared prefix and closed with ")".
                sSql = "INSERT INTO Mesas (Caja,NumeroDeTienda,Capacidad,Mesa,Nombre,Salon,CodigoDeCliente,Visible,Imagen) VALUES ("
                ' Capacidad is always written as 1, whatever the online value. A missing name or
                ' customer is written as null and a missing Visible as 1, as AltaModificacionMesas does.
                sSql = sSql & LiteralNumerico(dtWS.Rows(i)("Caja")) & "," & LiteralNumerico(dtWS.Rows(i)("NumeroDeTienda")) & ",1," & LiteralNumerico(dtWS.Rows(i)("Mesa")) & "," & If(dtWS.Rows(i)("Nombre") Is DBNull.Value, "null", "N'" & Replace(dtWS.Rows(i)("Nombre"), "'", "''") & "'") & ",N'" & Replace(dtWS.Rows(i)("Salon"), "'", "''") & "'," & If(dtWS.Rows(i)("CodigoDeCliente") Is DBNull.Value, "null", LiteralNumerico(dtWS.Rows(i)("CodigoDeCliente"))) & "," & If(dtWS.Rows(i)("Visible") Is DBNull.Value, 1, IIf(dtWS.Rows(i)("Visible"), 1, 0)) & ","

                If dtWS.Rows(i)("Imagen") Is DBNull.Value Then
                    ' Imagen
                    sSql = sSql & "null"
                Else
                    sSql = sSql & "@Imagen"
                    bSeccionConImagen = True
                End If
                sSql = sSql & ")"

                ' The same provider choice and parameter binding as for sections, but the bytes
                ' come from the Mesas Imagen column.
                If bSeccionConImagen Then
                    If Not blnSQLCompac Then
                        Dim strCadena As String = "Initial Catalog= " + ConnectionParams.Database + ";Data Source=" + ConnectionParams.Server + ";User Id=" + ConnectionParams.User + ";" + "Pwd=" + ConnectionParams.Pwd + " ;Connect Timeout=120"
                        Dim myConnection As New SqlClient.SqlConnection(strCadena)
                        Try
                            myConnection.Open()
                            Dim cmdInsert As New SqlClient.SqlCommand(sSql, myConnection)
                            Dim param As New SqlClient.SqlParameter("@Imagen", SqlDbType.Image)
                            param.Value = dtWS.Rows(i)("Imagen")
                            cmdInsert.Parameters.Add(param)
                            cmdInsert.ExecuteNonQuery()
                        Catch ex As Exception
                        End Try
                    Else
                        Dim strCadena As String = "Data Source=" & ConnectionParams.Database & "; Password =" & ConnectionParams.Pwd
                        Dim myConnection As New SqlServerCe.SqlCeConnection(strCadena)
                        Try
                            myConnection.Open()
                            Dim cmdInsert As New SqlServerCe.SqlCeCommand(sSql, myConnection)
                            Dim param As New SqlServerCe.SqlCeParameter("@Imagen", SqlDbType.Image)
                            param.Value = dtWS.Rows(i)("Imagen")
                            cmdInsert.Parameters.Add(param)
                            cmdInsert.ExecuteNonQuery()
                        Catch ex As Exception
                        End Try
                    End If

                Else
                    VGSQL.ExecuteSQL(sSql, False, True)
                End If
            End If
        Next

        ' Recounted after the imports so that Aplicacion.NumeroSecciones includes any section just
        ' inserted.
        Aplicacion.NumeroSecciones = DAL.Rutinas.NumeroDeSalonesEnlaTienda()
    End Sub


    ''' <summary>
    ''' Deletes held sales in two steps. First it removes every TPVVentasEnReposoLin line whose
    ''' SeccionId, Mesa and NumeroDeTienda match no Mesas row, in any section. Then it deletes the
    ''' TPVVentasEnReposo headers selected by sWHERE, a raw SQL condition built by CargaDatos such
    ''' as "NumeroDeTienda = 1 AND SeccionId='Terraza' AND Situacion=0".
    ''' </summary>
    Private Sub EliminarVentasEnReposo(ByVal sWHERE As String)
        Dim sSQL As String

        ' The Compact branch reads the orphan lines and deletes them one at a time by key. The
        ' other branch does the same work in a single DELETE … FROM with a join.
        If blnSQLCompac Then
            ' Primero eliminamos las líneas de ventas en reposo que ya no pertenecen a ninguna mesa

            sSQL = "SELECT * FROM TPVVentasEnReposoLin LEFT OUTER JOIN "
            sSQL = sSQL & " Mesas ON TPVVentasEnReposoLin.SeccionId = Mesas.Salon AND "
            sSQL = sSQL & " TPVVentasEnReposoLin.Mesa = Mesas.Mesa And "
            sSQL = sSQL & " TPVVentasEnReposoLin.NumeroDeTienda = Mesas.NumeroDeTienda "
            ' After the LEFT OUTER JOIN, NULL Mesas columns mark lines with no matching table.
            sSQL = sSQL & " WHERE   (Mesas.Salon IS NULL) AND (Mesas.Mesa IS NULL) AND (Mesas.NumeroDeTienda IS NULL) "

            Dim dtAux2 As DataTable = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            For j As Integer = 0 To dtAux2.Rows.Count - 1
                ' Each orphan line is deleted by NumeroDeTienda, NumeroDeCaja, Mesa and Contador.
                sSQL = "DELETE FROM TPVVentasEnReposoLin WHERE NumeroDeTienda=" & dtAux2.Rows(j)("NumeroDeTienda") & " AND NumeroDeCaja=" & dtAux2.Rows(j)("NumeroDeCaja") & " AND Mesa=" & dtAux2.Rows(j)("Mesa") & " AND Contador=" & dtAux2.Rows(j)("Contador")
                VGSQL.ExecuteSQL(sSQL, False, True)
            Next j
        Else

            ' T-SQL form: DELETE with a FROM clause removes the joined orphan lines in one
            ' statement.
            sSQL = "DELETE FROM TPVVentasEnReposoLin FROM TPVVentasEnReposoLin LEFT OUTER JOIN "
            sSQL = sSQL & " Mesas ON TPVVentasEnReposoLin.SeccionId = Mesas.Salon AND "
            sSQL = sSQL & " TPVVentasEnReposoLin.Mesa = Mesas.Mesa And "
            sSQL = sSQL & " TPVVentasEnReposoLin.NumeroDeTienda = Mesas.NumeroDeTienda "
            sSQL = sSQL & " WHERE   (Mesas.Salon IS NULL) AND (Mesas.Mesa IS NULL) AND (Mesas.NumeroDeTienda IS NULL) "
            VGSQL.ExecuteSQL(sSQL, False, True)

        End If

        ' Headers go last, after their orphan lines. The statement runs through ExecuteSQL2DT, and
        ' its result is ignored.
        VGSQL.ExecuteSQL2DT("DELETE  FROM TPVVentasEnReposo WHERE " & sWHERE, False, True)

    End Sub

    ''' <summary>
    ''' Fills dttMesas for section sSala. In the "RES" sector it first reconciles Mesas against
    ''' TPVVentasEnReposo so that each table has a held-sale row. It then runs the display query and
    ''' writes a per-row DescripcionSituacion that MuestraBotones turns into button text and
    ''' colours.
    ''' </summary>
    Private Sub CargaDatos(Optional ByVal sSala As String = "")

        Dim sSQL As String
        Dim sSQLInsert As String

        ' This SELECT is only the prefix. The joins, the WHERE clause and the ORDER BY are
        ' appended after the reconciliation. The aliases Salon, NombreMesa, CodCli, NombreCli and
        ' CodigoDeVendedor are the names that MuestraBotones and Existe read.
        sSQL = "SELECT TPVVentasEnReposo.NumeroDeTienda, TPVVentasEnReposo.Mesa, TPVVentasEnReposo.NumeroDeCaja, "
        sSQL = sSQL & "TPVVentasEnReposo.Capacidad, TPVVentasEnReposo.Situacion, TPVVentasEnReposo.CodigoDeVendedorUltimo AS CodigoDeVendedor, "
        sSQL = sSQL & "TPVVentasEnReposo.SeccionId as Salon,TPVVentasEnReposo.Observaciones as NombreMesa, NumeroDeDocumento, "
        sSQL = sSQL & "TPVVentasEnReposo.CodigoDeCliente as CodCli,Clientes.Nombre as NombreCli, "
        sSQL = sSQL & "Vendedores.Nombre, TipoDeDocumento, DocumentoImpreso FROM TPVVentasEnReposo "


        ' 1. Obtenemos los datos de las mesas de la sección (tabla MESAS)
        ' 2. Obtenemos los datos de las ventas en reposo de la sección (TPVVentasEnReposo)
        ' 3. Sanear (i.e. que ambos recordset tengan los mismos registros)
        ' 3.1 Si hay ventas en reposo que no tienen su mesa, las eliminamos
        ' 3.2 Si hay mesas que no tienen venta en reposo, las creamos


        If CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
            Try
                Dim sSQL1 As String
                Dim sSQL3 As String

                ' sSQL1 filters TPVVentasEnReposo (NumeroDeCaja, SeccionId), and sSQL3 filters
                ' Mesas (Caja, Salon). When all cajas are shown, both drop the caja condition and
                ' keep only the store.
                If Not Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                    sSQL1 = "NumeroDeTienda = " & intNumeroDeTienda & " And NumeroDeCaja=" & intNumeroDeCaja
                    sSQL3 = "(NumeroDeTienda = " & intNumeroDeTienda & ") And (Caja=" & intNumeroDeCaja & " )"
                Else
                    sSQL1 = "NumeroDeTienda = " & intNumeroDeTienda
                    sSQL3 = "(NumeroDeTienda = " & intNumeroDeTienda & ")"
                End If
                ' Both filters end with the section, quotes doubled, so every query below is
                ' limited to sSala.
                sSQL1 = sSQL1 & " AND SeccionId='" & Replace(sSala, "'", "''") & "'"
                sSQL3 = sSQL3 & " AND Salon='" & Replace(sSala, "'", "''") & "'"

                ' Both lists are ordered by Mesa. Reconciliation below compares their row counts.
                Dim dtMesas As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE " & sSQL3 & " ORDER BY Mesa", False, True)
                Dim dtVentasEnReposo As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE " & sSQL1 & " ORDER BY Mesa", False, True)

                ' Si en la sección no hay ninguna Mesa hay que hacer algunas comprobaciones
                ' 1. Puede haber ventas en reposo de esta sección que están desfasadas: las eliminamos junto con sus líneas
                ' 2. Si se trabaja online y se sincroniza la configuración, importamos las secciones y mesas
                ' 3. Si aún así no hay mesas, avisamos y salimos de la aplicación

                If dtMesas.Rows.Count = 0 Then

                    ' With no tables, any held sale left in this section is stale and is deleted
                    ' together with the orphan lines.
                    If dtVentasEnReposo.Rows.Count > 0 Then
                        EliminarVentasEnReposo(sSQL1)
                    End If

                    ' Import is allowed when blnUtilizarWS is set or the store's ModoConexion is
                    ' 5, and it runs only if the store row also has SincronizarConfTpv set.
                    Dim ImportarSeccionesOkey As Boolean = blnUtilizarWS OrElse dttTienda.Rows(0)("ModoConexion") = 5

                    If ImportarSeccionesOkey AndAlso dttTienda.Rows(0)("SincronizarConfTpv") Then

                        ' After importing, the Mesas query is run again. If tables now exist,
                        ' Reinicializar rebuilds the whole bar, because the imported Secciones row
                        ' may change the grid size. Reinicializar calls CargaDatos again, which
                        ' this time finds the tables, so this call returns at once.
                        CrearSeccionesYMesasOnline()
                        dtMesas = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE " & sSQL3 & " ORDER BY Mesa", False, True)
                        If dtMesas.Rows.Count > 0 Then

                            Reinicializar(sSala)
                            Exit Sub
                        End If
                    End If

                    If dtMesas.Rows.Count = 0 Then
                        ' Still no tables: the user is warned. If the companion executable exists
                        ' in the startup folder, it is launched, and the application then ends.
                        DevExpress.XtraEditors.XtraMessageBox.Show(CadenaTraducida("Generico", "msg_MesasVacias", False), CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                        If System.IO.File.Exists(Application.StartupPath & "\" & "JalraNex.exe") Then
                            Try

                                Dim strParams As String
                                ' Comma-separated KEY=value parameters. Only BD and SQL are
                                ' wrapped in double quotes. Example tail:
                                ' TIENDA=1,CAJA=2,SQLCOMPACT=N.
                                strParams = "BD=" & Chr(34) & ConnectionParams.Database & Chr(34) & _
                                          ",SQL=" & Chr(34) & ConnectionParams.Server & Chr(34) & _
                                          ",USUARIOSQL=" & ConnectionParams.User & "," & _
                                          "PWSQL=" & ConnectionParams.Pwd & "," & _
                                          "TIENDA=" & intNumeroDeTienda & "," & _
                                          "CAJA=" & intNumeroDeCaja & "," & _
                                          "SQLCOMPACT=" & IIf(blnSQLCompac, "S", "N")

                                ' The language is appended in upper case for each of the two modes
                                ' that is enabled.
                                If blnSydeRel Then
                                    strParams = strParams & ",IDIOMA=" & strSydeRelIdioma.ToUpper
                                End If
                                ' When both blnSydeRel and blnCloud are set, IDIOMA is passed
                                ' twice.
                                If blnCloud Then
                                    strParams = strParams & ",IDIOMA=" & strCloudIdioma.ToUpper
                                End If
                                ' The executable path and the parameters are joined by one space
                                ' into a single command line.
                                TelviZa.Win.Helpers.Shell.Shell(Application.StartupPath & "\" & "JalraNex.exe" & " " & strParams, AppWinStyle.NormalFocus)


                            Catch exc As Exception
                                ' A launch failure is reported, and the application still ends
                                ' afterwards.
                                DevExpress.XtraEditors.XtraMessageBox.Show(exc.Message, CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End Try
                        End If

                        End
                    End If
                End If

                ' Reconciliation is triggered only by a difference between the row counts of
                ' tables and held sales.
                If dtMesas.Rows.Count > 0 AndAlso dtVentasEnReposo.Rows.Count <> dtMesas.Rows.Count Then
                    If dtVentasEnReposo.Rows.Count > dtMesas.Rows.Count Then

                        ' 1. Hay ventas en reposo de la sección que no tienen su mesa equivalente
                        ' (i.e. la hemos eliminado, o se ha creado desde otro programa y no ha sido sincronizada)
                        ' Les eliminamos las ventas en reposo
                        Dim numVER As Integer = dtVentasEnReposo.Rows.Count
                        ' Walks the held sales backwards and looks up each one's Mesa in Mesas.
                        ' Each missing one lowers numVER, and the loop stops once numVER equals
                        ' the table count. For example, with 5 sales and 3 tables where Mesas 7
                        ' and 9 are gone, it stops after the second miss. Rows whose Observaciones
                        ' is "SeparateTable" are counted but not deleted.
                        For j As Integer = dtVentasEnReposo.Rows.Count - 1 To 0 Step -1
                            Dim dtBuscar As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Mesas WHERE " & sSQL3 & " AND Mesa=" & dtVentasEnReposo.Rows(j)("Mesa"), False, True)
                            If dtBuscar Is Nothing OrElse dtBuscar.Rows.Count = 0 Then

                                If dtVentasEnReposo.Rows(j)("Observaciones") <> "SeparateTable" Then
                                    EliminarVentasEnReposo(sSQL1 & " AND Mesa=" & dtVentasEnReposo.Rows(j)("Mesa"))
                                End If
                                numVER -= 1
                                If numVER = dtMesas.Rows.Count Then Exit For
                            End If
                        Next j
                    Else

                        ' 2. Hay mesas en la seccion que no tienen venta en reposo
                        ' Les creamos la venta en reposo
                        ' The free ones are rebuilt; a table whose held sale is open keeps it.
                        If dtVentasEnReposo.Rows.Count > 0 Then EliminarVentasEnReposo(sSQL1 & " AND Situacion=0")

                        ' dtVentasEnReposo is the snapshot taken before the Situacion=0 delete, so
                        ' only its rows with Situacion<>0 still exist. Those tables keep their
                        ' open sale, and every other table gets a new free row.
                        For j As Integer = 0 To dtMesas.Rows.Count - 1
                            If dtVentasEnReposo.Select("Mesa=" & dtMesas.Rows(j)("Mesa") & " AND Situacion<>0").Length > 0 Then Continue For
                            ' The VALUES below follow this column list in the same order. Changing
                            ' one side without the other shifts every value.
                            sSQLInsert = "INSERT INTO TPVVentasEnReposo (NumeroDeTienda,Mesa,NumeroDeCaja ,Capacidad ,Situacion,Observaciones,TipoDeDocumento ,NumeroDeDocumento,"
                            sSQLInsert = sSQLInsert & "TipoDeDocumentoOrigen,SerieDocumento,DocumentoImpreso ,CodigoDeCliente ,SeccionId ,ClienteVentasConImpuestosIncluido,"
                            sSQLInsert = sSQLInsert & "ClienteRegargoEnImpuestos ,ClienteExentoDeImpuestos ,Tarifa ,TarifaImpuestosIncluidos ,ClienteHabitual ,CodigoDeVendedorUltimo,PorDescuentoUltimo,"
                            sSQLInsert = sSQLInsert & "NumeroDeDocumentoOrigen,FechaUltimaModificacion,PosicionCinta,FormatoDocumento,Posicion)  VALUES ("
                            ' Mesa is written as the table's own Mesas.Mesa.
                            sSQLInsert = sSQLInsert & intNumeroDeTienda & "," & dtMesas.Rows(j)("Mesa") & "," & dtMesas.Rows(j)("Caja") & ","
                            ' A missing capacity is written as 1.
                            If dtMesas.Rows(j)("Capacidad") Is DBNull.Value Then
                                sSQLInsert = sSQLInsert & "1,"
                            Else
                                sSQLInsert = sSQLInsert & dtMesas.Rows(j)("Capacidad") & ","
                            End If
                            ' Situacion 0 marks the new row as free.
                            sSQLInsert = sSQLInsert & "0,"
                            ' TPVVentasEnReposo.Observaciones = Nombre de la mesa, que está en Mesas.Nombre y no en Mesas.Mesa
                            If dtMesas.Rows(j)("Nombre") Is DBNull.Value Then
                                ' With no table name, Observaciones gets the 1-based position in
                                ' the Mesa-ordered list rather than the Mesa number. For example,
                                ' the third table becomes '3' even if its Mesa is 12.
                                sSQLInsert = sSQLInsert & "'" & j + 1 & "',"
                            Else
                                sSQLInsert = sSQLInsert & "N'" & Replace(dtMesas.Rows(j)("Nombre"), "'", "''") & "',"
                            End If

                            ' Empty TipoDeDocumento, NumeroDeDocumento 0, empty
                            ' TipoDeDocumentoOrigen, SerieDocumento taken from the store row's
                            ' Serie, and DocumentoImpreso 0.
                            sSQLInsert = sSQLInsert & "'',0,'','" & dttTienda.Rows(0).Item("Serie") & "',0,"
                            ' CodigoDeCliente is the table's own customer, or the caja's default
                            ' customer when the table has none. The same value is written again as
                            ' ClienteHabitual further on.
                            If dtMesas.Rows(j)("CodigoDeCliente") Is DBNull.Value Then
                                sSQLInsert = sSQLInsert & Parametros.Caja.Configuracion.intCajaClienteHabitual & ","
                            Else
                                sSQLInsert = sSQLInsert & dtMesas.Rows(j)("CodigoDeCliente") & ","
                            End If
                            sSQLInsert = sSQLInsert & "'" & Replace(dtMesas.Rows(j)("Salon").ToString, "'", "''") & "',"

                            ' The three tax flags come from row 0 of
                            ' General.Configuracion.dttClienteHabitual, which
                            ' CargarConfiguracionSeccion may already have replaced with the
                            ' section's customer. Null flags default to 1, 0 and 0.
                            If General.Configuracion.dttClienteHabitual.Rows(0)("VentasConIvaIncluido") Is DBNull.Value Then
                                sSQLInsert = sSQLInsert & "1,"
                            Else
                                sSQLInsert = sSQLInsert & IIf(General.Configuracion.dttClienteHabitual.Rows(0)("VentasConIvaIncluido"), 1, 0) & ","
                            End If
                            If General.Configuracion.dttClienteHabitual.Rows(0)("RecargoEnElIva") Is DBNull.Value Then
                                sSQLInsert = sSQLInsert & "0,"
                            Else
                                sSQLInsert = sSQLInsert & IIf(General.Configuracion.dttClienteHabitual.Rows(0)("RecargoEnElIva"), 1, 0) & ","
                            End If

                            If General.Configuracion.dttClienteHabitual.Rows(0)("ExentoDeIva") Is DBNull.Value Then
                                sSQLInsert = sSQLInsert & "0,"
                            Else
                                sSQLInsert = sSQLInsert & IIf(General.Configuracion.dttClienteHabitual.Rows(0)("ExentoDeIva"), 1, 0) & ","
                            End If
                            ' Tarifa comes from the company row, and TarifaImpuestosIncluidos from
                            ' the default tariff type, defaulting to 1 when null.
                            sSQLInsert = sSQLInsert & "'" & General.Empresa.dttEmpresa.Rows(0)("Tarifa") & "',"
                            If General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("IvaIncluido") Is DBNull.Value Then
                                sSQLInsert = sSQLInsert & "1,"
                            Else
                                sSQLInsert = sSQLInsert & IIf(General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("IvaIncluido"), 1, 0) & ","
                            End If
                            If dtMesas.Rows(j)("CodigoDeCliente") Is DBNull.Value Then
                                sSQLInsert = sSQLInsert & Parametros.Caja.Configuracion.intCajaClienteHabitual & ","
                            Else
                                sSQLInsert = sSQLInsert & dtMesas.Rows(j)("CodigoDeCliente") & ","
                            End If
                            ' FechaUltimaModificacion goes through CONVERT style 103
                            ' (day/month/year), so Now() is written out with the day first.
                            sSQLInsert = sSQLInsert & Parametros.Caja.Configuracion.intCajaVendedorHabitual & ",0,'',CONVERT(Datetime,'" & Helpers.DAL.Rutinas.FechaEstilo103(Now()) & "',103),0,'',0)"
                            ' Each table's row is inserted with its own statement.
                            VGSQL.ExecuteSQL(sSQLInsert, False, True)

                        Next
                    End If

                End If

            Catch e As Exception
                ' A failure anywhere in the reconciliation is shown, and execution still goes on
                ' to build the display query.
                MsgBox(e.Message)
            End Try
        End If

        ' Buscamos las ventas en reposo de la sección con su situación

        sSQL = sSQL & "LEFT OUTER JOIN Vendedores ON TPVVentasEnReposo.CodigoDeVendedorUltimo = Vendedores.Vendedor "
        ' LEFT joins keep held sales that have no seller or customer row. Their Nombre and
        ' NombreCli then come back as DBNull.
        sSQL = sSQL & "LEFT OUTER JOIN Clientes ON TPVVentasEnReposo.CodigoDeCliente = Clientes.CodigoDeCliente "

        ' {0} and {1} are filled by String.Format below. {1} appears only when the caja filter is
        ' added, and String.Format ignores the extra argument.
        sSQL = sSQL & "WHERE TPVVentasEnReposo.NumeroDeTienda={0} "

        If Not Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
            sSQL = sSQL & "AND TPVVentasEnReposo.NumeroDeCaja={1} "

        End If

        ' Sólo filtramos por la Sección en la que estamos.
        sSQL = sSQL & " AND TPVVentasEnReposo.SeccionId=N'" & Replace(sSala, "'", "''") & "' "

        ' Outside "RES", free held sales (Situacion 0) are hidden unless the form setting asks to
        ' show them. "RES" always lists every table.
        If (CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper <> "RES") Then
            If Not SeleccionMesa.Formulario.blnMostrarVentasEnReposoVacias Then
                ' No mostramos las que están en situación = 0
                sSQL = sSQL & " AND TPVVentasEnReposo.Situacion <> 0 "
            End If
        End If
        sSQL = sSQL & "ORDER BY TPVVentasEnReposo.Mesa "

        ' For example, store 1 and caja 3 give "WHERE TPVVentasEnReposo.NumeroDeTienda=1 AND
        ' TPVVentasEnReposo.NumeroDeCaja=3 …".
        sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja)

        dttMesas = VGSQL.ExecuteSQL2DT(sSQL, False, True)
        ' The column exists only in memory and is filled for each row below. Situacion values
        ' outside 0–3 leave it empty.
        dttMesas.Columns.Add("DescripcionSituacion", GetType(String))
        dttMesas.Columns("DescripcionSituacion").ReadOnly = False

        For j As Integer = 0 To dttMesas.Rows.Count - 1
            Dim sTexto As String = dttMesas.Rows(j)("Situacion").ToString
            Select Case sTexto
                Case 0
                    ' Mesa libre
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                        ' Si es restaurante las mesas libres se muestran como abiertas
                        dttMesas.Rows(j)("DescripcionSituacion") = strMesaSituacionAbierta.ToLower
                    Else
                        dttMesas.Rows(j)("DescripcionSituacion") = ""
                    End If

                ' Occupied. "RES" shows the translated "ocupada", optionally followed by the
                ' seller's name. Other sectors show the open text, then the customer's name (when
                ' client display is on and the customer is not the default one) or the seller's
                ' name. For a sale held on another caja, the text is prefixed with
                ' strMesaObservacionesEnOtraCaja formatted with that caja's number.
                Case 1
                    ' Mesa ocupada

                    If CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES" Then

                        dttMesas.Rows(j)("DescripcionSituacion") = CadenaTraducida("frmSeleccionMesa", "msg_Situacion_Ocupada", False).ToLower

                        If SeleccionMesa.Formulario.blnMostrarVendedorBotonRES Then dttMesas.Rows(j)("DescripcionSituacion") &= vbCrLf & dttMesas.Rows(j)("Nombre")
                    Else

                        dttMesas.Rows(j)("DescripcionSituacion") = strMesaSituacionAbierta & vbCrLf

                        ' NumeroDeCaja is the caja that holds the sale, compared with this
                        ' terminal's caja.
                        If dttMesas.Rows(j)("NumeroDeCaja") = intNumeroDeCaja Then
                            ' Mismo nº de caja. Si tiene cliente distinto del habitual mostramos el cliente; si no, el vendedor
                            If SeleccionMesa.Formulario.blnMostrarClienteBoton AndAlso dttMesas.Rows(j)("CodCli") <> Parametros.Caja.Configuracion.intCajaClienteHabitual Then
                                dttMesas.Rows(j)("DescripcionSituacion") &= vbCrLf & dttMesas.Rows(j)("NombreCli")
                            Else
                                dttMesas.Rows(j)("DescripcionSituacion") &= vbCrLf & dttMesas.Rows(j)("Nombre")
                            End If
                        Else
                            If SeleccionMesa.Formulario.blnMostrarClienteBoton AndAlso dttMesas.Rows(j)("CodCli") <> Parametros.Caja.Configuracion.intCajaClienteHabitual Then
                                dttMesas.Rows(j)("DescripcionSituacion") &= String.Format(strMesaObservacionesEnOtraCaja, dttMesas.Rows(j)("NumeroDeCaja")) & vbCrLf & dttMesas.Rows(j)("NombreCli")
                            Else
                                dttMesas.Rows(j)("DescripcionSituacion") &= String.Format(strMesaObservacionesEnOtraCaja, dttMesas.Rows(j)("NumeroDeCaja")) & vbCrLf & dttMesas.Rows(j)("Nombre")
                            End If
                        End If
                    End If

                ' In use. In "RES", a sale on another caja reads "ocupada" plus the translated
                ' caja label and number. MuestraBotones finds that label inside the text to choose
                ' the colour.
                Case 2

                    ' Mesa en uso
                    If CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                        If dttMesas.Rows(j)("NumeroDeCaja") = intNumeroDeCaja Then
                            dttMesas.Rows(j)("DescripcionSituacion") = strMesaSituacionEnUso.ToLower
                        Else
                            dttMesas.Rows(j)("DescripcionSituacion") = CadenaTraducida("frmSeleccionMesa", "msg_Situacion_Ocupada", False).ToLower & vbCrLf & CadenaTraducida("frmConsultaDiarioDeCaja", "lblCaja", False) & " " & dttMesas.Rows(j)("NumeroDeCaja")
                        End If

                        If SeleccionMesa.Formulario.blnMostrarVendedorBotonRES Then dttMesas.Rows(j)("DescripcionSituacion") &= vbCrLf & dttMesas.Rows(j)("Nombre")

                    Else
                        dttMesas.Rows(j)("DescripcionSituacion") = strMesaSituacionEnUso & vbCrLf

                        If dttMesas.Rows(j)("NumeroDeCaja") = intNumeroDeCaja Then
                            ' Mismo nº de caja. Si tiene cliente distinto del habitual mostramos el cliente; si no, el vendedor
                            If SeleccionMesa.Formulario.blnMostrarClienteBoton AndAlso dttMesas.Rows(j)("CodCli") <> Parametros.Caja.Configuracion.intCajaClienteHabitual Then
                                dttMesas.Rows(j)("DescripcionSituacion") &= vbCrLf & dttMesas.Rows(j)("NombreCli")
                            Else
                                dttMesas.Rows(j)("DescripcionSituacion") &= vbCrLf & dttMesas.Rows(j)("Nombre")
                            End If
                        Else
                            If SeleccionMesa.Formulario.blnMostrarClienteBoton AndAlso dttMesas.Rows(j)("CodCli") <> Parametros.Caja.Configuracion.intCajaClienteHabitual Then
                                dttMesas.Rows(j)("DescripcionSituacion") &= String.Format(strMesaObservacionesEnOtraCaja, dttMesas.Rows(j)("NumeroDeCaja")) & vbCrLf & dttMesas.Rows(j)("NombreCli")
                            Else
                                dttMesas.Rows(j)("DescripcionSituacion") &= String.Format(strMesaObservacionesEnOtraCaja, dttMesas.Rows(j)("NumeroDeCaja")) & vbCrLf & dttMesas.Rows(j)("Nombre")
                            End If
                        End If
                    End If

                ' Attached table: the translated "adjunta" text in lower case, in every sector.
                Case 3
                    ' Mesa Adjunta

                    dttMesas.Rows(j)("DescripcionSituacion") = CadenaTraducida("frmSeleccionMesa", "msg_Situacion_Adjunta", False).ToLower

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Creates the hidden, unfocusable buttons of the current grid and hooks their Click, MouseDown
    ''' and ClickBoton events. The placeholder names and texts are replaced later by MuestraBotones.
    ''' Reinicializar unhooks and disposes these buttons before calling this again.
    ''' </summary>
    Private Sub InicializaBotones()
        Dim fntFuente As Font = SeleccionMesa.Formulario.fntBarraFuente

        ' The array is sized to the grid read from Secciones or the form settings just before this
        ' call.
        ReDim aBotones(Me.intColumnas * Me.intFilas - 1)
        For y As Integer = 0 To Me.intFilas - 1
            For x As Integer = 0 To Me.intColumnas - 1

                Dim btnNuevo As New BotonMesa()

                ' With coloured bars, each button leaves the default look and feel and uses
                ' Style3D.
                If SeleccionMesa.Formulario.blnBarraUsarColores Then
                    With btnNuevo.LookAndFeel
                        .Style = DevExpress.LookAndFeel.LookAndFeelStyle.Style3D
                        .UseDefaultLookAndFeel = False
                        .UseWindowsXPTheme = False
                    End With
                End If

                btnNuevo.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                btnNuevo.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter

                ' A 2-pixel gap separates buttons. For example, column 2 with a 70-pixel width
                ' starts at 2*2 + 2*70 = 144.
                btnNuevo.Left = 2 * x + x * Me.intAnchoBoton
                btnNuevo.Top = 2 * y + y * Me.intAltoBoton
                btnNuevo.Name = "btnArticulo" & (y * Me.intColumnas + x).ToString
                btnNuevo.Text = "btnArticulo" & (y * Me.intColumnas + x).ToString
                btnNuevo.Size = New Size(Me.intAnchoBoton, Me.intAltoBoton)
                btnNuevo.Appearance.Font = fntFuente
                btnNuevo.Visible = False
                btnNuevo.TabStop = False

                AddHandler btnNuevo.Click, AddressOf btnMesa
                AddHandler btnNuevo.MouseDown, AddressOf ClickDerechoEnBoton
                AddHandler btnNuevo.ClickBoton, AddressOf ClickEtiqueta

                Me.Controls.Add(btnNuevo)
                Me.aBotones(Me.intColumnas * y + x) = btnNuevo
            Next
        Next
    End Sub

    ''' <summary>
    ''' Paints one page of dttMesas starting at intPrimeraMesaDisplay. With N slots, if all tables
    ''' fit, all N slots hold tables. Otherwise only N-1 hold tables and the last slot becomes the
    ''' next-page button. For example, a 4x1 grid with 10 tables shows rows 0–2, 3–5, 6–8, then 9
    ''' with two hidden slots. The next press finds the start past the last row and wraps to 0.
    ''' </summary>
    Private Sub MuestraBotones()

        Dim bHayMasPaginas As Boolean = True
        Dim bVerSoloFoto As Boolean
        Dim bAlto As Boolean
        Dim bByteImagen() As Byte
        Dim fntFuente As Font
        Dim iSizeBtn, intNumTotalBotones As Integer
        Dim intIndiceBoton As Integer = 0
        Dim iMesa As Integer = 0
        Dim intTamanyoImagenBoton As Integer
        Dim ms As System.IO.MemoryStream
        Dim sNombre As String = ""
        Dim sCaja As String = ""
        Dim sText As String = ""
        Dim sTitulo As String = ""
        Dim sSituacion As String = ""
        Dim sFiltro As String

        bVerSoloFoto = SeleccionMesa.Formulario.blnVerSoloFoto
        fntFuente = SeleccionMesa.Formulario.fntBarraFuente
        intTamanyoImagenBoton = SeleccionMesa.Formulario.intBarraEspacioImagenTexto
        bAlto = True

        ' Default button size. A Secciones row can override it below.
        iSizeBtn = SeleccionMesa.Formulario.intBarraMaxAltoBoton

        Try


            ' Sobreescribimos la configuración de la barra con lo que haya en la parametrizacion de Secciones
            Dim dtSeccion As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionID=N'" & Replace(Seccion, "'", "''") & "'", False, True)
            ' Settings from the section row replace the form-wide image-only flag, the font
            ' (parsed from its stored text) and the button size.
            If dtSeccion IsNot Nothing AndAlso dtSeccion.Rows.Count > 0 Then
                bVerSoloFoto = dtSeccion.Rows(0)("VerSoloImagen")
                fntFuente = StrFont2Font(dtSeccion.Rows(0)("Fuente"))
                iSizeBtn = dtSeccion.Rows(0)("SizeBtn")
            End If

            If General.Configuracion.strSector.ToUpper = "RES" Then
                ' In "RES", the font is replaced by what DAL.Rutinas.FuenteProporcionalBotonMesa
                ' returns for the current button height and section size.
                fntFuente = DAL.Rutinas.FuenteProporcionalBotonMesa(intAltoBoton, fntFuente, iSizeBtn)
            End If

            ' Calculamos el número de botones de mesa que debemos mostrar
            intNumTotalBotones = Me.intFilas * Me.intColumnas - 1

            ' The page-count test uses the total number of rows, not the rows left from the
            ' current start, so once a section overflows, every page of it shows the next-page
            ' button.
            If intNumTotalBotones + 1 >= dttMesas.Rows.Count Then
                bHayMasPaginas = False
                intNumTotalBotones = intNumTotalBotones + 1
            End If

            ' Si ya hemos pasado la última mesa, volvemos a la primera página
            If Me.intPrimeraMesaDisplay > dttMesas.Rows.Count - 1 Then Me.intPrimeraMesaDisplay = 0


            ' Recorremos los botones que ya hay en la barra
            For indice As Integer = 0 To intNumTotalBotones - 1
                bAlto = True
                sText = ""

                ' intIndiceBoton advances together with indice until the rows run out, so iMesa is
                ' the start plus the slot number. Every later slot takes the hide branch.
                If intIndiceBoton + Me.intPrimeraMesaDisplay <= dttMesas.Rows.Count - 1 Then

                    With aBotones(indice)
                        .Visible = True
                        ' Clears the image from the previous page, because buttons are reused
                        ' between pages.
                        .ImageButton = Nothing
                        .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center

                        iMesa = intIndiceBoton + Me.intPrimeraMesaDisplay

                        With dttMesas
                            If (CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES") Then
                                ' Restauración: Situacion => Libre / Ocupado / En uso / Facturado.
                                ' Si no hay nombre de mesa o viene vacio, ponemos el numero de Mesa
                                sSituacion = ""
                                ' sTitulo keeps the raw name, which may be empty, for the label.
                                ' sNombre falls back to the Mesa number for the button text.
                                sNombre = IIf(.Rows(iMesa)("NombreMesa") Is DBNull.Value, "", .Rows(iMesa)("NombreMesa"))
                                sTitulo = sNombre

                                If sNombre = "" Then sNombre = .Rows(iMesa)("Mesa")

                                ' A printed sale with a document number above 0 is shown as
                                ' billed: "facturado", then ticket (for TipoDeDocumento "TK") or
                                ' invoice, then the number. sCaja receives the same word so that
                                ' the colour Select can match it.
                                If .Rows(iMesa)("DocumentoImpreso") IsNot DBNull.Value AndAlso .Rows(iMesa)("DocumentoImpreso") AndAlso .Rows(iMesa)("NumeroDeDocumento") IsNot DBNull.Value AndAlso .Rows(iMesa)("NumeroDeDocumento") > 0 Then
                                    ' Factura o ticket
                                    sSituacion = CadenaTraducida("Generico", "Facturado", False).ToLower & vbCrLf & IIf(dttMesas.Rows(iMesa)("TipoDeDocumento") = "TK", CadenaTraducida("Generico", "Ticket", False).ToLower, CadenaTraducida("Generico", "Factura", False).ToLower) & " " & dttMesas.Rows(iMesa)("NumeroDeDocumento")
                                    sCaja = CadenaTraducida("Generico", "Facturado", False).ToLower
                                    bAlto = False
                                Else
                                    ' sCaja becomes the key for the colour Select. It is the
                                    ' translated caja label when the description names another
                                    ' caja, and otherwise the whole description in lower case.
                                    If InStr(.Rows(iMesa)("DescripcionSituacion"), CadenaTraducida("frmConsultaDiarioDeCaja", "lblCaja", False)) > 0 Then
                                        sCaja = CadenaTraducida("frmConsultaDiarioDeCaja", "lblCaja", False).ToLower
                                    Else
                                        sCaja = .Rows(iMesa)("DescripcionSituacion").ToString.ToLower
                                    End If

                                    ' A free table gets no situation line beneath its name.
                                    If sCaja.ToLower = strMesaSituacionAbierta.ToLower Then
                                        ' No imprimimos nada adicional a LIBRE
                                    Else
                                        sSituacion = .Rows(iMesa)("DescripcionSituacion").ToString.ToLower
                                    End If
                                End If
                            Else
                                ' Other sectors: "Mesa - description", for example "5 - abierta…",
                                ' or just the Mesa number when the description is empty.
                                sSituacion = .Rows(iMesa)("Mesa")
                                If .Rows(iMesa)("DescripcionSituacion") <> "" Then
                                    sSituacion = sSituacion & " - " & .Rows(iMesa)("DescripcionSituacion")
                                End If
                            End If


                        End With

                        If (CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES") Then
                            ' En restauración el texto del botón se pone más adelante
                        Else
                            .Text = sSituacion
                        End If

                        ' Guardamos los datos de la mesa en el botón
                        .PrimaryKey = dttMesas.Rows(iMesa)("Mesa")
                        .Tienda = dttMesas.Rows(iMesa)("NumeroDeTienda")
                        .Caja = dttMesas.Rows(iMesa)("NumeroDeCaja")
                        .Seccion = dttMesas.Rows(iMesa)("Salon")
                        If dttMesas.Rows(iMesa)("NombreMesa") IsNot DBNull.Value Then .Nombre = dttMesas.Rows(iMesa)("NombreMesa")
                        ' Colores en modo texto
                        If SeleccionMesa.Formulario.arlBarraListaColores.Count > 0 Then
                            If (CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES") Then

                                Select Case sCaja
                                    Case strMesaSituacionAbierta.ToLower
                                        .Appearance.BackColor = SeleccionMesa.Formulario.clrVendedorCero
                                    Case CadenaTraducida("frmSeleccionMesa", "msg_Situacion_Ocupada", False).ToLower
                                        .Appearance.BackColor = SeleccionMesa.Formulario.arlBarraListaColores(0)
                                    Case CadenaTraducida("Generico", "Facturado", False).ToLower
                                        .Appearance.BackColor = SeleccionMesa.Formulario.arlBarraListaColores(1)
                                    Case CadenaTraducida("frmSeleccionMesa", "msg_Situacion_Adjunta", False).ToLower
                                        .Appearance.BackColor = SeleccionMesa.Formulario.arlBarraListaColores(2)
                                    Case CadenaTraducida("frmConsultaDiarioDeCaja", "lblCaja", False).ToLower
                                        ' A table in use, or held on another caja, is coloured as
                                        ' occupied if its held sale already has lines, and with
                                        ' slot 3 otherwise.
                                        Dim numeroDeVentas As Integer = VGSQL.ExecuteSQLScalar("SELECT Count(*) FROM TpvVentasEnReposoLin WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & dttMesas.Rows(iMesa)("Mesa") & " AND SeccionID=N'" & Replace(dttMesas.Rows(iMesa)("Salon").ToString, "'", "''") & "'", True)
                                        If numeroDeVentas > 0 Then
                                            .Appearance.BackColor = SeleccionMesa.Formulario.arlBarraListaColores(0)
                                        Else
                                            ' When the list has fewer than four entries, the
                                            ' ArrayList index throws and slot 2 is used instead.
                                            Try
                                                .Appearance.BackColor = SeleccionMesa.Formulario.arlBarraListaColores(3)
                                            Catch ex As Exception
                                                .Appearance.BackColor = SeleccionMesa.Formulario.arlBarraListaColores(2)
                                            End Try
                                        End If
                                    Case strMesaSituacionEnUso.ToLower
                                        Dim numeroDeVentas As Integer = VGSQL.ExecuteSQLScalar("SELECT Count(*) FROM TpvVentasEnReposoLin WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & dttMesas.Rows(iMesa)("Mesa") & " AND SeccionID=N'" & Replace(dttMesas.Rows(iMesa)("Salon").ToString, "'", "''") & "'", True)
                                        If numeroDeVentas > 0 Then
                                            .Appearance.BackColor = SeleccionMesa.Formulario.arlBarraListaColores(0)
                                        Else
                                            Try
                                                .Appearance.BackColor = SeleccionMesa.Formulario.arlBarraListaColores(3)
                                            Catch ex As Exception
                                                .Appearance.BackColor = SeleccionMesa.Formulario.arlBarraListaColores(2)
                                            End Try
                                        End If
                                    Case Else
                                        .Appearance.BackColor = SeleccionMesa.Formulario.arlBarraListaColores(3)
                                End Select
                            Else

                                ' Other sectors colour by seller. No seller, or "in use" on
                                ' another caja, uses clrVendedorCero. Otherwise the seller's Color
                                ' from Aplicacion.dttVendedores is used, and a null colour leaves
                                ' the background unchanged.
                                If dttMesas.Rows(iMesa)("CodigoDeVendedor") = 0 OrElse (InStr(.Text, strMesaSituacionEnUso) > 0 AndAlso dttMesas.Rows(iMesa)("NumeroDeCaja") <> intNumeroDeCaja) Then
                                    .Appearance.BackColor = SeleccionMesa.Formulario.clrVendedorCero
                                Else
                                    ' Buscamos el vendedor. Usamos el color que tiene asignado en su ficha.
                                    For sVendedor As Integer = 0 To Aplicacion.dttVendedores.Rows.Count - 1
                                        If Aplicacion.dttVendedores.Rows(sVendedor)("Vendedor") = dttMesas.Rows(iMesa)("CodigoDeVendedor") Then
                                            If Aplicacion.dttVendedores.Rows(sVendedor)("Color") Is DBNull.Value Then Exit For
                                            .Appearance.BackColor = Aplicacion.dttVendedores.Rows(sVendedor)("Color")
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If


                        If (CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES") Then
                            ' sFiltro identifies the Mesas row. It is reused below for the image
                            ' and for the Visible check.
                            sFiltro = "Mesa=" & .PrimaryKey & " AND NumeroDeTienda=" & dttMesas.Rows(iMesa)("NumeroDeTienda") & " AND Salon='" & Replace(dttMesas.Rows(iMesa)("Salon").ToString, "'", "''") & "'"
                            Try
                                ' The image is queried once to test for DBNull and again to read
                                ' the bytes.
                                If VGSQL.ExecuteSQLScalar("SELECT Imagen FROM Mesas WHERE " & sFiltro, True) IsNot DBNull.Value Then
                                    bByteImagen = VGSQL.ExecuteSQLScalar("SELECT Imagen FROM Mesas WHERE " & sFiltro, True)
                                    ms = New System.IO.MemoryStream(bByteImagen)
                                    ' The bytes are decoded into a Bitmap. A failure lands in the
                                    ' Catch below, which falls back to a text-only button.
                                    .ImageButton = New Bitmap(ms)

                                    ' Con imagen el texto va abajo
                                    .Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom

                                    ' The gap between image and text comes from
                                    ' intBarraEspacioImagenTexto, and the image is not scaled.
                                    .ImagePadding = intTamanyoImagenBoton
                                    .ImageAutoScale = False

                                    .Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
                                    .Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                                    ' The capacity prefix, such as "(4) ", is built only when the
                                    ' capacity is above 1. It is shown only when there is a
                                    ' situation line.
                                    If dttMesas.Rows(iMesa)("Capacidad") > 1 Then
                                        sText = "(" & dttMesas.Rows(iMesa)("Capacidad") & ") "
                                    End If

                                    ' In image-only mode, the button text keeps only the
                                    ' situation, and the table name moves to the lbNombreMesa
                                    ' label.
                                    If bVerSoloFoto Then

                                        ' Si el nombre tiene una '#' sólo escribimos a partir de ella; el nombre va en la etiqueta
                                        If InStr(sNombre, "#") > 0 Then

                                            ' Text from the first '#' onwards is kept, '#'
                                            ' included. For example, "Terraza#12" gives "#12", and
                                            ' with a situation the text is "(4) #12", a line
                                            ' break, then the situation. bAlto becomes false, so
                                            ' the label keeps the normal font size.
                                            .Text = IIf(sSituacion.Length > 0, sText, "") & Mid(sNombre, InStr(sNombre, "#")) & IIf(sSituacion.Length > 0, vbCrLf & sSituacion, "")
                                            bAlto = False
                                        Else
                                            ' The capacity prefix is left out when the table is
                                            ' attached.
                                            .Text = IIf(sSituacion.Length > 0 And Not sSituacion = CadenaTraducida("frmSeleccionMesa", "msg_Situacion_Adjunta", False).ToLower, sText, "") & sSituacion
                                        End If

                                        ' Ponemos la etiqueta asociada al botón
                                        If sTitulo <> "" Then

                                            Dim fntBarra As Font = fntFuente
                                            If bAlto Then
                                                ' The label font is rebuilt two points larger. For
                                                ' example, Arial 10 bold becomes the text
                                                ' "Arial;12;Bold" passed to StrFont2Font.
                                                Dim fntNew As String = fntFuente.Name & ";" & CStr(fntFuente.Size + 2) & ";" & IIf(fntFuente.Bold, "Bold", "Regular")
                                                fntBarra = StrFont2Font(fntNew)
                                            End If

                                            ' Ponemos el nombre de la mesa en la etiqueta asociada al botón
                                            .lbNombreMesa.Appearance.Font = fntBarra

                                            .lbNombreMesa.Text = sTitulo

                                            ' Label size is estimated from the font. At size 12,
                                            ' "Mesa 4" gives a height of Int(20.4) = 20 and a
                                            ' width of Int(6*12*1.1) = 79.
                                            .lbNombreMesa.Height = (Int(fntBarra.Size * 1.7))
                                            .lbNombreMesa.Width = (Int(.lbNombreMesa.Text.Length * (fntBarra.Size) * 1.1))

                                            ' Centramos la etiqueta en el espacio que deja el texto del botón
                                            If .Text <> "" Then
                                                Dim aTexto() As String = Split(.Text, vbCrLf)
                                                ' Centres the label in the space left above the text
                                                ' lines and image padding. For example, a height of
                                                ' 100, a font of 12, 2 lines and padding 10 give 100
                                                ' - (20*2 + 10) = 50, so the top is 25 - 10 = 15.
                                                Dim alto As Integer = intAltoBoton - (Int(fntBarra.Size * 1.7) * aTexto.Length + intTamanyoImagenBoton)
                                                .lbNombreMesa.Top = (alto / 2 - .lbNombreMesa.Height / 2)
                                            Else
                                                .lbNombreMesa.Top = (intAltoBoton / 2 - .lbNombreMesa.Height / 2)
                                            End If

                                            ' Centred horizontally. A label wider than the button
                                            ' gets a negative Left.
                                            .lbNombreMesa.Left = (intAnchoBoton / 2 - .lbNombreMesa.Width / 2)
                                            .lbNombreMesa.Visible = True
                                        End If

                                    Else
                                        ' With an image but not in image-only mode, everything
                                        ' stays on one line: "(4) Name - situation".
                                        .Text = IIf(sSituacion.Length > 0, sText, "") & sNombre & IIf(sSituacion.Length > 0, " - " & sSituacion, "")
                                    End If
                                Else
                                    ' With no image, the name sits above the situation on a second
                                    ' line.
                                    If dttMesas.Rows(iMesa)("Capacidad") > 1 Then
                                        sText = "(" & dttMesas.Rows(iMesa)("Capacidad") & ") "
                                    End If
                                    .Text = IIf(sSituacion.Length > 0, sText, "") & sNombre & IIf(sSituacion.Length > 0, vbCrLf & sSituacion, "")
                                End If
                            Catch ex As Exception

                                ' Any exception in the image block, including a failed query or
                                ' bad bytes, falls back to the same text-only layout.
                                If dttMesas.Rows(iMesa)("Capacidad") > 1 Then
                                    sText = "(" & dttMesas.Rows(iMesa)("Capacidad") & ") "

                                End If
                                .Text = IIf(sSituacion.Length > 0, sText, "") & sNombre & IIf(sSituacion.Length > 0, vbCrLf & sSituacion, "")

                            End Try

                            ' Si la mesa no es visible, el botón no se muestra
                            If Not VGSQL.ExecuteSQLScalar("SELECT Visible FROM Mesas WHERE " & sFiltro, True) Then .Visible = False

                        End If

                        ' Cargamos la fuente configurada
                        .Appearance.Font = fntFuente
                    End With

                    ' Moves on to the next row only when a table was placed.
                    intIndiceBoton += 1
                Else
                    ' Escondemos los botones que sobran
                    With aBotones(indice)
                        ' A cleared PrimaryKey stops ClickEtiqueta from matching a table from an
                        ' earlier page.
                        .Visible = False
                        .PrimaryKey = ""
                    End With

                End If
            Next

            ' Actualizamos la posicion de la primera mesa de la página siguiente
            Me.intPrimeraMesaDisplay = Me.intPrimeraMesaDisplay + intNumTotalBotones

            ' The last slot was left out of the loop in this case, so it is free to become the
            ' next-page button.
            If bHayMasPaginas Then
                ' Ponemos la tecla de pagina siguiente
                With aBotones(Me.intFilas * Me.intColumnas - 1)
                    .Visible = True
                    .Text = "u"
                    .PrimaryKey = strBotonPaginaSiguiente
                    .Appearance.BackColor = System.Drawing.Color.FromKnownColor(KnownColor.Control)
                    .Appearance.Font = General.Configuracion.fntFuenteNavegacion
                End With
            Else
                ' When everything fits, the start is moved back by one.
                Me.intPrimeraMesaDisplay = Me.intPrimeraMesaDisplay - 1
            End If

        Catch ex As System.Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shared handler of every button: the paging sentinel shows the next page, and any other key
    ''' is raised as Click.
    ''' </summary>
    Private Sub btnMesa(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btnTeclaPresionada As BotonMesa

        btnTeclaPresionada = CType(sender, BotonMesa)

        Select Case btnTeclaPresionada.PrimaryKey
            Case strBotonPaginaSiguiente
                ' Mostramos la página siguiente de mesas
                MuestraBotones()

            Case Else

                ' Avisamos de la mesa seleccionada
                RaiseEvent Click(btnTeclaPresionada, New BarraMesasEventArgs(btnTeclaPresionada.PrimaryKey, btnTeclaPresionada.Nombre))
        End Select
    End Sub

    '---------------------------------------
    Private Sub ClickDerechoEnBoton(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        ' En modo diseño, el click derecho equivale a pulsar el botón
        If bEstadoModoDiseño AndAlso e.Button = Windows.Forms.MouseButtons.Right Then
            ' btnMesa does not read its EventArgs, so passing Nothing is enough.
            Dim ev As System.EventArgs = Nothing
            btnMesa(sender, ev)
        End If
    End Sub

    ''' <summary>
    ''' Handler for BotonMesa.ClickBoton, which passes only a key. The first button carrying that
    ''' key is treated the same way as btnMesa treats it.
    ''' </summary>
    Private Sub ClickEtiqueta(ByVal sPrimaryKey As String)
        For Each b As BotonMesa In aBotones
            If b.PrimaryKey = sPrimaryKey Then
                Select Case b.PrimaryKey
                    Case strBotonPaginaSiguiente
                        MuestraBotones()

                    Case Else

                        ' Avisamos de la mesa seleccionada
                        RaiseEvent Click(b, New BarraMesasEventArgs(b.PrimaryKey, b.Nombre))
                End Select
                Exit Sub
            End If
        Next
    End Sub
#End Region


#Region "Métodos públicos"
    ''' <summary>
    ''' These values change whenever Load, Resize or Reinicializar reread the grid from Secciones.
    ''' </summary>
    Public ReadOnly Property Columnas() As Integer
        Get
            Return Me.intColumnas
        End Get
    End Property

    Public ReadOnly Property Filas() As Integer
        Get
            Return Me.intFilas
        End Get
    End Property

    Public ReadOnly Property AnchoBoton() As Integer
        Get
            Return Me.intAnchoBoton
        End Get
    End Property

    Public ReadOnly Property AltoBoton() As Integer
        Get
            Return Me.intAltoBoton
        End Get
    End Property

    ''' <summary>
    ''' Full rebuild for section sSala: grid size, button disposal, new buttons, section settings,
    ''' data, layout, then the first page. ActualizaLayout must follow CargaDatos, as its own
    ''' comment asks.
    ''' </summary>
    Public Sub Reinicializar(Optional ByVal sSala As String = "")

        ' Sobreescribimos la configuración de la barra con lo que haya en la parametrizacion de Secciones
        Dim dtSeccion As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionID=N'" & Replace(sSala, "'", "''") & "'", False, True)
        If dtSeccion IsNot Nothing AndAlso dtSeccion.Rows.Count > 0 Then
            intColumnas = dtSeccion.Rows(0)("Columnas")
            intFilas = dtSeccion.Rows(0)("Filas")
        Else
            intColumnas = SeleccionMesa.Formulario.intBarraColumnas
            intFilas = SeleccionMesa.Formulario.intBarraFilas
        End If


        ' Handlers are detached before disposal so that the old buttons stop calling into this
        ' bar.
        For Each c As Control In Me.Controls
            Dim b As BotonMesa = c
            RemoveHandler b.Click, AddressOf btnMesa
            RemoveHandler b.MouseDown, AddressOf ClickDerechoEnBoton
            RemoveHandler b.ClickBoton, AddressOf ClickEtiqueta
        Next

        ' Eliminamos todos los posibles botones 
        Dim b1 As Boolean = True
        ' Repeats passes until one pass finds no BotonMesa. Within a pass, going backwards lets
        ' RemoveAt run without shifting controls that have not been visited yet.
        Do While b1
            b1 = False
            For i As Integer = Me.Controls.Count - 1 To 0 Step -1
                If Me.Controls.Item(i).GetType.ToString.ToUpper = "CYNOREX.TPV.NET.BOTONMESA" Then
                    b1 = True
                    Dim ctlBoton As Control = Me.Controls.Item(i)
                    Me.Controls.RemoveAt(i)
                    ctlBoton.Dispose()
                End If
            Next
        Loop

        Call InicializaBotones()

        CargarConfiguracionSeccion(sSala)
        CargaDatos(sSala)

        ActualizaLayout()

        ' Each rebuild starts at the first page.
        Me.intPrimeraMesaDisplay = 0
        Call MuestraBotones()


    End Sub

    ''' <summary>
    ''' An empty section returns without changes. Otherwise only the data and the buttons are
    ''' refreshed. The grid size and section settings are left as they were.
    ''' </summary>
    Public Sub CargarBarra(Optional ByVal sSala As String = "")

        If sSala = "" Then Return
        Call CargaDatos(sSala)

        Me.intPrimeraMesaDisplay = 0
        Call MuestraBotones()

    End Sub
    ''' <summary>
    ''' Calls the Resize handler directly to recompute the button sizes, then moves and resizes
    ''' every button. aBotones must have been built for the same intFilas and intColumnas that
    ''' Resize just read, or the indexing runs past the array.
    ''' </summary>
    Public Sub ActualizaLayout()
        ' Ponerlo siempre después de cargar la información

        BarraMesas_Resize(Me, New System.EventArgs())

        ' Reposicionamos los botones 
        If Me.aBotones IsNot Nothing Then
            For y As Integer = 0 To Me.intFilas - 1
                For x As Integer = 0 To Me.intColumnas - 1
                    Dim b As BotonMesa = Me.aBotones(Me.intColumnas * y + x)

                    b.Location = New Point(2 * x + x * Me.intAnchoBoton, 2 * y + y * Me.intAltoBoton)
                    b.Size = New Size(Me.intAnchoBoton, Me.intAltoBoton)
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Searches the loaded section for a table by name (case-insensitive), then by Mesa number
    ''' (exact text). It returns True and sets iMesa to the Mesa number only when the table is found
    ''' and, in "RES", is marked Visible in Mesas.
    ''' </summary>
    Public Function Existe(ByVal Mesa As String, ByRef iMesa As Integer) As Boolean

        Dim bEncontrado As Boolean = False
        Dim bLocalizado As Boolean = False

        ' Buscamos por el campo NombreMesa.
        For i As Integer = 0 To dttMesas.Rows.Count - 1
            ' For example, "terraza 1" matches a NombreMesa of "Terraza 1".
            If Not dttMesas.Rows(i)("NombreMesa") Is DBNull.Value AndAlso Mesa.ToUpper = dttMesas.Rows(i)("NombreMesa").ToString.ToUpper Then

                If CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                    If VGSQL.ExecuteSQLScalar("SELECT Visible FROM Mesas WHERE Mesa=" & dttMesas.Rows(i)("Mesa") & " AND NumeroDeTienda=" & dttMesas.Rows(i)("NumeroDeTienda") & " AND Salon=N'" & Replace(dttMesas.Rows(i)("Salon").ToString, "'", "''") & "'", True) Then
                        bEncontrado = True
                        iMesa = dttMesas.Rows(i)("Mesa")
                    End If
                Else
                    bEncontrado = True
                    iMesa = dttMesas.Rows(i)("Mesa")
                End If

                ' A name match ends the search even when the table is not visible, so the number
                ' search is skipped and False is returned.
                bLocalizado = True
                Exit For
            End If
        Next i

        If Not bLocalizado Then
            ' Si no lo hemos localizado con el NombreMesa buscamos por el número de Mesa
            For i As Integer = 0 To dttMesas.Rows.Count - 1
                ' Second pass, run only when no name matched. For example, "5" matches Mesa 5.
                If Not dttMesas.Rows(i)("Mesa") Is DBNull.Value AndAlso Mesa = dttMesas.Rows(i)("Mesa").ToString Then

                    If CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES" Then

                        If Not VGSQL.ExecuteSQLScalar("SELECT Visible FROM Mesas WHERE Mesa=" & dttMesas.Rows(i)("Mesa") & " AND NumeroDeTienda=" & dttMesas.Rows(i)("NumeroDeTienda") & " AND Salon=N'" & Replace(dttMesas.Rows(i)("Salon").ToString, "'", "''") & "'", True) Then
                            ' An invisible table stops the number search and gives False.
                            Exit For
                        End If
                        bEncontrado = True
                        iMesa = dttMesas.Rows(i)("Mesa")
                    Else
                        bEncontrado = True
                        iMesa = dttMesas.Rows(i)("Mesa")
                    End If
                    Exit For
                End If
            Next i
        End If

        Return bEncontrado

    End Function


    ''' <summary>
    ''' Applies the settings of the Secciones row to the bar and to shared form state: the
    ''' background image in "RES", the colour overrides and the default customer. A missing row
    ''' leaves everything unchanged.
    ''' </summary>
    Private Sub CargarConfiguracionSeccion(ByVal sSala As String)

        Dim dtConfiguracionSeccion As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionID=N'" & Replace(sSala, "'", "''") & "'", False, True)

        If dtConfiguracionSeccion IsNot Nothing AndAlso dtConfiguracionSeccion.Rows.Count > 0 Then

            ' 1. Ponemos la imagen de FondoSalon, si la tiene
            If (Not dtConfiguracionSeccion.Rows(0)("ImagenFondoSalon") Is DBNull.Value AndAlso _
                CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper = "RES") Then

                ' The stored bytes are decoded into the control's stretched background.
                Dim bByteImagen() As Byte
                Dim ms As System.IO.MemoryStream
                bByteImagen = dtConfiguracionSeccion.Rows(0)("ImagenFondoSalon")
                ms = New System.IO.MemoryStream(bByteImagen)

                With Me
                    .BackgroundImageLayout = ImageLayout.Stretch
                    .BackgroundImage = New Bitmap(ms)
                End With

            Else
                ' Si no tiene imagen de fondo no permitimos que herede la de la barra
                Me.BackgroundImage = Nothing

            End If

            ' 2. Actualizamos los colores


            If dtConfiguracionSeccion.Rows(0)("ColoresMesas") IsNot DBNull.Value AndAlso
                dtConfiguracionSeccion.Rows(0)("ColoresMesas").ToString.Length > 0 Then
                ' Each ';' token is read in one of three ways. A number goes to
                ' ColorTranslator.FromWin32 (for example, 255 is red). Text starting with "FF" has
                ' the rest read as HTML hex (for example, "FF00FF00" becomes #00FF00). Anything
                ' else is a colour name such as "Blue".
                Dim arlColores As New ArrayList, iUbic As Integer

                iUbic = TelviZa.Helpers.[String].NumToken(dtConfiguracionSeccion.Rows(0)("ColoresMesas") & ";", ";")
                For i As Integer = 1 To iUbic
                    If IsNumeric(TelviZa.Helpers.[String].Token(dtConfiguracionSeccion.Rows(0)("ColoresMesas"), i, ";")) Then
                        arlColores.Add(ColorTranslator.FromWin32(TelviZa.Helpers.[String].Token(dtConfiguracionSeccion.Rows(0)("ColoresMesas"), i, ";")))
                    ElseIf Mid(TelviZa.Helpers.[String].Token(dtConfiguracionSeccion.Rows(0)("ColoresMesas"), i, ";"), 1, 2).ToUpper = "FF" Then
                        arlColores.Add(System.Drawing.ColorTranslator.FromHtml("#" & Mid(TelviZa.Helpers.[String].Token(dtConfiguracionSeccion.Rows(0)("ColoresMesas"), i, ";"), 3)))
                    Else
                        arlColores.Add(Color.FromName(TelviZa.Helpers.[String].Token(dtConfiguracionSeccion.Rows(0)("ColoresMesas"), i, ";")))
                    End If
                Next
                ' The first colour becomes clrVendedorCero. The second to fifth replace slots 0–3
                ' of arlBarraListaColores only where that slot already exists. The list is never
                ' grown, and the changes remain in the shared form settings for later sections.
                If arlColores.Count > 0 Then
                    CynoRex.TPV.Net.Parametros.SeleccionMesa.Formulario.clrVendedorCero = arlColores.Item(0)
                End If
                If arlColores.Count > 1 AndAlso SeleccionMesa.Formulario.arlBarraListaColores.Count > 0 Then
                    SeleccionMesa.Formulario.arlBarraListaColores(0) = arlColores.Item(1)
                End If
                If arlColores.Count > 2 AndAlso SeleccionMesa.Formulario.arlBarraListaColores.Count > 1 Then
                    SeleccionMesa.Formulario.arlBarraListaColores(1) = arlColores.Item(2)
                End If
                If arlColores.Count > 3 AndAlso SeleccionMesa.Formulario.arlBarraListaColores.Count > 2 Then
                    SeleccionMesa.Formulario.arlBarraListaColores(2) = arlColores.Item(3)
                End If
                If arlColores.Count > 4 AndAlso SeleccionMesa.Formulario.arlBarraListaColores.Count > 3 Then
                    SeleccionMesa.Formulario.arlBarraListaColores(3) = arlColores.Item(4)
                End If
            End If


            ' 3. Cliente de la sección. Si la seccion tiene un codigo de cliente distinto del habitual, lo cargamos con su tarifa
            If dtConfiguracionSeccion.Rows(0)("CodigoDeCliente") IsNot DBNull.Value AndAlso
                dtConfiguracionSeccion.Rows(0)("CodigoDeCliente") > 0 AndAlso
                dtConfiguracionSeccion.Rows(0)("CodigoDeCliente") <> General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") Then

                ' The section's customer replaces General.Configuracion.dttClienteHabitual for the
                ' whole application. CargaDatos' inserts then take their tax flags from it, and a
                ' later section without a customer does not restore the previous one.
                General.Configuracion.dttClienteHabitual = VGSQL.ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & dtConfiguracionSeccion.Rows(0)("CodigoDeCliente"), False, True)

                ' A customer without a tariff gets the store's best tariff. If that lookup finds
                ' nothing, the default tariff type from CargaTipoDeTarifa(Nothing) is used.
                If General.Configuracion.dttClienteHabitual.Rows(0)("Tarifa") Is DBNull.Value Then
                    General.Configuracion.dttTipoDeTarifaHabitual = VGSQL.ExecuteSQL2DT("SELECT * FROM TiposDeTarifa WHERE Tarifa='" & DAL.Rutinas.ObtenerMejorTarifaTienda() & "'", False, True)
                    If General.Configuracion.dttTipoDeTarifaHabitual Is Nothing OrElse General.Configuracion.dttTipoDeTarifaHabitual.Rows.Count = 0 Then
                        General.Configuracion.dttTipoDeTarifaHabitual = DAL.Rutinas.CargaTipoDeTarifa(Nothing)
                    End If
                Else
                    General.Configuracion.dttTipoDeTarifaHabitual = DAL.Rutinas.CargaTipoDeTarifa(General.Configuracion.dttClienteHabitual.Rows(0)("Tarifa"))
                End If
            End If

        End If

    End Sub
#End Region

#Region "Eventos"
    ''' <summary>
    ''' Outside the designer, this runs the same sequence as Reinicializar for the current Seccion,
    ''' except that old buttons are not removed and the translated texts are loaded before
    ''' CargaDatos needs them.
    ''' </summary>
    Private Sub BarraMesas_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Me.DesignMode Then
            ' Obtenemos filas y columnas. Dependen de la sección

            Dim dtSeccion As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionID=N'" & Replace(Seccion, "'", "''") & "'", False, True)
            If dtSeccion IsNot Nothing AndAlso dtSeccion.Rows.Count > 0 Then
                intColumnas = dtSeccion.Rows(0)("Columnas")
                intFilas = dtSeccion.Rows(0)("Filas")
            Else
                intColumnas = SeleccionMesa.Formulario.intBarraColumnas
                intFilas = SeleccionMesa.Formulario.intBarraFilas
            End If


            Call InicializaBotones()

            strMesaSituacionAbierta = CadenaTraducida("frmSeleccionMesa", "msg_Situacion_Abierta", True)
            strMesaSituacionEnUso = CadenaTraducida("frmSeleccionMesa", "msg_Situacion_EnUso", False)
            strMesaObservacionesEnEstaCaja = CadenaTraducida("frmSeleccionMesa", "msg_Observaciones_EnEstaCaja", False)
            ' The "en esta caja" text is formatted once with this terminal's caja number.
            strMesaObservacionesEnEstaCaja = String.Format(strMesaObservacionesEnEstaCaja, intNumeroDeCaja)
            strMesaObservacionesEnOtraCaja = CadenaTraducida("frmSeleccionMesa", "msg_Observaciones_EnOtraCaja", False)

            CargarConfiguracionSeccion(Seccion)

            Call CargaDatos(Seccion)

            Me.intPrimeraMesaDisplay = 0
            Call MuestraBotones()

        End If
    End Sub

    ''' <summary>
    ''' Stretches the buttons to fill the control's width, and in "RES" its height too. Outside
    ''' "RES", the height is the form's maximum button height, or equal to the width in the
    ''' designer. Unless the bar is full screen, the control's height is then trimmed to fit the
    ''' rows.
    ''' </summary>
    Private Sub BarraMesas_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Calculamos el ancho y alto de los botones para rellenar el control

        Dim iSizeBtn As Integer
        Dim iSizeAux As Integer

        iSizeBtn = SeleccionMesa.Formulario.intBarraMaxAltoBoton

        ' Guards the division by the column count below.
        If Columnas > 0 Then
            If Not Me.DesignMode Then

                Dim dtSeccion As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM Secciones WHERE SeccionID=N'" & Replace(Seccion, "'", "''") & "'", False, True)

                If dtSeccion IsNot Nothing AndAlso dtSeccion.Rows.Count > 0 Then
                    intColumnas = dtSeccion.Rows(0)("Columnas")
                    intFilas = dtSeccion.Rows(0)("Filas")
                Else
                    intColumnas = SeleccionMesa.Formulario.intBarraColumnas
                    intFilas = SeleccionMesa.Formulario.intBarraFilas
                End If
            End If
            ' For example, a width of 300 with 4 columns gives (300 - 6) \ 4 = 73 pixels.
            intAnchoBoton = (Me.Width - 2 * (Columnas - 1)) \ Columnas

            If CynoRex.TPV.Net.Parametros.General.Configuracion.strSector.ToUpper() = "RES" Then
                intAltoBoton = (Me.Height - 2 * (Filas - 1)) \ Filas
            Else

                If Not Me.DesignMode Then
                    intAltoBoton = intAnchoBoton
                    iSizeAux = iSizeBtn
                Else
                    intAltoBoton = intAnchoBoton
                    iSizeAux = intAltoBoton
                End If
                intAltoBoton = iSizeAux
            End If

            ' Ajustamos el alto del control a las filas de botones
            If Not SeleccionMesa.Formulario.blnPantallaCompleta Then
                ' For example, 2 rows of 70 give 70*2 + 2 = 142. Changing Height raises Resize
                ' again, and that second pass computes the same sizes, so the values settle.
                Me.Height = intAltoBoton * Filas + 2 * (Filas - 1)
            End If


        End If

    End Sub

#End Region

    ''' <summary>
    ''' Signature of the shadowing Click event. The sender is the pressed BotonMesa.
    ''' </summary>
    Public Delegate Sub BarraMesasEventHandler(ByVal sender As Object, ByVal e As BarraMesasEventArgs)

End Class ' Fin de la clase
