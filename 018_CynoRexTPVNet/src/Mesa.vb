' Hands out and maintains held sales. Each held sale is a TPVVentasEnReposo header plus
' TPVVentasEnReposoLin lines, keyed by shop, table number (Mesa) and section, while NumeroDeCaja
' and Situacion decide who may take a header. The pickers query headers of the current shop, till
' and section and reuse one that fits their Situacion and seller rules; otherwise they create a
' number through Crea, mostly as MAX(Mesa)+1 of the section. Two reset routines set Situacion by
' whether a header has lines, RefrescarVentas repairs line sets without a header, and
' RecuperaDeEstadisticas refills an existing header and lines from Estadisticas. Everything works
' on shared globals such as intNumeroDeTienda, intNumeroDeCaja, SeccionActual and dttVendedores.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.Helpers.Rutinas
Imports DevExpress.XtraEditors

Public Class Mesa
    ''' <summary>
    ''' Creates a table for the first seller in dttVendedores with no held sale in scope. When every
    ''' seller already has one, or has a password that must be asked, it falls back to an existing
    ''' Situacion 1 table instead. Returns 0 when nothing fits. A non-zero result first releases the
    ''' current sale through LiberaVentaUnica.
    ''' </summary>
    Public Shared Function CogerPrimeraLibre() As Integer
        Dim tbVentasEnReposo As DataTable
        Dim dttAux As DataTable
        Dim Mesa As Integer
        Dim i As Integer
        Dim j As Integer
        Dim bEncontrado As Boolean
        Dim iVendedor As Integer = 0

        'Obtenemos la siguiente mesa disponible para cobrar
        Dim sSQL As String

        ' Scope of the search: with blnMostrarVentasDeTodasLasCajas the held sales of every till
        ' in the section count, otherwise only those of intNumeroDeCaja. The same switch is
        ' repeated by the Situacion 1 query below and by the other pickers.
        If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
            sSQL = "SELECT Mesa,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND SeccionId='{1}'"
            sSQL = String.Format(sSQL, intNumeroDeTienda, SeccionActual)
        Else
            sSQL = "SELECT Mesa,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND  NumeroDeCaja={1} AND SeccionId='{2}'"
            sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja, SeccionActual)
        End If

        ' Every header in scope, whatever its Situacion; it is used only to learn which sellers
        ' already own a held sale.
        tbVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

        ' Sellers are tried in dttVendedores order, and the loop stops at the first one that may
        ' get a new table, leaving bEncontrado False. Running to the end means each seller owns a
        ' sale or has a non-empty password, and bEncontrado ends True. An empty dttVendedores
        ' leaves it False with iVendedor 0.
        For i = 0 To dttVendedores.Rows.Count - 1
            bEncontrado = False

            For j = 0 To tbVentasEnReposo.Rows.Count - 1
                ' Option Strict Off lets these two Object cells be compared late-bound.
                If dttVendedores.Rows(i)("Vendedor") = tbVentasEnReposo.Rows(j)("CodigoDeVendedorUltimo") Then
                    bEncontrado = True
                    Exit For
                End If
            Next

            ' A seller without a held sale is taken at once unless passwords are requested. In
            ' that case a seller is taken through Seguir only when its Clave is null or empty, or
            ' when blnIgnorarContraseña is on.
            If bEncontrado = False Then
                If Parametros.General.Configuracion.blnPedirVendedorContraseña Then
                    If Parametros.SeleccionMesa.Formulario.blnIgnorarContraseña Then GoTo Seguir
                    If dttVendedores.Rows(i)("Clave") Is DBNull.Value Then
                        GoTo Seguir
                    ElseIf dttVendedores.Rows(i)("Clave") = "" Then
                        GoTo Seguir
                    End If
                    ' A free seller with a real password counts as busy, so the loop moves on to
                    ' the next seller.
                    bEncontrado = True
                Else
' Reached from both branches above: the seller is kept as iVendedor and the loop is left with
' bEncontrado False, which makes the block below create a table for that seller.
Seguir:
                    iVendedor = dttVendedores.Rows(i)("Vendedor")
                    Exit For
                End If
            End If
        Next

        ' Example: sellers 3 and 5, only 3 owns a held sale, no passwords. Seller 3 matches and
        ' sets the flag True. Seller 5 does not match, so iVendedor becomes 5, the loop exits with
        ' the flag False, and a new table is created and given to seller 5.
        If bEncontrado = False Then
            ' CASE turns a NULL MAX into 0, so an empty section yields table 1, and with tables up
            ' to 7 it yields 8. The MAX ignores NumeroDeCaja, so numbers stay unique across the
            ' tills of the section.
            sSQL = "SELECT CASE WHEN MAX(Mesa) IS NULL THEN 0 ELSE MAX(Mesa) END AS Mesa FROM TPVVentasEnReposo "
            sSQL = sSQL & " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND SeccionId='" & SeccionActual & "'"

            dttAux = ExecuteSQL2DT(sSQL, False, True)

            ' Crea can insert under a different number when the asked one is taken, so the UPDATE
            ' below must use its return value, not MAX+1.
            Mesa = Crea(dttAux.Rows(0)("Mesa") + 1)
            ' Crea stored the current or usual seller; this overwrites it with the chosen seller
            ' and sets Situacion 2 on the header just inserted.
            sSQL = "UPDATE TPVVentasEnReposo SET CodigoDeVendedorUltimo=" & iVendedor & ",Situacion=2 "
            sSQL = sSQL & "WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & Mesa & " AND SeccionId='" & SeccionActual & "'"
            ExecuteSQL(sSQL, False, True)

            ' Activity logging is best effort. Any failure, such as dttCaja having no rows, is
            ' swallowed and does not change the result.
            Try
                If dttCaja.Rows(0)("RegistrarActividad") Then
                    CintaDeControl.EscribeAFichero(strDirectorioActividad, Now.ToString("dd/MM/yyyy HH:mm:ss") & "   Accion: CogerPrimeraLibre  v: " & iVendedor)
                End If
            Catch ex As Exception
            End Try
        Else
            ' Fallback when no seller may get a new table: only headers in scope with Situacion 1
            ' are candidates.
            If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                sSQL = "SELECT Mesa,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND SeccionId='{1}' AND Situacion=1"
                sSQL = String.Format(sSQL, intNumeroDeTienda, SeccionActual)
            Else
                sSQL = "SELECT Mesa,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND  NumeroDeCaja={1} AND SeccionId='{2}'AND Situacion=1"
                sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja, SeccionActual)
            End If

            tbVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

            ' With passwords requested and not ignored, the first Situacion 1 table is not handed
            ' out blindly. Control jumps to Proceso, which accepts only a table whose last seller
            ' has no password.
            If tbVentasEnReposo.Rows.Count > 0 Then
                If Parametros.General.Configuracion.blnPedirVendedorContraseña Then
                    If Not Parametros.SeleccionMesa.Formulario.blnIgnorarContraseña Then
                        GoTo Proceso
                    End If
                End If

                Mesa = Convert.ToInt32(tbVentasEnReposo.Rows(0).Item("Mesa"))
            Else
