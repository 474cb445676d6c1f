' Loads the rows of the Usuarios table into a keyed collection of CUsuari objects, copies such a
' collection from another cUsuaris, and shows it in a ListView with code and name columns.
' ObtenirUsuaris must run first with MiConexion already set, because both other methods only read
' the Usuaris collection. Each collection key is the user's CodiUsuari, so a repeated code raises
' an error when it is added.
Imports System.Data.SqlClient

Public Class cUsuaris
    Public Usuaris As Collection
    Public MiConexion As SqlConnection

    ''' <summary>
    ''' Rebuilds Usuaris from the other instance, with a new CUsuari for each source user, so
    ''' changing a copy leaves the source objects as they were.
    ''' </summary>
    Public Sub CopiarUsuaris(ByVal UsuarisACopiar As cUsuaris)
        Dim UsuariCopiar As CUsuari
        Dim Usuari As CUsuari

        Usuaris = New Collection
        For Each UsuariCopiar In UsuarisACopiar.Usuaris
            Usuari = New CUsuari
            Usuari.CopiarDadesUsuari(UsuariCopiar)
            ' Afegir als usuaris
            Usuaris.Add(Usuari, Usuari.CodiUsuari)
        Next
    End Sub

    ''' <summary>
    ''' Repaints the list from Usuaris and hides the user whose code matches CodigoNoMostrar,
    ''' ignoring case. For example, "adm" hides "ADM". Tags on the old items are carried over to new
    ''' items with the same code.
    ''' </summary>
    Public Sub MostrarUsuaris(ByVal LlocDibuix As ListView, ByVal oList As ImageList, Optional ByVal CodigoNoMostrar As String = "")
        Dim MissatgeError As String
        Dim MissatgeAvis As String
        Dim bTots As Boolean = True
        Dim oUsuari As CUsuari
        Dim ColTags As Collection
        Dim oLv As ListViewItem
        Dim sTag As String
        Dim oNewIt As ListViewItem
        Dim oLvSi As ListViewItem.ListViewSubItem

        Try
            ' Saves the current items that have a tag, keyed by Name (the user code), before Clear
            ' wipes them. Errors such as a repeated Name are swallowed, so the tag of a repeated
            ' code is not saved a second time.
            ColTags = New Collection
            Try
                With LlocDibuix
                    For Each oLv In .Items
                        If Len(oLv.Tag) > 0 Then
                            ColTags.Add(oLv, oLv.Name)
                        End If
                    Next
                End With
            Catch
            End Try
            ' Dibuixar usuaris
            With LlocDibuix
                ' Clear also removes the columns, so adding them again below does not double them
                ' on a repeat call.
                .Clear()
                .SmallImageList = oList
                .Columns.Add("Código", 100)
                .Columns.Add("Nombre", 300)
                .Sorting = SortOrder.Ascending
                For Each oUsuari In Me.Usuaris
                    If CodigoNoMostrar <> "" Then
                        ' When a code to hide is given, this test runs for every user, so only the
                        ' matching user is skipped.
                        bTots = (UCase(oUsuari.CodiUsuari) <> UCase(CodigoNoMostrar))
                    End If
                    If bTots Then
                        oNewIt = New ListViewItem
                        oNewIt.Name = oUsuari.CodiUsuari
                        oNewIt.Text = oUsuari.CodiUsuari
                        oNewIt.ToolTipText = oUsuari.Nom
                        oNewIt.ImageIndex = 0
                        oLvSi = New ListViewItem.ListViewSubItem
                        oLvSi.Text = oNewIt.ToolTipText
                        oNewIt.SubItems.Add(oLvSi)
                        sTag = ""
                        If ColTags.Count > 0 Then
                            Try
                                ' A code that had no tag before is not in ColTags, so the lookup
                                ' throws and the tag stays empty.
                                sTag = ColTags.Item(oNewIt.Name).Tag
                            Catch
                            End Try
                        End If
                        .Items.Add(oNewIt).Tag = sTag
                    End If
                Next
            End With
        Catch e As Exception
            MissatgeError = "No se han podido mostrar los usuarios de la base de datos"
            MissatgeAvis = MissatgeError & Space(1) & BaseDatos & "." & vbCr
            ContinuarTrasError(MissatgeAvis & Err.Description, MsgBoxStyle.Critical, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True unless an error reaches ErrHand. A user is kept only if its ObtenirPermisos
    ''' call succeeds, so rows can be dropped without any error.
    ''' </summary>
    Public Function ObtenirUsuaris() As Boolean
        On Error GoTo ErrHand
        Dim ConsultaSQL As String
        Dim DataA As SqlDataAdapter
        Dim Dt As DataTable
        Dim i As Integer
        Dim UsuariTmp As CUsuari
        Dim bRes As Boolean
        Dim MissatgeAvis As String
        Dim MissatgeError As String

        ObtenirUsuaris = True

        ' Emptied before the query runs, so a failed load leaves a partial or empty collection
        ' behind.
        Usuaris = New Collection

        ConsultaSQL = "SELECT * FROM Usuarios ORDER BY Codigo"
        DataA = New SqlDataAdapter(ConsultaSQL, MiConexion)
        Dim DsEmp As New DataSet
        DataA.Fill(DsEmp)

        Dt = New DataTable
        Dt = DsEmp.Tables(0).Copy

        If Dt.Rows.Count > 0 Then
            For i = 0 To Dt.Rows.Count - 1
                UsuariTmp = New CUsuari
                With UsuariTmp
                    .CodiUsuari = CheckDBNull(Dt.Rows(i).Item("Codigo"), enumObjectType.StrType)
                    .Nom = CheckDBNull(Dt.Rows(i).Item("Nombre"), enumObjectType.StrType)
                    ' The stored Clave value goes through Encriptar with True before it is kept in
                    ' PWD.
                    .PWD = Encriptar(CheckDBNull(Dt.Rows(i).Item("Clave"), enumObjectType.StrType), True)
                    .DataAlta = CheckDBNull(Dt.Rows(i).Item("FechaAlta"), enumObjectType.StrType)
                    .DataUltimaModificacio = CheckDBNull(Dt.Rows(i).Item("FechaUltimaModificacion"), enumObjectType.StrType)
                    .Tendes = CheckDBNull(Dt.Rows(i).Item("Tiendas"), enumObjectType.StrType)
                    .Series = CheckDBNull(Dt.Rows(i).Item("Series"), enumObjectType.StrType)
                    .TiendasStockVisible = CheckDBNull(Dt.Rows(i).Item("TiendasStockVisible"), enumObjectType.StrType)
                    .EMail = CheckDBNull(Dt.Rows(i).Item("Email"), enumObjectType.StrType)
                    .Firma = CheckDBNull(Dt.Rows(i).Item("Firma"), enumObjectType.StrType)
                    .Departamento = CheckDBNull(Dt.Rows(i).Item("Departamento"), enumObjectType.StrType)
                    .Outlook = CBool(CheckDBNull(Dt.Rows(i).Item("Outlook"), enumObjectType.BoolType))
                    .Nivel = CInt(CheckDBNull(Dt.Rows(i).Item("Nivel"), enumObjectType.IntType))
                    .ForzarNivel = CBool(CheckDBNull(Dt.Rows(i).Item("ForzarNivel"), enumObjectType.BoolType))
                    .VerCostesTiendas = CBool(CheckDBNull(Dt.Rows(i).Item("VerCostesTiendas"), enumObjectType.BoolType))
                    .Credenciales = CBool(CheckDBNull(Dt.Rows(i).Item("Credenciales"), enumObjectType.BoolType))
                    .SMTPEnvio = CBool(CheckDBNull(Dt.Rows(i).Item("SMTPEnvio"), enumObjectType.BoolType))
                    .SMTPServidor = CStr(CheckDBNull(Dt.Rows(i).Item("SMTPServidor"), enumObjectType.StrType))
                    .SMTPPuerto = CStr(CheckDBNull(Dt.Rows(i).Item("SMTPPuerto"), enumObjectType.StrType))
                    .SMTPUsuario = CStr(CheckDBNull(Dt.Rows(i).Item("SMTPUsuario"), enumObjectType.StrType))
                    .SMTPPassword = CStr(CheckDBNull(Dt.Rows(i).Item("SMTPPassword"), enumObjectType.StrType))
                    .BloquearEdicionListas = CBool(CheckDBNull(Dt.Rows(i).Item("BloquearEdicionListas"), enumObjectType.BoolType))
                    .TiendaVinculada = CLng(CheckDBNull(Dt.Rows(i).Item("TiendaVinculada"), enumObjectType.IntType))
                    .PathTENIni = CheckDBNull(Dt.Rows(i).Item("PathTENIni"), enumObjectType.StrType)
                    .UsuarioTEN = CheckDBNull(Dt.Rows(i).Item("UsuarioTEN"), enumObjectType.StrType)
                    .PasswordTEN = CheckDBNull(Dt.Rows(i).Item("PasswordTEN"), enumObjectType.StrType)
                    .Tarifas = CheckDBNull(Dt.Rows(i).Item("Tarifas"), enumObjectType.StrType)
                    .MiConexion = MiConexion
                    ' Obtenir tots els permisos de l'usuari (Vendedor, Pendent de preus,...)
                    bRes = .ObtenirPermisos
                    ' If the same code appears twice, Add raises an error and control jumps to
                    ' ErrHand.
                    If bRes Then Usuaris.Add(UsuariTmp, UsuariTmp.CodiUsuari)
                End With
            Next
        End If

        Exit Function
ErrHand:
        ObtenirUsuaris = False
        MissatgeError = "No se han podido recuperar los usuarios de la empresa"
        MissatgeAvis = MissatgeError & Space(1) & BaseDatos & "." & vbCr
        Select Case ContinuarTrasError(MissatgeAvis & Err.Description, MsgBoxStyle.Critical, False)
            Case vbRetry
                ' Resume runs the failing statement again rather than the whole function, so any
                ' users already added stay in the collection.
                Resume
        End Select
    End Function

End Class
