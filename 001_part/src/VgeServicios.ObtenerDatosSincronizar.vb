' Answers one store's sync request. It reads the store's Tiendas row, then builds a single T-SQL
' UNION in sSQL, one fragment at a time, with each SELECT added or left out according to that
' row's Sincronizar flags, its franchise and supplier fields, and whether it heads dependent
' stores. Deletions come from the EliminacionRegistros log and changes from one SELECT per source
' table, so the caller can split Codigo by the names in CampoClave. For a subcentral, store
' filters, catalogue joins, tariff lists and customer, warehouse, promotion and supplier filters
' are widened by OR terms or by extra branches for each dependent. The finished query runs once on
' the connection chosen by IdClienteSydeRel, and the DataSet comes back with the server's UTC
' offset attached.
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Web.Script.Services
Imports System.Data
Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region " TIENDAS OBTENER DATOS A SINCRONIZAR "

    ''' <summary>
    ''' Web method. Returns one row per changed ('M') or deleted ('D') record since the given sync
    ''' time, filtered by the store's settings and sorted for the tills to apply in order. sSQL
    ''' returns the query that was built and sMsg returns any error text. The store is looked up by
    ''' NumeroDeTienda.
    ''' </summary>
    <WebMethod(), SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function ObtenerDatosSincronizar(ByVal IdClienteSydeRel As Integer, ByVal sFechaUltimaSincronizacion As String, ByVal iTienda As Integer, ByRef sSQL As String, ByRef sMsg As String) As DataSet
        ' Every query in this method runs on the connection chosen by IdClienteSydeRel.
        Dim sConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        ' Shared counter for every loop below that walks dependents or TiendasGrupo rows. Each For
        ' resets it, so no loop relies on a value left by an earlier one. Loops nested inside a
        ' dependent loop declare their own i instead, because iFila is still counting dependents
        ' there.
        Dim iFila As Integer
        ' Cleared because the parameter is ByRef, so whatever the caller passed in would otherwise
        ' lead the query. Every fragment appended below begins with a space, which keeps the
        ' pieces from running into each other when they are concatenated.
        sSQL = ""
        ' Assigned only by the ExecuteSQL2DS call near the end. A failure raised before that call
        ' leaves Nothing here, and the final Return hands that back together with the message set
        ' in the Catch.
        Dim ds As DataSet = Nothing
        ' Reused for each TiendasGrupo lookup in the seller, permission, customer, price-scale,
        ' delivery-address and customer-address sections. Each section reassigns it before reading
        ' it, so no rows carry over from one section to the next.
        Dim dt As DataTable = Nothing
        ' Stays Nothing unless the company parameter turns on per-store catalogues. The later test
        ' treats Nothing the same as a table with no rows, and both switch the catalogue joins
        ' off.
        Dim dtArticulosTienda As DataTable = Nothing
        ' Holds one dependent's full Tiendas row at a time while the tariff list is widened. It is
        ' reloaded on each pass of that loop and is not used anywhere else.
        Dim DTCentralAlternativo As DataTable
        ' Decides whether the catalogue branches get their ArticulosTienda joins. It can only
        ' become True inside the SincronizarCatalogo block, and it is forced back to False there
        ' when this store has no list of its own.
        Dim bSincronizarCatalogoTienda As Boolean = False
        ' Everything from the store lookup to the query run sits inside one Try, so a database
        ' error or a failed conversion of a Tiendas value lands in the Catch. The early return for
        ' an unknown store leaves from inside the Try and never reaches the Catch.
        Try
            'OBTENER LOS DATOS DE LA TIENDA SEGUN SU NUMERO
            Dim DtTienda As DataTable = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & iTienda)
            ' An unknown store returns Nothing, with sMsg set and sSQL left empty.
            If DtTienda Is Nothing OrElse DtTienda.Rows.Count = 0 Then
                sMsg = "No existe la tienda: " & iTienda & " en la central"
                Return Nothing
            Else
                ' Cleared because sMsg is ByRef. A message passed in by the caller would otherwise
                ' come back on a successful call and look like an error.
                sMsg = ""
            End If
            ' An empty sync time means a first sync: the earliest default sends every row and
            ' every logged deletion.
            If sFechaUltimaSincronizacion = "" Then
                ' The default goes through the replacements below unchanged, because it has no
                ' a.m./p.m. marker and no quote. With day and month both 01, SQL Server reads it
                ' as the same instant whether the session expects the day or the month first.
                sFechaUltimaSincronizacion = "01/01/1900 00:00:00"
            End If
            ' The spaced forms must be replaced before the bare ones. Done the other way round,
            ' "3:15:00 p.m." would become "3:15:00 pm" and keep the space. Both orders end with
            ' "am"/"pm" so SQL Server can read the literal.
            sFechaUltimaSincronizacion = Replace(sFechaUltimaSincronizacion, " p.m.", "pm")
            ' Same treatment for the morning marker: "9:05:00 a.m." becomes "9:05:00am".
            sFechaUltimaSincronizacion = Replace(sFechaUltimaSincronizacion, " a.m.", "am")
            ' The bare markers cover times written with no space before them, so "3:15:00p.m."
            ' also ends as "3:15:00pm". By this point any spaced form has already been turned into
            ' "pm" or "am", which contains no dots and is not matched again.
            sFechaUltimaSincronizacion = Replace(sFechaUltimaSincronizacion, "p.m.", "pm")
            sFechaUltimaSincronizacion = Replace(sFechaUltimaSincronizacion, "a.m.", "am")
            ' Doubling single quotes keeps the date text one T-SQL string literal once it is
            ' pasted between quotes in every WHERE below.
            sFechaUltimaSincronizacion = Replace(sFechaUltimaSincronizacion, "'", "''")
            'OBTENER LAS TIENDAS QUE DEPENDEN DE LA SUBCENTRAL
            Dim dtTiendasDependientes As DataTable = Nothing
            ' Stays False unless the lookup below finds dependents. Every dependent loop further
            ' down is guarded by this flag, so dtTiendasDependientes is only read when it holds at
            ' least one row.
            Dim bEsSubcentral As Boolean = False
            ' A store counts as a subcentral only when the flag is set and at least one store
            ' names it in DependeDeSubCentral. Otherwise it is handled as a plain store.
            If DtTienda.Rows(0)("EsSubCentral") Then
                'OBTENER LAS TIENDAS QUE DEPENDEN DE LA SUBCENTRAL
                dtTiendasDependientes = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT NumeroDeTienda FROM Tiendas WHERE DependeDeSubCentral=" & iTienda)
                ' Nothing is checked before Rows.Count because this method treats ExecuteSQL2DT as
                ' able to return Nothing, both here and in every later lookup that is tested the
                ' same way.
                If Not dtTiendasDependientes Is Nothing AndAlso dtTiendasDependientes.Rows.Count > 0 Then
                    ' Only here does the store take the subcentral path. From now on each filter
                    ' that names iTienda also gets an OR term or an extra branch for every number
                    ' in dtTiendasDependientes.
                    bEsSubcentral = True
                End If
            End If

            'LAS ELIMINACIONES SE DEBEN INTRODUCIR AL PRINCIPIO DE LA LISTA
            sSQL = sSQL & " SELECT Tabla,CampoClave,Codigo, FechaUltimaModificacion,"
            ' Each deleted table gets its own Orden so that, among deletions logged in the same
            ' second, tables with lower numbers come out first. For example, a deleted barcode
            ' (10) sorts ahead of a deleted article (35) and the article ahead of its model (45).
            ' Tables not listed fall to 1 and sort ahead of all of them.
            sSQL = sSQL & " CASE Tabla"
            sSQL = sSQL & " WHEN 'ClientesPreciosEscalado' THEN 10 "
            sSQL = sSQL & " WHEN 'CodigosDeBarras' THEN 10 "
            sSQL = sSQL & " WHEN 'PuntosDesglose' THEN 10 "
            sSQL = sSQL & " WHEN 'Tarifas' THEN 15"
            sSQL = sSQL & " WHEN 'DescripcionArticulosIdioma' THEN 15"
            sSQL = sSQL & " WHEN 'TpvArticulosConfiguracion' THEN 20"
            sSQL = sSQL & " WHEN 'ProveedoresAlternativos' THEN 20"
            sSQL = sSQL & " WHEN 'DireccionesEnvioCliente' THEN 20 "
            sSQL = sSQL & " WHEN 'ArticulosComplementario' THEN 20 "
            sSQL = sSQL & " WHEN 'ArticulosAlternativos' THEN 20 "
            sSQL = sSQL & " WHEN 'TpvTareasAlternativos' THEN 25"
            sSQL = sSQL & " WHEN 'TpvPermisosVendedores' THEN 25 "
            sSQL = sSQL & " WHEN 'TPVPerifericos' THEN 25 "
            sSQL = sSQL & " WHEN 'TpvParametrosAlternativos' THEN 25"
            sSQL = sSQL & " WHEN 'DesgloseMonetario' THEN 25"
            sSQL = sSQL & " WHEN 'PromocionesEscalado' THEN 25"
            sSQL = sSQL & " WHEN 'DescripcionSubFamiliasIdiomas' THEN 25 "
            sSQL = sSQL & " WHEN 'TpvParametros' THEN 30"
            sSQL = sSQL & " WHEN 'TpvTareas' THEN 30"
            sSQL = sSQL & " WHEN 'Proveedores' THEN 30"
            sSQL = sSQL & " WHEN 'Clientes' THEN 30"
            sSQL = sSQL & " WHEN 'ArticulosModeloComplementario' THEN 30  "
            sSQL = sSQL & " WHEN 'ArticulosModeloAlternativos' THEN 30 "
            sSQL = sSQL & " WHEN 'Articulos' THEN 35"
            sSQL = sSQL & " WHEN 'Vendedores' THEN 35"
            sSQL = sSQL & " WHEN 'TallasDesglose' THEN 35"
            sSQL = sSQL & " WHEN 'Cajas' THEN 35 "
            sSQL = sSQL & " WHEN 'Secciones' THEN 35 "
            sSQL = sSQL & " WHEN 'Promociones' THEN 40 "
            sSQL = sSQL & " WHEN 'Tiendas' THEN 40"
            sSQL = sSQL & " WHEN 'SubFamilias' THEN 40"
            sSQL = sSQL & " WHEN 'Poblaciones' THEN 40 "
            sSQL = sSQL & " WHEN 'PermisosUsuarios' THEN 40"
            sSQL = sSQL & " WHEN 'PermisosGrupos' THEN 40"
            sSQL = sSQL & " WHEN 'Mesas' THEN 40 "
            sSQL = sSQL & " WHEN 'FormasDePago' THEN 40"
            sSQL = sSQL & " WHEN 'DescripcionFamiliasIdiomas' THEN 40"
            sSQL = sSQL & " WHEN 'ColoresDesglose' THEN 40"
            sSQL = sSQL & " WHEN 'ArticulosModelo' THEN 45"
            sSQL = sSQL & " WHEN 'ArticuloTienda' THEN 45"
            sSQL = sSQL & " WHEN 'Zonas' THEN 50"
            sSQL = sSQL & " WHEN 'Usuarios' THEN 50 "
            sSQL = sSQL & " WHEN 'Tareas' THEN 50"
            sSQL = sSQL & " WHEN 'Provincias' THEN 50 "
            sSQL = sSQL & " WHEN 'Temporadas' THEN 50 "
            sSQL = sSQL & " WHEN 'TiposDeTarifa' THEN 50 "
            sSQL = sSQL & " WHEN 'Colores' THEN 50 "
            sSQL = sSQL & " WHEN 'Fabricantes' THEN 50 "
            sSQL = sSQL & " WHEN 'FamiliasDeArticulos' THEN 50 "
            sSQL = sSQL & " WHEN 'IvaEmpresa' THEN 50 "
            sSQL = sSQL & " WHEN 'Marcas' THEN 50"
            sSQL = sSQL & " WHEN 'Modistas' THEN 50 "
            sSQL = sSQL & " WHEN 'SeriesDocumentos' THEN 50 "
            sSQL = sSQL & " WHEN 'Tallas' THEN 50  "
            sSQL = sSQL & " WHEN 'TiposDeDocumento' THEN 50 "
            sSQL = sSQL & " WHEN 'TiposDeCliente' THEN 50 "
            sSQL = sSQL & " WHEN 'TiposDeDesglose' THEN 50 "
            sSQL = sSQL & " WHEN 'TiposMovimientoAlmacen' THEN 50 "
            sSQL = sSQL & " WHEN 'Almacenes' THEN 50 "
            sSQL = sSQL & " WHEN 'TiposDeReparto' THEN 50 "
            sSQL = sSQL & " WHEN 'PerfilesTienda' THEN 50 "
            sSQL = sSQL & " WHEN 'PerfilesCaja' THEN 50 "
            sSQL = sSQL & " WHEN 'TpvCrm' THEN 50 "
            sSQL = sSQL & " WHEN 'Escandallos' THEN 50 "
            sSQL = sSQL & " WHEN 'AgenciasDeTransporte' THEN 50 "
            sSQL = sSQL & " WHEN 'ConceptosCuentas' THEN 50 "
            sSQL = sSQL & " WHEN 'ConceptosCuentasAlternativas' THEN 50 "
            sSQL = sSQL & " WHEN 'Departamentos' THEN 50 "
            sSQL = sSQL & " WHEN 'DireccionesVarias' THEN 50 "
            sSQL = sSQL & " WHEN 'Divisas' THEN 50 "
            sSQL = sSQL & " WHEN 'Idiomas' THEN 50 "
            sSQL = sSQL & " WHEN 'Grupos' THEN 50 "
            sSQL = sSQL & " WHEN 'Paises' THEN 50 "
            sSQL = sSQL & " WHEN 'Bancos' THEN 50 "
            sSQL = sSQL & " WHEN 'Empresa' THEN 60 "
            sSQL = sSQL & " WHEN 'ProcesosEspeciales' THEN 60 "
            sSQL = sSQL & " WHEN 'TPVPerifericosCharset' THEN 60 "
            sSQL = sSQL & " WHEN 'TPVPerifericosCodigosDeControl' THEN 60 "
            sSQL = sSQL & " WHEN 'EmpresaParametros' THEN 60 "
            sSQL = sSQL & " ELSE 1"
            ' Every branch must return the same six columns in this order: table, key field names,
            ' key values, stamp, order and action. Deletions are marked 'D'; all later branches
            ' are marked 'M'.
            sSQL = sSQL & " END Orden,'D' as Accion FROM EliminacionRegistros "
            ' Whole-second comparison: milliseconds are stripped from the stored stamp before the
            ' strict ">" test. With a sync time of 10:15:30, a row stamped 10:15:30.997 truncates
            ' to 10:15:30 and is not returned, while one at 10:15:31.000 is. Every branch below
            ' uses the same expression so deletions and changes are cut at the same instant.
            sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
            ' For a subcentral, the store test becomes one parenthesised OR list that covers this
            ' store and each dependent. The subcentral therefore also receives deletions tagged
            ' only for the stores under it.
            If bEsSubcentral Then
                ' Matches deletions meant for every store (NULL or '0'), for a list of stores
                ' written as "(n)" groups, or for this store alone. With Tienda "(3)(15)", store
                ' 15 matches through "(15)" and store 5 does not, because the parentheses stop "5"
                ' matching inside "15".
                sSQL = sSQL & " AND (Tienda IS NULL OR Tienda='0' OR CHARINDEX('(" & iTienda & ")',Tienda)>0 OR Tienda='" & iTienda & "'"
                ' Adds both the "(n)" form and the exact-text form for each dependent. With
                ' dependents 7 and 12 the list gains "OR CHARINDEX('(7)',Tienda)>0 OR Tienda='7'
                ' OR CHARINDEX('(12)',Tienda)>0 OR Tienda='12'".
                For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                    sSQL = sSQL & " OR CHARINDEX('(" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda") & ")',Tienda)>0 OR Tienda='" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda") & "'"
                Next
                ' Closes the list opened with "AND (". Without it, SQL's rule that AND binds
                ' before OR would let any row with a matching Tienda value through, whatever its
                ' stamp.
                sSQL = sSQL & ")"
            Else
                ' Single-store form of the same test. Tienda='5' catches a bare number written
                ' without parentheses, which CHARINDEX('(5)',Tienda) would not find.
                sSQL = sSQL & " AND (Tienda IS NULL OR Tienda='0' OR CHARINDEX('(" & iTienda & ")',Tienda)>0 OR Tienda='" & iTienda & "')"
            End If
            ' Article catalogue rows, models, alternatives, complements, barcodes, bills of
            ' materials, tariffs, promotions, PLU configuration, colours, families, brands, sizes,
            ' breakdowns, seasons, store groups and this store's ArticulosTienda rows are all
            ' appended only inside this block. With the flag off, none of these branches is part
            ' of the query.
            If DtTienda.Rows(0)("SincronizarCatalogo") Then
                ' Only a parameter value of exactly "S" turns on per-store catalogues. A NULL
                ' value counts as 'N'.
                bSincronizarCatalogoTienda = Aplicacion.ExecuteScalar(sConexion, "SELECT ISNULL(Valor,'N') FROM EmpresaParametros WHERE Seccion='Tiendas' AND Clave='CatalogoTiendas'") = "S"
                If bSincronizarCatalogoTienda Then
                    ' Only the row count of this table is used, to decide below whether the store
                    ' has a list of its own. Its contents are never read, because the joins go to
                    ' ArticulosTienda directly in SQL.
                    dtArticulosTienda = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM ArticulosTienda WHERE NumeroDeTienda=" & iTienda)
                End If
                ' Without the company parameter, or when this store has no ArticulosTienda rows of
                ' its own, the joins below are left out and the whole catalogue is sent. This
                ' holds for a subcentral as well, even if its dependents have lists.
                If dtArticulosTienda Is Nothing OrElse dtArticulosTienda.Rows.Count = 0 Then
                    ' Forced back to False so that every catalogue branch below skips its INNER
                    ' JOIN. With an empty list, that join would match nothing and no articles,
                    ' models or barcodes would be sent at all.
                    bSincronizarCatalogoTienda = False
                End If
                'EN TABLA DE ARTICULOS
                sSQL = sSQL & " UNION"
                ' Codigo holds the key values joined with '/' to line up with the field names in
                ' CampoClave. Any '/' inside a value is turned into '|' so the split count still
                ' matches. For example, article "A/1" with alternative "B" becomes "A|1/B", two
                ' parts for "Codi/Alternativo".
                sSQL = sSQL & " SELECT 'Articulos','CodigoDeArticulo',Replace(Articulos.CodigoDeArticulo,'/','|'), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,Articulos.FechaUltimaModificacion), Articulos.FechaUltimaModificacion),40 as orden,'M' as Accion FROM Articulos"
                ' The article is joined to its ArticulosTienda rows. The store numbers sit inside
                ' the ON clause, so only list rows for the chosen stores can match and no other
                ' store's list widens the result.
                If bSincronizarCatalogoTienda Then
                    ' With a per-store catalogue, an article is sent only if ArticulosTienda lists
                    ' it for this store or, for a subcentral, for one of its dependents.
                    sSQL = sSQL & " INNER JOIN ArticulosTienda ON Articulos.CodigoDeArticulo=ArticulosTienda.CodigoDeArticulo AND (ArticulosTienda.NumeroDeTienda=" & iTienda
                    ' For a subcentral, the ON clause also accepts list rows of any dependent. An
                    ' article listed only for dependent 12 still reaches subcentral 5 through "OR
                    ' ArticulosTienda.NumeroDeTienda=12".
                    If bEsSubcentral Then
                        For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                            sSQL = sSQL & " OR ArticulosTienda.NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                        Next
                    End If
                    ' Closes the store-number OR group inside the ON clause. Without it,
                    ' "code=code AND Tienda=5 OR Tienda=12" would join every article to every list
                    ' row of store 12, whatever that row's code.
                    sSQL = sSQL & ")"
                End If
                ' The stamp tested is the article's own. A new ArticulosTienda row on its own
                ' therefore does not resend the article; that row is sent by the ArticulosTienda
                ' branch further down, which covers only this store.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,Articulos.FechaUltimaModificacion), Articulos.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN TABLA DE ARTICULOS MODELOS
                sSQL = sSQL & " UNION"
                ' The key and stamp columns are qualified with ArticulosModelo because, once the
                ' joins below are added, Articulos also supplies CodigoDeArticulo and
                ' FechaUltimaModificacion and unqualified names would be ambiguous.
                sSQL = sSQL & " SELECT 'ArticulosModelo','CodigoDeArticulo',Replace(ArticulosModelo.CodigoDeArticulo,'/','|'),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ArticulosModelo.FechaUltimaModificacion), ArticulosModelo.FechaUltimaModificacion),30 as orden,'M' as Accion FROM ArticulosModelo"
                If bSincronizarCatalogoTienda Then
                    ' A model is sent when any article of that model is in the store list. The
                    ' join repeats the model once per matching article, and UNION collapses the
                    ' repeats.
                    sSQL = sSQL & " INNER JOIN Articulos ON Articulos.Modelo=ArticulosModelo.CodigoDeArticulo"
                    ' Same store-list condition as for articles, reached through the model's
                    ' articles. A model whose articles are all outside the list is not sent, and
                    ' neither is a model with no articles.
                    sSQL = sSQL & " INNER JOIN ArticulosTienda ON Articulos.CodigoDeArticulo=ArticulosTienda.CodigoDeArticulo AND (ArticulosTienda.NumeroDeTienda=" & iTienda
                    If bEsSubcentral Then
                        For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                            sSQL = sSQL & " OR ArticulosTienda.NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                        Next
                    End If
                    sSQL = sSQL & ")"
                End If
                ' Only the model's own stamp is tested, so a change to one of its articles does
                ' not resend the model.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ArticulosModelo.FechaUltimaModificacion), ArticulosModelo.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN ARTICULOS ALTERNATIVOS
                sSQL = sSQL & " UNION"
                ' Orden is 50 plus the row ID, so alternatives changed in the same second come out
                ' in ID order. ID 7 gives 57, and they all sort after the plain catalogue rows of
                ' that second.
                sSQL = sSQL & " SELECT 'ArticulosAlternativos','Codi/Alternativo',Replace(Codi,'/','|') + '/' + Replace(Alternativo,'/','|'), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ArticulosAlternativos.FechaUltimaModificacion), ArticulosAlternativos.FechaUltimaModificacion),50 + ID as orden,'M' as Accion FROM ArticulosAlternativos"
                ' The pair is kept when its first article, Codi, is in the store list. The
                ' alternative article is not checked against the list, so it can be one that the
                ' list does not include.
                If bSincronizarCatalogoTienda Then
                    sSQL = sSQL & " INNER JOIN ArticulosTienda ON ArticulosAlternativos.Codi=ArticulosTienda.CodigoDeArticulo AND (ArticulosTienda.NumeroDeTienda=" & iTienda
                    If bEsSubcentral Then
                        For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                            sSQL = sSQL & " OR ArticulosTienda.NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                        Next
                    End If
                    sSQL = sSQL & ")"
                End If
                ' Only the pair row's stamp counts. A change to either article alone does not
                ' resend the pair.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ArticulosAlternativos.FechaUltimaModificacion), ArticulosAlternativos.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN ARTICULOS COMPLEMENTARIOS
                sSQL = sSQL & " UNION"
                ' Same shape as the alternatives branch: two escaped codes joined by '/', Orden 50
                ' plus the row ID, and the list filter applied through Codi only.
                sSQL = sSQL & " SELECT 'ArticulosComplementarios','Codi/Complementario',Replace(Codi,'/','|') + '/' + Replace(Complementario,'/','|'), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ArticulosComplementarios.FechaUltimaModificacion), ArticulosComplementarios.FechaUltimaModificacion),50 + ID as orden,'M' as Accion FROM ArticulosComplementarios"
                If bSincronizarCatalogoTienda Then
                    ' Keyed on Codi, the article that owns the complement. The complementary
                    ' article itself is not tested against the list.
                    sSQL = sSQL & " INNER JOIN ArticulosTienda ON ArticulosComplementarios.Codi=ArticulosTienda.CodigoDeArticulo AND (ArticulosTienda.NumeroDeTienda=" & iTienda
                    If bEsSubcentral Then
                        For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                            sSQL = sSQL & " OR ArticulosTienda.NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                        Next
                    End If
                    sSQL = sSQL & ")"
                End If
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ArticulosComplementarios.FechaUltimaModificacion), ArticulosComplementarios.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN ARTICULOS MODELO ALTERNATIVOS
                sSQL = sSQL & " UNION"
                ' Pairs here hang off a model code held in Codi, which has no direct link to
                ' ArticulosTienda. The joins below therefore reach the list through the model's
                ' articles.
                sSQL = sSQL & " SELECT 'ArticulosModeloAlternativos','Codi/Alternativo',Replace(Codi,'/','|') + '/' + Replace(Alternativo,'/','|'), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ArticulosModeloAlternativos.FechaUltimaModificacion), ArticulosModeloAlternativos.FechaUltimaModificacion),50 + ID as orden,'M' as Accion FROM ArticulosModeloAlternativos"
                If bSincronizarCatalogoTienda Then
                    ' The chain goes pair to model, model to its articles, articles to the store
                    ' list. The pair is sent as soon as any one article of its model is listed for
                    ' a chosen store.
                    sSQL = sSQL & " INNER JOIN ArticulosModelo ON ArticulosModeloAlternativos.Codi=ArticulosModelo.CodigoDeArticulo"
                    sSQL = sSQL & " INNER JOIN Articulos ON Articulos.Modelo=ArticulosModelo.CodigoDeArticulo"
                    sSQL = sSQL & " INNER JOIN ArticulosTienda ON Articulos.CodigoDeArticulo=ArticulosTienda.CodigoDeArticulo AND (ArticulosTienda.NumeroDeTienda=" & iTienda
                    If bEsSubcentral Then
                        For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                            sSQL = sSQL & " OR ArticulosTienda.NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                        Next
                    End If
                    sSQL = sSQL & ")"
                End If
                ' The stamp tested is the pair row's own. The joined Articulos and ArticulosModelo
                ' stamps play no part.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ArticulosModeloAlternativos.FechaUltimaModificacion), ArticulosModeloAlternativos.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                ' The joins through Articulos repeat each pair once per article of the model.
                ' Grouping on the output values and ID returns each pair once per stamp.
                sSQL = sSQL & " GROUP BY Replace(Codi,'/','|') + '/' + Replace(Alternativo,'/','|'), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ArticulosModeloAlternativos.FechaUltimaModificacion), ArticulosModeloAlternativos.FechaUltimaModificacion), ID"
                'EN ARTICULOS MODELO COMPLEMENTARIOS
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'ArticulosModeloComplementarios','Codi/Complementario',Replace(Codi,'/','|') + '/' + Replace(Complementario,'/','|'), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ArticulosModeloComplementarios.FechaUltimaModificacion), ArticulosModeloComplementarios.FechaUltimaModificacion),50 + ID as orden,'M' as Accion FROM ArticulosModeloComplementarios"
                If bSincronizarCatalogoTienda Then
                    sSQL = sSQL & " INNER JOIN ArticulosModelo ON ArticulosModeloComplementarios.Codi=ArticulosModelo.CodigoDeArticulo"
                    sSQL = sSQL & " INNER JOIN Articulos ON Articulos.Modelo=ArticulosModelo.CodigoDeArticulo"
                    sSQL = sSQL & " INNER JOIN ArticulosTienda ON Articulos.CodigoDeArticulo=ArticulosTienda.CodigoDeArticulo AND (ArticulosTienda.NumeroDeTienda=" & iTienda
                    If bEsSubcentral Then
                        For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                            sSQL = sSQL & " OR ArticulosTienda.NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                        Next
                    End If
                    sSQL = sSQL & ")"
                End If
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ArticulosModeloComplementarios.FechaUltimaModificacion), ArticulosModeloComplementarios.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                ' Every non-constant expression in the SELECT is either repeated here or built
                ' from a grouped column (50 + ID from ID). Without that, SQL Server would reject
                ' the SELECT. Keep the two in step when changing either one.
                sSQL = sSQL & " GROUP BY Replace(Codi,'/','|') + '/' + Replace(Complementario,'/','|'), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ArticulosModeloComplementarios.FechaUltimaModificacion), ArticulosModeloComplementarios.FechaUltimaModificacion), ID"
                'EN CODIGOS DE BARRAS
                sSQL = sSQL & " UNION"
                ' Barcodes are keyed by the barcode alone but filtered through the article they
                ' belong to. A barcode is sent when its article is on the list, and its Orden of
                ' 50 places it after the articles at 40 when the stamp second is the same.
                sSQL = sSQL & " SELECT 'CodigosDeBarras','CodigoBarras',CodigoBarras,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,CodigosDeBarras.FechaUltimaModificacion), CodigosDeBarras.FechaUltimaModificacion),50 as orden,'M' as Accion FROM CodigosDeBarras"
                If bSincronizarCatalogoTienda Then
                    sSQL = sSQL & " INNER JOIN ArticulosTienda ON CodigosDeBarras.CodigoDeArticulo=ArticulosTienda.CodigoDeArticulo AND (ArticulosTienda.NumeroDeTienda=" & iTienda
                    If bEsSubcentral Then
                        For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                            sSQL = sSQL & " OR ArticulosTienda.NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                        Next
                    End If
                    sSQL = sSQL & ")"
                End If
                ' The barcode's own stamp is tested, so a change to the owning article does not
                ' resend its barcodes.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,CodigosDeBarras.FechaUltimaModificacion), CodigosDeBarras.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN ESCANDALLOS
                sSQL = sSQL & " UNION"
                ' Both key parts are escaped and left-trimmed. CodigoDeArticulo is qualified with
                ' Escandallos because ArticulosTienda, joined below, has a column of the same
                ' name; ArticuloAlQueCompone exists only here.
                sSQL = sSQL & " SELECT 'Escandallos','CodigoDeArticulo/ArticuloAlQueCompone',ltrim(Replace(Escandallos.CodigoDeArticulo,'/','|')) + '/' + ltrim(Replace(ArticuloAlQueCompone,'/','|')),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,Escandallos.FechaUltimaModificacion), Escandallos.FechaUltimaModificacion),50 as orden,'M' as Accion FROM Escandallos"
                If bSincronizarCatalogoTienda Then
                    ' Bill-of-materials lines are chosen by the article they build
                    ' (ArticuloAlQueCompone), not by the component. A component outside the store
                    ' list is still sent when the finished article is listed.
                    sSQL = sSQL & " INNER JOIN ArticulosTienda ON Escandallos.ArticuloAlQueCompone=ArticulosTienda.CodigoDeArticulo AND (ArticulosTienda.NumeroDeTienda=" & iTienda
                    If bEsSubcentral Then
                        For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                            sSQL = sSQL & " OR ArticulosTienda.NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                        Next
                    End If
                    sSQL = sSQL & ")"
                End If
                ' Only the bill-of-materials line's stamp is tested.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,Escandallos.FechaUltimaModificacion), Escandallos.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN TIPOS DE TARIFA
                If IdClienteSydeRel = 0 Then
                    ' Collects OR terms against Tarifa. It stays empty when none of the seven
                    ' columns below is set on the store or on any dependent.
                    Dim sTarifas As String = ""
                    ' Builds an OR list from each tariff column that is filled in. For example,
                    ' TarifaTpvNet "T1" and TarifaTpvNetRebaja1 "T2" give "Tarifa='T1' OR
                    ' Tarifa='T2'". A tariff named twice only adds a redundant term.
                    If DtTienda.Rows(0)("TarifaTpvNet") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("TarifaTpvNet") <> "" Then
                        ' The first column opens the list directly, with no leading OR. Every
                        ' later column goes through IIf, which adds " OR " only when the list
                        ' already has a term.
                        sTarifas = "Tarifa='" & DtTienda.Rows(0)("TarifaTpvNet") & "'"
                    End If
                    If DtTienda.Rows(0)("TarifaTpvNetRebaja1") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("TarifaTpvNetRebaja1") <> "" Then
                        ' Both IIf branches are plain strings, so evaluating both costs nothing.
                        ' With only the first rebate column set to "T2", the list starts as
                        ' "Tarifa='T2'" with no leading OR.
                        sTarifas = sTarifas & IIf(sTarifas <> "", " OR ", "") & "Tarifa='" & DtTienda.Rows(0)("TarifaTpvNetRebaja1") & "'"
                    End If
                    If DtTienda.Rows(0)("TarifaTpvNetRebaja2") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("TarifaTpvNetRebaja2") <> "" Then
                        sTarifas = sTarifas & IIf(sTarifas <> "", " OR ", "") & "Tarifa='" & DtTienda.Rows(0)("TarifaTpvNetRebaja2") & "'"
                    End If
                    If DtTienda.Rows(0)("TarifaTpvNetRebaja3") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("TarifaTpvNetRebaja3") <> "" Then
                        sTarifas = sTarifas & IIf(sTarifas <> "", " OR ", "") & "Tarifa='" & DtTienda.Rows(0)("TarifaTpvNetRebaja3") & "'"
                    End If
                    ' The three cost-price columns are tested the same way as the tariff columns.
                    ' Each value they hold is matched against Tarifa in the same OR list.
                    If DtTienda.Rows(0)("PrecioCosteMedio") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("PrecioCosteMedio") <> "" Then
                        sTarifas = sTarifas & IIf(sTarifas <> "", " OR ", "") & "Tarifa='" & DtTienda.Rows(0)("PrecioCosteMedio") & "'"
                    End If
                    If DtTienda.Rows(0)("PrecioCosteStandard") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("PrecioCosteStandard") <> "" Then
                        sTarifas = sTarifas & IIf(sTarifas <> "", " OR ", "") & "Tarifa='" & DtTienda.Rows(0)("PrecioCosteStandard") & "'"
                    End If
                    If DtTienda.Rows(0)("PrecioCosteReal") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("PrecioCosteReal") <> "" Then
                        sTarifas = sTarifas & IIf(sTarifas <> "", " OR ", "") & "Tarifa='" & DtTienda.Rows(0)("PrecioCosteReal") & "'"
                    End If
                    ' Each dependent's tariff columns are added to the same OR list, so a
                    ' subcentral receives the prices its dependents use.
                    If bEsSubcentral Then
                        ' Each dependent costs one more Tiendas query. Its seven columns feed the
                        ' same list as the subcentral's own, so shared tariffs simply appear
                        ' twice.
                        For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                            ' The number looked up here was read from Tiendas by the dependents
                            ' query, so its row is expected. Only Rows(0) is read.
                            DTCentralAlternativo = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda"))
                            If DTCentralAlternativo.Rows(0)("TarifaTpvNet") IsNot DBNull.Value AndAlso DTCentralAlternativo.Rows(0)("TarifaTpvNet") <> "" Then
                                ' Dependent terms are appended after the subcentral's. With the
                                ' list at "Tarifa='T1'" and a dependent's TarifaTpvNet set to T3,
                                ' it becomes "Tarifa='T1' OR Tarifa='T3'".
                                sTarifas = sTarifas & IIf(sTarifas <> "", " OR ", "") & "Tarifa='" & DTCentralAlternativo.Rows(0)("TarifaTpvNet") & "'"
                            End If
                            If DTCentralAlternativo.Rows(0)("TarifaTpvNetRebaja1") IsNot DBNull.Value AndAlso DTCentralAlternativo.Rows(0)("TarifaTpvNetRebaja1") <> "" Then
                                sTarifas = sTarifas & IIf(sTarifas <> "", " OR ", "") & "Tarifa='" & DTCentralAlternativo.Rows(0)("TarifaTpvNetRebaja1") & "'"
                            End If
                            If DTCentralAlternativo.Rows(0)("TarifaTpvNetRebaja2") IsNot DBNull.Value AndAlso DTCentralAlternativo.Rows(0)("TarifaTpvNetRebaja2") <> "" Then
                                sTarifas = sTarifas & IIf(sTarifas <> "", " OR ", "") & "Tarifa='" & DTCentralAlternativo.Rows(0)("TarifaTpvNetRebaja2") & "'"
                            End If
                            If DTCentralAlternativo.Rows(0)("TarifaTpvNetRebaja3") IsNot DBNull.Value AndAlso DTCentralAlternativo.Rows(0)("TarifaTpvNetRebaja3") <> "" Then
                                sTarifas = sTarifas & IIf(sTarifas <> "", " OR ", "") & "Tarifa='" & DTCentralAlternativo.Rows(0)("TarifaTpvNetRebaja3") & "'"
                            End If
                            If DTCentralAlternativo.Rows(0)("PrecioCosteMedio") IsNot DBNull.Value AndAlso DTCentralAlternativo.Rows(0)("PrecioCosteMedio") <> "" Then
                                sTarifas = sTarifas & IIf(sTarifas <> "", " OR ", "") & "Tarifa='" & DTCentralAlternativo.Rows(0)("PrecioCosteMedio") & "'"
                            End If
                            If DTCentralAlternativo.Rows(0)("PrecioCosteStandard") IsNot DBNull.Value AndAlso DTCentralAlternativo.Rows(0)("PrecioCosteStandard") <> "" Then
                                sTarifas = sTarifas & IIf(sTarifas <> "", " OR ", "") & "Tarifa='" & DTCentralAlternativo.Rows(0)("PrecioCosteStandard") & "'"
                            End If
                            If DTCentralAlternativo.Rows(0)("PrecioCosteReal") IsNot DBNull.Value AndAlso DTCentralAlternativo.Rows(0)("PrecioCosteReal") <> "" Then
                                sTarifas = sTarifas & IIf(sTarifas <> "", " OR ", "") & "Tarifa='" & DTCentralAlternativo.Rows(0)("PrecioCosteReal") & "'"
                            End If
                        Next
                    End If
                    ' When no tariff column is set on the store or its dependents, neither
                    ' TiposDeTarifa nor Tarifas rows are sent at all.
                    If sTarifas <> "" Then
                        'EN TIPOS DE TARIFA
                        sSQL = sSQL & " UNION"
                        ' Tariff types are filtered by the same list as prices, so only types
                        ' named by the store or its dependents are sent. Orden 10 places a type
                        ' ahead of its prices at 50 when the stamp second is the same.
                        sSQL = sSQL & " SELECT 'TiposDeTarifa','Tarifa',Tarifa,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM TiposDeTarifa"
                        sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                        ' The list is wrapped in parentheses so that its ORs stay inside the AND
                        ' with the stamp test, giving for example "...>'stamp' AND (Tarifa='T1' OR
                        ' Tarifa='T2')".
                        sSQL = sSQL & " AND (" & sTarifas & ")"
                        'EN TARIFAS
                        sSQL = sSQL & " UNION"
                        ' The key joins the tariff code and the article code with '/'. Only the
                        ' article code has '/' turned into '|'. Columns are qualified with Tarifas
                        ' because ArticulosTienda, joined next, shares some names.
                        sSQL = sSQL & " SELECT 'Tarifas','Tarifa/CodigoDeArticulo',Tarifa + '/' + Replace(Tarifas.CodigoDeArticulo,'/','|'),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,Tarifas.FechaUltimaModificacion), Tarifas.FechaUltimaModificacion),50 as orden,'M' as Accion FROM Tarifas"
                        ' Prices are also narrowed to the store's article list when the per-store
                        ' catalogue is active, so both the tariff and the article must qualify.
                        If bSincronizarCatalogoTienda Then
                            ' The join uses Tarifas.CodigoDeArticulo, so a price is kept only for
                            ' articles on the list of this store or a dependent.
                            sSQL = sSQL & " INNER JOIN ArticulosTienda ON ArticulosTienda.CodigoDeArticulo=Tarifas.CodigoDeArticulo AND (ArticulosTienda.NumeroDeTienda=" & iTienda
                            If bEsSubcentral Then
                                For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                                    sSQL = sSQL & " OR ArticulosTienda.NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                                Next
                            End If
                            ' Closes the store-number group inside the ON clause, for the same
                            ' reason as in the article branch.
                            sSQL = sSQL & ")"
                        End If
                        ' The stamp test uses Tarifas' own column, qualified because
                        ' ArticulosTienda also has a FechaUltimaModificacion.
                        sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,Tarifas.FechaUltimaModificacion), Tarifas.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                        ' The tariff list is added after the stamp test, so a price must be newer,
                        ' belong to a listed tariff and, with the catalogue join, to a listed
                        ' article.
                        sSQL = sSQL & " AND (" & sTarifas & ")"
                    End If
                Else
                    'EN TIPOS DE TARIFA
                    sSQL = sSQL & " UNION"
                    ' In this branch Tarifas has no join and no tariff filter: every changed price
                    ' for every tariff is sent.
                    sSQL = sSQL & " SELECT 'TiposDeTarifa','Tarifa',Tarifa,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM TiposDeTarifa"
                    ' Tariff types here are filtered by stamp only.
                    sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                    'EN TARIFAS
                    sSQL = sSQL & " UNION"
                    ' Columns stay unqualified because no other table is joined in this branch.
                    sSQL = sSQL & " SELECT 'Tarifas','Tarifa/CodigoDeArticulo',Tarifa + '/' + Replace(Tarifas.CodigoDeArticulo,'/','|'),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),50 as orden,'M' as Accion FROM Tarifas"
                    ' Only the price row's own stamp decides whether it is sent.
                    sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                End If
                ' Promotions are sent only when the store names some. An empty or NULL Promociones
                ' column sends no promotion or scale rows for this store, though a dependent's
                ' list below can still add some.
                If DtTienda.Rows(0)("Promociones") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("Promociones") <> "" Then
                    sSQL = sSQL & " UNION"
                    sSQL = sSQL & " SELECT 'Promociones','CodigoPromocion',CodigoPromocion,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Promociones"
                    ' Tested on the promotion's own stamp.
                    sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                    ' Promociones holds a comma-separated list of codes. "P1,P2" becomes IN
                    ' ('P1','P2'). Spaces after the commas are kept and become part of the codes.
                    sSQL = sSQL & " AND CodigoPromocion IN ('" & Replace(DtTienda.Rows(0)("Promociones"), ",", "','") & "')"

                    ' The scale branch lives in the same If, so scales are sent only when a
                    ' promotion list exists for this store.
                    sSQL = sSQL & " UNION"
                    ' Scales are tied to the list through their CodigoPromocion. Each scale row
                    ' has its own stamp, so a changed scale is sent even when its promotion has
                    ' not changed.
                    sSQL = sSQL & " SELECT 'PromocionesEscalado','IdPromo',IdPromo,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),50 as orden,'M' as Accion FROM PromocionesEscalado"
                    sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                    ' The list is converted the same way as for Promociones, with the column
                    ' qualified by table name.
                    sSQL = sSQL & " AND PromocionesEscalado.CodigoPromocion IN ('" & Replace(DtTienda.Rows(0)("Promociones"), ",", "','") & "')"

                End If
                ' Each dependent with a promotion list adds its own pair of branches. Promotions
                ' shared with the subcentral come out once because of UNION.
                If bEsSubcentral Then
                    ' Each dependent's list is read with its own query. When it is set, it adds
                    ' one Promociones branch and one PromocionesEscalado branch.
                    Dim DTt As DataTable
                    For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                        ' Only the Promociones column of the dependent is fetched.
                        DTt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT Promociones FROM Tiendas WHERE NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda"))
                        If DTt.Rows(0)("Promociones") IsNot DBNull.Value AndAlso DTt.Rows(0)("Promociones") <> "" Then
                            sSQL = sSQL & " UNION"
                            sSQL = sSQL & " SELECT 'Promociones','CodigoPromocion',CodigoPromocion,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Promociones"
                            sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                            ' The dependent's list is converted the same way: "P3,P4" gives IN
                            ' ('P3','P4').
                            sSQL = sSQL & " AND CodigoPromocion IN ('" & Replace(DTt.Rows(0)("Promociones"), ",", "','") & "')"

                            sSQL = sSQL & " UNION"
                            sSQL = sSQL & " SELECT 'PromocionesEscalado','IdPromo',IdPromo,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),50 as orden,'M' as Accion FROM PromocionesEscalado"
                            sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                            ' Scales for the dependent's promotions are selected the same way as
                            ' the subcentral's.
                            sSQL = sSQL & " AND PromocionesEscalado.CodigoPromocion IN ('" & Replace(DTt.Rows(0)("Promociones"), ",", "','") & "')"
                        End If
                    Next
                End If

                'EN CONFIGURACION PLU
                sSQL = sSQL & " UNION"
                ' The key has three parts: the escaped article code, EsFamilia turned into text by
                ' STR with its padding trimmed, and SeccionId. This configuration is not narrowed
                ' by the store's article list.
                sSQL = sSQL & " SELECT 'TpvArticulosConfiguracion','CodigoDeArticulo/EsFamilia/SeccionId',ltrim(Replace(CodigoDeArticulo,'/','|')) + '/' + ltrim(str(EsFamilia)) + '/' + ltrim(SeccionId),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),45 as orden,'M' as Accion FROM TpvArticulosConfiguracion"
                ' Only the configuration row's own stamp is tested.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN COLORES
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'Colores','IdColor',IdColor, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Colores"
                ' Colours, families, brands, manufacturers, sizes, breakdowns and seasons are not
                ' narrowed by the store's article list: all changed rows are sent.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN COLORES DESGLOSE
                sSQL = sSQL & " UNION"
                ' The two key parts are joined with the two-character separator '//': matrix M1
                ' and colour R give "M1//R".
                sSQL = sSQL & " SELECT 'ColoresDesglose','IdMatriz/IdColor',IdMatriz + '//' + IdColor, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),20 as orden,'M' as Accion FROM ColoresDesglose"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN FAMILIAS DE ARTICULOS
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'FamiliasDeArticulos','CodigoDeFamilia',CodigoDeFamilia, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM FamiliasDeArticulos"
                ' Families are sent whole, with no store or list filter.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN MARCAS
                sSQL = sSQL & " UNION"
                ' ISNULL keeps a brand with no manufacturer as "/Marca". Without it the whole key
                ' would be NULL, because concatenating with NULL yields NULL.
                sSQL = sSQL & " SELECT 'Marcas','Fabricante/Marca',ISNULL(Fabricante,'') + '/' + Marca, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),20 as orden,'M' as Accion FROM Marcas"
                ' Brands are filtered by stamp only.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN FABRICANTES
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'Fabricantes','Fabricante',Fabricante, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Fabricantes"
                ' Manufacturers are filtered by stamp only.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN SUBFAMILIAS
                sSQL = sSQL & " UNION"
                ' Same as for brands: a subfamily with no family gives "/Subfamilia" instead of a
                ' NULL key.
                sSQL = sSQL & " SELECT 'Subfamilias','Familia/Subfamilia',ISNULL(Familia,'') + '/' + Subfamilia, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),20 as orden,'M' as Accion FROM SubFamilias"
                ' Subfamilies are filtered by stamp only.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN TALLAS
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'Tallas','Talla',Talla, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Tallas"
                ' Sizes are filtered by stamp only.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN TALLAS DESGLOSE
                sSQL = sSQL & " UNION"
                ' Joined with '//' like ColoresDesglose, so matrix M1 and size 42 give "M1//42".
                sSQL = sSQL & " SELECT 'TallasDesglose','IdMatriz/Talla',IdMatriz + '//' + Talla, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),20 as orden,'M' as Accion FROM TallasDesglose"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN TIPOS DE DESGLOSE
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'TiposDeDesglose','Matriz',Matriz, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM TiposDeDesglose"
                ' Breakdown types are filtered by stamp only.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN PUNTOS DE DESGLOSE
                sSQL = sSQL & " UNION"
                ' The key has eight parts. Only the product code has '/' turned into '|'; the
                ' flags become text through STR.
                sSQL = sSQL & " SELECT 'PuntosDesglose','CodigoPromocion/CodigoProducto/EsArticulo/EsTemporada/EsMarca/EsFabricante/EsSubFamilia/EsFamilia',"
                ' STR right-aligns each flag in ten characters and LTRIM strips the padding, so a
                ' flag of 1 becomes "1" and the parts stay short.
                sSQL = sSQL & " ltrim(CodigoPromocion) + '/' + ltrim(Replace(CodigoProducto,'/','|')) + '/' + LTRIM(STR(EsArticulo)) + '/' + LTRIM(STR(EsTemporada)) + '/' + "
                sSQL = sSQL & " LTRIM(STR(EsMarca)) + '/' + LTRIM(STR(EsFabricante)) + '/' + LTRIM(STR(EsSubFamilia)) + '/' + LTRIM(STR(EsFamilia)), "
                sSQL = sSQL & " DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),50 as orden,'M' as Accion FROM PuntosDesglose"
                ' Breakdown points are not narrowed by the store's promotion list; only the stamp
                ' is tested.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN TEMPORADAS
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'Temporadas','Temporada',Temporada, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Temporadas"
                ' Seasons are filtered by stamp only.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN TIENDAS GRUPO
                sSQL = sSQL & " UNION"
                ' Both store numbers go through STR and LTRIM, so master 5 and store 9 give "5/9".
                sSQL = sSQL & " SELECT 'TiendasGrupo','TiendaMaster/Tienda',ltrim(str(TiendaMaster)) + '/' + ltrim(str(Tienda)), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),45 as orden,'M' as Accion FROM TiendasGrupo"
                ' Every changed TiendasGrupo row is sent, whichever store is master.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN ARTICULOS TIENDA
                sSQL = sSQL & " UNION"
                ' Only this store's own ArticulosTienda rows are sent, even for a subcentral with
                ' dependents.
                sSQL = sSQL & " SELECT 'ArticulosTienda','NumeroDeTienda/CodigoDeArticulo',ltrim(str(NumeroDeTienda)) + '/' + ltrim(CodigoDeArticulo), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),45 as orden,'M' as Accion FROM ArticulosTienda"
                ' Tested on the list row's own stamp.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                ' Store number is compared as a number here, unlike the text Tienda column of the
                ' deletion log.
                sSQL = sSQL & " AND NumeroDeTienda=" & iTienda

            End If
            '/////////////////////////////////////////////////////////////////////////////////////////////
            'SI SE SINCRONIZAN DATOS DEL TPV 
            If DtTienda.Rows(0)("SincronizarConfTpv") Then

                'LAS TIENDAS
                sSQL = sSQL & " UNION"
                ' The store number goes through STR and LTRIM so that the key column stays text,
                ' the same type it has in the other branches of the UNION.
                sSQL = sSQL & " SELECT 'Tiendas','NumeroDeTienda',ltrim(str(NumeroDeTienda)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),30 as orden,'M' as Accion FROM Tiendas"
                ' With TiendasEnvio empty, the branch ends here and every changed store row goes
                ' out, this store's included.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                ' Same DBNull-then-empty guard as the tariff columns. When a value is present, its
                ' text goes inside IN (...) unchanged.
                If DtTienda.Rows(0)("TiendasEnvio") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("TiendasEnvio") <> "" Then
                    ' TiendasEnvio is a comma-separated list of store numbers. When it is empty,
                    ' rows for every store are sent. The same rule is used for tills, alternative
                    ' parameters, alternative tasks and peripherals.
                    sSQL = sSQL & " AND NumeroDeTienda IN (" & DtTienda.Rows(0)("TiendasEnvio") & ")"
                End If
                'LAS CAJAS
                sSQL = sSQL & " UNION"
                ' Orden 31 puts a till after the store rows at 30 when both carry the same stamp
                ' second.
                sSQL = sSQL & " SELECT 'Cajas','NumeroDeTienda/NumeroDeCaja',ltrim(str(NumeroDeTienda)) + '/' + ltrim(str(NumeroDeCaja)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),31 as orden,'M' as Accion FROM Cajas"
                ' Tested on the till row's own stamp.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                If DtTienda.Rows(0)("TiendasEnvio") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("TiendasEnvio") <> "" Then
                    sSQL = sSQL & " AND NumeroDeTienda IN (" & DtTienda.Rows(0)("TiendasEnvio") & ")"
                End If
                'LOS VENDEDORES
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'Vendedores','Vendedor',ltrim(str(Vendedor)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),30 as orden,'M' as Accion FROM Vendedores"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                ' An explicit VendedoresEnvio list wins. An empty list or "0" falls back to the
                ' store group. If the store is master of no group (Pertenece=1), no filter is
                ' added and every seller is sent.
                If DtTienda.Rows(0)("VendedoresEnvio") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("VendedoresEnvio") <> "" AndAlso DtTienda.Rows(0)("VendedoresEnvio") <> "0" Then
                    ' The list text is pasted into IN as it stands, so it has to be a
                    ' comma-separated list of seller numbers: "3,8" gives "AND Vendedor IN (3,8)".
                    sSQL = sSQL & " AND Vendedor IN (" & DtTienda.Rows(0)("VendedoresEnvio") & ")"
                Else
                    ' Limits sellers to this store, the stores in its group and, for a subcentral,
                    ' its dependents. Dependents are only added when the group query returns rows.
                    dt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM TiendasGrupo WHERE TiendaMaster=" & iTienda & " AND Pertenece=1")
                    ' Only group rows where this store is TiendaMaster and Pertenece is 1 count.
                    ' Groups where this store is only a member are ignored.
                    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                        ' Store 5 with group rows for stores 4 and 9 gives "AND
                        ' (Vendedores.Tienda=5 OR Vendedores.Tienda=4 OR Vendedores.Tienda=9)".
                        sSQL = sSQL & " AND (Vendedores.Tienda=" & iTienda
                        ' Each group row adds one OR term from its Tienda column.
                        For iFila = 0 To dt.Rows.Count - 1
                            sSQL = sSQL & " OR Vendedores.Tienda=" & dt.Rows(iFila)("Tienda")
                        Next
                        ' Dependents are added to the same parenthesised list, before the closing
                        ' parenthesis.
                        If bEsSubcentral Then
                            For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                                sSQL = sSQL & " OR Vendedores.Tienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                            Next
                        End If
                        ' Closes the list. Without it, the ORs would escape the AND with the stamp
                        ' test.
                        sSQL = sSQL & ")"
                    End If
                End If
                'LOS TPVPERMISOS VENDEDORES
                sSQL = sSQL & " UNION"
                ' Permissions follow the same seller filter through the join, so a permission for
                ' a seller that is not sent is not sent either.
                sSQL = sSQL & " SELECT 'TpvPermisosVendedores','Vendedor/TPVTareaID',ltrim(str(TpvPermisosVendedores.Vendedor)) + '/' + TPVTareaID, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,TpvPermisosVendedores.FechaUltimaModificacion), TpvPermisosVendedores.FechaUltimaModificacion),40 as orden,'M' as Accion FROM TpvPermisosVendedores"
                ' The join gives access to Vendedores.Tienda for the group filter. Columns are
                ' qualified because both tables have Vendedor and FechaUltimaModificacion.
                sSQL = sSQL & " INNER JOIN Vendedores ON TpvPermisosVendedores.Vendedor=Vendedores.Vendedor"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,TpvPermisosVendedores.FechaUltimaModificacion), TpvPermisosVendedores.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                ' Repeats the seller filter of the Vendedores branch, with its own TiendasGrupo
                ' query. A change to one block has to be mirrored in the other, or permissions and
                ' sellers would be chosen by different rules.
                If DtTienda.Rows(0)("VendedoresEnvio") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("VendedoresEnvio") <> "" AndAlso DtTienda.Rows(0)("VendedoresEnvio") <> "0" Then
                    sSQL = sSQL & " AND Vendedores.Vendedor IN (" & DtTienda.Rows(0)("VendedoresEnvio") & ")"
                Else
                    ' The same group query as for sellers; dt is overwritten with an identical
                    ' result.
                    dt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM TiendasGrupo WHERE TiendaMaster=" & iTienda & " AND Pertenece=1")
                    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                        sSQL = sSQL & " AND (Vendedores.Tienda=" & iTienda
                        For iFila = 0 To dt.Rows.Count - 1
                            sSQL = sSQL & " OR Vendedores.Tienda=" & dt.Rows(iFila)("Tienda")
                        Next
                        If bEsSubcentral Then
                            For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                                sSQL = sSQL & " OR Vendedores.Tienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                            Next
                        End If
                        ' Closes the permission seller list.
                        sSQL = sSQL & ")"
                    End If
                End If
                'LAS CRMS
                sSQL = sSQL & " UNION"
                ' The casts give UNION a string type it can compare. Text longer than 2000
                ' characters is cut.
                sSQL = sSQL & " SELECT 'TpvCrm','Pregunta/Respuesta',ltrim(cast(Pregunta as nvarchar(2000))) + '/' + ltrim(cast(Respuesta as nvarchar(2000))),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM TpvCrm"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN PARAMETROS TPV
                sSQL = sSQL & " UNION"
                ' Parameters are not narrowed by store; every changed row is sent. The key joins
                ' three left-trimmed parts.
                sSQL = sSQL & " SELECT 'TpvParametros','Ambito/Seccion/Clave',ltrim(Ambito) + '/' + ltrim(Seccion) + '/' + ltrim(Clave),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM TpvParametros"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN PARAMETROS ALTERNATIVOS
                sSQL = sSQL & " UNION"
                ' Store and till numbers go through STR and LTRIM before being joined with the
                ' text parts, so the whole key is one string of five parts.
                sSQL = sSQL & " SELECT 'TpvParametrosAlternativos','NumeroDeTienda/NumeroDeCaja/Ambito/Seccion/Clave',ltrim(str(NumeroDeTienda)) + '/' + ltrim(str(NumeroDeCaja)) + '/' + ltrim(Ambito) + '/' + ltrim(Seccion) + '/' + ltrim(Clave),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),35 as orden,'M' as Accion FROM TpvParametrosAlternativos"
                ' The TiendasEnvio filter is added after this stamp test and joined to it with
                ' AND.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                If DtTienda.Rows(0)("TiendasEnvio") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("TiendasEnvio") <> "" Then
                    sSQL = sSQL & " AND NumeroDeTienda IN (" & DtTienda.Rows(0)("TiendasEnvio") & ")"
                End If
                'EN LAS TPVTAREAS
                sSQL = sSQL & " UNION"
                ' Menu tasks are filtered by stamp only.
                sSQL = sSQL & " SELECT 'TpvTareas','IdMenu',ltrim(IdMenu),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM TpvTareas"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN LAS TAREAS ALTERNATIVAS
                sSQL = sSQL & " UNION"
                ' The key is store, till and menu id, with the two numbers turned into text.
                sSQL = sSQL & " SELECT 'TpvTareasAlternativos','NumeroDeTienda/NumeroDeCaja/IdMenu',ltrim(str(NumeroDeTienda)) + '/' + ltrim(str(NumeroDeCaja)) + '/' + ltrim(IdMenu),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),35 as orden,'M' as Accion FROM TpvTareasAlternativos"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                If DtTienda.Rows(0)("TiendasEnvio") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("TiendasEnvio") <> "" Then
                    sSQL = sSQL & " AND NumeroDeTienda IN (" & DtTienda.Rows(0)("TiendasEnvio") & ")"
                End If
                'EN LAS MESAS
                sSQL = sSQL & " UNION"
                ' Tables are not narrowed by TiendasEnvio; rows for every store are sent.
                sSQL = sSQL & " SELECT 'Mesas','Mesa/NumeroDeTienda/Caja/Salon',ltrim(str(Mesa)) + '/' + ltrim(str(NumeroDeTienda)) + '/' + ltrim(str(Caja)) + '/' +  ltrim(Salon),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),50 as orden,'M' as Accion FROM Mesas"
                ' The key has four parts: the three numbers turned into text, then Salon.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN DESGLOSE MONETARIO
                sSQL = sSQL & " UNION"
                ' Base is cast to nvarchar(5) and right-trimmed, so the key stays text when joined
                ' with FormaDePago.
                sSQL = sSQL & " SELECT 'DesgloseMonetario','FormaDePago/Base',FormaDePago + '/' + rtrim(CAST(Base AS nvarchar(5))), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),30 as orden,'M' as Accion FROM DesgloseMonetario"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN LAS SECCIONES
                sSQL = sSQL & " UNION"
                ' Sections are filtered by stamp only.
                sSQL = sSQL & " SELECT 'Secciones','SeccionId',ltrim(SeccionId),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),35 as orden,'M' as Accion FROM Secciones"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

            End If
            '/////////////////////////////////////////////////////////////////////////////////////////////
            'SI SE SINCRONIZAN DATOS DE TPVCLIENTES
            If DtTienda.Rows(0)("SincronizarClientes") Then
                'EN TABLA DE TIPOS DE CLIENTE
                sSQL = sSQL & " UNION"
                ' Customer types are sent whole; the customer filters below do not apply to them.
                sSQL = sSQL & " SELECT 'TiposDeCliente','TipoDeCliente',TipoDeCliente, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM TiposDeCliente"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN TABLA DE CLIENTES
                sSQL = sSQL & " UNION"
                ' STR pads to ten characters, so LTRIM is needed. 42 becomes "        42" and then
                ' "42". A number longer than ten digits comes out as asterisks.
                sSQL = sSQL & " SELECT 'Clientes','CodigoDeCliente',ltrim(str(CodigoDeCliente)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),40 as orden,'M' as Accion FROM Clientes"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                ' An explicit ClientesEnvio list of customer codes wins. Otherwise customers of
                ' this store and its group are sent. With neither, every customer is sent.
                If DtTienda.Rows(0)("ClientesEnvio") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("ClientesEnvio") <> "" Then
                    ' ClientesEnvio is pasted into IN unchanged, so it holds comma-separated
                    ' customer codes.
                    sSQL = sSQL & " AND CodigoDeCliente IN (" & DtTienda.Rows(0)("ClientesEnvio") & ")"
                Else
                    ' This group filter lists this store and its group stores only. Unlike the
                    ' seller filter, dependents are not added here; they get their own Clientes
                    ' branches below instead.
                    dt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM TiendasGrupo WHERE TiendaMaster=" & iTienda & " AND Pertenece=1")
                    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                        ' Tested on Clientes.Tienda. The qualified name matches the joined
                        ' branches that reuse this pattern.
                        sSQL = sSQL & " AND (Clientes.Tienda=" & iTienda
                        For iFila = 0 To dt.Rows.Count - 1
                            sSQL = sSQL & " OR Clientes.Tienda=" & dt.Rows(iFila)("Tienda")
                        Next
                        ' Closes the store list, keeping its ORs inside the AND with the stamp
                        ' test.
                        sSQL = sSQL & ")"
                    End If
                End If
                ' Each dependent gets its own Clientes branch with its own list or group filter. A
                ' dependent with no list and no group adds nothing, because the main branch above
                ' already decides for that case.
                If bEsSubcentral Then
                    Dim DTt As DataTable
                    Dim DTt2 As DataTable
                    Dim sWhereClientes As String
                    For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                        ' Reset for each dependent, so one dependent's filter never carries into
                        ' the next branch.
                        sWhereClientes = ""
                        DTt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda"))
                        ' A dependent's own list wins over its group, the same rule used for the
                        ' subcentral.
                        If DTt.Rows(0)("ClientesEnvio") IsNot DBNull.Value AndAlso DTt.Rows(0)("ClientesEnvio") <> "" Then
                            sWhereClientes = sWhereClientes & " AND CodigoDeCliente IN (" & DTt.Rows(0)("ClientesEnvio") & ")"
                        Else
                            ' The group is looked up with the dependent as TiendaMaster, not the
                            ' subcentral.
                            DTt2 = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM TiendasGrupo WHERE TiendaMaster=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda") & " AND Pertenece=1")
                            If Not DTt2 Is Nothing AndAlso DTt2.Rows.Count > 0 Then
                                sWhereClientes = sWhereClientes & " AND (Clientes.Tienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                                ' The inner loop uses its own counter i because iFila is still
                                ' counting dependents.
                                For i As Integer = 0 To DTt2.Rows.Count - 1
                                    sWhereClientes = sWhereClientes & " OR Clientes.Tienda=" & DTt2.Rows(i)("Tienda")
                                Next
                                sWhereClientes = sWhereClientes & ")"
                            End If
                        End If
                        ' An empty filter adds no branch. Adding one would send every changed
                        ' customer.
                        If sWhereClientes.Length > 0 Then
                            sSQL = sSQL & " UNION"
                            ' The branch repeats the main Clientes SELECT exactly, so a customer
                            ' matched by both yields identical rows that the UNION merges.
                            sSQL = sSQL & " SELECT 'Clientes','CodigoDeCliente',ltrim(str(CodigoDeCliente)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),40 as orden,'M' as Accion FROM Clientes"
                            sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                            ' The filter text begins with " AND", so it attaches directly after
                            ' the stamp test.
                            sSQL = sSQL & sWhereClientes
                        End If
                    Next
                End If

                sSQL = sSQL & " UNION"
                ' Price scales are keyed by IdPromo. Columns are qualified because Clientes,
                ' joined next, also has FechaUltimaModificacion and CodigoDeCliente.
                sSQL = sSQL & " SELECT 'ClientesPreciosEscalado','IdPromo',IdPromo,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ClientesPreciosEscalado.FechaUltimaModificacion), ClientesPreciosEscalado.FechaUltimaModificacion),50 as orden,'M' as Accion FROM ClientesPreciosEscalado"
                ' The join limits price scales to rows whose customer exists, and lets the store
                ' filter below test Clientes.Tienda.
                sSQL = sSQL & " INNER JOIN Clientes ON Clientes.CodigoDeCliente=ClientesPreciosEscalado.CodigoDeCliente"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ClientesPreciosEscalado.FechaUltimaModificacion), ClientesPreciosEscalado.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                If DtTienda.Rows(0)("ClientesEnvio") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("ClientesEnvio") <> "" Then
                    ' The list is tested against the scale's own CodigoDeCliente, which the join
                    ' makes equal to Clientes.CodigoDeCliente.
                    sSQL = sSQL & " AND ClientesPreciosEscalado.CodigoDeCliente IN (" & DtTienda.Rows(0)("ClientesEnvio") & ")"
                Else
                    ' Same group filter as the Clientes branch, tested on the joined customer's
                    ' store.
                    dt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM TiendasGrupo WHERE TiendaMaster=" & iTienda & " AND Pertenece=1")
                    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                        sSQL = sSQL & " AND (Clientes.Tienda=" & iTienda
                        For iFila = 0 To dt.Rows.Count - 1
                            sSQL = sSQL & " OR Clientes.Tienda=" & dt.Rows(iFila)("Tienda")
                        Next
                        sSQL = sSQL & ")"
                    End If
                End If
                ' Per-dependent scale branches follow the Clientes pattern: the list first, the
                ' group second, nothing when neither is set.
                If bEsSubcentral Then
                    Dim DTt As DataTable
                    Dim DTt2 As DataTable
                    Dim sWhereClientesPreciosEscalado As String
                    For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                        sWhereClientesPreciosEscalado = ""
                        DTt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda"))
                        If DTt.Rows(0)("ClientesEnvio") IsNot DBNull.Value AndAlso DTt.Rows(0)("ClientesEnvio") <> "" Then
                            ' Qualified with ClientesPreciosEscalado because Clientes carries the
                            ' same column name.
                            sWhereClientesPreciosEscalado = sWhereClientesPreciosEscalado & " AND ClientesPreciosEscalado.CodigoDeCliente IN (" & DTt.Rows(0)("ClientesEnvio") & ")"
                        Else
                            DTt2 = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM TiendasGrupo WHERE TiendaMaster=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda") & " AND Pertenece=1")
                            If Not DTt2 Is Nothing AndAlso DTt2.Rows.Count > 0 Then
                                sWhereClientesPreciosEscalado = sWhereClientesPreciosEscalado & " AND (Clientes.Tienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                                For i As Integer = 0 To DTt2.Rows.Count - 1
                                    sWhereClientesPreciosEscalado = sWhereClientesPreciosEscalado & " OR Clientes.Tienda=" & DTt2.Rows(i)("Tienda")
                                Next
                                sWhereClientesPreciosEscalado = sWhereClientesPreciosEscalado & ")"
                            End If
                        End If
                        If sWhereClientesPreciosEscalado.Length > 0 Then
                            sSQL = sSQL & " UNION"
                            ' Same SELECT and join as the main scale branch, so rows matched twice
                            ' merge in the UNION.
                            sSQL = sSQL & " SELECT 'ClientesPreciosEscalado','IdPromo',IdPromo,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ClientesPreciosEscalado.FechaUltimaModificacion), ClientesPreciosEscalado.FechaUltimaModificacion),50 as orden,'M' as Accion FROM ClientesPreciosEscalado"
                            sSQL = sSQL & " INNER JOIN Clientes ON Clientes.CodigoDeCliente=ClientesPreciosEscalado.CodigoDeCliente"
                            sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ClientesPreciosEscalado.FechaUltimaModificacion), ClientesPreciosEscalado.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                            sSQL = sSQL & sWhereClientesPreciosEscalado
                        End If
                    Next
                End If

                sSQL = sSQL & " UNION"
                ' Type-level scales need their own branch. The customer join above drops rows
                ' whose CodigoDeCliente is NULL, and rows with 0 unless a customer numbered 0
                ' exists.
                sSQL = sSQL & " SELECT 'ClientesPreciosEscalado','IdPromo',IdPromo,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ClientesPreciosEscalado.FechaUltimaModificacion), ClientesPreciosEscalado.FechaUltimaModificacion),50 as orden,'M' as Accion FROM ClientesPreciosEscalado"
                ' Scales set by customer type carry no customer code (0 or NULL). They are sent
                ' whatever the store's customer filter, provided the type exists.
                sSQL = sSQL & " INNER JOIN TiposDeCliente ON TiposDeCliente.TipoDeCliente=ClientesPreciosEscalado.TipoDeCliente AND (ClientesPreciosEscalado.CodigoDeCliente=0 OR ClientesPreciosEscalado.CodigoDeCliente IS NULL)"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ClientesPreciosEscalado.FechaUltimaModificacion), ClientesPreciosEscalado.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                sSQL = sSQL & " UNION"
                ' The customer number goes through STR and LTRIM and is joined with the centre
                ' code, so 42 and C1 give "42/C1".
                sSQL = sSQL & " SELECT 'DireccionesEnvioCliente','Cliente/Centro',ltrim(str(Cliente)) + '/' + Centro, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,DireccionesEnvioCliente.FechaUltimaModificacion), DireccionesEnvioCliente.FechaUltimaModificacion),50 as orden,'M' as Accion FROM DireccionesEnvioCliente"
                ' Delivery addresses use the same customer filters as Clientes, applied through
                ' the Cliente column.
                sSQL = sSQL & " INNER JOIN Clientes ON Clientes.CodigoDeCliente=DireccionesEnvioCliente.Cliente"
                ' Tested on the address row's own stamp, qualified because Clientes has one too.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,DireccionesEnvioCliente.FechaUltimaModificacion), DireccionesEnvioCliente.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                If DtTienda.Rows(0)("ClientesEnvio") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("ClientesEnvio") <> "" Then
                    ' The list is compared with Cliente, the address's customer column, which the
                    ' join ties to Clientes.CodigoDeCliente.
                    sSQL = sSQL & " AND Cliente IN (" & DtTienda.Rows(0)("ClientesEnvio") & ")"
                Else
                    dt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM TiendasGrupo WHERE TiendaMaster=" & iTienda & " AND Pertenece=1")
                    If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                        sSQL = sSQL & " AND (Clientes.Tienda=" & iTienda
                        For iFila = 0 To dt.Rows.Count - 1
                            sSQL = sSQL & " OR Clientes.Tienda=" & dt.Rows(iFila)("Tienda")
                        Next
                        sSQL = sSQL & ")"
                    End If
                End If

                ' Per-dependent address branches follow the Clientes pattern and test the list
                ' against Cliente.
                If bEsSubcentral Then
                    Dim DTt As DataTable
                    Dim DTt2 As DataTable
                    Dim sWhereClientes As String
                    For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                        sWhereClientes = ""
                        DTt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda"))
                        ' A dependent's list uses Cliente, matching the main address branch.
                        If DTt.Rows(0)("ClientesEnvio") IsNot DBNull.Value AndAlso DTt.Rows(0)("ClientesEnvio") <> "" Then
                            sWhereClientes = sWhereClientes & " AND Cliente IN (" & DTt.Rows(0)("ClientesEnvio") & ")"
                        Else
                            DTt2 = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM TiendasGrupo WHERE TiendaMaster=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda") & " AND Pertenece=1")
                            If Not DTt2 Is Nothing AndAlso DTt2.Rows.Count > 0 Then
                                sWhereClientes = sWhereClientes & " AND (Clientes.Tienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                                For i As Integer = 0 To DTt2.Rows.Count - 1
                                    sWhereClientes = sWhereClientes & " OR Clientes.Tienda=" & DTt2.Rows(i)("Tienda")
                                Next
                                sWhereClientes = sWhereClientes & ")"
                            End If
                        End If
                        If sWhereClientes.Length > 0 Then
                            sSQL = sSQL & " UNION"
                            sSQL = sSQL & " SELECT 'DireccionesEnvioCliente','Cliente/Centro',ltrim(str(Cliente)) + '/' + Centro, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,DireccionesEnvioCliente.FechaUltimaModificacion), DireccionesEnvioCliente.FechaUltimaModificacion),50 as orden,'M' as Accion FROM DireccionesEnvioCliente"
                            sSQL = sSQL & " INNER JOIN Clientes ON Clientes.CodigoDeCliente=DireccionesEnvioCliente.Cliente"
                            sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,DireccionesEnvioCliente.FechaUltimaModificacion), DireccionesEnvioCliente.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                            ' The dependent's filter follows the stamp test directly.
                            sSQL = sSQL & sWhereClientes
                        End If
                    Next
                End If

            End If
            '/////////////////////////////////////////////////////////////////////////////////////////////
            'SI SE SINCRONIZAN OTRAS TABLAS
            If DtTienda.Rows(0)("SincronizarTablasVarias") Then
                'EN TABLA FORMAS DE PAGO
                sSQL = sSQL & " UNION"
                ' Payment methods and the lookup tables after them in this block are sent whole,
                ' without store filters, unless noted otherwise.
                sSQL = sSQL & " SELECT 'FormasDePago','FormaDePago',FormaDePago, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),20 as orden,'M' as Accion FROM FormasDePago"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN TABLA DE IVA DE EMPRESA
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'IvaEmpresa','Tipo',Tipo, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM IvaEmpresa"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN TABLA DE SERIES DE DOCUMENTOS
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'SeriesDocumentos','Serie',Serie, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM SeriesDocumentos"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN TABLA DE ALMACENES
                sSQL = sSQL & " UNION"
                ' The warehouse code is turned into text with STR and LTRIM so the key column
                ' stays a string.
                sSQL = sSQL & " SELECT 'Almacenes','CodigoDeAlmacen',ltrim(str(CodigoDeAlmacen)), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),30 as orden,'M' as Accion FROM Almacenes"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                ' An empty or NULL AlmacenesEnvio leaves the branch unfiltered, so every changed
                ' warehouse is sent.
                If DtTienda.Rows(0)("AlmacenesEnvio") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("AlmacenesEnvio") <> "" Then
                    sSQL = sSQL & " AND CodigoDeAlmacen IN (" & DtTienda.Rows(0)("AlmacenesEnvio") & ")"
                End If
                ' A dependent with its own AlmacenesEnvio adds a branch for its list. A dependent
                ' without one adds nothing, so the subcentral's rule decides for it.
                If bEsSubcentral Then
                    Dim DTt As DataTable
                    For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                        ' Only AlmacenesEnvio is fetched for each dependent.
                        DTt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT AlmacenesEnvio FROM Tiendas WHERE NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda"))
                        If DTt.Rows(0)("AlmacenesEnvio") IsNot DBNull.Value AndAlso DTt.Rows(0)("AlmacenesEnvio") <> "" Then
                            sSQL = sSQL & " UNION"
                            sSQL = sSQL & " SELECT 'Almacenes','CodigoDeAlmacen',ltrim(str(CodigoDeAlmacen)), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),30 as orden,'M' as Accion FROM Almacenes"
                            sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                            ' The dependent's list is pasted into IN unchanged, like the
                            ' subcentral's.
                            sSQL = sSQL & " AND CodigoDeAlmacen IN (" & DTt.Rows(0)("AlmacenesEnvio") & ")"
                        End If
                    Next
                End If

                'EN MODISTAS
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'Modistas','Nombre',Nombre, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Modistas"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN TIPO DE DOCUMENTO
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'TiposDeDocumento','TipoDeDocumento',TipoDeDocumento, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM TiposDeDocumento"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN TIPOS DE MOVIMIENTO DE ALMACEN
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'TiposMovimientoAlmacen','TipoDeMovimiento',TipoDeMovimiento, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM TiposMovimientoAlmacen"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN ZONAS
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'Zonas','Zona',Zona, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Zonas"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN TIPOS DE REPARTO
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'TiposDeReparto','TipoDeReparto',TipoDeReparto,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM TiposDeReparto"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN PERFILES DE TIENDA
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'PerfilesTienda','Perfil',Perfil,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),25 as orden,'M' as Accion FROM PerfilesTienda"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN PERFILES DE CAJA
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'PerfilesCaja','Perfil',Perfil,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),25 as orden,'M' as Accion FROM PerfilesCaja"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN AGENCIAS DE TRANSPORTE
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'AgenciasDeTransporte','AgenciaDeTransporte',AgenciaDeTransporte, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM AgenciasDeTransporte"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN CONCEPTOS DE CUENTAS
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'ConceptosCuentas','IdConcepto',IdConcepto, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM ConceptosCuentas"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN CONCEPTOS DE CUENTAS ALTERNATIVAS
                sSQL = sSQL & " UNION"
                ' The warehouse number is turned into text and joined with the concept id.
                ' Alternative concepts are not filtered by AlmacenesEnvio.
                sSQL = sSQL & " SELECT 'ConceptosCuentasAlternativas','CodigoDeAlmacen/IdConcepto',ltrim(str(CodigoDeAlmacen)) + '/' + IdConcepto, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM ConceptosCuentasAlternativas"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN DEPARTAMENTOS
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'Departamentos','Descripcion',Descripcion, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Departamentos"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN DESCRIPCION ARTICULOS IDIOMA
                sSQL = sSQL & " UNION"
                ' Descriptions are keyed by article code and language as stored, and are not
                ' narrowed by the store's article list.
                sSQL = sSQL & " SELECT 'DescripcionArticulosIdioma','CodigoDeArticulo/Idioma',CodigoDeArticulo + '/' + Idioma, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),50 as orden,'M' as Accion FROM DescripcionArticulosIdioma"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN DESCRIPCION FAMILIAS IDIOMA
                sSQL = sSQL & " UNION"
                ' Family descriptions are keyed by family and language as stored.
                sSQL = sSQL & " SELECT 'DescripcionFamiliasIdiomas','Familia/Idioma',Familia + '/' + Idioma, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),20 as orden,'M' as Accion FROM DescripcionFamiliasIdiomas"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'EN DESCRIPCION SUBFAMILIAS IDIOMA
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'DescripcionSubFamiliasIdiomas','SubFamilia/Idioma',SubFamilia + '/' + Idioma, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),20 as orden,'M' as Accion FROM DescripcionSubFamiliasIdiomas"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN EMPRESAS PARAMETROS
                sSQL = sSQL & " UNION"
                ' Company parameters are sent whole. This is separate from the single
                ' CatalogoTiendas value read earlier to build the query.
                sSQL = sSQL & " SELECT 'EmpresaParametros','Seccion/Clave',Seccion + '/' + Clave, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),60 as orden,'M' as Accion FROM EmpresaParametros"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'RESTO DIRECCIONES VARIAS
                sSQL = sSQL & " UNION"
                ' Id goes through STR and then both trims, so 42 becomes "42".
                sSQL = sSQL & " SELECT 'DireccionesVarias','Id',rtrim(ltrim(str(Id))), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),50 as orden,'M' as Accion FROM DireccionesVarias"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                ' General addresses only; customer and supplier addresses come from the branches
                ' below and follow their own filters. "Cliente Potencial" addresses are never
                ' sent.
                sSQL = sSQL & " AND Tipo<>'Cliente' AND Tipo<>'Cliente Potencial' AND Tipo<>'Proveedor'"

                ' Customer addresses are sent only when the store takes customers too, and they
                ' use the same customer filters.
                If DtTienda.Rows(0)("SincronizarClientes") Then
                    sSQL = sSQL & " UNION"
                    ' Customer addresses link through ValorTipo. The Tipo test inside the ON
                    ' clause keeps supplier and other address rows out of this join.
                    sSQL = sSQL & " SELECT 'DireccionesVarias','Id',rtrim(ltrim(str(DireccionesVarias.Id))), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,DireccionesVarias.FechaUltimaModificacion), DireccionesVarias.FechaUltimaModificacion),50 as orden,'M' as Accion FROM DireccionesVarias"
                    sSQL = sSQL & " INNER JOIN Clientes ON Clientes.CodigoDeCliente=DireccionesVarias.ValorTipo AND Tipo='Cliente'"
                    sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,DireccionesVarias.FechaUltimaModificacion), DireccionesVarias.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                    If DtTienda.Rows(0)("ClientesEnvio") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("ClientesEnvio") <> "" Then
                        ' The list is matched against ValorTipo, which the join ties to the
                        ' customer code.
                        sSQL = sSQL & " AND ValorTipo IN (" & DtTienda.Rows(0)("ClientesEnvio") & ")"
                    Else
                        ' The group query is repeated for this section; dt is overwritten.
                        dt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM TiendasGrupo WHERE TiendaMaster=" & iTienda & " AND Pertenece=1")
                        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                            sSQL = sSQL & " AND (Clientes.Tienda=" & iTienda
                            For iFila = 0 To dt.Rows.Count - 1
                                sSQL = sSQL & " OR Clientes.Tienda=" & dt.Rows(iFila)("Tienda")
                            Next
                            sSQL = sSQL & ")"
                        End If
                    End If
                    ' Per-dependent customer-address branches follow the same list-then-group
                    ' pattern as Clientes.
                    If bEsSubcentral Then
                        Dim DTt As DataTable
                        Dim DTt2 As DataTable
                        Dim sWhereDireccionesVarias As String
                        For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                            sWhereDireccionesVarias = ""
                            DTt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda"))
                            ' The dependent's list wins over its group here too.
                            If DTt.Rows(0)("ClientesEnvio") IsNot DBNull.Value AndAlso DTt.Rows(0)("ClientesEnvio") <> "" Then
                                sWhereDireccionesVarias = sWhereDireccionesVarias & " AND ValorTipo IN (" & DTt.Rows(0)("ClientesEnvio") & ")"
                            Else
                                DTt2 = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM TiendasGrupo WHERE TiendaMaster=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda") & " AND Pertenece=1")
                                If Not DTt2 Is Nothing AndAlso DTt2.Rows.Count > 0 Then
                                    sWhereDireccionesVarias = sWhereDireccionesVarias & " AND (Clientes.Tienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda")
                                    For i As Integer = 0 To DTt2.Rows.Count - 1
                                        sWhereDireccionesVarias = sWhereDireccionesVarias & " OR Clientes.Tienda=" & DTt2.Rows(i)("Tienda")
                                    Next
                                    sWhereDireccionesVarias = sWhereDireccionesVarias & ")"
                                End If
                            End If
                            ' An empty filter adds no branch, which would otherwise send every
                            ' customer address.
                            If sWhereDireccionesVarias.Length > 0 Then
                                sSQL = sSQL & " UNION"
                                sSQL = sSQL & " SELECT 'DireccionesVarias','Id',rtrim(ltrim(str(DireccionesVarias.Id))), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,DireccionesVarias.FechaUltimaModificacion), DireccionesVarias.FechaUltimaModificacion),50 as orden,'M' as Accion FROM DireccionesVarias"
                                sSQL = sSQL & " INNER JOIN Clientes ON Clientes.CodigoDeCliente=DireccionesVarias.ValorTipo AND Tipo='Cliente'"
                                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,DireccionesVarias.FechaUltimaModificacion), DireccionesVarias.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                                sSQL = sSQL & sWhereDireccionesVarias
                            End If
                        Next
                    End If

                End If
                ' With full supplier sync, addresses of every supplier are sent. Otherwise only
                ' those of the store's associated supplier and its dependents' associated
                ' suppliers.
                If DtTienda.Rows(0)("SincronizarProveedores") Then
                    'EN LAS DIRECCIONES VARIAS DEL PROVEEDOR
                    sSQL = sSQL & " UNION"
                    ' Addresses of all suppliers. The join keeps Tipo 'Proveedor' rows whose
                    ' supplier exists.
                    sSQL = sSQL & " SELECT 'DireccionesVarias','Id',rtrim(ltrim(str(DireccionesVarias.Id))), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,DireccionesVarias.FechaUltimaModificacion), DireccionesVarias.FechaUltimaModificacion),50 as orden,'M' as Accion FROM DireccionesVarias"
                    sSQL = sSQL & " INNER JOIN Proveedores ON Proveedores.CodigoDeProveedor=DireccionesVarias.ValorTipo AND Tipo='Proveedor'"
                    sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,DireccionesVarias.FechaUltimaModificacion), DireccionesVarias.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                ElseIf Not DtTienda.Rows(0)("ProveedorAsociado") Is DBNull.Value Then
                    sSQL = sSQL & " UNION"
                    sSQL = sSQL & " SELECT 'DireccionesVarias','Id',rtrim(ltrim(str(DireccionesVarias.Id))), DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,DireccionesVarias.FechaUltimaModificacion), DireccionesVarias.FechaUltimaModificacion),50 as orden,'M' as Accion FROM DireccionesVarias"
                    sSQL = sSQL & " INNER JOIN Proveedores ON Proveedores.CodigoDeProveedor=DireccionesVarias.ValorTipo AND Tipo='Proveedor'"
                    sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,DireccionesVarias.FechaUltimaModificacion), DireccionesVarias.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                    ' ProveedorAsociado is pasted as a number. With supplier 12 the text reads
                    ' "AND (CodigoDeProveedor=12", and dependents extend it before the closing
                    ' parenthesis.
                    sSQL = sSQL & " AND (CodigoDeProveedor=" & DtTienda.Rows(0)("ProveedorAsociado")
                    If bEsSubcentral Then
                        Dim DTt As DataTable
                        For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                            ' Only ProveedorAsociado is fetched for each dependent.
                            DTt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT ProveedorAsociado FROM Tiendas WHERE NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda"))
                            ' A dependent with no associated supplier adds nothing to the list.
                            If Not DTt.Rows(0)("ProveedorAsociado") Is DBNull.Value Then
                                sSQL = sSQL & " OR CodigoDeProveedor=" & DTt.Rows(0)("ProveedorAsociado")
                            End If
                        Next
                    End If
                    ' Closes the supplier list opened after the stamp test.
                    sSQL = sSQL & ")"
                End If

                'EN LAS DIVISAS
                sSQL = sSQL & " UNION"
                ' Currencies are filtered by stamp only.
                sSQL = sSQL & " SELECT 'Divisas','Divisa',Divisa, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Divisas"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN LOS IDIOMAS
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'Idiomas','Idioma',Idioma, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Idiomas"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN GRUPOS DE USUARIOS
                sSQL = sSQL & " UNION"
                ' User groups are sent whole.
                sSQL = sSQL & " SELECT 'Grupos','Codigo',Codigo, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Grupos"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                sSQL = sSQL & " UNION"
                ' Group permissions are sent only when both the group and the task exist.
                sSQL = sSQL & " SELECT 'PermisosGrupos','Codigo/Tarea',PermisosGrupos.Codigo + '/' + PermisosGrupos.Tarea, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,PermisosGrupos.FechaUltimaModificacion), PermisosGrupos.FechaUltimaModificacion),20 as orden,'M' as Accion FROM PermisosGrupos"
                sSQL = sSQL & " INNER JOIN Grupos ON Grupos.Codigo=PermisosGrupos.Codigo INNER JOIN Tareas ON Tareas.Tarea=PermisosGrupos.Tarea"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,PermisosGrupos.FechaUltimaModificacion), PermisosGrupos.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN PAISES
                sSQL = sSQL & " UNION"
                ' Countries are filtered by stamp only.
                sSQL = sSQL & " SELECT 'Paises','Pais',Pais, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Paises"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN POBLACIONES
                sSQL = sSQL & " UNION"
                ' The postal code is joined to its country, both as stored.
                sSQL = sSQL & " SELECT 'Poblaciones','Pais/CodigoPostal',Pais + '/' + CodigoPostal, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),20 as orden,'M' as Accion FROM Poblaciones"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN PROVINCIAS
                sSQL = sSQL & " UNION"
                sSQL = sSQL & " SELECT 'Provincias','CodigoDeProvincia',CodigoDeProvincia, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Provincias"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN EL USUARIO
                sSQL = sSQL & " UNION"
                ' Users are sent whole, with no store filter.
                sSQL = sSQL & " SELECT 'Usuarios','Codigo',Codigo, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Usuarios"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                'LOS PERMISOS DEL USUARIO
                sSQL = sSQL & " UNION"
                ' Both key parts are concatenated as stored, so Codigo and Tarea are joined with
                ' '/' without STR.
                sSQL = sSQL & " SELECT 'PermisosUsuarios','Codigo/Tarea',PermisosUsuarios.Codigo + '/' + PermisosUsuarios.Tarea, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,PermisosUsuarios.FechaUltimaModificacion), PermisosUsuarios.FechaUltimaModificacion),20 as orden,'M' as Accion FROM PermisosUsuarios"
                ' User permissions are sent only when both the user and the task exist.
                sSQL = sSQL & " INNER JOIN Usuarios ON Usuarios.Codigo=PermisosUsuarios.Codigo INNER JOIN Tareas ON Tareas.Tarea=PermisosUsuarios.Tarea"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,PermisosUsuarios.FechaUltimaModificacion), PermisosUsuarios.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN LAS TAREAS
                sSQL = sSQL & " UNION"
                ' Tasks are filtered by stamp only.
                sSQL = sSQL & " SELECT 'Tareas','Tarea',Tarea, DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM Tareas"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'SI ES UNA TIENDA FRANQUICIA SE EVITAN LOS BANCOS
                If DtTienda.Rows(0)("Franquicia") Is DBNull.Value OrElse Not DtTienda.Rows(0)("Franquicia") Then

                    'EN BANCOS
                    sSQL = sSQL & " UNION"
                    ' A NULL Franquicia counts as not a franchise, so banks are sent.
                    sSQL = sSQL & " SELECT 'Bancos','CodigoDeBanco',ltrim(str(CodigoDeBanco)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),20 as orden,'M' as Accion FROM Bancos"
                    ' The bank code is turned into text with STR and LTRIM.
                    sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                End If

                'EN EMPRESA
                sSQL = sSQL & " UNION"
                ' The company row is turned into text by number, Orden 20.
                sSQL = sSQL & " SELECT 'Empresa','NumeroDeEmpresa',ltrim(str(NumeroDeEmpresa)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),20 as orden,'M' as Accion FROM Empresa"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN PROCESOS ESPECIALES
                sSQL = sSQL & " UNION"
                ' Special processes are filtered by stamp only.
                sSQL = sSQL & " SELECT 'ProcesosEspeciales','IdProceso',IdProceso,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),60 as orden,'M' as Accion FROM ProcesosEspeciales"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

            End If
            '/////////////////////////////////////////////////////////////////////////////////////////////
            If DtTienda.Rows(0)("SincronizarPerifericos") Then
                'EN PERIFERICOS
                sSQL = sSQL & " UNION"
                ' The key is store, till and device number, each turned into text with STR and
                ' LTRIM.
                sSQL = sSQL & " SELECT 'TPVPerifericos','NumeroDeTienda/NumeroDeCaja/NumeroDePeriferico',ltrim(str(NumeroDeTienda)) + '/' + ltrim(str(NumeroDeCaja)) + '/' +  ltrim(str(NumeroDePeriferico)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),35 as orden,'M' as Accion FROM TPVPerifericos"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                ' Peripherals follow the same TiendasEnvio rule as stores and tills.
                If DtTienda.Rows(0)("TiendasEnvio") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("TiendasEnvio") <> "" Then
                    sSQL = sSQL & " AND NumeroDeTienda IN (" & DtTienda.Rows(0)("TiendasEnvio") & ")"
                End If
            End If
            ' Charsets are sent only when IdClienteSydeRel is 0, whatever the value of
            ' SincronizarPerifericos.
            If IdClienteSydeRel = 0 Then
                'EN TPV PERIFERICO CHARSET
                sSQL = sSQL & " UNION"
                ' The case-sensitive collation on the key stops UNION from treating two sequences
                ' that differ only in letter case as the same row and dropping one.
                sSQL = sSQL & " SELECT 'TPVPerifericosCharset','IdCharset/Id',ltrim(str(IdCharset)) + '/' + ltrim(SecuenciaEntrada) COLLATE Latin1_General_CS_AS  ,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),60 as orden,'M' as Accion FROM TPVPerifericosCharset"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
            End If
            'EN TPV PERIFERICO CODIGOS DE CONTROL
            sSQL = sSQL & " UNION"
            ' Sent on every call, whatever the store's settings.
            sSQL = sSQL & " SELECT 'TPVPerifericosCodigosDeControl','IdCodigoDeControl/Macro',ltrim(str(IdCodigoDeControl)) + '/' + ltrim(Macro) ,DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),60 as orden,'M' as Accion FROM TPVPerifericosCodigosDeControl"
            sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

            'SI SINCRONIZA PROVEEDORES
            If DtTienda.Rows(0)("SincronizarProveedores") Then
                'EN LOS PROVEEDORES
                sSQL = sSQL & " UNION"
                ' With full supplier sync, every changed supplier is sent.
                sSQL = sSQL & " SELECT 'Proveedores','CodigoDeProveedor',ltrim(str(CodigoDeProveedor)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),25 as orden,'M' as Accion FROM Proveedores"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"

                'EN LOS PROVEEDORES ALTERNATIVOS
                sSQL = sSQL & " UNION"
                ' The join limits alternative suppliers to suppliers that exist.
                sSQL = sSQL & " SELECT 'ProveedoresAlternativos','Proveedor/CodigoDeArticulo',ltrim(str(Proveedor))  + '/' + ltrim(Replace(CodigoDeArticulo,'/','|')),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ProveedoresAlternativos.FechaUltimaModificacion), ProveedoresAlternativos.FechaUltimaModificacion),26 as orden,'M' as Accion FROM ProveedoresAlternativos"
                sSQL = sSQL & " INNER JOIN Proveedores ON Proveedores.CodigoDeProveedor = ProveedoresAlternativos.Proveedor"
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,ProveedoresAlternativos.FechaUltimaModificacion), ProveedoresAlternativos.FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
            ElseIf Not DtTienda.Rows(0)("ProveedorAsociado") Is DBNull.Value Then
                'EN LOS PROVEEDORES
                sSQL = sSQL & " UNION"
                ' Without full supplier sync, only the associated supplier and those of dependents
                ' are sent, and no alternative suppliers.
                sSQL = sSQL & " SELECT 'Proveedores','CodigoDeProveedor',ltrim(str(CodigoDeProveedor)),DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),25 as orden,'M' as Accion FROM Proveedores"
                ' The stamp test and the opening of the supplier list share one line. The
                ' parenthesis opened here closes below, after any dependents' suppliers.
                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "' AND (CodigoDeProveedor=" & DtTienda.Rows(0)("ProveedorAsociado")
                If bEsSubcentral Then
                    Dim DTt As DataTable
                    For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                        DTt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT ProveedorAsociado FROM Tiendas WHERE NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda"))
                        If Not DTt.Rows(0)("ProveedorAsociado") Is DBNull.Value Then
                            ' Each dependent with an associated supplier adds one OR term.
                            sSQL = sSQL & " OR CodigoDeProveedor=" & DTt.Rows(0)("ProveedorAsociado")
                        End If
                    Next
                End If
                ' Closes the supplier list.
                sSQL = sSQL & ")"
            End If
            'EN ALBARANES DEL CLIENTE DE FACTURACION DE LA FRANQUICIA
            If DtTienda.Rows(0)("Franquicia") IsNot DBNull.Value AndAlso DtTienda.Rows(0)("Franquicia") AndAlso Not (DtTienda.Rows(0)("ClienteFacturacionFranquicias") Is DBNull.Value) Then

                ' A NULL supplier code is read as 0, so the Integer assignment receives a number.
                ' 0 means the billing customer has no supplier code, and no delivery notes are
                ' added.
                Dim iCodigoProveedor As Integer = Aplicacion.ExecuteScalar(sConexion, "SELECT CASE WHEN CodigoProveedorSegunCliente IS NULL THEN 0 ELSE CodigoProveedorSegunCliente END FROM Clientes WHERE CodigoDeCliente=" & DtTienda.Rows(0)("ClienteFacturacionFranquicias"))
                ' Zero covers a NULL code, which the CASE maps to 0, and a stored 0. The test also
                ' rejects negative codes.
                If iCodigoProveedor > 0 Then
                    Dim dtProveedorCentralAux As DataTable
                    ' The row is fetched only to check that the supplier exists; its columns are
                    ' not read.
                    dtProveedorCentralAux = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM Proveedores WHERE CodigoDeProveedor=" & iCodigoProveedor)
                    If Not dtProveedorCentralAux Is Nothing AndAlso dtProveedorCentralAux.Rows.Count > 0 Then
                        ' The note is only added when the supplier code from the customer exists
                        ' in Proveedores.
                        sSQL = sSQL & " UNION SELECT 'AlbaranCliente','Año/Serie/Numero',LTRIM(STR(Año)) + '/' + Serie + '/' + LTRIM(STR(Numero)),"
                        sSQL = sSQL & " DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM AlbaranCliente "
                        sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                        ' Only delivery notes to the franchise billing customer that are not yet
                        ' marked as sent to head office. Estado 'C' is excluded, and a NULL Estado
                        ' counts as not 'C'.
                        sSQL = sSQL & " AND EnviadoACentral=0 AND CodigoDeCliente=" & DtTienda.Rows(0)("ClienteFacturacionFranquicias") & " AND ISNULL(Estado,'')<>'C'"
                    End If
                End If
            End If

            ' Each franchised dependent with a billing customer adds its own delivery-note branch
            ' under the same rules.
            If bEsSubcentral Then
                ' Each dependent's Tiendas row is read again here. The franchise test, supplier
                ' lookup and note branch repeat the subcentral's own steps.
                Dim DTt As DataTable
                For iFila = 0 To dtTiendasDependientes.Rows.Count - 1
                    DTt = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & dtTiendasDependientes.Rows(iFila)("NumeroDeTienda"))
                    ' The DBNull test runs before Franquicia is used as a Boolean, so a NULL skips
                    ' the dependent.
                    If DTt.Rows(0)("Franquicia") IsNot DBNull.Value AndAlso DTt.Rows(0)("Franquicia") AndAlso Not (DTt.Rows(0)("ClienteFacturacionFranquicias") Is DBNull.Value) Then
                        ' Same lookup as for the subcentral, keyed by the dependent's own billing
                        ' customer.
                        Dim iCodigoProveedor As Integer = Aplicacion.ExecuteScalar(sConexion, "SELECT CASE WHEN CodigoProveedorSegunCliente IS NULL THEN 0 ELSE CodigoProveedorSegunCliente END FROM Clientes WHERE CodigoDeCliente=" & DTt.Rows(0)("ClienteFacturacionFranquicias"))
                        If iCodigoProveedor > 0 Then
                            Dim dtProveedorCentralAux As DataTable
                            dtProveedorCentralAux = Aplicacion.ExecuteSQL2DT(sConexion, "SELECT * FROM Proveedores WHERE CodigoDeProveedor=" & iCodigoProveedor)
                            ' The note branch is added only when the supplier exists.
                            If Not dtProveedorCentralAux Is Nothing AndAlso dtProveedorCentralAux.Rows.Count > 0 Then
                                sSQL = sSQL & " UNION SELECT 'AlbaranCliente','Año/Serie/Numero',LTRIM(STR(Año)) + '/' + Serie + '/' + LTRIM(STR(Numero)),"
                                sSQL = sSQL & " DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion),10 as orden,'M' as Accion FROM AlbaranCliente "
                                sSQL = sSQL & " WHERE DATEADD(MILLISECOND, -DATEPART(MILLISECOND ,FechaUltimaModificacion), FechaUltimaModificacion)>'" & sFechaUltimaSincronizacion & "'"
                                ' The filter names the dependent's billing customer, so each
                                ' dependent's branch returns only its own notes.
                                sSQL = sSQL & " AND EnviadoACentral=0 AND CodigoDeCliente=" & DTt.Rows(0)("ClienteFacturacionFranquicias") & " AND ISNULL(Estado,'')<>'C'"
                            End If
                        End If
                    End If

                Next
            End If
            ' UNION takes its column names from the first SELECT (the deletion query), so
            ' FechaUltimaModificacion and Orden here refer to those names and the later
            ' "orden"/"Accion" aliases do not matter. UNION also drops rows identical in all six
            ' columns, so overlapping branches added for dependent stores send each record once.
            ' Within the same second, lower Orden comes first.
            sSQL = sSQL & " ORDER BY FechaUltimaModificacion,Orden "
            ' All branches run as one statement in a single call. sSQL keeps the full text
            ' afterwards, so the caller can see exactly what ran.
            ds = Aplicacion.ExecuteSQL2DS(sConexion, sSQL)
            ' The server's current UTC offset in ticks, taken at the moment of the call, so it
            ' includes any daylight saving then in force. UTC+2 gives 2 × 3600 × 10,000,000 =
            ' 72000000000.
            ds.ExtendedProperties("UTCDifference") = TimeZone.CurrentTimeZone.GetUtcOffset(System.DateTime.Now).Ticks.ToString
            ' The full query text is written to the log only when IdClienteSydeRel is 0.
            If IdClienteSydeRel = 0 Then
                ' The log line starts with the current local time from Now.
                EscribeLog(Now & "   Datos a sincronizar " & sSQL)
            End If
        Catch ex As Exception
            ' The caller gets the error message together with the query built so far.
            sMsg = ex.Message & " sSQL: " & sSQL
        End Try
        ' Returns whatever ds holds: Nothing if the failure came before the query ran.
        Return ds
    End Function

#End Region

End Class