Proceso:
                ' Takes the first table, in query order, whose CodigoDeVendedorUltimo belongs to a
                ' seller with a null or empty Clave. The inner Exit For leaves only the seller
                ' loop, hence the second test of bEncontrado.
                For i = 0 To tbVentasEnReposo.Rows.Count - 1
                    bEncontrado = False

                    For j = 0 To dttVendedores.Rows.Count - 1
                        If tbVentasEnReposo.Rows(i)("CodigoDeVendedorUltimo") = dttVendedores.Rows(j)("Vendedor") Then
                            If dttVendedores.Rows(j)("Clave") Is DBNull.Value OrElse dttVendedores.Rows(j)("Clave") = "" Then
                                Mesa = Convert.ToInt32(tbVentasEnReposo.Rows(i)("Mesa"))
                                bEncontrado = True
                                Exit For
                            End If
                        End If
                    Next

                    If bEncontrado Then
                        Exit For
                    End If
                Next

                ' No table qualified. If the query returned no rows the loop never ran and
                ' bEncontrado is still True from above, but Mesa keeps its default 0, so 0 is
                ' returned either way.
                If bEncontrado = False Then
                    Mesa = 0
                End If
            End If
        End If

        ' The current sale is released only when a table was obtained; a result of 0 leaves
        ' Aplicacion.Venta untouched.
        If Mesa > 0 Then
            If Not Aplicacion.Venta Is Nothing Then
                Aplicacion.Venta.LiberaVentaUnica()
            End If
        End If

        Return Mesa
    End Function
    ''' <summary>
    ''' Coger Primera Libre o Crearla en caso de que no exista
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CogerPrimeraLibreOCrear(ByVal iCodigoDeVendedor As Integer, Optional ByVal blnSoloConsulta As Boolean = False) As Integer
        ' The result depends on the seller mode. With neither blnVincularVentaUnica nor
        ' blnObtenerVentaPorDefecto on, 0 is returned. blnSoloConsulta skips the release calls on
        ' Aplicacion.Venta, the cross-till warning and the search among another till's rows. The
        ' Crea calls below can still insert headers in that mode.
        Dim Mesa As Integer
        Dim tbVentasEnReposo As DataTable

        Dim sSQL, sMsg As String
        Dim sDescripcionSeccion As String
        Dim bCrearMesa, bEncontrado As Boolean

        ' The section is read once for the seller queries; the MAX(Mesa) queries below call
        ' SeccionActual() again.
        sDescripcionSeccion = SeccionActual()

        ' Mode where a seller is bound to one held sale: the seller's own header in scope is
        ' looked up, and a table is created only when the seller has none.
        If Parametros.Vendedores.Formulario.blnVincularVentaUnica Then
            If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                sSQL = "SELECT Mesa,Situacion,NumeroDeCaja FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND SeccionId='{1}' AND CodigoDeVendedorUltimo={2}"
                sSQL = String.Format(sSQL, intNumeroDeTienda, sDescripcionSeccion, iCodigoDeVendedor)
            Else
                sSQL = "SELECT Mesa,Situacion,NumeroDeCaja FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND  NumeroDeCaja={1} AND SeccionId='{2}' AND CodigoDeVendedorUltimo={3}"
                sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja, sDescripcionSeccion, iCodigoDeVendedor)
            End If

            tbVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

            ' Only the first returned row is examined. Situacion 0 or 1 lets the header be taken
            ' directly, after LiberaVentaUnica on the current sale unless in consult mode.
            If tbVentasEnReposo.Rows.Count > 0 Then
                If tbVentasEnReposo.Rows(0)("Situacion") = 0 OrElse tbVentasEnReposo.Rows(0)("Situacion") = 1 Then
                    If Not blnSoloConsulta Then
                        If Not Aplicacion.Venta Is Nothing Then
                            Aplicacion.Venta.LiberaVentaUnica()
                        End If
                    End If
                    Mesa = Convert.ToInt32(tbVentasEnReposo.Rows(0).Item("Mesa"))
                Else
                    ' Any other Situacion on another till. The per-till query already filters on
                    ' intNumeroDeCaja, so this test can only hold when all tills are shown. The
                    ' table is then refused unless blnCompartirVentasEntreCajas is on.
                    If tbVentasEnReposo.Rows(0)("NumeroDeCaja") <> intNumeroDeCaja Then
                        If Not Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas OrElse Not Parametros.Caja.Configuracion.blnCompartirVentasEntreCajas Then
                            If Not blnSoloConsulta Then
                                sMsg = CadenaTraducida("frmSeleccionVendedor", "VentaVinculada", False)
                                sMsg = String.Format(sMsg, tbVentasEnReposo.Rows(0)("NumeroDeCaja"))
                                XtraMessageBox.Show(sMsg, CadenaTraducida("Generico", "msg_Aviso", False), Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                            ' Exit Function returns the 0 just assigned; in consult mode no
                            ' message is shown first.
                            Mesa = 0
                            Exit Function
                        End If
                    End If

                    ' The current sale is released only when a shared table of another till is
                    ' taken; a busy table of this same till is returned without releasing
                    ' anything.
                    If Not blnSoloConsulta Then
                        If Not Aplicacion.Venta Is Nothing Then
                            If tbVentasEnReposo.Rows(0)("NumeroDeCaja") <> intNumeroDeCaja Then
                                If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas AndAlso Parametros.Caja.Configuracion.blnCompartirVentasEntreCajas Then
                                    Aplicacion.Venta.LiberaVentaUnica()
                                End If
                            End If
                        End If
                    End If
                    Mesa = Convert.ToInt32(tbVentasEnReposo.Rows(0).Item("Mesa"))
                End If
            Else
                ' The seller has no header yet. The current sale is released, then the next number
                ' of the section (MAX+1, or 1 when empty) is created.
                sSQL = "SELECT CASE WHEN MAX(Mesa) IS NULL THEN 0 ELSE MAX(Mesa) END AS Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND SeccionId='" & SeccionActual() & "'"
                tbVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

                If Not blnSoloConsulta Then
                    If Not Aplicacion.Venta Is Nothing Then
                        Aplicacion.Venta.LiberaVentaUnica()
                    End If
                End If

                Mesa = Crea(tbVentasEnReposo.Rows(0)("Mesa") + 1)
            End If
        ElseIf Parametros.Vendedores.Formulario.blnObtenerVentaPorDefecto Then
            ' Default-sale mode: the seller's own headers are checked first, then any Situacion 0
            ' header, and a table is created only outside sector "RES". bCrearMesa marks that the
            ' seller's own headers gave nothing usable.
            bCrearMesa = False

            If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                ' ORDER BY Situacion DESC puts the highest value first. Row 0 with Situacion 0 or
                ' 1 therefore means no header of this seller has a higher one.
                sSQL = "SELECT Mesa,Situacion,NumeroDeCaja FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND SeccionId='{1}' AND CodigoDeVendedorUltimo={2} ORDER BY Situacion DESC"
                sSQL = String.Format(sSQL, intNumeroDeTienda, sDescripcionSeccion, iCodigoDeVendedor)
            Else
                sSQL = "SELECT Mesa,Situacion,NumeroDeCaja FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND  NumeroDeCaja={1} AND SeccionId='{2}' AND CodigoDeVendedorUltimo={3} ORDER BY Situacion DESC"
                sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja, sDescripcionSeccion, iCodigoDeVendedor)
            End If

            tbVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

            If tbVentasEnReposo.Rows.Count > 0 Then
                ' In this mode the current sale is released with Libera, not LiberaVentaUnica.
                If tbVentasEnReposo.Rows(0)("Situacion") = 0 OrElse tbVentasEnReposo.Rows(0)("Situacion") = 1 Then
                    If Not blnSoloConsulta Then
                        If Not Aplicacion.Venta Is Nothing Then
                            Aplicacion.Venta.Libera()
                        End If
                    End If

                    Mesa = Convert.ToInt32(tbVentasEnReposo.Rows(0).Item("Mesa"))
                ElseIf tbVentasEnReposo.Rows(0)("NumeroDeCaja") <> intNumeroDeCaja Then

                    If Not blnSoloConsulta Then
                        If tbVentasEnReposo.Rows.Count > 1 Then
                            bEncontrado = False

                            ' The loop variable Mesa is reused. On a match it is overwritten with
                            ' the table number and Exit For follows at once, so that number is the
                            ' result. Example on till 1: rows [Situacion 2 on till 3, Situacion 2
                            ' on till 1, Situacion 0] stop at the second row.
                            For Mesa = 1 To tbVentasEnReposo.Rows.Count - 1
                                If tbVentasEnReposo.Rows(Mesa)("Situacion") = 0 OrElse tbVentasEnReposo.Rows(Mesa)("Situacion") = 1 OrElse (tbVentasEnReposo.Rows(Mesa)("Situacion") = 2 AndAlso tbVentasEnReposo.Rows(Mesa)("NumeroDeCaja") = intNumeroDeCaja) Then
                                    If Not blnSoloConsulta Then
                                        If Not Aplicacion.Venta Is Nothing Then
                                            Aplicacion.Venta.Libera()
                                        End If

                                        Mesa = Convert.ToInt32(tbVentasEnReposo.Rows(Mesa).Item("Mesa"))
                                    End If

                                    bEncontrado = True
                                    Exit For
                                End If
                            Next

                            ' No later row fits, so the creation path runs with Mesa 0.
                            If bEncontrado = False Then
                                bCrearMesa = True
                                Mesa = 0
                            End If
                        Else
                            ' The seller's only header is busy on another till, so creation
                            ' follows.
                            bCrearMesa = True
                        End If
                    End If
                Else
                    ' Row 0 is above Situacion 1 on this very till. That table is returned as it
                    ' is, without releasing the current sale.
                    Mesa = Convert.ToInt32(tbVentasEnReposo.Rows(0).Item("Mesa"))
                End If
            Else
                ' The seller has no header in scope.
                bCrearMesa = True
            End If

            If bCrearMesa Then
                ' The creation path first reuses any Situacion 0 header in scope, whoever its
                ' seller, taking the first row returned.
                If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                    sSQL = "SELECT Mesa,Situacion,NumeroDeCaja FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND SeccionId='{1}' AND Situacion=0"
                    sSQL = String.Format(sSQL, intNumeroDeTienda, sDescripcionSeccion)
                Else
                    sSQL = "SELECT Mesa,Situacion,NumeroDeCaja FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND  NumeroDeCaja={1} AND SeccionId='{2}' AND Situacion=0"
                    sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja, sDescripcionSeccion)
                End If

                tbVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

                If tbVentasEnReposo.Rows.Count > 0 Then
                    If Not blnSoloConsulta Then
                        If Not Aplicacion.Venta Is Nothing Then
                            Aplicacion.Venta.Libera()
                        End If
                    End If

                    Mesa = Convert.ToInt32(tbVentasEnReposo.Rows(0).Item("Mesa"))
                Else
                    ' Sector "RES" does not create here: it shows a warning, even in consult mode,
                    ' and returns 0. Other sectors create MAX+1 of the section.
                    If Parametros.General.Configuracion.strSector = "RES" Then
                        XtraMessageBox.Show(CadenaTraducida("frmSeleccionVendedor", "ObtenerVentaDefecto", False), CadenaTraducida("Generico", "msg_Aviso", False), Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)

                        Mesa = 0
                    Else
                        sSQL = "SELECT CASE WHEN MAX(Mesa) IS NULL THEN 0 ELSE MAX(Mesa) END AS Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda
                        sSQL = sSQL & " AND SeccionId='" & SeccionActual() & "'"

                        tbVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

                        If Not blnSoloConsulta Then
                            If Not Aplicacion.Venta Is Nothing Then
                                Aplicacion.Venta.Libera()
                            End If
                        End If

                        Mesa = Crea(tbVentasEnReposo.Rows(0)("Mesa") + 1)
                    End If
                End If
            End If
        End If

        Return Mesa
    End Function
    ''' <summary>
    ''' Works like CogerPrimeraLibre but without password checks and without releasing the current
    ''' sale. Sector "RES" only picks an existing header of a visible table, Situacion 0 before 1.
    ''' Other sectors create a table for the first seller without a held sale, or else take a
    ''' Situacion 1 header before a Situacion 0 one. Returns 0 when nothing is found.
    ''' </summary>
    Public Shared Function VentaRobadaCogerPrimeraLibre() As Integer
        '***************************************************
        'Tarea: Obtenemos la siguiente mesa disponible para cobrar
        '*************************************************************

        Dim tbVentasEnReposo As DataTable
        Dim Mesa, Mesa2 As Integer
        Dim bEncontrado As Boolean
        Dim iVendedor As Integer = 0
        Dim mm As Integer

        Dim sSQL As String

        'Obtenemos la siguiente mesa disponible para cobrar
        ' es una venta Robada cojo la primera libre o en Situacion=1 de lo que encuentre.

        If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
            sSQL = "SELECT Mesa,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND SeccionId='{1}'"
            sSQL = String.Format(sSQL, intNumeroDeTienda, SeccionActual)
        Else
            sSQL = "SELECT Mesa,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND  NumeroDeCaja={1} AND SeccionId='{2}'"
            sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja, SeccionActual)
        End If

        ' Every header in scope, used only to find sellers without a held sale; Mesa2 here is just
        ' a row index.
        tbVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

        ' The first seller with no header in scope becomes iVendedor and leaves bEncontrado False.
        ' If every seller has one, the flag ends True. Sector "RES" ignores this result.
        For mm = 0 To dttVendedores.Rows.Count - 1
            bEncontrado = False

            For Mesa2 = 0 To tbVentasEnReposo.Rows.Count - 1
                If dttVendedores.Rows(mm)("Vendedor") = tbVentasEnReposo.Rows(Mesa2)("CodigoDeVendedorUltimo") Then
                    bEncontrado = True
                    Exit For
                End If
            Next

            If bEncontrado = False Then
                iVendedor = dttVendedores.Rows(mm)("Vendedor")
                Exit For
            End If
        Next

        If Parametros.General.Configuracion.strSector = "RES" Then
            If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                ' The join with Mesas, matching Salon to SeccionId, keeps only headers whose table
                ' row has Visible = 1.
                sSQL = "SELECT TPVVentasEnReposo.Mesa,TPVVentasEnReposo.CodigoDeVendedorUltimo FROM TPVVentasEnReposo INNER JOIN Mesas ON"
                sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda=Mesas.NumeroDeTienda AND TPVVentasEnReposo.Mesa=Mesas.Mesa AND TPVVentasEnReposo.SeccionId = Mesas.Salon"
                sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda={0} AND TPVVentasEnReposo.SeccionId='{1}' AND TPVVentasEnReposo.Situacion=0 AND Mesas.Visible = 1"
                sSQL = String.Format(sSQL, intNumeroDeTienda, SeccionActual)
            Else
                sSQL = "SELECT TPVVentasEnReposo.Mesa,TPVVentasEnReposo.CodigoDeVendedorUltimo FROM TPVVentasEnReposo INNER JOIN Mesas ON"
                sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda=Mesas.NumeroDeTienda AND TPVVentasEnReposo.Mesa=Mesas.Mesa AND TPVVentasEnReposo.SeccionId = Mesas.Salon"
                sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda={0} AND TPVVentasEnReposo.NumeroDeCaja={1} AND TPVVentasEnReposo.SeccionId='{2}' AND "
                sSQL = sSQL & " TPVVentasEnReposo.Situacion=0 AND Mesas.Visible=1"
                sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja, SeccionActual)
            End If

            tbVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

            If tbVentasEnReposo.Rows.Count > 0 Then
                ' Takes the first visible free header (Situacion 0) in query order, failing that
                ' the first visible Situacion 1 header, and failing both returns 0. Nothing is
                ' created in this sector.
                Mesa = Convert.ToInt32(tbVentasEnReposo.Rows(0).Item("Mesa"))
            Else
                If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                    sSQL = "SELECT TPVVentasEnReposo.Mesa,TPVVentasEnReposo.CodigoDeVendedorUltimo FROM TPVVentasEnReposo INNER JOIN Mesas ON"
                    sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda=Mesas.NumeroDeTienda AND TPVVentasEnReposo.Mesa=Mesas.Mesa AND TPVVentasEnReposo.SeccionId = Mesas.Salon"
                    sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda={0} AND TPVVentasEnReposo.SeccionId='{1}' AND TPVVentasEnReposo.Situacion=1 AND Mesas.Visible = 1"
                    sSQL = String.Format(sSQL, intNumeroDeTienda, SeccionActual)
                Else
                    sSQL = "SELECT TPVVentasEnReposo.Mesa,TPVVentasEnReposo.CodigoDeVendedorUltimo FROM TPVVentasEnReposo INNER JOIN Mesas ON"
                    sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda=Mesas.NumeroDeTienda AND TPVVentasEnReposo.Mesa=Mesas.Mesa AND TPVVentasEnReposo.SeccionId = Mesas.Salon"
                    sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda={0} AND TPVVentasEnReposo.NumeroDeCaja={1} AND TPVVentasEnReposo.SeccionId='{2}' AND "
                    sSQL = sSQL & " TPVVentasEnReposo.Situacion=1 AND Mesas.Visible=1"
                    sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja, SeccionActual)
                End If

                tbVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

                If tbVentasEnReposo.Rows.Count > 0 Then
                    Mesa = Convert.ToInt32(tbVentasEnReposo.Rows(0).Item("Mesa"))
                Else
                    Mesa = 0
                End If
            End If
        Else
            ' A seller is free. The next number of the section is created, then that seller and
            ' Situacion 2 are stamped on the header Crea actually inserted.
            If bEncontrado = False Then
                sSQL = "SELECT CASE WHEN MAX(Mesa) IS NULL THEN 0 ELSE MAX(Mesa) END AS Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda
                sSQL = sSQL & " AND SeccionId='" & SeccionActual() & "'"
                tbVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

                Mesa = Crea(tbVentasEnReposo.Rows(0)("Mesa") + 1)
                sSQL = "UPDATE TPVVentasEnReposo SET CodigoDeVendedorUltimo=" & iVendedor & ",Situacion=2 WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & Mesa & " AND SeccionId='" & SeccionActual() & "'"
                ExecuteSQL(sSQL, False, True)

                Try
                    ' Logging failures are swallowed, as in CogerPrimeraLibre.
                    If dttCaja.Rows(0)("RegistrarActividad") Then
                        CintaDeControl.EscribeAFichero(strDirectorioActividad, Now.ToString("dd/MM/yyyy HH:mm:ss") & "   Accion: VentaRobadaCogerPrimeraLibre  v: " & iVendedor)
                    End If
                Catch ex As Exception
                End Try
            Else
                ' Every seller is busy, so a header in scope is reused: Situacion 1 first and
                ' Situacion 0 second, the reverse of the order used for sector "RES".
                If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                    sSQL = "SELECT Mesa,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND SeccionId='{1}' AND Situacion=1"
                    sSQL = String.Format(sSQL, intNumeroDeTienda, SeccionActual)
                Else
                    sSQL = "SELECT Mesa,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND  NumeroDeCaja={1} AND SeccionId='{2}'AND Situacion=1"
                    sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja, SeccionActual)
                End If

                tbVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

                If tbVentasEnReposo.Rows.Count > 0 Then
                    Mesa = Convert.ToInt32(tbVentasEnReposo.Rows(0).Item("Mesa"))
                Else
                    If Parametros.Caja.Configuracion.blnMostrarVentasDeTodasLasCajas Then
                        sSQL = "SELECT Mesa,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND SeccionId='{1}' AND Situacion=0"
                        sSQL = String.Format(sSQL, intNumeroDeTienda, SeccionActual)
                    Else
                        sSQL = "SELECT Mesa,CodigoDeVendedorUltimo FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND  NumeroDeCaja={1} AND SeccionId='{2}'AND Situacion=0"
                        sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja, SeccionActual)
                    End If

                    tbVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

                    If tbVentasEnReposo.Rows.Count > 0 Then
                        Mesa = Convert.ToInt32(tbVentasEnReposo.Rows(0).Item("Mesa"))
                    Else
                        Mesa = 0
                    End If
                End If
            End If
        End If

        Return Mesa
    End Function
    ''' <summary>
    ''' Chooses the table to work on. With held sales on, it returns the first Situacion 0 header of
    ''' the section that has no lines, and creates MAX+1 when each such header has lines. With no
    ''' Situacion 0 header in the section, sector "RES" takes a Situacion 1 or 0 header; otherwise
    ''' it probes upward for the first number with neither header nor lines. With held sales off, it
    ''' returns this till's highest table in the section, creating one when there is none.
    ''' </summary>
    Public Shared Function Selecciona() As Integer
        Dim bEncontrado As Boolean = False
        Dim bOcupada As Boolean
        Dim dttVentasEnReposo, dtt, dttAux As DataTable
        Dim Mesa, Mesa2 As Integer
        Dim sSQL As String
        Dim dttSeleccionMesa As DataTable
        Dim MesaAux As Integer
        Dim dwMesa As Long

        If Parametros.General.Configuracion.blnVentasEnReposo = True Then
            If Parametros.General.Configuracion.blnSeleccionMesa = True OrElse Parametros.General.Configuracion.strSector.ToUpper = "RES" Then

                ' Without automatic selection any sale of the shop will do. TOP 1 has no section
                ' or Situacion filter, and the number is then read back under the current section.
                ' With no sale at all, table 1 is created and the number Crea returns is given back.
                If Parametros.SeleccionMesa.Formulario.blnSeleccionAutomatica = False Then
                    If Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                        ' blnSQLCompac switches to the TOP (1) form; otherwise TOP 1 is used.
                        If Not blnSQLCompac Then
                            sSQL = "SELECT TOP 1 TPVVentasEnReposo.Mesa as Mesa FROM TPVVentasEnReposo INNER JOIN Mesas ON"
                            sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda=Mesas.NumeroDeTienda AND TPVVentasEnReposo.Mesa=Mesas.Mesa AND TPVVentasEnReposo.SeccionId = Mesas.Salon"
                            sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda = {0} AND Mesas.Visible = 1"
                        Else
                            sSQL = "SELECT TOP (1) TPVVentasEnReposo.Mesa as Mesa FROM TPVVentasEnReposo INNER JOIN Mesas ON"
                            sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda=Mesas.NumeroDeTienda AND TPVVentasEnReposo.Mesa=Mesas.Mesa AND TPVVentasEnReposo.SeccionId = Mesas.Salon"
                            sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda = {0} AND Mesas.Visible = 1"
                        End If
                    Else
                        If Not blnSQLCompac Then
                            sSQL = "SELECT TOP 1 Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda={0}"
                        Else
                            sSQL = "SELECT TOP (1) Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda={0}"
                        End If
                    End If
                    sSQL = String.Format(sSQL, intNumeroDeTienda, 0)

                    Dim dttAvr As DataTable
                    dttAvr = ExecuteSQL2DT(sSQL, False, True)
                    If dttAvr.Rows.Count > 0 Then

                        Dim dttt As DataTable
                        dttt = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & dttAvr.Rows(0)("Mesa") & " AND SeccionId='" & SeccionActual() & "'", False, True)

                        ' If that number has no header in the current section, nothing is returned
                        ' here and the general search below runs.
                        If dttt.Rows.Count > 0 Then
                            Selecciona = dttt.Rows(0)("Mesa")
                            Exit Function
                        End If

                    Else
                        Selecciona = Crea(1)
                        Exit Function
                    End If
                End If
            End If

            If Parametros.General.Configuracion.blnSeleccionMesa = True OrElse Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                If Parametros.SeleccionMesa.Formulario.blnSeleccionAutomatica = True Then
                    If Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                        sSQL = "SELECT TPVVentasEnReposo.Mesa as Mesa FROM TPVVentasEnReposo INNER JOIN Mesas ON"
                        sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda=Mesas.NumeroDeTienda AND TPVVentasEnReposo.Mesa=Mesas.Mesa AND TPVVentasEnReposo.SeccionId = Mesas.Salon"
                        sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda = {0} AND Situacion={1} AND SeccionId='{2}' AND Mesas.Visible = 1"
                    Else
                        sSQL = "SELECT Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND Situacion={1} AND SeccionId='{2}'"
                    End If
                    sSQL = String.Format(sSQL, intNumeroDeTienda, 0, SeccionActual())
                End If
            End If

            ' General search: Situacion 0 headers of the current section, and for sector "RES"
            ' only those of visible tables.
            If Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                sSQL = "SELECT TPVVentasEnReposo.Mesa as Mesa FROM TPVVentasEnReposo INNER JOIN Mesas ON"
                sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda=Mesas.NumeroDeTienda AND TPVVentasEnReposo.Mesa=Mesas.Mesa AND TPVVentasEnReposo.SeccionId = Mesas.Salon"
                sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda = {0} AND Situacion={1} AND SeccionId='{2}' AND Mesas.Visible = 1"
            Else
                sSQL = "SELECT Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND Situacion={1} AND SeccionId='{2}'"
            End If
            sSQL = String.Format(sSQL, intNumeroDeTienda, 0, SeccionActual())

            dttVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)
            If dttVentasEnReposo.Rows.Count > 0 Then

                ' Mesa is a row index here. Exit For keeps it on the first header whose number has
                ' no lines in this shop and section, and that row is read after the loop.
                For Mesa = 0 To dttVentasEnReposo.Rows.Count - 1
                    dtt = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposoLin WHERE  Mesa=" & dttVentasEnReposo.Rows(Mesa)("Mesa") & " AND NumeroDeTienda=" & intNumeroDeTienda & " AND SeccionId='" & SeccionActual & "' ORDER BY Contador", False, True)

                    If dtt.Rows.Count = 0 Then
                        dttAux = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & dttVentasEnReposo.Rows(Mesa)("Mesa") & " AND SeccionId='" & SeccionActual() & "'", False, True)
                        bEncontrado = True

                        Exit For
                    End If

                    ' A header with lines is read back. When it is missing and the section is "1",
                    ' the same number is looked up in section "0" and, if present, logged with its
                    ' shop, till and Situacion. The loop then goes on.
                    dttAux = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & dttVentasEnReposo.Rows(Mesa)("Mesa") & " AND SeccionId='" & SeccionActual() & "'", False, True)

                    If dttAux Is Nothing OrElse dttAux.Rows.Count = 0 Then
                        If SeccionActual() = "1" Then
                            dttAux = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & dttVentasEnReposo.Rows(Mesa)("Mesa") & " AND SeccionId='0'", False, True)

                            If Not dttAux Is Nothing AndAlso dttAux.Rows.Count > 0 Then
                                CintaDeControl.EscribeAFichero(strDirectorioLog, Now & "   Obtenida mesa ocupada! (Mesa= " & dttVentasEnReposo.Rows(Mesa)("Mesa") & " Tienda: " & dttAux.Rows(0)("NumeroDeTienda") & " Caja: " & dttAux.Rows(0)("NumeroDeCaja") & " en situacion: " & dttAux.Rows(0)("Situacion") & " Yo soy : " & intNumeroDeCaja)
                            End If
                        End If
                    End If
                Next

                ' Example: Situacion 0 headers 4 and 6, table 4 has lines and 6 has none, so 6 is
                ' returned. If every such header has lines, MAX+1 of the section is created
                ' instead.
                If bEncontrado = True Then
                    Selecciona = dttVentasEnReposo.Rows(Mesa)("Mesa")
                Else
                    sSQL = "SELECT CASE WHEN MAX(Mesa) IS NULL THEN 0 ELSE MAX(Mesa) END AS Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda="
                    sSQL = sSQL & intNumeroDeTienda & " AND SeccionId='" & SeccionActual() & "'"

                    dttVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

                    Mesa2 = Crea(dttVentasEnReposo.Rows(0)("Mesa") + 1)
                    Selecciona = Mesa2
                End If
            Else
                ' No Situacion 0 header in the section. MesaAux 0 means nothing found yet and is
                ' also the start of the upward probe.
                MesaAux = 0

                ' Sector "RES" tries, on visible tables only, Situacion 1 in this section, then
                ' Situacion 0 in any section, then Situacion 1 in any section. The last two drop
                ' the section filter, so the number may come from another section's header.
                If Parametros.General.Configuracion.strSector.ToUpper = "RES" Then
                    sSQL = "SELECT TPVVentasEnReposo.* FROM TPVVentasEnReposo INNER JOIN Mesas ON"
                    sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda=Mesas.NumeroDeTienda AND TPVVentasEnReposo.Mesa=Mesas.Mesa AND TPVVentasEnReposo.SeccionId = Mesas.Salon"
                    sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda = {0} AND Situacion={1} AND SeccionId='{2}' AND Mesas.Visible = 1"
                    sSQL = String.Format(sSQL, intNumeroDeTienda, 1, SeccionActual())

                    dttSeleccionMesa = ExecuteSQL2DT(sSQL, False, True)

                    If Not dttSeleccionMesa Is Nothing AndAlso dttSeleccionMesa.Rows.Count > 0 Then
                        MesaAux = dttSeleccionMesa.Rows(0)("Mesa")
                    Else
                        sSQL = "SELECT TPVVentasEnReposo.* FROM TPVVentasEnReposo INNER JOIN Mesas ON"
                        sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda=Mesas.NumeroDeTienda AND TPVVentasEnReposo.Mesa=Mesas.Mesa AND TPVVentasEnReposo.SeccionId = Mesas.Salon"
                        sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda = {0} AND Situacion={1} AND Mesas.Visible = 1"
                        sSQL = String.Format(sSQL, intNumeroDeTienda, 0)

                        dttSeleccionMesa = ExecuteSQL2DT(sSQL, False, True)

                        If Not dttSeleccionMesa Is Nothing AndAlso dttSeleccionMesa.Rows.Count > 0 Then
                            MesaAux = dttSeleccionMesa.Rows(0)("Mesa")
                        Else
                            sSQL = "SELECT TPVVentasEnReposo.* FROM TPVVentasEnReposo INNER JOIN Mesas ON"
                            sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda=Mesas.NumeroDeTienda AND TPVVentasEnReposo.Mesa=Mesas.Mesa AND TPVVentasEnReposo.SeccionId = Mesas.Salon"
                            sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda = {0} AND Situacion={1} AND Mesas.Visible = 1"
                            sSQL = String.Format(sSQL, intNumeroDeTienda, 1)

                            dttSeleccionMesa = ExecuteSQL2DT(sSQL, False, True)

                            If Not dttSeleccionMesa Is Nothing AndAlso dttSeleccionMesa.Rows.Count > 0 Then
                                MesaAux = dttSeleccionMesa.Rows(0)("Mesa")
                            End If
                        End If
                    End If

                    If MesaAux > 0 Then
                        Mesa2 = MesaAux
                        Selecciona = Mesa2
                    Else
                        ' Probe: the inner loop steps MesaAux up until no header of this shop and
                        ' section uses it. The outer loop then rejects that number if lines exist
                        ' for it in the section, whatever their shop, and resumes from the next
                        ' number. Example: headers 1 and 2, orphan lines for 3, nothing for 4,
                        ' gives Crea(4).
                        bOcupada = True
                        Do While bOcupada
                            Do While bOcupada
                                MesaAux = MesaAux + 1

                                sSQL = "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & MesaAux & " AND SeccionId='" & SeccionActual() & "'"
                                dttSeleccionMesa = ExecuteSQL2DT(sSQL, False, True)
                                If dttSeleccionMesa Is Nothing OrElse dttSeleccionMesa.Rows.Count = 0 Then bOcupada = False
                            Loop

                            sSQL = "SELECT * FROM TPVVentasEnReposoLin WHERE Mesa=" & MesaAux & " AND SeccionId='" & SeccionActual() & "'"
                            dtt = ExecuteSQL2DT(sSQL, False, True)
                            bOcupada = dtt.Rows.Count > 0
                        Loop
                        Mesa2 = Crea(MesaAux)
                        Selecciona = Mesa2
                    End If
                Else
                    ' Outside sector "RES" the same probe runs straight away, starting from 1.
                    bOcupada = True

                    Do While bOcupada
                        Do While bOcupada
                            MesaAux = MesaAux + 1

                            sSQL = "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & MesaAux & " AND SeccionId='" & SeccionActual() & "'"
                            dttSeleccionMesa = ExecuteSQL2DT(sSQL, False, True)
                            If dttSeleccionMesa Is Nothing OrElse dttSeleccionMesa.Rows.Count = 0 Then bOcupada = False
                        Loop

                        sSQL = "SELECT * FROM TPVVentasEnReposoLin WHERE Mesa=" & MesaAux & " AND SeccionId='" & SeccionActual() & "'"
                        dtt = ExecuteSQL2DT(sSQL, False, True)
                        bOcupada = dtt.Rows.Count > 0
                    Loop
                    Mesa2 = Crea(MesaAux)
                    Selecciona = Mesa2
                End If

            End If
        Else
            ' Held sales off: the highest table of this till in the section is reused. The CASE
            ' makes the scalar 0 when the till has none.
            sSQL = "SELECT CASE WHEN MAX(Mesa) IS NULL THEN 0 ELSE MAX(Mesa) END AS Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND SeccionID='{2}'"
            sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja, SeccionActual())
            dwMesa = ExecuteSQLScalar(sSQL, True)

            sSQL = "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & dwMesa & " AND SeccionId='" & SeccionActual() & "'"
            dttVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

            ' No such header, for instance for number 0. The section's MAX+1 is created, counting
            ' every till, and read back so the number Crea really used is returned. Example: till
            ' 2 has none and the section MAX is 9, so table 10 is returned.
            If dttVentasEnReposo Is Nothing OrElse dttVentasEnReposo.Rows.Count = 0 Then
                sSQL = "SELECT CASE WHEN MAX(Mesa) IS NULL THEN 0 ELSE MAX(Mesa) END AS Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND SeccionId='" & SeccionActual() & "'"
                dwMesa = ExecuteSQLScalar(sSQL, True) + 1
                Dim dwNuevoDwMesa As Long
                dwNuevoDwMesa = Crea(dwMesa)
                sSQL = "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & dwNuevoDwMesa & " AND SeccionId='" & SeccionActual() & "'"
                dttVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)
            End If
            Selecciona = dttVentasEnReposo.Rows(0)("Mesa")
        End If
    End Function
    ''' <summary>
    ''' Inserts a header for table Mesa in the current section with the usual customer and tariff,
    ''' and returns the number actually inserted. Callers must use that return value, because a
    ''' failed insert moves the number to the next free MAX+1. Returns 0 after showing and logging
    ''' the error if an insert fails while its number is free, or if anything else throws.
    ''' </summary>
    Public Shared Function Crea(ByVal Mesa As Integer) As Integer
        Dim Mensaje As String = ""
        Dim Mensaje2 As String = ""
        Dim sSQL As String = ""
        Dim bSalir As Boolean = False
        Dim Sec As String
        Dim sql_comprobar_mesa As String
        Dim Vendedor As Integer

        Try

            If Parametros.General.Configuracion.strSector.ToUpper = "RES" Then

            End If

            ' The section is fixed once here for the INSERT and the existence checks, while the
            ' MAX query in the retry loop asks SeccionActual() again.
            Sec = SeccionActual()

            ' Seller stamped on the header: the current sale's seller when it has one, otherwise
            ' the usual seller from the parameters.
            If Venta.Vendedor Is Nothing OrElse Venta.Vendedor.Rows.Count = 0 Then
                Vendedor = Parametros.General.Configuracion.dttVendedorHabitual.Rows(0)("Vendedor")
            Else
                Vendedor = Venta.Vendedor.Rows(0)("Vendedor")
            End If

            ' Template with placeholders {0} to {25} in column order. Text values are quoted in
            ' the template and numeric and boolean ones are not. FechaUltimaModificacion is parsed
            ' with style 103, day/month/year.
            Mensaje = "INSERT INTO TPVVentasEnReposo (NumeroDeTienda,Mesa,NumeroDeCaja ,Capacidad ,Situacion,Observaciones,TipoDeDocumento ,NumeroDeDocumento,"
            Mensaje = Mensaje & "TipoDeDocumentoOrigen,SerieDocumento,DocumentoImpreso ,CodigoDeCliente ,SeccionId ,ClienteVentasConImpuestosIncluido,"
            Mensaje = Mensaje & "ClienteRegargoEnImpuestos ,ClienteExentoDeImpuestos ,Tarifa ,TarifaImpuestosIncluidos ,ClienteHabitual ,CodigoDeVendedorUltimo,PorDescuentoUltimo,"
            Mensaje = Mensaje & "NumeroDeDocumentoOrigen,FechaUltimaModificacion,PosicionCinta,FormatoDocumento,Posicion) "
            Mensaje = Mensaje & " VALUES ({0},{1},{2},{3},{4},'{5}','{6}',{7},"
            Mensaje = Mensaje & " '{8}','{9}',{10},{11},'{12}',{13},"
            Mensaje = Mensaje & "{14},{15},'{16}',{17},{18},{19},{20},"
            Mensaje = Mensaje & "'{21}',CONVERT(Datetime,'{22}',103),{23},'{24}',{25})"

            ' First attempt: Capacidad 0, Situacion 0, Observaciones "Venta " plus the number, and
            ' the usual customer and tariff. Booleans are written as 1 or 0, quotes in Tarifa are
            ' doubled, and the customer code fills both CodigoDeCliente and ClienteHabitual.
            Mensaje2 = String.Format(Mensaje, intNumeroDeTienda, Mesa, intNumeroDeCaja, 0, 0, "Venta " & Mesa, "", 0, _
                            "", "", 0, Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente"), _
                            Sec, IIf(Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("VentasConIvaIncluido"), 1, 0), _
                            IIf(Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("RecargoEnElIva"), 1, 0), IIf(Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("ExentoDeIva"), 1, 0), _
                            Replace(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("Tarifa"), "'", "''"), IIf(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("IvaIncluido"), 1, 0), _
                            Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente"), Vendedor, 0, "", Aplicacion.ObtenerFecha(True), 0, "", 0)

            bSalir = False
            ' Ends when an INSERT succeeds. If the failing number is absent from the section, the
            ' error is passed on to the outer handler.
            Do While bSalir = False

                Try
                    ' Any exception from this INSERT goes to the inner handler, which either
                    ' retries with another number or passes the error on.
                    ExecuteSQL(Mensaje2, False, False)

                    bSalir = True
                Catch ex As Exception
                    ' Each failure is logged with the full statement before the number is checked.
                    CintaDeControl.EscribeAFichero(strDirectorioLog, Now & "   Error Crea mesa: " & Mesa & " " & ex.Message & " PILA: " & ex.StackTrace.ToString & "sSQL1: " & Mensaje2)
                    Dim dttMesas As DataTable
                    sSQL = "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & Mesa & " AND SeccionId='" & Sec & "'"
                    dttMesas = ExecuteSQL2DT(sSQL, False, True)
                    If dttMesas Is Nothing OrElse dttMesas.Rows.Count = 0 Then Throw

                    ' The number exists in the section, so MAX+1 is tried, and this repeats until
                    ' that number is absent too. Example: 5 failed because it exists and the MAX
                    ' is 9, so 10 is tried. If another till has just inserted 10, the MAX becomes
                    ' 10 and 11 is tried.
                    Do While Not dttMesas Is Nothing AndAlso dttMesas.Rows.Count > 0
                        sql_comprobar_mesa = "SELECT CASE WHEN MAX(Mesa) IS NULL THEN 0 ELSE MAX(Mesa) END AS Mesa FROM TPVVentasEnReposo WHERE NumeroDeTienda={0}  AND SeccionId='{1}'"
                        sql_comprobar_mesa = String.Format(sql_comprobar_mesa, intNumeroDeTienda, SeccionActual())
                        Mesa = ExecuteSQLScalar(sql_comprobar_mesa, True) + 1
                        sSQL = "SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & Mesa & " AND SeccionId='" & Sec & "'"
                        dttMesas = ExecuteSQL2DT(sSQL, False, True)

                    Loop

                    ' The rebuilt statement differs from the first one in the number and in
                    ' Situacion, which is now 1 instead of 0.
                    Mensaje2 = String.Format(Mensaje, intNumeroDeTienda, Mesa, intNumeroDeCaja, 0, 1, "Venta " & Mesa, _
                                    "", 0, "", _
                                    "", 0, Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente"), _
                                    Sec, IIf(Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("VentasConIvaIncluido"), 1, 0), _
                                    IIf(Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("RecargoEnElIva"), 1, 0), IIf(Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("ExentoDeIva"), 1, 0), _
                                    Replace(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("Tarifa"), "'", "''"), IIf(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("IvaIncluido"), 1, 0), _
                                    Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente"), Vendedor, 0, "", Aplicacion.ObtenerFecha(True), 0, "", 0)
                End Try
            Loop

            ' The number really inserted, which may differ from the argument.
            Return Mesa
        Catch ex As Exception
            MsgBox("Crea Mesa: " & ex.Message & " PILA: " & ex.StackTrace.ToString)
            CintaDeControl.EscribeAFichero(strDirectorioLog, Now & "   Error Crea mesa: " & ex.Message & " PILA: " & ex.StackTrace.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Releases this till's headers in Situacion 2: those without any line go to 0 and the rest to
    ''' 1. The order matters, because the final UPDATE touches every remaining Situacion 2 header of
    ''' the till and would otherwise also move the empty ones to 1.
    ''' </summary>
    Public Shared Sub LiberarVentasDeMiCaja()
        Dim sSQL As String
        Dim dttVentasEnReposo As DataTable
        Dim i As Integer

        'Obtenemos todas las ventas de nuestra TPV
        If blnSQLCompac Then
            ' The LEFT JOIN with IS NULL checks keeps headers that have no line with the same
            ' section, shop and number; NumeroDeCaja is not part of the join. With blnSQLCompac
            ' those headers are read and updated one by one; otherwise a single UPDATE ... FROM
            ' does the same.
            sSQL = "SELECT * FROM TPVVentasEnReposo LEFT JOIN TPVVentasEnReposoLin ON TPVVentasEnReposo.SeccionId = TPVVentasEnReposoLin.SeccionId AND "
            sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda = TPVVentasEnReposoLin.NumeroDetienda AND TPVVentasEnReposo.Mesa = TPVVentasEnReposoLin.Mesa"
            sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda={0} AND TPVVentasEnReposo.NumeroDeCaja={1} AND Situacion=2"
            sSQL = sSQL & " AND  TPVVentasEnReposoLin.SeccionId Is Null AND TPVVentasEnReposoLin.NumeroDeTienda Is Null AND TPVVentasEnReposoLin.Mesa Is Null"
            sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja)
            dttVentasEnReposo = ExecuteSQL2DT(sSQL, False, True)

            For i = 0 To dttVentasEnReposo.Rows.Count - 1
                ' Each row is updated by shop, number and section, with apostrophes in the section
                ' doubled.
                sSQL = "UPDATE TPVVentasEnReposo SET Situacion=0 WHERE NumeroDeTienda=" & dttVentasEnReposo.Rows(i)("NumeroDeTienda")
                sSQL = sSQL & " AND Mesa=" & dttVentasEnReposo.Rows(i)("Mesa") & " AND SeccionId='" & Replace(dttVentasEnReposo.Rows(i)("SeccionId"), "'", "''") & "'"
                ExecuteSQL(sSQL, False, True)
            Next i
        Else
            sSQL = "UPDATE TPVVentasEnReposo SET Situacion=0 "
            sSQL = sSQL & " FROM TPVVentasEnReposo LEFT JOIN TPVVentasEnReposoLin ON TPVVentasEnReposo.SeccionId = TPVVentasEnReposoLin.SeccionId AND "
            sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda = TPVVentasEnReposoLin.NumeroDetienda AND"
            sSQL = sSQL & " TPVVentasEnReposo.Mesa = TPVVentasEnReposoLin.Mesa"
            sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda={0} AND TPVVentasEnReposo.NumeroDeCaja={1} AND Situacion=2 AND"
            sSQL = sSQL & " TPVVentasEnReposoLin.SeccionId Is Null And TPVVentasEnReposoLin.NumeroDeTienda Is Null AND TPVVentasEnReposoLin.Mesa Is Null"
            sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja)
            ExecuteSQL(sSQL, False, True)
        End If

        ' Whatever is still in Situacion 2 has lines and is set to 1.
        sSQL = "UPDATE TPVVentasEnReposo SET Situacion=1 WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND Situacion=2"
        sSQL = String.Format(sSQL, intNumeroDeTienda, intNumeroDeCaja)
        ExecuteSQL(sSQL, False, True)
    End Sub
    ''' <summary>
    ''' Takes every distinct shop, table, till and section present in the lines table and looks for
    ''' a header with the same four values, so a header on another till does not count. Orphan line
    ''' sets are deleted when bEliminarHuerfanas is True; otherwise a header is rebuilt from their
    ''' first line. Any exception ends the whole scan silently.
    ''' </summary>
    Public Shared Sub RefrescarVentas(Optional ByVal bEliminarHuerfanas As Boolean = False)
        Dim dttVentaCab As DataTable
        Dim dttAux As DataTable
        Dim dttVentaLin As DataTable
        Dim cont As Integer
        Dim sSQL As String

        Try
            ' GROUP BY yields one row per line set, so each missing header is handled once.
            sSQL = "SELECT NumeroDeTienda, Mesa, NumeroDeCaja, SeccionId FROM TpvVentasEnReposoLin GROUP BY NumeroDeTienda, Mesa, NumeroDeCaja, SeccionId"
            dttAux = ExecuteSQL2DT(sSQL, False, True)
            For cont = 0 To dttAux.Rows.Count - 1
                sSQL = "SELECT NumeroDeTienda, Mesa, NumeroDeCaja, SeccionId FROM TpvVentasEnReposo WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND Mesa={2} AND SeccionId='{3}'"
                sSQL = String.Format(sSQL, dttAux.Rows(cont)("NumeroDeTienda"), dttAux.Rows(cont)("NumeroDeCaja"), dttAux.Rows(cont)("Mesa"), Replace(dttAux.Rows(cont)("SeccionId"), "'", "''"))
                dttVentaCab = ExecuteSQL2DT(sSQL, False, True)
                If dttVentaCab Is Nothing OrElse dttVentaCab.Rows.Count = 0 Then
                    '¿Que hacemos?
                    '1) Dejar las líneas sin cabecera y no se visualizan en el RefrescarVentas.
                    '   Sucede que si con ellas no hacemos nada irán ocupando espacio.
                    '2) Eliminar las líneas que no tienen cabecera.
                    If bEliminarHuerfanas Then
                        ' Deletion removes the whole set for that shop, till, table and section,
                        ' and is logged.
                        sSQL = "DELETE FROM TpvVentasEnReposoLin WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND Mesa={2} AND SeccionId='{3}'"
                        sSQL = String.Format(sSQL, dttAux.Rows(cont)("NumeroDeTienda"), dttAux.Rows(cont)("NumeroDeCaja"), dttAux.Rows(cont)("Mesa"), Replace(dttAux.Rows(cont)("SeccionId"), "'", "''"))
                        ExecuteSQL(sSQL, False, True)
                        CintaDeControl.EscribeAFichero(strDirectorioLog, Now.ToString("dd/MM/yyyy HH:mm:ss") & "   Eliminando lineas sin cabecera " & "T" & dttAux.Rows(cont)("NumeroDeTienda") & "C" & dttAux.Rows(cont)("NumeroDeCaja") & "M" & dttAux.Rows(cont)("Mesa"))
                    Else
                        sSQL = "SELECT * FROM TpvVentasEnReposoLin WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND Mesa={2} AND SeccionId='{3}'"
                        sSQL = String.Format(sSQL, dttAux.Rows(cont)("NumeroDeTienda"), dttAux.Rows(cont)("NumeroDeCaja"), dttAux.Rows(cont)("Mesa"), Replace(dttAux.Rows(cont)("SeccionId"), "'", "''"))
                        dttVentaLin = ExecuteSQL2DT(sSQL, False, True)

                        'Creamos la cabecera partir de una de las líneas.
                        'Posteriormente se actualizaran los datos de la cabecera.
                        sSQL = "INSERT INTO TPVVentasEnReposo (NumeroDeTienda,Mesa,NumeroDeCaja ,Capacidad ,Situacion,Observaciones,TipoDeDocumento,NumeroDeDocumento,"
                        sSQL = sSQL & "TipoDeDocumentoOrigen,SerieDocumento,DocumentoImpreso,CodigoDeCliente ,SeccionId ,ClienteVentasConImpuestosIncluido,"
                        sSQL = sSQL & "ClienteRegargoEnImpuestos ,ClienteExentoDeImpuestos ,Tarifa ,TarifaImpuestosIncluidos ,ClienteHabitual ,CodigoDeVendedorUltimo,PorDescuentoUltimo,"
                        sSQL = sSQL & "NumeroDeDocumentoOrigen,PosicionCinta,FormatoDocumento,FechaUltimaModificacion,Posicion) "
                        sSQL = sSQL & " VALUES ("
                        ' The rebuilt header takes shop, number, till and section from the first
                        ' line and starts with Capacidad 1 and Situacion 1. Customer and tariff
                        ' come from the usual ones.
                        sSQL = sSQL & dttVentaLin.Rows(0)("NumeroDeTienda") & "," & dttVentaLin.Rows(0)("Mesa") & "," & dttVentaLin.Rows(0)("NumeroDeCaja") & ",1,1,'Venta " & dttVentaLin.Rows(0)("Mesa") & "',''"
                        sSQL = sSQL & ",0,'',''"
                        sSQL = sSQL & ",0,"
                        sSQL = sSQL & Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") & ",'" & Replace(dttVentaLin.Rows(0)("SeccionId"), "'", "''") & "',"
                        sSQL = sSQL & IIf(Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("VentasConIvaIncluido"), 1, 0) & ","
                        sSQL = sSQL & IIf(Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("RecargoEnElIva"), 1, 0) & ","
                        sSQL = sSQL & IIf(Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("ExentoDeIva"), 1, 0) & ","
                        sSQL = sSQL & "'" & Replace(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("Tarifa"), "'", "''") & "',"
                        sSQL = sSQL & IIf(Parametros.General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("IvaIncluido"), 1, 0) & ","
                        sSQL = sSQL & Parametros.General.Configuracion.dttClienteHabitual.Rows(0)("CodigoDeCliente") & ","
                        ' The last seller is the first line's CodigoDeVendedor. Now is
                        ' concatenated as text and parsed by CONVERT with style 103.
                        sSQL = sSQL & dttVentaLin.Rows(0)("CodigoDeVendedor") & ",0,'',0,'',CONVERT(Datetime,'" & Now & "',103),0)"
                        ExecuteSQL(sSQL, False, True)
                        CintaDeControl.EscribeAFichero(strDirectorioLog, Now.ToString("dd/MM/yyyy HH:mm:ss") & "   Creando cabecera " & "T" & dttVentaLin.Rows(0)("NumeroDeTienda") & "C" & dttVentaLin.Rows(0)("NumeroDeCaja") & "M" & dttVentaLin.Rows(0)("Mesa"))

                        dttVentaLin = Nothing
                    End If
                End If
            Next

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Resets every header of the shop, on all tills, except those in Situacion 2 or 3. All of them
    ''' go to 1 first, and then the ones without lines go to 0, so each ends in 0 when it has no
    ''' line and in 1 otherwise.
    ''' </summary>
    Public Shared Sub LimpiaSituacion()
        Dim sSQL As String
        Dim dttAux As DataTable
        Dim i As Integer

        sSQL = "UPDATE TPVVentasEnReposo SET Situacion=1 WHERE "
        sSQL = sSQL & "NumeroDeTienda={0} AND Situacion<>2 AND Situacion<>3"
        sSQL = String.Format(sSQL, intNumeroDeTienda)
        ExecuteSQL(sSQL, False, True)

        If blnSQLCompac = False Then

            ' Same anti-join as in LiberarVentasDeMiCaja; with blnSQLCompac it runs as a SELECT
            ' followed by one UPDATE per row.
            sSQL = "UPDATE TPVVentasEnReposo SET Situacion=0"
            sSQL = sSQL & " FROM TPVVentasEnReposo LEFT JOIN TPVVentasEnReposoLin ON TPVVentasEnReposo.SeccionId = TPVVentasEnReposoLin.SeccionId AND "
            sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda = TPVVentasEnReposoLin.NumeroDetienda AND"
            sSQL = sSQL & " TPVVentasEnReposo.Mesa = TPVVentasEnReposoLin.Mesa"
            sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda={0} AND Situacion<>2 AND Situacion<>3 AND "
            sSQL = sSQL & " TPVVentasEnReposoLin.SeccionId Is Null And TPVVentasEnReposoLin.NumeroDeTienda Is Null AND TPVVentasEnReposoLin.Mesa Is Null"
            sSQL = String.Format(sSQL, intNumeroDeTienda)
            ExecuteSQL(sSQL, False, True)
        Else

            'Obtenemos todas las ventas de nuestra TPV
            sSQL = "SELECT * FROM TPVVentasEnReposo LEFT JOIN TPVVentasEnReposoLin ON TPVVentasEnReposo.SeccionId = TPVVentasEnReposoLin.SeccionId AND "
            sSQL = sSQL & " TPVVentasEnReposo.NumeroDeTienda = TPVVentasEnReposoLin.NumeroDetienda AND TPVVentasEnReposo.Mesa = TPVVentasEnReposoLin.Mesa"
            sSQL = sSQL & " WHERE TPVVentasEnReposo.NumeroDeTienda={0} AND Situacion<>2 AND Situacion<>3 AND " & " TPVVentasEnReposoLin.SeccionId Is Null And "
            sSQL = sSQL & " TPVVentasEnReposoLin.NumeroDeTienda Is Null AND TPVVentasEnReposoLin.Mesa Is Null"
            sSQL = String.Format(sSQL, intNumeroDeTienda)
            dttAux = ExecuteSQL2DT(sSQL, False, True)

            For i = 0 To dttAux.Rows.Count - 1
                sSQL = "UPDATE TPVVentasEnReposo SET Situacion=0 WHERE NumeroDeTienda=" & dttAux.Rows(i)("NumeroDeTienda")
                sSQL = sSQL & " AND Mesa=" & dttAux.Rows(i)("Mesa") & " AND SeccionId='" & Replace(dttAux.Rows(i)("SeccionId"), "'", "''") & "'"
                ExecuteSQL(sSQL, False, True)
            Next i
        End If

    End Sub
    'Recupera desde Estadisticas a Ventas en reposo teniendo en cuenta el Número de Ticket
    Public Shared Function RecuperaDeEstadisticas(ByVal Mesa As Integer, ByVal sSerie As String, _
            ByVal TipoDocumento As String, _
            ByVal NumeroDeTicket As Integer, _
            ByVal Signo As Integer, _
            ByVal Caja As Integer, _
            ByVal Cliente As Long, _
            ByVal FechaDoc As Date, ByVal TipoImpresion As String) As Integer


        ' Copies a finished document back into held table Mesa. The header of that table in the
        ' current section must already exist. Its fields are rebuilt in memory and written with
        ' one UPDATE, and each Estadisticas line whose article still exists is inserted as a new
        ' line. Returns Mesa on success, and 0 when the document is not found or an exception was
        ' shown.
        Dim dttEstadisticas As New DataTable
        Dim dttArticulos, dttClientes, dttVentasEnReposo, dttTipoTarifa As DataTable
        Dim Li As Integer
        Dim ImporteVenta As Double
        Dim Codigo As Integer
        Dim PrecioVenta As Double
        Dim ImporteSinRecargoEnElIva As Double
        Dim PorDescuento As Double
        Dim IvaIncluido As Boolean
        Dim PrecioTarifa As Double
        'Cadena de articulos no cargados en esta venta
        Dim arrArtNoIncorporados As ArrayList
        'Guardar o no CB BALANZA
        Dim CB_Balanza As String = ""
        'Camino al fichero ArticulosNoIncorporados-Ticket numero.txt
        Dim strRutaAficheroNoIncluidos As String
        'Lote/Serie
        Dim dttMovimientosAlmacen As DataTable
        Dim sWhereMvtosAlmacen As String

        ' Nothing converts to 0 for Integer, which is the result whenever the function leaves
        ' before the final assignment, including the error path.
        RecuperaDeEstadisticas = Nothing

        Dim sSQL As String

        ' One row per document line, selected by this shop and the given till, number, type,
        ' customer and series, within the year of FechaDoc.
        sSQL = "SELECT * FROM Estadisticas WHERE "
        sSQL = sSQL & "    NumeroDeTienda={0} AND "
        sSQL = sSQL & "    NumeroDeCaja={1} AND "
        sSQL = sSQL & "    NumeroDeFactura={2} AND "
        sSQL = sSQL & "    TipoDocumento='{3}' AND "
        sSQL = sSQL & "    CodigoDeCliente={4} AND "
        sSQL = sSQL & "    Serie='{5}' AND "
        sSQL = sSQL & "    DATEPART(year,FechaFactura)={6}  "
        sSQL = String.Format(sSQL, intNumeroDeTienda, Caja, NumeroDeTicket, Replace(TipoDocumento, "'", "''"), Cliente, Replace(sSerie, "'", "''"), FechaDoc.Year)

        dttEstadisticas = ExecuteSQL2DT(sSQL, False, True)

        Try
            'Importamos la venta teniendo en cuenta el número de ticket, que es la clave en estadísticas
            If dttEstadisticas.Rows.Count > 0 Then

                ' Rows(0) below assumes the header exists; if it does not, the exception ends in
                ' the message box and 0 is returned.
                dttVentasEnReposo = ExecuteSQL2DT("SELECT * FROM TPVVentasEnReposo WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & Mesa & " AND SeccionId='" & SeccionActual() & "'", False, True)

                ' These assignments change only the in-memory row; they reach the database through
                ' the UPDATE built after the lines loop.
                With dttVentasEnReposo
                    .Rows(0).Item("NumeroDeTienda") = dttEstadisticas.Rows(0).Item("NumeroDeTienda")
                    .Rows(0).Item("Mesa") = Mesa
                    .Rows(0).Item("NumeroDeCaja") = dttEstadisticas.Rows(0).Item("NumeroDeCaja")
                    ' SeccionId takes Seccion, the same value later used for the lines, while the
                    ' header itself is located by SeccionActual().
                    .Rows(0).Item("SeccionId") = Seccion
                    ' The number of diners defaults to 1 when the document has none.
                    .Rows(0).Item("Capacidad") = IIf(dttEstadisticas.Rows(0).Item("Comensales") Is DBNull.Value, 1, dttEstadisticas.Rows(0).Item("Comensales"))
                    .Rows(0).Item("Situacion") = 1
                    .Rows(0).Item("TipoDeDocumento") = dttEstadisticas.Rows(0).Item("TipoDocumento")
                    .Rows(0).Item("TipoDeDocumentoOrigen") = dttEstadisticas.Rows(0).Item("TipoDocumento")
                    .Rows(0).Item("FormatoDocumento") = TipoImpresion
                    .Rows(0).Item("SerieDocumento") = dttEstadisticas.Rows(0).Item("Serie")
                    .Rows(0).Item("NumeroDeDocumento") = 0
                    ' Origin number defaults to "0". For TK it is the invoice number and till, so
                    ' 1234 on till 2 gives 1234-C2. For FC it is series, number and the year of
                    ' FechaFactura, so series A number 57 gives A-57/ followed by that year.
                    .Rows(0).Item("NumeroDeDocumentoOrigen") = "0"
                    If .Rows(0).Item("TipoDeDocumento") = "TK" Then
                        .Rows(0).Item("NumeroDeDocumentoOrigen") = dttEstadisticas.Rows(0).Item("NumeroDeFactura") & "-C" & dttEstadisticas.Rows(0).Item("NumeroDeCaja")
                    ElseIf .Rows(0).Item("TipoDeDocumento") = "FC" Then
                        .Rows(0).Item("NumeroDeDocumentoOrigen") = dttEstadisticas.Rows(0).Item("Serie") & "-" & dttEstadisticas.Rows(0).Item("NumeroDeFactura") & "/" & CDate(dttEstadisticas.Rows(0).Item("FechaFactura")).Year.ToString()
                    End If
                    .Rows(0).Item("DocumentoImpreso") = False
                    'Datos del Cliente
                    .Rows(0).Item("CodigoDeCliente") = dttEstadisticas.Rows(0).Item("CodigoDeCliente")
                    .Rows(0).Item("PosicionCinta") = 0

                    ' The customer row must exist. Its flags set the header, and unless the shop
                    ' tariff is forced, its tariff is preferred over the header's current one when
                    ' not null.
                    dttClientes = ExecuteSQL2DT("SELECT * FROM Clientes WHERE CodigoDeCliente=" & .Rows(0).Item("CodigoDeCliente"), False, True)

                    If Parametros.General.Configuracion.blnAplicarTarifaDeTienda = True Then
                        dttTipoTarifa = CargaTipoDeTarifa(.Rows(0).Item("Tarifa"))
                    Else
                        If dttClientes.Rows(0).Item("Tarifa") Is DBNull.Value Then
                            dttTipoTarifa = CargaTipoDeTarifa(.Rows(0).Item("Tarifa"))
                        Else
                            dttTipoTarifa = CargaTipoDeTarifa(dttClientes.Rows(0).Item("Tarifa"))
                        End If
                    End If

                    .Rows(0).Item("ClienteVentasConImpuestosIncluido") = dttClientes.Rows(0).Item("VentasConIvaIncluido")
                    .Rows(0).Item("ClienteRegargoEnImpuestos") = dttClientes.Rows(0).Item("RecargoEnElIva")
                    .Rows(0).Item("ClienteExentoDeImpuestos") = dttClientes.Rows(0).Item("ExentoDeIva")
                    ' Tarifa and TarifaImpuestosIncluidos come from CargaTipoDeTarifa's result,
                    ' which decides below whether prices include tax.
                    .Rows(0).Item("Tarifa") = dttTipoTarifa.Rows(0).Item("Tarifa")
                    .Rows(0).Item("TarifaImpuestosIncluidos") = dttTipoTarifa.Rows(0).Item("IvaIncluido")
                    .Rows(0).Item("CodigoDeVendedorUltimo") = dttEstadisticas.Rows(0).Item("Vendedor")
                    .Rows(0).Item("PorDescuentoUltimo") = 0

                End With

                arrArtNoIncorporados = New ArrayList
                CB_Balanza = ""
                ' The last seller starts as the first line's seller and is updated by every
                ' inserted line, so the header gets the seller of the last line inserted.
                Codigo = dttEstadisticas.Rows(0).Item("Vendedor")

                For Li = 0 To dttEstadisticas.Rows.Count - 1
                    'Datos de las líneas
                    'Buscamos si el artículo existe en la tabla Artículos para su inserción, ya que en caso contrario no es posible insertar el registro en la nueva tabla
                    'por la restricción de referencia a la clave ajena
                    dttArticulos = ExecuteSQL2DT("SELECT * FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(dttEstadisticas.Rows(Li).Item("CodigoDeArticulo"), "'", "''") & "'", False, True)
                    If Not dttArticulos Is Nothing AndAlso dttArticulos.Rows.Count > 0 Then
                        'Obtenemos los datos de la línea
                        PorDescuento = dttEstadisticas.Rows(Li).Item("PorDescuento")

                        IvaIncluido = dttVentasEnReposo.Rows(0).Item("TarifaImpuestosIncluidos")

                        ' Unit price from the stored amounts: with tax included it is
                        ' (ImporteFactura + ImporteIva) / Cantidad, otherwise ImporteFactura /
                        ' Cantidad. A quantity of 0 keeps the whole amount and avoids dividing by
                        ' zero. Example: 10 + 2.1 for 3 units gives about 4.03 once rounded, with
                        ' ImporteVenta 12.1.
                        If IvaIncluido Then
                            If dttEstadisticas.Rows(Li).Item("Cantidad") = 0 Then
                                PrecioVenta = Venta.RedondearDecimalesImporte(dttEstadisticas.Rows(Li).Item("ImporteFactura") + _
                                        dttEstadisticas.Rows(Li).Item("ImporteIva"), Parametros.General.Empresa.intDecimalesPrecio)
                            Else
                                PrecioVenta = Venta.RedondearDecimalesImporte(((dttEstadisticas.Rows(Li).Item("ImporteFactura") + _
                                    dttEstadisticas.Rows(Li).Item("ImporteIva")) / dttEstadisticas.Rows(Li).Item("Cantidad")), _
                                    Parametros.General.Empresa.intDecimalesPrecio)
                            End If
                            ImporteVenta = dttEstadisticas.Rows(Li).Item("ImporteFactura") + dttEstadisticas.Rows(Li).Item("ImporteIva")
                            ' This total also adds the equivalence surcharge; without tax included
                            ' it equals ImporteVenta.
                            ImporteSinRecargoEnElIva = dttEstadisticas.Rows(Li).Item("ImporteFactura") + dttEstadisticas.Rows(Li).Item("ImporteIva") + dttEstadisticas.Rows(Li).Item("ImporteRecargoEquivalencia")
                        Else
                            If dttEstadisticas.Rows(Li).Item("Cantidad") = 0 Then
                                PrecioVenta = Venta.RedondearDecimalesImporte(dttEstadisticas.Rows(Li).Item("ImporteFactura"), Parametros.General.Empresa.intDecimalesPrecio)
                            Else
                                PrecioVenta = Venta.RedondearDecimalesImporte((dttEstadisticas.Rows(Li).Item("ImporteFactura") / _
                                    dttEstadisticas.Rows(Li).Item("Cantidad")), Parametros.General.Empresa.intDecimalesPrecio)
                            End If

                            ImporteVenta = dttEstadisticas.Rows(Li).Item("ImporteFactura")
                            ImporteSinRecargoEnElIva = ImporteVenta
                        End If

                        ' Stored amounts are after discount, so the gross price is rebuilt as
                        ' price * 100 / (100 - discount). Example: 4.03 at 10% gives 4.4778, about
                        ' 4.48. Discounts of 0 or less, or 100 and more, leave the price alone,
                        ' which also avoids dividing by zero.
                        If PorDescuento > 0 And PorDescuento < 100 Then
                            PrecioVenta = Venta.RedondearDecimalesImporte((PrecioVenta * (100 / (100 - PorDescuento))), Parametros.General.Empresa.intDecimalesPrecio)
                        End If

                        'Comparamos el precio con la tarifa
                        Try
                            ' When the tariff price differs from the rebuilt one by less than
                            ' 0.03, the tariff price wins and absorbs rounding: 4.48 against 4.50
                            ' becomes 4.50. Any exception here keeps the rebuilt price.
                            PrecioTarifa = ExecuteSQLScalar("SELECT Precio FROM Tarifas WHERE CodigoDeArticulo='" & Replace(dttEstadisticas.Rows(Li).Item("CodigoDeArticulo"), "'", "''") & "' AND Tarifa='" & Replace(dttTipoTarifa.Rows(0).Item("Tarifa"), "'", "''") & "'", False)
                            PrecioTarifa = Venta.RedondearDecimalesImporte(PrecioTarifa, Parametros.General.Empresa.intDecimalesPrecio)
                            If PrecioTarifa <> PrecioVenta AndAlso Math.Abs(PrecioTarifa - PrecioVenta) < 0.03 Then
                                PrecioVenta = PrecioTarifa
                            End If
                        Catch ex As Exception

                        End Try

                        'Codigo de tratamiento de numeros de lote/serie
                        'guardar o no el codigo de barras de balanza.
                        CB_Balanza = ""
                        ' The scale barcode goes into the line's Observaciones, prefixed with "#"
                        ' when both blnGuardarOrigenMenu and blnBarraVisible are on.
                        If Not dttEstadisticas.Rows(Li).Item("CodigoBarrasBalanza") Is DBNull.Value Then

                            If Parametros.Especiales.Venta.blnGuardarOrigenMenu AndAlso Parametros.PantallaPrincipal.Suplementos.blnBarraVisible Then
                                CB_Balanza = "#" & dttEstadisticas.Rows(Li).Item("CodigoBarrasBalanza")
                            Else
                                CB_Balanza = dttEstadisticas.Rows(Li).Item("CodigoBarrasBalanza")
                            End If
                        End If

                        ' With serial-number handling, a matching warehouse movement replaces that
                        ' value with its lot/serial code, or with empty text when that code is
                        ' null. The match uses the same article, document "Serie-Number", movement
                        ' type and year.
                        If Parametros.General.Empresa.blnTratamientoNumerosSerie Then
                            sWhereMvtosAlmacen = "CodigoDeArticulo='" & Replace(dttEstadisticas.Rows(Li).Item("CodigoDeArticulo"), "'", "''") & "' AND NumeroDocumento='" & Replace(dttEstadisticas.Rows(Li).Item("Serie"), "'", "''") & "-" & dttEstadisticas.Rows(Li).Item("NumeroDeFactura") & "'"
                            sWhereMvtosAlmacen = sWhereMvtosAlmacen & " AND TipoDeMovimiento='" & Replace(dttEstadisticas.Rows(Li).Item("TipoDocumento"), "'", "''") & "' AND DATEPART(year,FechaMovimiento)=" & Year(CDate(dttEstadisticas.Rows(Li).Item("FechaFactura")))
                            dttMovimientosAlmacen = ExecuteSQL2DT("SELECT * FROM MovimientosAlmacen WHERE " & sWhereMvtosAlmacen, False, True)
                            If Not dttMovimientosAlmacen Is Nothing AndAlso dttMovimientosAlmacen.Rows.Count > 0 Then
                                CB_Balanza = IIf(dttMovimientosAlmacen.Rows(0).Item("CodigoParLotSerie") Is DBNull.Value, "", dttMovimientosAlmacen.Rows(0).Item("CodigoParLotSerie"))
                            End If
                        End If

                        sSQL = "INSERT INTO TPVVentasEnReposoLin (NumeroDeTienda,Mesa,NumeroDeCaja,SeccionId,Fecha,CodigoDeArticulo,Descripcion,CantidadFacturada,PorDescuento,PrecioVenta,"
                        sSQL = sSQL & "Importe,CodigoDeVendedor,ArticulosTipoImpuesto,PorImpuestos,PorRecargoImpuestos,ImporteBase,ImporteImpuestos,"
                        sSQL = sSQL & "ImporteRecargoImpuestos,ImporteVenta,Observaciones) VALUES ("
                        ' The line reuses the document's shop and till but takes table Mesa and
                        ' section Seccion; FechaFactura goes in as text parsed with style 103.
                        sSQL = sSQL & dttEstadisticas.Rows(Li).Item("NumeroDeTienda") & "," & Mesa & "," & dttEstadisticas.Rows(Li).Item("NumeroDeCaja") & ","
                        sSQL = sSQL & "N'" & Replace(Seccion, "'", "''") & "',CONVERT(Datetime,'" & dttEstadisticas.Rows(Li).Item("FechaFactura") & "',103),'" & Replace(dttEstadisticas.Rows(Li).Item("CodigoDeArticulo"), "'", "''") & "',"

                        If dttArticulos.Rows(0).Item("Descripcion") Is Nothing OrElse dttArticulos.Rows(0).Item("Descripcion") Is DBNull.Value Then
                            sSQL = sSQL & "'',"
                        Else
                            sSQL = sSQL & "N'" & Replace(dttArticulos.Rows(0).Item("Descripcion"), "'", "''") & "',"
                        End If

                        ' A negative Signo negates only the quantity; prices and amounts are
                        ' written as stored.
                        If Signo > 0 Then
                            ' Replacing sSeparadorDecimales with a dot turns the culture-formatted
                            ' number into SQL form, and the same is done for each decimal below.
                            sSQL = sSQL & Replace(dttEstadisticas.Rows(Li).Item("Cantidad"), sSeparadorDecimales, ".") & ","
                        Else
                            sSQL = sSQL & Replace(dttEstadisticas.Rows(Li).Item("Cantidad") * -1, sSeparadorDecimales, ".") & ","
                        End If

                        sSQL = sSQL & Replace(PorDescuento, sSeparadorDecimales, ".") & ","
                        sSQL = sSQL & Replace(PrecioVenta, sSeparadorDecimales, ".") & ","
                        sSQL = sSQL & Replace(ImporteVenta, sSeparadorDecimales, ".") & ","
                        sSQL = sSQL & dttEstadisticas.Rows(Li).Item("Vendedor") & ",'" & Replace(dttEstadisticas.Rows(Li).Item("TipoIVA"), "'", "''") & "',"
                        sSQL = sSQL & Replace(dttEstadisticas.Rows(Li).Item("PorcentajeIva"), sSeparadorDecimales, ".")
                        sSQL = sSQL & "," & Replace(dttEstadisticas.Rows(Li).Item("PorcentajeRecargoEquivalencia"), sSeparadorDecimales, ".") & ","
                        ' Base, tax, surcharge and total are rounded to the company's
                        ' DecimalesImporte, while the price used intDecimalesPrecio.
                        sSQL = sSQL & Replace(Venta.RedondearDecimalesImporte(dttEstadisticas.Rows(Li).Item("ImporteFactura"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), sSeparadorDecimales, ".") & ","
                        sSQL = sSQL & Replace(Venta.RedondearDecimalesImporte(dttEstadisticas.Rows(Li).Item("ImporteIva"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), sSeparadorDecimales, ".") & ","
                        sSQL = sSQL & Replace(Venta.RedondearDecimalesImporte(dttEstadisticas.Rows(Li).Item("ImporteRecargoEquivalencia"), Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), sSeparadorDecimales, ".") & ","
                        sSQL = sSQL & Replace(Venta.RedondearDecimalesImporte(ImporteSinRecargoEnElIva, Parametros.General.Empresa.dttEmpresa.Rows(0).Item("DecimalesImporte")), sSeparadorDecimales, ".") & ","
                        sSQL = sSQL & "N'" & Replace(CB_Balanza, "'", "''") & "')"

                        ExecuteSQL(sSQL, False, True)

                        Codigo = CInt(dttEstadisticas.Rows(Li).Item("Vendedor"))
                    Else
                        ' The first missing article also adds a heading with the ticket number and
                        ' a blank line, and each missing code follows.
                        If arrArtNoIncorporados.Count = 0 Then
                            arrArtNoIncorporados.Add(CadenaTraducida("frmVentas", "msg_ArticuloNoExiste", False) & " TICKET: " & NumeroDeTicket)
                            arrArtNoIncorporados.Add("")
                        End If
                        arrArtNoIncorporados.Add(dttEstadisticas.Rows(Li).Item("CodigoDeArticulo"))
                    End If
                Next

                dttVentasEnReposo.Rows(0).Item("CodigoDeVendedorUltimo") = Codigo

                With dttVentasEnReposo
                    ' Every column is written explicitly, as NULL where the row holds DBNull,
                    ' except the boolean columns, which get 0. NumeroDeTienda and Mesa are not
                    ' written. Each piece ends with a comma except SeccionID, the last one.
                    sSQL = "UPDATE TPVVentasEnReposo SET "
                    If .Rows(0).Item("Capacidad") Is DBNull.Value Then
                        sSQL = sSQL & "Capacidad=null,"
                    Else
                        sSQL = sSQL & " Capacidad=" & .Rows(0).Item("Capacidad") & ","
                    End If

                    If .Rows(0).Item("Situacion") Is DBNull.Value Then
                        sSQL = sSQL & "Situacion=null,"
                    Else
                        sSQL = sSQL & " Situacion='" & .Rows(0).Item("Situacion") & "',"
                    End If

                    If .Rows(0).Item("TipoDeDocumento") Is DBNull.Value Then
                        sSQL = sSQL & "TipoDeDocumento=null,"
                    Else
                        sSQL = sSQL & " TipoDeDocumento='" & Replace(.Rows(0).Item("TipoDeDocumento"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("NumeroDeDocumento") Is DBNull.Value Then
                        sSQL = sSQL & "NumeroDeDocumento=null,"
                    Else
                        sSQL = sSQL & " NumeroDeDocumento=" & .Rows(0).Item("NumeroDeDocumento") & ","
                    End If

                    If .Rows(0).Item("Observaciones") Is DBNull.Value Then
                        sSQL = sSQL & "Observaciones=null,"
                    Else
                        sSQL = sSQL & " Observaciones=N'" & Replace(.Rows(0).Item("Observaciones"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("CodigoDeCliente") Is DBNull.Value Then
                        sSQL = sSQL & "CodigoDeCliente=null,"
                    Else
                        sSQL = sSQL & " CodigoDeCliente=" & .Rows(0).Item("CodigoDeCliente") & ","
                    End If

                    If .Rows(0).Item("ClienteVentasConImpuestosIncluido") Is DBNull.Value Then
                        sSQL = sSQL & "ClienteVentasConImpuestosIncluido=0,"
                    Else
                        sSQL = sSQL & " ClienteVentasConImpuestosIncluido=" & IIf(.Rows(0).Item("ClienteVentasConImpuestosIncluido"), 1, 0) & ","
                    End If

                    If .Rows(0).Item("ClienteRegargoEnImpuestos") Is DBNull.Value Then
                        sSQL = sSQL & "ClienteRegargoEnImpuestos=0,"
                    Else
                        sSQL = sSQL & " ClienteRegargoEnImpuestos=" & IIf(.Rows(0).Item("ClienteRegargoEnImpuestos"), 1, 0) & ","
                    End If

                    If .Rows(0).Item("ClienteExentoDeImpuestos") Is DBNull.Value Then
                        sSQL = sSQL & "ClienteExentoDeImpuestos=0,"
                    Else
                        sSQL = sSQL & " ClienteExentoDeImpuestos=" & IIf(.Rows(0).Item("ClienteExentoDeImpuestos"), 1, 0) & ","
                    End If

                    If .Rows(0).Item("Tarifa") Is DBNull.Value Then
                        sSQL = sSQL & "Tarifa=null,"
                    Else
                        sSQL = sSQL & " Tarifa='" & Replace(.Rows(0).Item("Tarifa"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("TarifaImpuestosIncluidos") Is DBNull.Value Then
                        sSQL = sSQL & "TarifaImpuestosIncluidos=0,"
                    Else
                        sSQL = sSQL & " TarifaImpuestosIncluidos=" & IIf(.Rows(0).Item("TarifaImpuestosIncluidos"), 1, 0) & ","
                    End If

                    If .Rows(0).Item("ClienteHabitual") Is DBNull.Value Then
                        sSQL = sSQL & "ClienteHabitual=null,"
                    Else
                        sSQL = sSQL & " ClienteHabitual=" & .Rows(0).Item("ClienteHabitual") & ","
                    End If

                    If .Rows(0).Item("CodigoDeVendedorUltimo") Is DBNull.Value Then
                        sSQL = sSQL & "CodigoDeVendedorUltimo=null,"
                    Else
                        sSQL = sSQL & " CodigoDeVendedorUltimo=" & .Rows(0).Item("CodigoDeVendedorUltimo") & ","
                    End If

                    If .Rows(0).Item("PorDescuentoUltimo") Is DBNull.Value Then
                        sSQL = sSQL & "PorDescuentoUltimo=null,"
                    Else
                        sSQL = sSQL & " PorDescuentoUltimo=" & Replace(.Rows(0).Item("PorDescuentoUltimo"), sSeparadorDecimales, ".") & ","
                    End If

                    If .Rows(0).Item("TipoDeDocumentoOrigen") Is DBNull.Value Then
                        sSQL = sSQL & "TipoDeDocumentoOrigen=null,"
                    Else
                        sSQL = sSQL & " TipoDeDocumentoOrigen='" & Replace(.Rows(0).Item("TipoDeDocumentoOrigen"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("SerieDocumento") Is DBNull.Value Then
                        sSQL = sSQL & "SerieDocumento=null,"
                    Else
                        sSQL = sSQL & " SerieDocumento='" & Replace(.Rows(0).Item("SerieDocumento"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("NumeroDeDocumentoOrigen") Is DBNull.Value Then
                        sSQL = sSQL & "NumeroDeDocumentoOrigen=null,"
                    Else
                        sSQL = sSQL & " NumeroDeDocumentoOrigen='" & Replace(.Rows(0).Item("NumeroDeDocumentoOrigen"), "'", "''") & "',"
                    End If

                    If .Rows(0).Item("PosicionCinta") Is DBNull.Value Then
                        sSQL = sSQL & "PosicionCinta=null,"
                    Else
                        sSQL = sSQL & " PosicionCinta=" & .Rows(0).Item("PosicionCinta") & ","
                    End If

                    If .Rows(0).Item("FormatoDocumento") Is DBNull.Value Then
                        sSQL = sSQL & "FormatoDocumento=null,"
                    Else
                        sSQL = sSQL & " FormatoDocumento='" & Replace(.Rows(0).Item("FormatoDocumento"), "'", "''") & "',"
                    End If

                    ' FechaOperacion is not set by this method, so the header's own value is
                    ' written back through text and style 103.
                    If .Rows(0).Item("FechaOperacion") Is DBNull.Value Then
                        sSQL = sSQL & "FechaOperacion=null,"
                    Else
                        sSQL = sSQL & " FechaOperacion=CONVERT(Datetime,'" & .Rows(0).Item("FechaOperacion") & "',103),"
                    End If

                    If .Rows(0).Item("DocumentoImpreso") Is DBNull.Value Then
                        sSQL = sSQL & "DocumentoImpreso=0,"
                    Else
                        sSQL = sSQL & " DocumentoImpreso=" & IIf(.Rows(0).Item("DocumentoImpreso"), 1, 0) & ","
                    End If

                    If .Rows(0).Item("NumeroDeCaja") Is DBNull.Value Then
                        sSQL = sSQL & "NumeroDeCaja=null,"
                    Else
                        sSQL = sSQL & " NumeroDeCaja=" & .Rows(0).Item("NumeroDeCaja") & ","
                    End If

                    If .Rows(0).Item("SeccionID") Is DBNull.Value Then
                        sSQL = sSQL & "SeccionID=null"
                    Else
                        sSQL = sSQL & " SeccionID='" & Replace(.Rows(0).Item("SeccionID"), "'", "''") & "'"
                    End If

                    ' The row is found by the current section, so the header read at the start is
                    ' the one updated.
                    sSQL = sSQL & "  WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & Mesa & " AND SeccionId='" & SeccionActual() & "'"
                End With

                ExecuteSQL(sSQL, False, True)

                ' When articles were skipped, their list is written to a file named after the
                ' ticket in the application folder and opened in notepad.exe.
                If arrArtNoIncorporados.Count > 0 Then
                    strRutaAficheroNoIncluidos = strDirectorioAplicacion & "ArticulosNoIncorporadosTicket" & CStr(NumeroDeTicket) & ".txt"
                    Helpers.DAL.Rutinas.EscribeAFichero(strRutaAficheroNoIncluidos, arrArtNoIncorporados)
                    Call Process.Start("notepad.exe", strRutaAficheroNoIncluidos)
                End If

                RecuperaDeEstadisticas = Mesa
            Else
                RecuperaDeEstadisticas = 0
            End If

        Catch ex As Exception
            ' Any exception is only shown. Lines already inserted are not removed here, and the
            ' result stays 0.
            DevExpress.XtraEditors.XtraMessageBox.Show("Error recuperando de estadísticas: " & ex.Message, "Error", MessageBoxButtons.OK)
        End Try
    End Function
End Class
