' Loads the company's groups from the Grupos table into a Collection keyed by group code, draws
' them into a ListView, and can rebuild the list from another cGrups. ObtenirGrups needs
' MiConexion set first, and it fills the Grups collection that MostrarGrups reads. Each loaded
' group receives the same connection so it can fetch its own permissions. Errors in every method
' are reported through ContinuarTrasError instead of being raised to the caller.
Imports System.Data.SqlClient

Public Class cGrups
    ''' <summary>
    ''' Keyed by CodiGrup, so adding a second group with the same code raises an error, which ends
    ''' up in the method's Catch.
    ''' </summary>
    Public Grups As Collection
    Public MiConexion As SqlConnection

    Public Function ObtenirGrups() As Boolean
        Dim DatAdapt As SqlDataAdapter
        Dim DatTable As DataTable
        Dim DatSet As DataSet
        Dim I As Integer
        Dim MiGrup As cGrup
        Dim MiSql As String
        Dim Mens As String
        Dim Mens1 As String
        Dim ResultatB As Boolean
        Dim ResTxt As Boolean

        ResTxt = False

        Try

            ' Replaced on every call, so if an error stops the loop, the groups added before it
            ' stay in the collection.
            Grups = New Collection

            MiSql = "SELECT * FROM Grupos ORDER BY Codigo"
            DatAdapt = New SqlDataAdapter(MiSql, MiConexion)

            'creamos el objeto DataSet que recibe la informacion del objeto SqlDataAdapter
            DatSet = New DataSet

            'con el metodo Fill del objeto DataAdapter obtenemos la informacion y la guardamos en el DataSet
            DatAdapt.Fill(DatSet)

            'Creamos un objeto DataTable que recibe la informacion que se envia en el objeto DataSet
            DatTable = New DataTable

            'Por ultimo, pasamos solo la tabla con la informacion que necesitamos a nuestro objeto DataTable
            DatTable = DatSet.Tables(0).Copy

            '*** fem un recorregut de la taula per a obtenir els grups ***
            If DatTable.Rows.Count > 0 Then
                For I = 0 To DatTable.Rows.Count - 1
                    MiGrup = New cGrup
                    With MiGrup
                        ' Each column value goes through Aplicacion.CheckDBNull with a type hint
                        ' before CStr or CInt converts it.
                        .CodiGrup = CStr(Aplicacion.CheckDBNull(DatTable.Rows(I)("Codigo"), Aplicacion.enumObjectType.StrType))
                        .Nom = CStr(Aplicacion.CheckDBNull(DatTable.Rows(I)("Nombre"), Aplicacion.enumObjectType.StrType))
                        .DataAlta = CStr(Aplicacion.CheckDBNull(DatTable.Rows(I)("FechaAlta"), Aplicacion.enumObjectType.StrType))
                        .DataUltimaModificacio = CStr(Aplicacion.CheckDBNull(DatTable.Rows(I)("FechaUltimaModificacion"), Aplicacion.enumObjectType.StrType))
                        .Nivel = CInt(Aplicacion.CheckDBNull(DatTable.Rows(I)("Nivel"), Aplicacion.enumObjectType.IntType))
                        ' Must be set before ObtenirPermisos, which uses this connection.
                        .MiConexion = Me.MiConexion
                    End With
                    ' A group whose permissions fail to load is left out of Grups without any
                    ' message.
                    ResultatB = MiGrup.ObtenirPermisos
                    If ResultatB Then
                        Grups.Add(MiGrup, MiGrup.CodiGrup)        'insertem el nou element a la coleccio
                    End If

                Next
            End If

            ' Only reached when the whole loop finishes, so any exception leaves the result False.
            ResTxt = True

        Catch

            Mens = "No se han podido recuperar los grupos de la empresa"
            Mens1 = Mens & Space(1) & BaseDatos & "." & vbCr
            ContinuarTrasError(Mens1 & Err.Description, MsgBoxStyle.Critical, False)

        End Try
        ObtenirGrups = ResTxt

    End Function


    Public Sub MostrarGrups(ByVal LlocDibuix As System.Windows.Forms.ListView, ByVal oList As ImageList, Optional ByVal CodigoNoMostrar As String = "")
        Dim MiGrup As cGrup
        Dim Res As Boolean
        Dim Mens As String
        Dim Mens1 As String
        Dim GruTagMillor As Collection
        Dim MiListV As ListViewItem
        Dim MiTag As String
        Dim MiListVAux As ListViewItem
        Dim subElement As ListViewItem.ListViewSubItem


        Res = True

        Try

            ' Holds the items already in the view that have a non-empty Tag, keyed by their Name,
            ' so those tags can be put back after Clear.
            GruTagMillor = New Collection

            '*** per agilitzar el refresc ***
            Try
                With LlocDibuix
                    For Each MiListVAux In LlocDibuix.Items
                        ' The inner Try swallows errors such as a duplicate Name, so collecting
                        ' tags never stops the redraw.
                        If Len(MiListVAux.Tag) > 0 Then GruTagMillor.Add(MiListVAux, MiListVAux.Name)
                    Next
                End With
            Catch
            End Try

            With LlocDibuix
                ' Clear also removes the columns, which is why they are added again on every call.
                .Clear()
                .SmallImageList = oList
                .Columns.Add("Código", 100)
                .Columns.Add("Nombre", 300)
                .Sorting = SortOrder.Ascending

                For Each MiGrup In Grups

                    ' Res is only recomputed when a code to hide is given, and the comparison
                    ' ignores case, so "adm" hides the group "ADM".
                    If CodigoNoMostrar <> "" Then
                        Res = (UCase(MiGrup.CodiGrup) <> UCase(CodigoNoMostrar))
                    End If

                    If Res Then
                        MiListV = New ListViewItem()
                        MiListV.Name = MiGrup.CodiGrup
                        MiListV.Text = MiGrup.CodiGrup
                        MiListV.ToolTipText = MiGrup.Nom
                        ' Every row uses image 1 of the ImageList passed in oList.
                        MiListV.ImageIndex = 1

                        subElement = New ListViewItem.ListViewSubItem()
                        subElement.Text = MiListV.ToolTipText
                        MiListV.SubItems.Add(subElement)

                        MiTag = ""
                        If GruTagMillor.Count > 0 Then
                            Try
                                ' A code that had no saved tag throws on lookup; the Catch leaves
                                ' MiTag empty.
                                MiTag = GruTagMillor(MiListV.Name).Tag
                            Catch
                            End Try
                        End If

                        .Items.Add(MiListV).Tag = MiTag  'posem el codi instal.lacio al Tag
                    End If
                Next

            End With

        Catch

            Mens = "No se han podido mostrar los grupos de la empresa"
            Mens1 = Mens & Space(1) & BaseDatos & "." & vbCr
            ContinuarTrasError(Mens1 & Err.Description, MsgBoxStyle.Critical, True)

        End Try

    End Sub

    Public Sub CopiarGrups(ByVal GrupsACopiar As cGrups)
        Dim MiGrupOrigen As cGrup
        Dim MiGrup As cGrup
        Dim Mens As String
        Dim Mens1 As String

        Try

            '*** ens assegurem que sigui buida ***
            Grups = New Collection

            ' Grups gets new cGrup objects filled by CopiarDadesGrup, not the source's own
            ' objects, and any earlier contents are discarded first.
            For Each MiGrupOrigen In GrupsACopiar.Grups
                MiGrup = New cGrup
                MiGrup.CopiarDadesGrup(MiGrupOrigen)
                Grups.Add(MiGrup, MiGrup.CodiGrup)        'insertem el nou element a la coleccio
            Next

        Catch

            Mens = "No se han podido copiar los grupos"
            Mens1 = Mens & Space(1) & BaseDatos & "." & vbCr
            ContinuarTrasError(Mens1 & Err.Description, MsgBoxStyle.Critical, True)

        End Try

    End Sub

End Class
