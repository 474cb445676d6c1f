' Startup dialog in which the user picks a SQL Server instance, a store and a till before the POS
' starts. Load shows the controls for the mode set in EsSydeRel, sets the captions, then calls
' CargarServidoresSQL, which lists servers and chains into CargarTiendas and then CargarCajas,
' which fetch stores and tills through the WSSydeRel or WSCloud web service. Each step in that
' chain writes its own message to lbError and returns False, and Load shows lbError when the chain
' fails. blnCargando keeps cbTienda_TextChanged from reloading tills while the chain runs. Callers
' set EsSydeRel and EsSQLCompact before the form loads and read ServidorPOS, TiendaPOS and CajaPOS
' afterwards.
Imports DevExpress.XtraEditors
Public Class frmUsuarioIni
    ''' <summary>
    ''' True only while frmUsuarioIni_Load runs. CargarTiendas changes cbTienda's selection during
    ''' that time, and this flag stops cbTienda_TextChanged from clearing and reloading the tills
    ''' again.
    ''' </summary>
    Private blnCargando As Boolean
    ''' <summary>
    ''' Picks the branch taken in almost every method: which web service is called, which language
    ''' variable is read, which instance names are preferred, and whether tills get an availability
    ''' marker and an active-till check.
    ''' </summary>
    Private bEsSydeRel As Boolean
    ''' <summary>
    ''' When True, the SMO network enumeration is skipped and a single fixed server entry is offered
    ''' instead.
    ''' </summary>
    Private bEsSQLCompact As Boolean

    ''' <summary>
    ''' Returned exactly as shown, so it can be "Server", "Server\Instance" or the fixed "SQL Server
    ''' Compact" entry.
    ''' </summary>
    Public ReadOnly Property ServidorPOS() As String
        Get
            Return cbServidor.Text
        End Get
    End Property
    Public ReadOnly Property TiendaPOS() As String
        Get
            ' Takes the text before the first hyphen, so "12 - Centro" gives "12 " with its
            ' trailing space. Text with no hyphen is taken whole.
            Return cbTienda.Text.Split("-"c)(0)
        End Get
    End Property
    ''' <summary>
    ''' Same split as TiendaPOS. In SydeRel mode the text may carry the marker, but "3 - Barra
    ''' (DISPONIBLE)" still gives "3 ".
    ''' </summary>
    Public ReadOnly Property CajaPOS() As String
        Get
            Return cbCaja.Text.Split("-"c)(0)
        End Get
    End Property
    ''' <summary>
    ''' Read by Load to set control visibility, so it has to be set before the form is shown.
    ''' </summary>
    Public Property EsSydeRel() As Boolean
        Get
            Return bEsSydeRel
        End Get
        Set(ByVal Value As Boolean)
            bEsSydeRel = Value
        End Set
    End Property
    Public Property EsSQLCompact() As Boolean
        Get
            Return bEsSQLCompact
        End Get
        Set(ByVal Value As Boolean)
            bEsSQLCompact = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens the page through the shell and then closes the dialog as cancelled. The link is only
    ''' visible in SydeRel mode.
    ''' </summary>
    Private Sub HPOficina_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles HPOficina.LinkClicked
        System.Diagnostics.Process.Start("http://www.retail-suite.example")
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub BtSalir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtSalir.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' All three combos must have text. If any is empty the result is Cancel, which closes a modal
    ''' dialog without a selection instead of keeping it open for correction.
    ''' </summary>
    Private Sub btAceptar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAceptar.Click
        If cbServidor.Text <> "" AndAlso cbTienda.Text <> "" AndAlso cbCaja.Text <> "" Then
            If EsSydeRel = True Then
                ' Only for SydeRel. On a No answer DialogResult is left unset and the dialog
                ' stays open.
                If ComprobarCajaActiva() = True Then
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                End If
            Else
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Else
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' blnCargando is set before the chain starts and cleared only after it ends, so no selection
    ''' change made while loading triggers a reload of the tills.
    ''' </summary>
    Private Sub frmUsuarioIni_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        blnCargando = True
        HPOficina.Visible = EsSydeRel
        PBSydeRel.Visible = EsSydeRel
        PBCloud.Visible = Not EsSydeRel
        Traducir()
        ' CargarServidoresSQL returns False on any failure further down the chain, and the failing
        ' step has already put its message in lbError.
        lbError.Visible = Not CargarServidoresSQL()
        blnCargando = False
    End Sub

    ''' <summary>
    ''' The Items.Count guard skips changes made before any store has been loaded. The till list is
    ''' cleared first because CargarCajas only appends items.
    ''' </summary>
    Private Sub cbTienda_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTienda.TextChanged
        If blnCargando = False AndAlso cbTienda.Properties.Items.Count > 0 Then
            cbCaja.Properties.Items.Clear()
            cbCaja.Text = ""
            CargarCajas()
        End If
    End Sub
    ''' <summary>
    ''' Always reads strSydeRelIdioma, while the data-loading methods switch to strCloudIdioma
    ''' outside SydeRel mode. A language code that matches no case leaves the captions set in the
    ''' designer.
    ''' </summary>
    Private Sub Traducir()
        Select Case strSydeRelIdioma
            Case "ESP"
                lbServidor.Text = "Servidor"
                lbTienda.Text = "Tienda"
                lbCaja.Text = "Caja"
                btAceptar.Text = "Aceptar"
                BtSalir.Text = "Salir"
                HPOficina.Text = "Acceso Oficina"
            Case "CAT"
                lbServidor.Text = "Servidor"
                lbTienda.Text = "Tenda"
                lbCaja.Text = "Caixa"
                btAceptar.Text = "Acceptar"
                BtSalir.Text = "Sortir"
                HPOficina.Text = "Accés a Oficina"
            Case "FRA"
                lbServidor.Text = "Server"
                lbTienda.Text = "Magasin"
                lbCaja.Text = "Caisse"
                btAceptar.Text = "Accepter"
                BtSalir.Text = "Aller"
                HPOficina.Text = "Accès à la fonction"
            Case "ING"
                lbServidor.Text = "Server"
                lbTienda.Text = "Store"
                lbCaja.Text = "POS"
                btAceptar.Text = "Ok"
                BtSalir.Text = "Exit"
                HPOficina.Text = "Access to Office"
            Case "PTG"
                lbServidor.Text = "Servidor"
                lbTienda.Text = "Caixa"
                lbCaja.Text = "Loja"
                btAceptar.Text = "Aceitar"
                BtSalir.Text = "Ir"
                HPOficina.Text = "Acesso aos cargos"
            Case "RUM"
                lbServidor.Text = "Server"
                lbTienda.Text = "Magazin"
                lbCaja.Text = "Casa"
                btAceptar.Text = "Accepta"
                BtSalir.Text = "Merge"
                HPOficina.Text = "Accesul la birou"
            Case "BUL"
                lbServidor.Text = "Сървър"
                lbTienda.Text = "магазин"
                lbCaja.Text = "кутия"
                btAceptar.Text = "приемам"
                BtSalir.Text = "оставям"
                HPOficina.Text = "достъп до офис"
            Case "ITA"
                lbServidor.Text = "Server"
                lbTienda.Text = "Negozio"
                lbCaja.Text = "Scatola"
                btAceptar.Text = "Accettare"
                BtSalir.Text = "Uscita"
                HPOficina.Text = "L'accesso all'ufficio"
            Case "DEU"
                lbServidor.Text = "Server"
                lbTienda.Text = "Kaufladen"
                lbCaja.Text = "Ladenkasse"
                btAceptar.Text = "Akzeptieren"
                BtSalir.Text = "Verlassen"
                HPOficina.Text = "Der Zugang zum Büro"
            Case "CHI"
                lbServidor.Text = "服务器"
                lbTienda.Text = "商店"
                lbCaja.Text = "接受"
                btAceptar.Text = "行"
                BtSalir.Text = "出口"
                HPOficina.Text = "访问Office"
            Case "NLD"
                lbServidor.Text = "Server"
                lbTienda.Text = "Winkel"
                lbCaja.Text = "POS"
                btAceptar.Text = "Aanvaard"
                BtSalir.Text = "Uitgang"
                HPOficina.Text = "Toegang tot Office"
        End Select
    End Sub
    ''' <summary>
    ''' Returns True only when at least one server is listed and CargarTiendas then succeeds.
    ''' Instances whose name contains SYDEREL (SydeRel mode) or CLOUD (cloud mode) are preferred. If
    ''' none match, every instance found is listed. For example, with "PC1\SQLEXPRESS" and
    ''' "PC1\SYDEREL" on the network, SydeRel mode lists only the second. With only
    ''' "PC1\SQLEXPRESS", that instance is still listed through the fallback.
    ''' </summary>
    Private Function CargarServidoresSQL() As Boolean
        Dim dt As DataTable
        Dim dr As DataRow
        Dim strSQLServidor As String = ""
        Dim strSQLInstancia As String
        ' Start from the SydeRel language and product name. The cloud branch below replaces both,
        ' and both only feed the error messages.
        Dim strIdioma As String = strSydeRelIdioma
        Dim strProducto As String = "SydeRel"
        Dim strError As String = ""

        Try
            Me.Cursor = Cursors.WaitCursor
            If EsSydeRel = False Then
                strIdioma = strCloudIdioma
                strProducto = "TelviZa Cloud"
            End If
            If Not EsSQLCompact Then
                ' SMO's EnumAvailableSqlServers with localOnly False searches the network and
                ' returns one row per instance, with Server and Instance columns.
                dt = Microsoft.SqlServer.Management.Smo.SmoApplication.EnumAvailableSqlServers(False)
                cbServidor.Properties.Items.Clear()
                For Each dr In dt.Rows
                    ' Default instances have an empty Instance and are listed by server name
                    ' alone, as "PC1". Named ones appear as "PC1\SYDEREL".
                    If Not dr("Instance") Is DBNull.Value And dr("Instance").ToString.Length > 0 Then
                        strSQLInstancia = dr("Server").ToString & "\" & dr("Instance").ToString
                    Else
                        strSQLInstancia = dr("Server").ToString
                    End If
                    If EsSydeRel = True Then
                        If InStr(strSQLInstancia.ToUpper, "SYDEREL") > 0 Then
                            cbServidor.Properties.Items.Add(strSQLInstancia)
                        End If
                    Else
                        If InStr(strSQLInstancia.ToUpper, "CLOUD") > 0 Then
                            cbServidor.Properties.Items.Add(strSQLInstancia)
                        End If
                    End If
                Next
                ' Fallback for when no instance name matched the product filter. Rows are rebuilt
                ' with the same naming rule as above.
                If cbServidor.Properties.Items.Count = 0 Then
                    For Each dr In dt.Rows
                        If Not dr("Instance") Is DBNull.Value And dr("Instance").ToString.Length > 0 Then
                            strSQLInstancia = dr("Server").ToString & "\" & dr("Instance").ToString
                        Else
                            strSQLInstancia = dr("Server").ToString
                        End If
                        cbServidor.Properties.Items.Add(strSQLInstancia)
                    Next
                End If
            Else
                ' With Compact there is nothing to enumerate. The one fixed item makes the count
                ' below nonzero, so control goes on to store loading.
                cbServidor.Properties.Items.Add("SQL Server Compact")
            End If


            If cbServidor.Properties.Items.Count = 0 Then
                ' A language code with no case leaves strError empty, and lbError is then set to
                ' an empty text.
                Select Case strIdioma
                    Case "ESP"
                        strError = "No se encuentra el servidor " & strProducto & ", vuelva a ejecutar la instalación."
                    Case "CAT"
                        strError = "No es troba el servidor " & strProducto & ", torneu a executar la instal.lació."
                    Case "FRA"
                        strError = "Impossible de trouver le serveur " & strProducto & ", lancez l'installation."
                    Case "ING"
                        strError = "Can not find " & strProducto & " server, run the installation."
                    Case "PTG"
                        strError = "Não é possível localizar o servidor " & strProducto & ", executar a instalação."
                    Case "RUM"
                        strError = "Nu puteţi găsi " & strProducto & " server, a alerga de instalare."
                    Case "BUL"
                        strError = "Сървърът не е намерен " & strProducto & ", подновяване на инсталацията."
                    Case "ITA"
                        strError = "Server non trovato " & strProducto & ", eseguire nuovamente l'installazione."
                    Case "DEU"
                        strError = "Server nicht gefunden " & strProducto & ", wiederholen Sie die Installation."
                    Case "CHI"
                        strError = "找不到 " & strProducto & " 服务器，运行安装。"
                    Case "NLD"
                        strError = "Kan het niet vinden " & strProducto & " server, lopen de installatie."
                End Select
                lbError.Text = strError
                CargarServidoresSQL = False
            Else
                Try
                    ' Tries to preselect the server saved in ConnectionParams. If that assignment
                    ' throws, the first listed entry is chosen instead.
                    Me.cbServidor.Text = ConnectionParams.Server
                Catch ex As Exception
                    Me.cbServidor.SelectedIndex = 0
                End Try
                ' The server step succeeds only if stores, and through them tills, can also be
                ' loaded.
                CargarServidoresSQL = CargarTiendas()
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Select Case strIdioma
                Case "ESP"
                    strError = "Error obteniendo servidor: "
                Case "CAT"
                    strError = "Error obtenint servidor: "
                Case "FRA"
                    strError = "Erreur d'obtention du serveur: "
                Case "ING"
                    strError = "Error getting server: "
                Case "PTG"
                    strError = "Erro ao obter o servidor: "
                Case "RUM"
                    strError = "Eroare de obţinere a server: "
                Case "BUL"
                    strError = "Грешка при получаване на сървъра: "
                Case "ITA"
                    strError = "Server di ottenere errore: "
                Case "DEU"
                    strError = "Fehler beim Abrufen der Server: "
                Case "CHI"
                    strError = "错误获取服务器： "
                Case "NLD"
                    strError = "Fout bij het ophalen server: "
            End Select
            lbError.Text = strError & ex.Message
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns True unless the chosen till lacks the "available" marker and the user answers No. A
    ''' till whose text carries the marker, such as "2 - Barra (DISPONIBLE)", passes without a
    ''' prompt. "2 - Barra" raises the question.
    ''' </summary>
    Private Function ComprobarCajaActiva() As Boolean
        Dim strMensaje As String = ""
        Dim strIdioma As String
        Dim strTextoCajaActiva As String = ""
        ' Defaults to True, so an empty till text, or a Yes answer, leaves the result as True.
        ComprobarCajaActiva = True
        If EsSydeRel Then
            strIdioma = strSydeRelIdioma
        Else
            strIdioma = strCloudIdioma
        End If
        ' The marker texts here must match the ones CargarCajas appends, or free tills would
        ' prompt too.
        Select Case strIdioma
            Case "ESP"
                strTextoCajaActiva = " (DISPONIBLE)"
                strMensaje = "La caja seleccionada se encuentra activa en otra instalación, ¿desea utilizar la misma?"
            Case "CAT"
                strTextoCajaActiva = " (DISPONIBLE)"
                strMensaje = "La caixa seleccionada es troba activa en una altra instal·lació, voleu utilitzar la mateixa?"
            Case "FRA"
                strTextoCajaActiva = " (DISPONIBLE)"
                strMensaje = "La boîte de sélection est actif dans un autre établissement, voulez-vous l'utiliser?"
            Case "PTG"
                strTextoCajaActiva = " (DISPONIVEL)"
                strMensaje = "La caixa seleccionada es troba activa en una altra instal·lació, voleu utilitzar la mateixa?"
            Case "RUM"
                strTextoCajaActiva = " (DISPONIBIL)"
                strMensaje = "Caseta selectată este activă la o altă instalație, vrei să-l utilizați?"
            Case "BUL"
                strTextoCajaActiva = " (СВОБОДЕН)"
                strMensaje = "Избраният прозорец е активен в друг обект, да го използвам?"
            Case "ITA"
                strTextoCajaActiva = " (DISPONIBILE)"
                strMensaje = "La scatola selezionata è attivo in un altro impianto, lo usereste?"
            Case "DEU"
                strTextoCajaActiva = " (VERFÜGBAR)"
                strMensaje = "Die ausgewählte Kasse ist in einer anderen Einrichtung aktiv ist, würden Sie es verwenden?"
            Case "CHI"
                strTextoCajaActiva = " (可用)"
                strMensaje = "选择的POS激活另一个安装目录，你会用吗？"
            Case "NLD"
                strTextoCajaActiva = " (BESCHIKBAAR)"
                strMensaje = "De geselecteerde POS is actief op een andere installatie, zou u het gebruiken?"
            ' "ING" has no case of its own and falls here, which gives the same " (AVAILABLE)"
            ' marker CargarCajas uses for that code.
            Case Else
                strTextoCajaActiva = " (AVAILABLE)"
                strMensaje = "The selected POS is active at another instalation, would you use it?"
        End Select

        If Me.cbCaja.Text <> "" Then
            ' InStr returns 0 when the marker is absent. Any till text without the marker,
            ' including every entry loaded in cloud mode, leads to the prompt.
            If InStr(Me.cbCaja.Text, strTextoCajaActiva) <= 0 Then
                If XtraMessageBox.Show(strMensaje, CadenaTraducida("Licencia", "RegistroProducto", False), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    ComprobarCajaActiva = False
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Loads the tills of the store currently selected in cbTienda and selects the first one. It
    ''' returns True only when at least one row came back. Items are appended and never cleared
    ''' here. A failed call adds nothing, so callers that retry with another store do not get
    ''' leftover entries.
    ''' </summary>
    Private Function CargarCajas() As Boolean
        Dim dt As DataTable = Nothing
        Dim i As Int32
        Dim strError As String
        Dim strRetVal, strSQL As String
        Dim strTextoCajaActiva As String
        Dim strIdioma As String
        Dim strMensajeNoCajas As String = ""
        strError = ""
        strTextoCajaActiva = ""
        ' The store number goes through Val and then CLng. "12 " gives 12 and non-numeric text
        ' gives 0, so the WHERE clause always holds a plain integer literal.
        strSQL = " SELECT NumeroDeCaja,NombreCaja,CASE WHEN SydeRelActiva IS NULL THEN 0 ELSE SydeRelActiva END as Activa" & _
                    " FROM Cajas" & _
                    " WHERE NumeroDeTienda=" & CLng(Val(TiendaPOS))
        If EsSydeRel Then
            ' Only the first table of the returned DataSet is used. A copy of it is kept.
            dt = WSSydeRel.ObtenerDatosF(iOfficeClienteID, strSQL).Tables(0).Copy()
            strIdioma = strSydeRelIdioma
        Else
            ' With no cloud URL configured, dt stays Nothing and the no-tills message below is
            ' shown.
            If WSCloud.Url <> "" Then
                dt = WSCloud.ObtenerDatosF(iOfficeClienteID, strSQL).Tables(0).Copy()
            End If
            strIdioma = strCloudIdioma
        End If

        ' Language codes not listed leave the marker empty, so nothing is appended to free tills
        ' in SydeRel mode.
        Select Case strIdioma
            Case "ESP", "CAT", "FRA"
                strTextoCajaActiva = " (DISPONIBLE)"
            Case "ING"
                strTextoCajaActiva = " (AVAILABLE)"
            Case "PTG"
                strTextoCajaActiva = " (DISPONIVEL)"
            Case "RUM"
                strTextoCajaActiva = " (DISPONIBIL)"
            Case "BUL"
                strTextoCajaActiva = " (СВОБОДЕН)"
            Case "ITA"
                strTextoCajaActiva = " (DISPONIBILE)"
            Case "DEU"
                strTextoCajaActiva = " (VERFÜGBAR)"
            Case "CHI"
                strTextoCajaActiva = " (可用)"
            Case "NLD"
                strTextoCajaActiva = " (BESCHIKBAAR)"
        End Select

        strRetVal = ""
        ' Covers both a skipped call (dt is Nothing) and a query that found no tills.
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            For i = 0 To dt.Rows.Count - 1
                If EsSydeRel Then
                    strRetVal = dt.Rows(i)("NumeroDeCaja") & " - " & dt.Rows(i)("NombreCaja")
                    ' The query turns a null SydeRelActiva into 0, so such tills also count as
                    ' free. Cloud entries never get the marker.
                    If dt.Rows(i)("Activa") = 0 Then
                        strRetVal = strRetVal & strTextoCajaActiva
                    End If
                    cbCaja.Properties.Items.Add(strRetVal)
                Else
                    cbCaja.Properties.Items.Add(dt.Rows(i)("NumeroDeCaja") & " - " & dt.Rows(i)("NombreCaja"))
                End If
            Next
            ' Selecting the first till makes cbCaja.Text non-empty, which the OK button requires.
            cbCaja.SelectedIndex = 0
            Return True
        Else
            ' strError is never filled in this method, so the message ends with a trailing space.
            ' A code with no case leaves only that space in lbError.
            Select Case strIdioma
                Case "ESP"
                    strMensajeNoCajas = "No existen cajas disponibles para la tienda seleccionada, puede crear nuevas cajas accediendo a la web de Oficina"
                Case "CAT"
                    strMensajeNoCajas = "No hi ha caixes disponibles per a la botiga seleccionada, pot crear noves caixes accedint a la web d'Oficina"
                Case "FRA"
                    strMensajeNoCajas = "Il ya des boîtes disponibles pour le magasin sélectionné, vous pouvez créer de nouvelles boîtes accédant à la page Web de l'Office"
                Case "ING"
                    strMensajeNoCajas = "There are POS available for the selected store, you can create new POS accessing the Web Office"
                Case "PTG"
                    strMensajeNoCajas = "Existem caixas disponíveis para o armazenamento de selecionado, você pode criar novas caixas acessar o Office Web"
                Case "RUM"
                    strMensajeNoCajas = "Nu sunt disponibile cutii pentru magazinul selectat, puteţi crea noi cutii de accesarea Office Web"
                Case "BUL"
                    strMensajeNoCajas = "Има кутии на разположение за избрания магазина, можете да създавате нови прозорци достъп до уеб офиса"
                Case "ITA"
                    strMensajeNoCajas = "Ci sono scatole disponibili per il negozio selezionato, è possibile creare nuove scatola di accesso di Office Web"
                Case "DEU"
                    strMensajeNoCajas = "Es gibt Kästen für das ausgewählte Speicher verfügbar ist, können Sie neue Kassen per Web Office erstellen"
                Case "CHI"
                    strMensajeNoCajas = "有选定商店提供POS机，您可以创建访问网络办公新的POS"
                Case "NLD"
                    strMensajeNoCajas = "Er zijn POS beschikbaar voor de geselecteerde winkel, kunt u nieuwe POS toegang tot Office Web creëren"
            End Select
            lbError.Text = strMensajeNoCajas & " " & strError
            Return False
        End If
    End Function
    ''' <summary>
    ''' Loads the stores that have at least one till (the inner join with Cajas) into cbTienda. It
    ''' then tries each store in turn until one yields tills. In SydeRel mode the stores are limited
    ''' to the user's permitted warehouses. If the query fails and the database does not yet exist
    ''' on the server, it tries to create and initialize the database before querying again. Returns
    ''' True only when some store's tills were loaded.
    ''' </summary>
    Private Function CargarTiendas() As Boolean
        Dim dt, dtCopiaBBDD As DataTable
        Dim i As Int32
        Dim strError As String = ""
        Dim bRetVal As Boolean = True
        Dim strSQL As String
        Dim strIdioma As String
        Dim strMensajeNoTiendas As String = ""
        dtCopiaBBDD = Nothing
        dt = Nothing
        Try
            strSQL = "SELECT Tiendas.NumeroDeTienda as NumeroDeTienda,Nombre" & _
                        " FROM Tiendas INNER JOIN Cajas ON " & _
                            " Tiendas.NumeroDeTienda=Cajas.NumeroDeTienda"
            If EsSydeRel Then
                Try
                    If Not dttPermisosUsuarioSydeRel Is Nothing AndAlso dttPermisosUsuarioSydeRel.Rows.Count > 0 _
                        AndAlso Not dttPermisosUsuarioSydeRel.Rows(0)("AlmacenesPermitidos") Is DBNull.Value _
                        AndAlso dttPermisosUsuarioSydeRel.Rows(0)("AlmacenesPermitidos").ToString.Length > 0 Then
                        Dim strAlmacenes As String = ""
                        ' The permitted list is split on semicolons and each part goes through Val
                        ' and CLng, so "3;7;" becomes "3,7,0". A blank or non-numeric part turns
                        ' into 0 instead of breaking the IN list.
                        For Each strAlmacen As String In Split(CStr(dttPermisosUsuarioSydeRel.Rows(0)("AlmacenesPermitidos")), ";")
                            strAlmacenes = strAlmacenes & If(strAlmacenes = "", "", ",") & CLng(Val(strAlmacen))
                        Next
                        strSQL = strSQL & " WHERE Tiendas.NumeroDeTienda IN (" & _
                        strAlmacenes & ")"
                    End If
                    ' The join gives one row per till. Grouping brings a store with three tills
                    ' back to a single row.
                    strSQL = strSQL & "  GROUP BY Tiendas.NumeroDeTienda,Nombre"
                    dt = WSSydeRel.ObtenerDatosF(iOfficeClienteID, strSQL).Tables(0).Copy()
                Catch ex As Exception
                    ' Reached when the store query fails. If the database already exists, the
                    ' error is passed on to the outer handler. If CrearBaseDeDatos returns False,
                    ' dt stays Nothing, which leads to the no-stores message.
                    If WSSydeRel.ComprobarBaseDastosCreadaSydeRelEnServidor(iOfficeClienteID, strError) = False Then
                        Try
                            ' The call can return True and still leave text in strError. That case
                            ' is treated as a failure: it is recorded through the web service and
                            ' in the log file, and the method returns False.
                            If WSSydeRel.CrearBaseDeDatos(iOfficeClienteID, strError) Then
                                If strError <> "" Then
                                    lbError.Text = "Error database: " & strError
                                    WSSydeRel.ActualizarObservacionesUsuarioSydeRel(strSydeRelUsuario, strSydeRelPwd, lbError.Text)
                                    CintaDeControl.EscribeAFichero(strDirectorioLog, Now.ToString("dd/MM/yyyy HH:mm:ss") & "  Error CrearBaseDeDatos :" & strError)
                                    Return False
                                Else
                                    ' Waits before initializing the new database and retries once
                                    ' after another wait. A second failure is only logged, and the
                                    ' store query still runs.
                                    System.Threading.Thread.Sleep(3000)
                                    strError = WSSydeRel.InicializarBaseDeDatos(iOfficeClienteID)
                                    If strError <> "" Then
                                        CintaDeControl.EscribeAFichero(strDirectorioLog, Now.ToString("dd/MM/yyyy HH:mm:ss") & "  Error InicializarBaseDeDatos :" & strError)
                                        System.Threading.Thread.Sleep(3000)
                                        strError = WSSydeRel.InicializarBaseDeDatos(iOfficeClienteID)
                                    End If
                                    If strError <> "" Then
                                        CintaDeControl.EscribeAFichero(strDirectorioLog, Now.ToString("dd/MM/yyyy HH:mm:ss") & "  Error InicializarBaseDeDatos2 :" & strError)
                                    End If
                                    ' If this query throws, the exception is caught by ex2 below,
                                    ' not passed to the outer handler.
                                    dt = WSSydeRel.ObtenerDatosF(iOfficeClienteID, strSQL).Tables(0).Copy()
                                End If
                            End If
                        Catch ex2 As Exception
                            lbError.Text = "Error database1: " & strError & " " & ex2.Message
                            WSSydeRel.ActualizarObservacionesUsuarioSydeRel(strSydeRelUsuario, strSydeRelPwd, lbError.Text)
                            CintaDeControl.EscribeAFichero(strDirectorioLog, Now.ToString("dd/MM/yyyy HH:mm:ss") & "  Error database: " & strError & " " & ex2.Message)
                            Return False
                        End Try
                    Else
                        ' Throw with no argument re-raises the original exception to the outer
                        ' handler, where its message is shown and logged.
                        Throw
                    End If
                End Try
                strIdioma = strSydeRelIdioma
            Else
                ' The cloud branch applies no warehouse filter and no database creation. An empty
                ' URL leaves dt as Nothing, which gives the no-stores message.
                If WSCloud.Url <> "" Then
                    strSQL = strSQL & "  GROUP BY Tiendas.NumeroDeTienda,Nombre"
                    dt = WSCloud.ObtenerDatosF(iOfficeClienteID, strSQL).Tables(0).Copy()
                End If
                strIdioma = strCloudIdioma
            End If


            ' Stores are added without clearing cbTienda first, which holds because this runs once
            ' per Load.
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                For i = 0 To dt.Rows.Count - 1
                    cbTienda.Properties.Items.Add(dt.Rows(i)("NumeroDeTienda") & " - " & dt.Rows(i)("Nombre"))
                Next
                ' Tries stores in order until one has tills. With three stores where only the
                ' third has tills, j becomes 1 and then 2, and the loop ends with True. If none
                ' has tills, the result is False and lbError keeps the message from the last
                ' CargarCajas call. Changing SelectedIndex fires cbTienda_TextChanged, but
                ' blnCargando makes it do nothing, so CargarCajas runs exactly once per store
                ' here.
                Dim j As Integer = 0
                cbTienda.SelectedIndex = 0
                bRetVal = CargarCajas()
                While bRetVal = False AndAlso j < cbTienda.Properties.Items.Count - 1
                    j = j + 1
                    cbTienda.SelectedIndex = j
                    bRetVal = CargarCajas()
                End While
                Return bRetVal
            Else
                Select Case strIdioma
                    Case "ESP"
                        strMensajeNoTiendas = "No existen tiendas disponibles, puede crear nuevas tiendas accediendo a la web de Oficina"
                    Case "CAT"
                        strMensajeNoTiendas = "No hi ha botigues disponibles, pot crear noves botigues accedint a la web d'Oficina"
                    Case "FRA"
                        strMensajeNoTiendas = "Il n'ya pas de magasins disponibles, vous pouvez créer de nouveaux magasins en accédant à la Office Web"
                    Case "ING"
                        strMensajeNoTiendas = "There are no stores available, you can create new stores by accessing the Web Office"
                    Case "PTG"
                        strMensajeNoTiendas = "Não há lojas disponíveis, você pode criar novas lojas, acessando o Office Web"
                    Case "RUM"
                        strMensajeNoTiendas = "Nu sunt nici magazine disponibile, puteţi crea noi magazine prin accesarea Office Web"
                    Case "BUL"
                        strMensajeNoTiendas = "Има няма свободни магазини, можете да създадете нови магазини чрез достъп на сайта на офиса"
                    Case "ITA"
                        strMensajeNoTiendas = "Non ci sono negozi disponibili, è possibile creare nuovi punti vendita Ufficio accesso al web"
                    Case "DEU"
                        strMensajeNoTiendas = "Es gibt keine Kaufladen zur Verfügung, können Sie neue Geschäfte zu erstellen Amt Zugriff auf das Web"
                    Case "CHI"
                        strMensajeNoTiendas = "没有可用的商店，你可以通过访问网络办公创造新门店"
                    Case "NLD"
                        strMensajeNoTiendas = "Er zijn geen winkels beschikbaar zijn, kunt u nieuwe winkels maken door de toegang tot Office Web"
                End Select
                ' strError may still hold text from the database creation attempts, so it is added
                ' after the message.
                lbError.Text = strMensajeNoTiendas & " " & strError
                Return False
            End If


        Catch ex As Exception
            ' The prefix is always in Spanish whatever the language setting. In every mode the
            ' text is sent through WSSydeRel and written, with a timestamp, to the log file.
            lbError.Text = "Error obteniendo tiendas/cajas: " & strError & " " & ex.Message
            WSSydeRel.ActualizarObservacionesUsuarioSydeRel(strSydeRelUsuario, strSydeRelPwd, lbError.Text)
            CintaDeControl.EscribeAFichero(strDirectorioLog, Now.ToString("dd/MM/yyyy HH:mm:ss") & "  " & lbError.Text)
            Return False
        End Try
    End Function

End Class
