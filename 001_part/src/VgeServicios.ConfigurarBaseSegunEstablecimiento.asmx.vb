' Configures a client's own database for a business sector. The sector code comes from a lookup
' table in a shared web database, and the private routine turns it into a fixed series of SQL
' updates on the client database. Control runs in one pass: open both connections, read the sector
' row, apply the settings common to every sector, run the GEN/RET/ALI, CONF or RES branch, apply a
' currency rule, then copy the parameter and task tables. No state is kept between calls; both
' connections are opened for the call and closed in its Finally block. Order matters, because
' branch writes override common writes to the same keys and the closing copies read the finished
' values.
Imports System.Web.Services
Imports System.Web.Services.Protocols

Imports System.Web.Script.Services
Imports System.Web.Services.WebService
Imports System.Xml.Serialization
Imports System.IO.Compression
Imports System.Data
Imports System.Data.SqlClient
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports CynoRex.Helpers

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Metodos Privados"

    ''' <summary>
    ''' Reads the sector row chosen by iTipoNegocio from the web database, then writes screen,
    ''' printing and seller settings into the client's own database. An error stops the setup and
    ''' is thrown to the caller, so it learns that the setup stopped halfway. Only the closing copy
    ''' into the alternative tables ignores its errors.
    ''' </summary>
    Private Shared Sub ConfigurarBaseSegunEstablecimiento(iTipoNegocio As Integer, IdClienteSydeRel As Long, sIdioma As String, sMoneda As String)

        ' The web database connection string comes from the cnsWebDB application setting. This
        ' database only supplies the TpvSectores lookup and is never written to here.
        Dim cnWebDB As String = System.Configuration.ConfigurationManager.AppSettings("cnsWebDB")

        ' Resolves the connection string of the client identified by IdClienteSydeRel. Every write
        ' below goes through the connection opened from it, including the article migration and
        ' the closing copies.
        Dim sCadenaDeConexion As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)

        ' Both variables start as fresh, unopened connections, so the Finally block can call Close
        ' on them even when opening fails. SqlConnection.Close on a connection that was never
        ' opened does not throw.
        Dim cnCentral As SqlConnection = New SqlConnection, cnCentralAlternativo As SqlConnection = New SqlConnection

        Try

            ' The web database is opened first. If that throws, the client connection is never
            ' attempted and control goes straight to the Catch and Finally blocks.
            cnCentral = Aplicacion.AbrirConexion(cnWebDB)
            cnCentralAlternativo = Aplicacion.AbrirConexion(sCadenaDeConexion)

            ' iTipoNegocio is an Integer, so concatenating it gives a plain numeric literal: for
            ' example, 3 yields WHERE Posicion=3. Only the first returned row is read below, so
            ' duplicate Posicion values resolve to whichever row the server returns first.
            Dim dtSector As DataTable = Aplicacion.ExecuteSQL2DT(cnCentral, "SELECT * FROM TpvSectores WHERE Posicion=" & iTipoNegocio, Nothing)
            Dim sSector As String = ""
            ' AndAlso short-circuits, so Rows(0) is touched only when the table exists and has
            ' rows. A null Siglas leaves sSector empty.
            If Not dtSector Is Nothing AndAlso dtSector.Rows.Count > 0 AndAlso Not dtSector.Rows(0)!Siglas Is DBNull.Value Then
                sSector = CStr(dtSector.Rows(0)!Siglas)
            End If

            ' An empty sSector covers three cases: no matching row, a null Siglas, or an empty
            ' Siglas string. Leaving here writes nothing at all, and the Finally block still
            ' closes both connections.
            If sSector = "" Then
                Exit Sub
            End If

            ' Reaching this line means Rows(0) exists, since sSector is only filled from it.
            ' Single quotes in Establecimiento are doubled so the value stays one SQL literal, and
            ' a DBNull value becomes an empty string through ToString.
            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor='" & Replace(dtSector.Rows(0)!Establecimiento.ToString, "'", "''") & "' WHERE Clave='Establecimiento'", Nothing)
            ' The writes from here to the sector switch run for every sector code found, including
            ' codes that match no Case below. Filters on Clave alone update that key in every
            ' Seccion and Ambito that holds it.
            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='AjustarControlesAutomaticamente'", Nothing)
            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='PantallaTactil'", Nothing)

            ' Where a sector branch writes the same key again, the later write wins. BarraVisible
            ' for ArticulosHabituales keeps this value in all three branches, because none of them
            ' writes it again.
            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='BarraVisible' AND Seccion='ArticulosHabituales'", Nothing)
            ' Clears ActivarTallasYColores in every section. The CONF branch later sets it back to
            ' 1 only where Seccion='Configuracion', so for CONF any other section holding the key
            ' stays at 0.
            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='ActivarTallasYColores'", Nothing)

            ' These seller prompts are the same for every sector: no seller is asked for when a
            ' sale starts, the password prompt is on, and per-line seller is off.
            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='PedirVendedorInicioVenta'", Nothing)
            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='PedirVendedorContraseña'", Nothing)
            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='VendedorPorLinea'", Nothing)

            ' The ArchivoVendedores action is shown in the actions bar while the Vendedores bar
            ' itself is hidden. The two settings live in different tables, TpvTareas and
            ' TpvParametros.
            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvTareas SET VisibleEnBarraAcciones=1 WHERE Accion='ArchivoVendedores'", Nothing)
            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='BarraVisible' AND Seccion='Vendedores'", Nothing)

            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='MostrarVentasEnReposoVacias'", Nothing)

            ' ToUpper makes the sector match case-insensitive, so a Siglas of 'conf' still takes
            ' the CONF branch. Any other code skips every branch: no Sector key is written, but
            ' the common settings above, the currency rule and the closing copies still apply.
            Select Case sSector.ToUpper

                Case "GEN", "RET", "ALI"

                    ' RET and ALI are stored as GEN in the Sector key, so code reading that key
                    ' cannot tell the three apart. Only the ALI block below treats ALI differently
                    ' here.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor='GEN' WHERE Clave='Sector'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='VentaEnEspera'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvTareas SET VisibleEnBarraAcciones=1 WHERE Accion='OcultoSeleccionarMesa'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='BarraVisible' AND Seccion='Familias'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='ImprimirSV'", Nothing)

                    ' PorcentajeAncho gets 36 here and in RES, and 87 in CONF.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=36 WHERE Clave='PorcentajeAncho'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='BarraVisible' AND Seccion='Teclado'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='MostrarFotoArticulo'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='Vertical' AND Seccion='Acciones'", Nothing)
                    ' For ArticulosHabituales this writes BarraColumnas 5 and BarraFilas 2, here
                    ' and in RES. CONF writes 1 and 10 instead.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=5 WHERE Clave='BarraColumnas' AND Seccion='ArticulosHabituales'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=2 WHERE Clave='BarraFilas' AND Seccion='ArticulosHabituales'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='PermitirModificarVentaFacturada'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='VincularVentaUnica'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='BarraVisible' AND Seccion='Alternativos'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='BarraVisible' AND Seccion='Suplementos'", Nothing)

                    ' GEN, RET, ALI and CONF hide the OcultoImprimirTicket action and set
                    ' DeshabilitarBotonImprimir to 1. RES writes the opposite values.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvTareas SET VisibleEnBarraAcciones=0 WHERE Accion='OcultoImprimirTicket'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='DeshabilitarBotonImprimir'", Nothing)

                    ' VentasEncargosDeCliente moves to position 4 with Shift+F7 here and in RES,
                    ' and to position 7 with F4 in CONF.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvTareas SET Posicion=4,Tecla='Shift+F7' WHERE Accion='VentasEncargosDeCliente'", Nothing)

                    ' GEN and CONF hide the invoice action from both the bar and the menu. RES
                    ' does not write these columns, so it keeps whatever values the client
                    ' database already held.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvTareas SET VisibleEnBarraAcciones=0,VisibleEnMenu=0 WHERE Accion='VentasFacturaDeCliente'", Nothing)

                    ' This check has to come after the group writes above. ImprimirSV was just set
                    ' to 1, and for ALI the next block overrides it to 0.
                    If sSector.ToUpper = "ALI" Then

                        ' There is no WHERE clause, so every Empresa row gets two decimals for
                        ' sales, purchase and stock quantities.
                        Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Empresa SET DecimalesCantidad=2,DecimalesCantidadCompras=2,DecimalesCantidadStock=2", Nothing)
                        Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='ImprimirSV'", Nothing)

                    End If

                    ' GEN and CONF remove section 2 and every Mesas row, while RES leaves both
                    ' tables as they are. A DELETE that matches no rows raises no error.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "DELETE FROM Secciones WHERE SeccionId='2'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "DELETE FROM Mesas", Nothing)

                Case "CONF"

                    ' CONF is the only branch that turns on size and colour handling, in both
                    ' TpvParametros and Empresa, and moves articles into models.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor='CONF' WHERE Clave='Sector'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=87 WHERE Clave='PorcentajeAncho'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='VentaEnEspera'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvTareas SET VisibleEnBarraAcciones=1 WHERE Accion='OcultoSeleccionarMesa'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='ImprimirSV'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='MostrarFotoArticulo'", Nothing)

                    ' CONF turns Vertical off for the Acciones section, where GEN and RES turn it
                    ' on.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='Vertical' AND Seccion='Acciones'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='BarraColumnas' AND Seccion='ArticulosHabituales'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=10 WHERE Clave='BarraFilas' AND Seccion='ArticulosHabituales'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvTareas SET Posicion=7,Tecla='F4' WHERE Accion='VentasEncargosDeCliente'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='BarraVisible' AND Seccion='Alternativos'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='BarraVisible' AND Seccion='Suplementos'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='PermitirModificarVentaFacturada'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='VincularVentaUnica'", Nothing)

                    ' CONF hides the Familias and Teclado bars, which GEN and RES both show.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='BarraVisible' AND Seccion='Familias'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvTareas SET VisibleEnBarraAcciones=0 WHERE Accion='OcultoImprimirTicket'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='DeshabilitarBotonImprimir'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='BarraVisible' AND Seccion='Teclado'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='ActivarTallasYColores' AND Seccion='Configuracion'", Nothing)
                    ' There is no WHERE clause, so every Empresa row is flagged.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Empresa SET TallasColores=1", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvTareas SET VisibleEnBarraAcciones=0,VisibleEnMenu=0 WHERE Accion='VentasFacturaDeCliente'", Nothing)

                    '******* PASAR ARTICULOS DE LA TABLA "ARTICULOS" A LA TABLA "ARTICULOSMODELO" *******
                    Dim dtArticulos As DataTable = Aplicacion.ExecuteSQL2DT(cnCentralAlternativo, "SELECT * FROM Articulos WHERE Modelo IS NULL", Nothing)
                    Dim sSQL As String = ""
                    Dim x As Integer

                    ' When dtArticulos is Nothing or empty, the migration is skipped. The
                    ' Secciones and Mesas deletes after the loop still run.
                    If Not dtArticulos Is Nothing AndAlso dtArticulos.Rows.Count > 0 Then
                        ' Each article without a model becomes its own model. Its row is copied
                        ' into ArticulosModelo with Modelo set to its own code, then the
                        ' Articulos, Tarifas and Stocks rows with that code get
                        ' Modelo=CodigoDeArticulo. Example: article A1 gets an ArticulosModelo row
                        ' coded A1, and Modelo='A1' in all three tables.
                        For x = 0 To dtArticulos.Rows.Count - 1
                            sSQL = "INSERT INTO ArticulosModelo (CodigoDeArticulo,Descripcion,Familia,SubFamilia,Fabricante,Marca,Temporada,CodigoBarras_ean13,TipoIva,PrecioCosteReal,"
                            sSQL = sSQL & " PrecioCosteStandard,PrecioCosteMedio,TratarStock,DescripcionTecnica,NoEtiqueta,FechaUltimaModificacion,FechaAlta,Modelo)"
                            sSQL = sSQL & " (SELECT CodigoDeArticulo,Descripcion,Familia,SubFamilia,Fabricante,Marca,Temporada,CodigoBarras_ean13,TipoIva,PrecioCosteReal,"
                            sSQL = sSQL & " PrecioCosteStandard,PrecioCosteMedio,TratarStock,DescripcionTecnica,NoEtiqueta,"
                            ' Both date columns receive the text returned by Ahora for this
                            ' client, placed inside quotes as literals.
                            sSQL = sSQL & "'" & Ahora(IdClienteSydeRel) & "','" & Ahora(IdClienteSydeRel) & "',CodigoDeArticulo"
                            ' The INSERT...SELECT reads the article from Articulos again, so every
                            ' copied column comes straight from the table, not from dtArticulos.
                            ' The N prefix keeps the literal Unicode, and doubled quotes keep
                            ' codes containing apostrophes intact.
                            sSQL = sSQL & " FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(CStr(dtArticulos.Rows(x)!CodigoDeArticulo), "'", "''") & "')"
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, sSQL, Nothing)
                            ' Setting Modelo after the insert takes the article out of the Modelo
                            ' IS NULL set, so a later run of this method does not copy it again.
                            ' If the insert throws, this line is never reached and the article
                            ' keeps Modelo NULL.
                            sSQL = "UPDATE Articulos SET Modelo=CodigoDeArticulo WHERE CodigoDeArticulo=N'" & Replace(CStr(dtArticulos.Rows(x)!CodigoDeArticulo), "'", "''") & "'"
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, sSQL, Nothing)

                            ' Tarifas and Stocks rows for the article get the same Modelo. An
                            ' article with no rows in these tables simply updates zero rows.
                            sSQL = "UPDATE Tarifas SET Modelo=CodigoDeArticulo WHERE CodigoDeArticulo=N'" & Replace(CStr(dtArticulos.Rows(x)!CodigoDeArticulo), "'", "''") & "'"
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, sSQL, Nothing)

                            sSQL = "UPDATE Stocks SET Modelo=CodigoDeArticulo WHERE CodigoDeArticulo=N'" & Replace(CStr(dtArticulos.Rows(x)!CodigoDeArticulo), "'", "''") & "'"
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, sSQL, Nothing)
                        Next
                    End If

                    ' These are the same deletes as in GEN, run only after the migration loop has
                    ' finished.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "DELETE FROM Secciones WHERE SeccionId='2'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "DELETE FROM Mesas", Nothing)

                Case "RES"

                    ' Besides the shared keys, RES writes the SeleccionMesa keys and
                    ' TicketMedioPorComensal, and renames the modifier family and articles by
                    ' language.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor='RES' WHERE Clave='Sector'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=36 WHERE Clave='PorcentajeAncho'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='VentaEnEspera'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvTareas SET VisibleEnBarraAcciones=1 WHERE Accion='OcultoSeleccionarMesa'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='BarraVisible' AND Seccion='Familias'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='BarraVisible' AND Seccion='Suplementos'", Nothing)
                    ' PermitirModificarVentaFacturada is 1 only for RES; GEN and CONF set it to 0.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='PermitirModificarVentaFacturada'", Nothing)

                    ' RES shows the OcultoImprimirTicket action and re-enables the print button,
                    ' the reverse of GEN and CONF.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvTareas SET VisibleEnBarraAcciones=1 WHERE Accion='OcultoImprimirTicket'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='DeshabilitarBotonImprimir'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='BarraVisible' AND Seccion='Teclado'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='Vertical' AND Seccion='Acciones'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=5 WHERE Clave='BarraColumnas' AND Seccion='ArticulosHabituales'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=2 WHERE Clave='BarraFilas' AND Seccion='ArticulosHabituales'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='VincularVentaUnica'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='BarraVisible' AND Seccion='Alternativos'", Nothing)

                    ' ImprimirSV and MostrarFotoArticulo are off for RES, whereas GEN and CONF
                    ' turn both on. ALI then turns ImprimirSV back off.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='ImprimirSV'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=0 WHERE Clave='MostrarFotoArticulo'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvTareas SET Posicion=4,Tecla='Shift+F7' WHERE Accion='VentasEncargosDeCliente'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='MostrarVentasEnReposoVacias'", Nothing)
                    ' These two updates filter on Ambito rather than Seccion, so only the
                    ' SeleccionMesa scope is changed.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Ambito='SeleccionMesa' AND Clave='BarraUsarColores'", Nothing)
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Ambito='SeleccionMesa' AND Clave='PantallaCompleta'", Nothing)

                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=1 WHERE Clave='TicketMedioPorComensal'", Nothing)

                    '******* MODIFICADORES *******
                    Select Case sIdioma

                        ' sIdioma is matched exactly, with no ToUpper, so 'es' or Nothing falls
                        ' through to the English Case Else. Each language renames family 19 and
                        ' articles 1026 to 1029. If those rows are missing from the client
                        ' database, the updates change nothing and raise no error.
                        Case "ES"
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE FamiliasDeArticulos SET Descripcion ='Modificadores' WHERE CodigoDeFamilia='19'", Nothing)

                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Poco hecho' WHERE CodigoDeArticulo='1026'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Al punto' WHERE CodigoDeArticulo='1027'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Muy hecho' WHERE CodigoDeArticulo='1028'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Extra queso' WHERE CodigoDeArticulo='1029'", Nothing)

                        Case "CA"
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE FamiliasDeArticulos SET Descripcion ='Modificadors' WHERE CodigoDeFamilia='19'", Nothing)

                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Poc fet' WHERE CodigoDeArticulo='1026'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Al punt' WHERE CodigoDeArticulo='1027'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Molt fet' WHERE CodigoDeArticulo='1028'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Extra formatge' WHERE CodigoDeArticulo='1029'", Nothing)

                        Case "PT"
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE FamiliasDeArticulos SET Descripcion ='Modificadores' WHERE CodigoDeFamilia='19'", Nothing)

                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Raro' WHERE CodigoDeArticulo='1026'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Médio' WHERE CodigoDeArticulo='1027'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Bem feito' WHERE CodigoDeArticulo='1028'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Queijo extra' WHERE CodigoDeArticulo='1029'", Nothing)

                        Case "FR"
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE FamiliasDeArticulos SET Descripcion ='Modificateurs' WHERE CodigoDeFamilia='19'", Nothing)

                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Rare' WHERE CodigoDeArticulo='1026'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Moyen' WHERE CodigoDeArticulo='1027'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Bravo' WHERE CodigoDeArticulo='1028'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Fromage supplémentaire' WHERE CodigoDeArticulo='1029'", Nothing)

                        Case "IT"
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE FamiliasDeArticulos SET Descripcion ='Mdificatori' WHERE CodigoDeFamilia='19'", Nothing)

                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Al sangue' WHERE CodigoDeArticulo='1026'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Al punto' WHERE CodigoDeArticulo='1027'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Molto done' WHERE CodigoDeArticulo='1028'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Formaggio Extra' WHERE CodigoDeArticulo='1029'", Nothing)

                        Case "DE"
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE FamiliasDeArticulos SET Descripcion ='Modifikatoren' WHERE CodigoDeFamilia='19'", Nothing)

                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Nicht durchgebraten' WHERE CodigoDeArticulo='1026'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Auf den Punkt gebracht' WHERE CodigoDeArticulo='1027'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Sehr done' WHERE CodigoDeArticulo='1028'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Extra-Käse' WHERE CodigoDeArticulo='1029'", Nothing)

                        Case "NL"
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE FamiliasDeArticulos SET Descripcion ='Modifiers' WHERE CodigoDeFamilia='19'", Nothing)

                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Niet gaar' WHERE CodigoDeArticulo='1026'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Middelen' WHERE CodigoDeArticulo='1027'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Helemaal klaar' WHERE CodigoDeArticulo='1028'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Extra kaas' WHERE CodigoDeArticulo='1029'", Nothing)

                        ' Any language code not listed above, including an empty one, gets these
                        ' English texts.
                        Case Else

                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE FamiliasDeArticulos SET Descripcion ='Modifiers' WHERE CodigoDeFamilia='19'", Nothing)

                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Rare' WHERE CodigoDeArticulo='1026'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Medium' WHERE CodigoDeArticulo='1027'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Well done' WHERE CodigoDeArticulo='1028'", Nothing)
                            Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE Articulos SET Descripcion ='Extra cheese' WHERE CodigoDeArticulo='1029'", Nothing)

                    End Select

            End Select

            ' The currency rule runs after the sector switch for any sector, including codes that
            ' matched no branch. Matching is exact and case-sensitive, so 'cop' leaves
            ' PrecioMaximo unchanged.
            Select Case sMoneda
                Case "COP", "CLP", "AED", "BDT"
                    ' For the ISO currency codes COP, CLP, AED and BDT, the PrecioMaximo key
                    ' becomes 999999. Every other currency keeps the value already in the
                    ' database.
                    Aplicacion.ExecuteSQL(cnCentralAlternativo, "UPDATE TpvParametros SET Valor=999999 WHERE Clave='PrecioMaximo'", Nothing)
            End Select

            '**** COPIAS DE SEGURIDAD A SYDEREL PARA DUPLICAR DATOS DE ACCESO CUANDO SE ACTUALICE O IMPORTE LICENCIAS ****
            Try
                ' These copies run last so that the alternative tables receive the values written
                ' above. Every copied row is stamped with NumeroDeTienda 1 and NumeroDeCaja 1.
                ' Each call appends a further set of rows, and nothing here removes earlier
                ' copies.
                Dim sSQL As String = ""
                sSQL = "INSERT INTO TpvParametrosAlternativos (NumeroDeTienda, NumeroDeCaja, Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad, Sistema)"
                sSQL = sSQL & " (SELECT  1,1,Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad, Sistema FROM TpvParametros)"
                Aplicacion.ExecuteSQL(cnCentralAlternativo, sSQL, Nothing)
                ' This statement runs only if the parameter copy succeeded, since an error there
                ' jumps to the Catch below. A failure in either copy leaves every earlier update
                ' in place.
                sSQL = "INSERT INTO TPVTareasAlternativos (NumeroDeTienda, NumeroDeCaja,IdMenu,Accion,Tecla,DeSector,Posicion,Color,Imagen,VisibleEnMenu,VisibleEnBarraAcciones,Fuente, Literal)"
                sSQL = sSQL & " (SELECT 1,1,IdMenu,Accion,Tecla,DeSector,Posicion,Color,Imagen,VisibleEnMenu,VisibleEnBarraAcciones,Fuente, Literal FROM TpvTareas)"
                Aplicacion.ExecuteSQL(cnCentralAlternativo, sSQL, Nothing)
            Catch ex As Exception
                'No hacer nada
            End Try

        Catch ex As Exception
            ' Throw without an argument rethrows the same exception with its original stack trace.
            ' The Finally block runs before the exception reaches the caller.
            Throw
        Finally
            ' No transaction is opened in this method, so updates applied before a failure stay in
            ' place.
            cnCentral.Close()
            cnCentralAlternativo.Close()
        End Try

    End Sub

#End Region

End Class
