' Links one till to the FENVOBEX service and keeps the result in its Cajas row. On load the form
' shows the store and till, proposes a terminal name and calls CargarCaja. CargarCaja fills the
' two id fields and enables either Registrar or Eliminar. Registrar makes two service calls and
' then writes both ids with GuardarCaja. EliminarRegistro unregisters with the stored terminal id
' and then nulls both columns. Every query goes through Comando, and both actions call CargarCaja
' again in Finally, so the screen always matches the database afterwards.
Imports System.Data.Common

''' <summary>
''' Registers this till (Aplicacion.intNumeroDeTienda / intNumeroDeCaja) as a terminal of the
''' FENVOBEX service and keeps the terminal id and the FENVOBEX id in its Cajas row, where
''' PasarelaPago.FENVOBEX of the till looks for them; Eliminar registro undoes both.
''' </summary>
Public Class frmRegistrar

    ''' <summary>
    ''' Set only by CargarCaja. It stays empty when the column is null. EliminarRegistro sends it as
    ''' the terminal principal.
    ''' </summary>
    Private sTerminalId As String = ""
    Private sFenvobexId As String = ""

    Private Sub frmRegistrar_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbCaja.Text = "Tienda " & Aplicacion.intNumeroDeTienda & "   Caja " & Aplicacion.intNumeroDeCaja
        ' The default name is the till reference, for example store 3 and till 2 give "T3C2". The
        ' user may edit it before registering.
        txNombre.Text = ReferenciaTerminal()
        CargarCaja()
    End Sub

    ''' <summary>The till's own id at the service, "T&lt;tienda&gt;C&lt;caja&gt;" as the till prefixes its references.</summary>
    Private Function ReferenciaTerminal() As String
        Return "T" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja
    End Function

    ''' <summary>The terminal password the till sends in its payment context.</summary>
    Private Function PasswordTerminal() As String
        Return "<PASSWORD_PREFIX>" & Aplicacion.intNumeroDeTienda & "C" & Aplicacion.intNumeroDeCaja
    End Function

    ''' <summary>
    ''' Builds the header sent with every call. sTipo says whether sId is a reseller user
    ''' ("RESELLERUSER") or an already registered terminal ("TERMINALID"), and sPassword belongs to
    ''' that principal.
    ''' </summary>
    Private Function Contexto(ByVal sTipo As String, ByVal sId As String, ByVal sPassword As String) As FENVOBEX.clientContext
        Dim miContexto As New FENVOBEX.clientContext
        miContexto.clientId = "TelviZa POS"
        miContexto.clientReference = ReferenciaTerminal()
        miContexto.channel = "WS"
        miContexto.clientRequestTimeout = 0
        miContexto.initiatorPrincipalId = New FENVOBEX.principalId
        miContexto.initiatorPrincipalId.type = sTipo
        miContexto.initiatorPrincipalId.id = sId
        miContexto.password = sPassword
        Return miContexto
    End Function

    Private Function Comando(ByVal sSQL As String) As DbCommand
        Dim oCmd As DbCommand = CType(VGSQL.VGCnn(), DbConnection).CreateCommand()
        oCmd.CommandText = sSQL
        Parametro(oCmd, "@Tienda", Aplicacion.intNumeroDeTienda)
        Parametro(oCmd, "@Caja", Aplicacion.intNumeroDeCaja)
        Return oCmd
    End Function

    ''' <summary>
    ''' Uses the provider's own parameter type, so it fits whatever DbConnection VGSQL.VGCnn
    ''' returns. A DBNull.Value value stores NULL.
    ''' </summary>
    Private Sub Parametro(ByVal oCmd As DbCommand, ByVal sNombre As String, ByVal oValor As Object)
        Dim oParam As DbParameter = oCmd.CreateParameter()
        oParam.ParameterName = sNombre
        oParam.Value = oValor
        oCmd.Parameters.Add(oParam)
    End Sub

    Public Sub CargarCaja()
        Dim dtt As New DataTable
        Using oCmd As DbCommand = Comando("SELECT FENVOBEXTerminalId, FENVOBEXId FROM Cajas WHERE NumeroDeTienda=@Tienda AND NumeroDeCaja=@Caja")
            Using oReader As DbDataReader = oCmd.ExecuteReader()
                dtt.Load(oReader)
            End Using
        End Using
        ' Reset before the existence check, so a missing row leaves no ids from an earlier load.
        sTerminalId = ""
        sFenvobexId = ""
        ' With no Cajas row both actions are disabled, since GuardarCaja's UPDATE would match no
        ' row.
        If dtt.Rows.Count = 0 Then
            lbEstado.Text = "La caja no existe en la base de datos"
            btRegistrar.Enabled = False
            btEliminar.Enabled = False
            Exit Sub
        End If
        ' A null column leaves its field empty. Whether the till counts as registered depends on
        ' the terminal id alone.
        If Not dtt.Rows(0)("FENVOBEXTerminalId") Is DBNull.Value Then sTerminalId = CStr(dtt.Rows(0)("FENVOBEXTerminalId"))
        If Not dtt.Rows(0)("FENVOBEXId") Is DBNull.Value Then sFenvobexId = CStr(dtt.Rows(0)("FENVOBEXId"))
        If sTerminalId <> "" Then
            lbEstado.Text = "Registrada: terminal " & sTerminalId & "   FENVOBEX Id " & sFenvobexId
            txFenvobexId.Text = sFenvobexId
        Else
            lbEstado.Text = "Sin registrar"
        End If
        ' When the row exists, exactly one action is available: registering while unregistered,
        ' removing once registered.
        btRegistrar.Enabled = (sTerminalId = "")
        btEliminar.Enabled = (sTerminalId <> "")
    End Sub

    ''' <summary>
    ''' Takes Object so EliminarRegistro can pass DBNull.Value and clear both columns.
    ''' </summary>
    Private Sub GuardarCaja(ByVal oTerminalId As Object, ByVal oFenvobexId As Object)
        Using oCmd As DbCommand = Comando("UPDATE Cajas SET FENVOBEXTerminalId=@TerminalId, FENVOBEXId=@FenvobexId WHERE NumeroDeTienda=@Tienda AND NumeroDeCaja=@Caja")
            Parametro(oCmd, "@TerminalId", oTerminalId)
            Parametro(oCmd, "@FenvobexId", oFenvobexId)
            oCmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Registers the terminal with the merchant's credentials, then assigns it the FENVOBEX id.</summary>
    Public Function Registrar() As Boolean
        Dim service As New FENVOBEX.ERSWSExternalClientServiceImplService
        Dim rspAlta As FENVOBEX.erswsRegisterTerminalResponse
        Dim rsp As FENVOBEX.erswsResponse

        If txUsuario.Text = "" OrElse txPassword.Text = "" OrElse txFenvobexId.Text = "" Then
            MsgBox("Indique usuario, contraseña y FENVOBEX Id", MsgBoxStyle.Exclamation)
            Return False
        End If
        Try
            Me.Cursor = Cursors.WaitCursor
            ' The first step authenticates as the reseller user and creates the terminal under the
            ' till reference and terminal password. The terminalId it returns becomes the
            ' principal for the later calls. A resultCode of 0 means success.
            rspAlta = service.registerTerminal(Contexto("RESELLERUSER", txUsuario.Text, txPassword.Text), ReferenciaTerminal(), PasswordTerminal(), txNombre.Text)
            If rspAlta.resultCode <> 0 Then
                MsgBox("Error " & rspAlta.resultCode & ": " & rspAlta.resultDescription, MsgBoxStyle.Critical)
                Return False
            End If
            ' The second step authenticates as the new terminal with the same password it was
            ' registered with.
            rsp = service.assignFenvobexId(Contexto("TERMINALID", rspAlta.terminalId, PasswordTerminal()), txFenvobexId.Text)
            If rsp.resultCode <> 0 Then
                ' If the id cannot be assigned, the new registration is undone, so the service
                ' keeps no terminal that Cajas never records. This call's response is not checked.
                service.unregisterTerminal(Contexto("TERMINALID", rspAlta.terminalId, PasswordTerminal()))
                MsgBox("Error " & rsp.resultCode & ": " & rsp.resultDescription, MsgBoxStyle.Critical)
                Return False
            End If
            ' The database is written only after both service steps return 0.
            GuardarCaja(rspAlta.terminalId, txFenvobexId.Text)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        Finally
            Me.Cursor = Cursors.Default
            ' Runs on every exit, including the early Returns and exceptions.
            CargarCaja()
        End Try
    End Function

    ''' <summary>Unregisters the terminal at the service and clears both ids of the till.</summary>
    Public Function EliminarRegistro() As Boolean
        Dim service As New FENVOBEX.ERSWSExternalClientServiceImplService
        Dim rsp As FENVOBEX.erswsResponse

        Try
            Me.Cursor = Cursors.WaitCursor
            ' Uses the id loaded by CargarCaja. The button leading here is enabled only while that
            ' id is non-empty.
            rsp = service.unregisterTerminal(Contexto("TERMINALID", sTerminalId, PasswordTerminal()))
            If rsp.resultCode <> 0 Then
                MsgBox("Error " & rsp.resultCode & ": " & rsp.resultDescription, MsgBoxStyle.Critical)
                Return False
            End If
            ' The ids are cleared only after the service answers 0. On failure Cajas keeps them,
            ' so the removal can be tried again.
            GuardarCaja(DBNull.Value, DBNull.Value)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            Return False
        Finally
            Me.Cursor = Cursors.Default
            CargarCaja()
        End Try
    End Function

    Private Sub btRegistrar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btRegistrar.Click
        If Registrar() Then MsgBox("Terminal registrado", MsgBoxStyle.Information)
    End Sub

    Private Sub btEliminar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btEliminar.Click
        ' Only removal asks for confirmation; registering does not.
        If MsgBox("¿Eliminar el registro de esta caja?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            If EliminarRegistro() Then MsgBox("Registro eliminado", MsgBoxStyle.Information)
        End If
    End Sub

    Private Sub btSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSalir.Click
        Me.Close()
    End Sub

End Class
