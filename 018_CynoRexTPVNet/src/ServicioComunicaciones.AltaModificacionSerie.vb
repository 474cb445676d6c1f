' Builds one SQL statement for a SeriesDocumentos row as literal text, value by value, and then
' hands it to VGSQL.ExecuteSQL. Each argument is first tested against DBNull and then rendered by
' its kind: a quoted Unicode literal, a number checked by ValorNumericoSQL, a 1 or 0 flag, or the
' @Logo placeholder. The insert path writes 88 columns, and the update path rewrites 60 of them on
' the row whose Serie matches. The logo is the only value bound as a parameter. ParamImagen
' carries that choice from the build step to the execute step, where Aplicacion.blnSQLCompac
' decides which provider's parameter to create.
Imports System.Data.SqlClient
Imports System.Globalization

Partial Public Class ServicioComunicaciones
    ''' <summary>
    ''' Writes one row of SeriesDocumentos. It runs an INSERT when bAlta converts to True,
    ''' otherwise an UPDATE of the row whose Serie matches. Every value arrives as Object so
    ''' DBNull can be passed for any of them. Only DBNull counts as empty, and a Nothing
    ''' argument takes the non-null branch. Failures are never thrown to the caller; they come
    ''' back in sError.
    ''' </summary>
    Private Shared Sub AltaModificacionSerie(ByVal bAlta As Object, ByVal Serie As Object, ByVal Notas As Object, ByVal UltimaProformaAñoActual As Object, _
                                             ByVal UltimaPlantillaAñoActual As Object, ByVal UltimoPresupuestoAñoActual As Object, _
                                             ByVal AutoNumeracionBienesInversion As Object, ByVal AutoNumeracionPedidosProveedor As Object, _
                                             ByVal UltimoPedidoClienteAñoActual As Object, ByVal UltimoAlbaranClienteAñoActual As Object, _
                                             ByVal UltimaFacturaClienteAñoActual As Object, ByVal UltimaProformaAñoAnterior As Object, _
                                             ByVal UltimaPlantillaAñoAnterior As Object, ByVal UltimoPresupuestoAñoAnterior As Object, _
                                             ByVal UltimoPedidoClienteAñoAnterior As Object, ByVal UltimoAlbaranClienteAñoAnterior As Object, _
                                             ByVal UltimaFacturaClienteAñoAnterior As Object, ByVal UltimoPedidoProveedorAñoActual As Object, _
                                             ByVal UltimoPedidoProveedorAñoAnterior As Object, ByVal UltimoAlbaranProveedorAñoActual As Object, _
                                             ByVal UltimoAlbaranProveedorAñoAnterior As Object, ByVal UltimaFacturaProveedorAñoActual As Object, _
                                             ByVal UltimaFacturaProveedorAñoAnterior As Object, ByVal UltimoBienesInversionAñoActual As Object, _
                                             ByVal UltimoImportacionAñoActual As Object, ByVal UltimoIntracomunitarioAñoActual As Object, _
                                             ByVal UltimoBienesInversionAñoAnterior As Object, ByVal UltimoImportacionAñoAnterior As Object, _
                                             ByVal UltimoIntracomunitarioAñoAnterior As Object, ByVal UltimoAlbaranTraspasoAñoAnterior As Object, _
                                             ByVal UltimoAlbaranTraspasoAñoActual As Object, ByVal EnlaceContable As Object, ByVal Ruta As Object, _
                                             ByVal Empresa As Object, ByVal ExentoIva As Object, ByVal SufijoRpt As Object, ByVal Proformas As Object, _
                                             ByVal Plantillas As Object, ByVal Presupuestos As Object, ByVal PedidosCliente As Object, _
                                             ByVal AlbaranesCliente As Object, ByVal FacturasCliente As Object, ByVal PedidosProveedor As Object, _
                                             ByVal AlbaranesProveedor As Object, ByVal FacturasProveedor As Object, ByVal BienesInversion As Object, _
                                             ByVal Importacion As Object, ByVal Intracomunitario As Object, ByVal AlbaranTraspaso As Object, _
                                             ByVal AutoNumeracionFacturasCliente As Object, ByVal AutoNumeracionAlbaranesCliente As Object, _
                                             ByVal AutoNumeracionPedidosCliente As Object, ByVal AutoNumeracionPresupuestos As Object, _
                                             ByVal AutoNumeracionPlantillas As Object, ByVal AutoNumeracionProformas As Object, _
                                             ByVal AutoNumeracionFacturasProveedor As Object, ByVal AutoNumeracionAlbaranesProveedor As Object, _
                                             ByVal AutoNumeracionImportacion As Object, ByVal AutoNumeracionAlbaranTraspaso As Object, _
                                             ByVal AutoNumeracionIntracomunitario As Object, ByVal CentroCoste As Object, ByVal Programa As Object, _
                                             ByVal Igic As Object, ByVal TraspasoRegistroIVA As Object, ByVal AltaContableEnEmpresa As Object, _
                                             ByVal Nombre As Object, ByVal Domicilio As Object, ByVal CodigoPostal As Object, _
                                             ByVal Poblacion As Object, ByVal Provincia As Object, ByVal Pais As Object, ByVal Nif As Object, _
                                             ByVal Telefono1 As Object, ByVal Telefono2 As Object, ByVal Fax As Object, ByVal Web As Object, _
                                             ByVal Email1 As Object, ByVal Email2 As Object, ByVal RegistroMercantil As Object, _
                                             ByVal Logo As Object, ByVal RecopilarTickets As Object, ByVal CuentaIvaSoportado As Object, _
                                             ByVal CuentaIvaRepercutido As Object, ByVal CuentaIvaRecargo As Object, ByVal CuentaIvaNoDeducible As Object, _
                                             ByVal CuentaIvaCeeRepercutido As Object, ByVal CuentaIvaCeeSoportado As Object, ByVal UsarCuentas As Object, _
                                             ByVal CuentaContableVentas As Object, ByRef sError As String)
        ' Declared before the Try, so the Catch can still read it and report how far the statement
        ' got before a conversion or database error.
        Dim sSQL As String
        ' It becomes True only in a branch that actually writes @Logo. A statement holding a
        ' literal null logo therefore always takes the three-argument execute call.
        Dim ParamImagen As Boolean
        ' ParamImagen records whether @Logo appears in the statement. The execute step relies
        ' on it to decide whether to bind the parameter.
        sSQL = "" : ParamImagen = False

        ' The Try covers both building and executing. A CBool or CStr conversion error, an
        ' exception from ValorNumericoSQL, or a database error all reach the same Catch.
        Try
            ' A DBNull bAlta cannot be converted by CBool. It throws, and the error ends in
            ' sError with no statement run.
            If CBool(bAlta) Then
                ' This column list fixes the order of the VALUES list: 88 columns in all, starting
                ' with Serie and Notas, then the 26 Ultimo* counters, and ending with
                ' CuentaContableVentas. Serie is first here, so its block is the first value
                ' appended after VALUES(.
                sSQL = "INSERT INTO SeriesDocumentos (Serie,Notas,UltimaProformaAñoActual,UltimaPlantillaAñoActual,UltimoPresupuestoAñoActual,"
                ' The counter columns move between AñoActual and AñoAnterior in no single
                ' repeating pattern. The value blocks below follow this exact sequence one by one,
                ' so the two must be reordered together.
                sSQL += "UltimoPedidoClienteAñoActual,UltimoAlbaranClienteAñoActual,UltimaFacturaClienteAñoActual,UltimaProformaAñoAnterior,UltimaPlantillaAñoAnterior,"
                ' Each fragment ends with a comma inside the string, so the next += continues the
                ' list. Without that comma, two column names would run together into one unknown
                ' name and the statement would fail when executed.
                sSQL += "UltimoPresupuestoAñoAnterior,UltimoPedidoClienteAñoAnterior,UltimoAlbaranClienteAñoAnterior,UltimaFacturaClienteAñoAnterior,"
                sSQL += "UltimoPedidoProveedorAñoActual,UltimoPedidoProveedorAñoAnterior,UltimoAlbaranProveedorAñoActual,UltimoAlbaranProveedorAñoAnterior,"
                sSQL += "UltimaFacturaProveedorAñoActual,UltimaFacturaProveedorAñoAnterior,UltimoBienesInversionAñoActual,UltimoImportacionAñoActual,"
                sSQL += "UltimoIntracomunitarioAñoActual,UltimoBienesInversionAñoAnterior,UltimoImportacionAñoAnterior,UltimoIntracomunitarioAñoAnterior,"
                ' The list switches here from counters to settings of mixed kinds. EnlaceContable
                ' is a flag, Ruta is text, Empresa is numeric, ExentoIva is a flag and SufijoRpt
                ' is text. Each kind has its own rendering below, so a new column must copy the
                ' block that matches its kind.
                sSQL += "UltimoAlbaranTraspasoAñoAnterior,UltimoAlbaranTraspasoAñoActual,EnlaceContable,Ruta,Empresa,ExentoIva,SufijoRpt,Proformas,Plantillas,"
                ' Together with Proformas and Plantillas at the end of the line above, these names
                ' start a run of 13 flags that ends with AlbaranTraspaso on the next line. Their
                ' values are written below in the same order.
                sSQL += "Presupuestos,PedidosCliente,AlbaranesCliente,FacturasCliente,PedidosProveedor,AlbaranesProveedor,FacturasProveedor,BienesInversion,"
                ' The AutoNumeracion columns begin after AlbaranTraspaso. There are 13 of them,
                ' spread over this line and the next three.
                sSQL += "Importacion,Intracomunitario,AlbaranTraspaso,AutoNumeracionFacturasCliente,AutoNumeracionAlbaranesCliente,AutoNumeracionPedidosCliente,"
                sSQL += "AutoNumeracionPresupuestos,AutoNumeracionPlantillas,AutoNumeracionProformas,AutoNumeracionFacturasProveedor,AutoNumeracionAlbaranesProveedor,"
                ' The values below follow this column list, not the method's parameter order.
                ' AutoNumeracionPedidosProveedor and AutoNumeracionBienesInversion come early
                ' in the signature but late here. Add a column and its value at the same
                ' position. Otherwise values land in the wrong columns, and the database
                ' complains only when the types clash.
                sSQL += "AutoNumeracionPedidosProveedor,AutoNumeracionBienesInversion,AutoNumeracionImportacion,AutoNumeracionAlbaranTraspaso,"
                ' CentroCoste, Programa and the flag and text columns after them each have a block
                ' in this same order below, ending with the account columns on the last line of
                ' the list.
                sSQL += "AutoNumeracionIntracomunitario,CentroCoste,Programa,Igic,TraspasoRegistroIVA,AltaContableEnEmpresa,Nombre,Domicilio,CodigoPostal,Poblacion,"
                ' Logo sits between RegistroMercantil and RecopilarTickets. Its value slot holds
                ' either a literal null or the @Logo placeholder, never the image data itself.
                sSQL += "Provincia,Pais,Nif,Telefono1,Telefono2,Fax,Web,Email1,Email2,RegistroMercantil,Logo,RecopilarTickets,CuentaIvaSoportado,CuentaIvaRepercutido,"
                ' The closing parenthesis follows CuentaContableVentas directly, and the last
                ' value block below must close the VALUES list the same way.
                sSQL += "CuentaIvaRecargo,CuentaIvaNoDeducible,CuentaIvaCeeRepercutido,CuentaIvaCeeSoportado,UsarCuentas,CuentaContableVentas)"
                ' From here on, exactly one fragment is appended per column. The text is a
                ' complete statement only once the final block has added its closing parenthesis.
                sSQL += " VALUES("
                ' Only DBNull produces a null Serie. A Nothing Serie goes through CStr, which
                ' turns it into an empty string, so the row is stored with Serie N''.
                If Serie Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' Text values go as N'...' Unicode literals with each single quote
                    ' doubled. For example, it's becomes N'it''s'. An apostrophe left
                    ' undoubled would end the literal early and break the statement.
                    sSQL += "N'" & Replace(CStr(Serie), "'", "''") & "',"
                End If
                If Notas Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' CStr runs before Replace, so a non-string Notas is turned into text first.
                    ' For example, a Notas of 7 is written as N'7'.
                    sSQL += "N'" & Replace(CStr(Notas), "'", "''") & "',"
                End If
                ' This is the first of 26 counter blocks. Each one writes a literal null for
                ' DBNull rather than 0, so a DBNull counter ends up as null in the row. This
                ' differs from the flags further down.
                If UltimaProformaAñoActual Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' Counters go through ValorNumericoSQL. It turns a decimal comma into a
                    ' point, so 12,5 becomes 12.5, and it throws on anything that is not a
                    ' finite number. That exception stops the build before anything is
                    ' executed.
                    sSQL += ValorNumericoSQL(UltimaProformaAñoActual) & ","
                End If
                If UltimaPlantillaAñoActual Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimaPlantillaAñoActual) & ","
                End If
                If UltimoPresupuestoAñoActual Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoPresupuestoAñoActual) & ","
                End If
                If UltimoPedidoClienteAñoActual Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoPedidoClienteAñoActual) & ","
                End If
                If UltimoAlbaranClienteAñoActual Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoAlbaranClienteAñoActual) & ","
                End If
                If UltimaFacturaClienteAñoActual Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimaFacturaClienteAñoActual) & ","
                End If
                ' The AñoAnterior counters for proformas, plantillas, presupuestos and the
                ' customer documents follow here, in the order of the column list.
                If UltimaProformaAñoAnterior Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimaProformaAñoAnterior) & ","
                End If
                If UltimaPlantillaAñoAnterior Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimaPlantillaAñoAnterior) & ","
                End If
                If UltimoPresupuestoAñoAnterior Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoPresupuestoAñoAnterior) & ","
                End If
                If UltimoPedidoClienteAñoAnterior Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoPedidoClienteAñoAnterior) & ","
                End If
                If UltimoAlbaranClienteAñoAnterior Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoAlbaranClienteAñoAnterior) & ","
                End If
                If UltimaFacturaClienteAñoAnterior Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimaFacturaClienteAñoAnterior) & ","
                End If
                ' The supplier counters come in pairs, AñoActual before AñoAnterior, for the
                ' Pedido, Albaran and Factura columns in turn.
                If UltimoPedidoProveedorAñoActual Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoPedidoProveedorAñoActual) & ","
                End If
                If UltimoPedidoProveedorAñoAnterior Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoPedidoProveedorAñoAnterior) & ","
                End If
                If UltimoAlbaranProveedorAñoActual Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoAlbaranProveedorAñoActual) & ","
                End If
                If UltimoAlbaranProveedorAñoAnterior Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoAlbaranProveedorAñoAnterior) & ","
                End If
                If UltimaFacturaProveedorAñoActual Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimaFacturaProveedorAñoActual) & ","
                End If
                If UltimaFacturaProveedorAñoAnterior Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimaFacturaProveedorAñoAnterior) & ","
                End If
                ' The BienesInversion, Importacion and Intracomunitario counters come as three
                ' AñoActual values followed by three AñoAnterior values, not as pairs. This
                ' matches the column list.
                If UltimoBienesInversionAñoActual Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoBienesInversionAñoActual) & ","
                End If
                If UltimoImportacionAñoActual Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoImportacionAñoActual) & ","
                End If
                If UltimoIntracomunitarioAñoActual Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoIntracomunitarioAñoActual) & ","
                End If
                If UltimoBienesInversionAñoAnterior Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoBienesInversionAñoAnterior) & ","
                End If
                If UltimoImportacionAñoAnterior Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoImportacionAñoAnterior) & ","
                End If
                If UltimoIntracomunitarioAñoAnterior Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoIntracomunitarioAñoAnterior) & ","
                End If
                ' AlbaranTraspaso reverses the usual pairing: AñoAnterior is written before
                ' AñoActual, as in the column list. Swapping these two blocks would store each
                ' year's counter in the other's column with no error, because both are numbers.
                If UltimoAlbaranTraspasoAñoAnterior Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoAlbaranTraspasoAñoAnterior) & ","
                End If
                If UltimoAlbaranTraspasoAñoActual Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += ValorNumericoSQL(UltimoAlbaranTraspasoAñoActual) & ","
                End If
                If EnlaceContable Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    ' Flags store 0 for DBNull, never null. Any other value goes through CBool
                    ' and becomes 1 or 0, so True, -1 and 5 all store 1 and 0 stores 0. A
                    ' value CBool cannot convert, such as "abc", throws InvalidCastException
                    ' and ends in sError.
                    sSQL += CStr(IIf(CBool(EnlaceContable), 1, 0)) & ","
                End If
                ' Ruta is written as text. A Nothing Ruta is stored as N'', not null, because
                ' CStr(Nothing) returns an empty string.
                If Ruta Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Ruta), "'", "''") & "',"
                End If
                If Empresa Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' Empresa is inlined as a number and validated like the counters, not
                    ' quoted as text.
                    sSQL += ValorNumericoSQL(Empresa) & ","
                End If
                ' CBool also accepts strings. An ExentoIva of "False" stores 0, and "True" or "1"
                ' stores 1.
                If ExentoIva Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    ' IIf here only chooses between the constants 1 and 0. CStr then turns the
                    ' choice into the single digit that is appended before the comma.
                    sSQL += CStr(IIf(CBool(ExentoIva), 1, 0)) & ","
                End If
                If SufijoRpt Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(SufijoRpt), "'", "''") & "',"
                End If
                ' This opens 13 consecutive flag blocks, Proformas through AlbaranTraspaso, that
                ' share one shape. Their order must match the column list: every value is 0 or 1,
                ' so the database would accept a swap and nothing would reveal it.
                If Proformas Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(Proformas), 1, 0)) & ","
                End If
                If Plantillas Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(Plantillas), 1, 0)) & ","
                End If
                If Presupuestos Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(Presupuestos), 1, 0)) & ","
                End If
                If PedidosCliente Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(PedidosCliente), 1, 0)) & ","
                End If
                If AlbaranesCliente Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AlbaranesCliente), 1, 0)) & ","
                End If
                If FacturasCliente Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(FacturasCliente), 1, 0)) & ","
                End If
                If PedidosProveedor Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(PedidosProveedor), 1, 0)) & ","
                End If
                If AlbaranesProveedor Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AlbaranesProveedor), 1, 0)) & ","
                End If
                If FacturasProveedor Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(FacturasProveedor), 1, 0)) & ","
                End If
                If BienesInversion Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(BienesInversion), 1, 0)) & ","
                End If
                If Importacion Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(Importacion), 1, 0)) & ","
                End If
                If Intracomunitario Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(Intracomunitario), 1, 0)) & ","
                End If
                If AlbaranTraspaso Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AlbaranTraspaso), 1, 0)) & ","
                End If
                ' AutoNumeracionFacturasCliente opens the 13 AutoNumeracion flag blocks, which are
                ' rendered the same way as the flags above: 0 for DBNull, otherwise 1 or 0 from
                ' CBool.
                If AutoNumeracionFacturasCliente Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AutoNumeracionFacturasCliente), 1, 0)) & ","
                End If
                If AutoNumeracionAlbaranesCliente Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AutoNumeracionAlbaranesCliente), 1, 0)) & ","
                End If
                If AutoNumeracionPedidosCliente Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AutoNumeracionPedidosCliente), 1, 0)) & ","
                End If
                If AutoNumeracionPresupuestos Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AutoNumeracionPresupuestos), 1, 0)) & ","
                End If
                If AutoNumeracionPlantillas Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AutoNumeracionPlantillas), 1, 0)) & ","
                End If
                If AutoNumeracionProformas Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AutoNumeracionProformas), 1, 0)) & ","
                End If
                If AutoNumeracionFacturasProveedor Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AutoNumeracionFacturasProveedor), 1, 0)) & ","
                End If
                If AutoNumeracionAlbaranesProveedor Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AutoNumeracionAlbaranesProveedor), 1, 0)) & ","
                End If
                If AutoNumeracionPedidosProveedor Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AutoNumeracionPedidosProveedor), 1, 0)) & ","
                End If
                If AutoNumeracionBienesInversion Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AutoNumeracionBienesInversion), 1, 0)) & ","
                End If
                If AutoNumeracionImportacion Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AutoNumeracionImportacion), 1, 0)) & ","
                End If
                If AutoNumeracionAlbaranTraspaso Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AutoNumeracionAlbaranTraspaso), 1, 0)) & ","
                End If
                If AutoNumeracionIntracomunitario Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AutoNumeracionIntracomunitario), 1, 0)) & ","
                End If
                ' CentroCoste and Programa return to quoted text between two runs of flags. A
                ' DBNull value gives null here, not 0.
                If CentroCoste Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(CentroCoste), "'", "''") & "',"
                End If
                If Programa Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Programa), "'", "''") & "',"
                End If
                ' Igic, TraspasoRegistroIVA and AltaContableEnEmpresa are three more flags that
                ' default to 0 when DBNull is passed.
                If Igic Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(Igic), 1, 0)) & ","
                End If
                If TraspasoRegistroIVA Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(TraspasoRegistroIVA), 1, 0)) & ","
                End If
                If AltaContableEnEmpresa Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(AltaContableEnEmpresa), 1, 0)) & ","
                End If
                ' Nombre opens 14 text columns, Nombre through RegistroMercantil. Each one is
                ' written either as null or as a quoted Unicode literal with its apostrophes
                ' doubled.
                If Nombre Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Nombre), "'", "''") & "',"
                End If
                If Domicilio Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Domicilio), "'", "''") & "',"
                End If
                If CodigoPostal Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(CodigoPostal), "'", "''") & "',"
                End If
                If Poblacion Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Poblacion), "'", "''") & "',"
                End If
                If Provincia Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Provincia), "'", "''") & "',"
                End If
                If Pais Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Pais), "'", "''") & "',"
                End If
                If Nif Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Nif), "'", "''") & "',"
                End If
                If Telefono1 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Telefono1), "'", "''") & "',"
                End If
                If Telefono2 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Telefono2), "'", "''") & "',"
                End If
                If Fax Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Fax), "'", "''") & "',"
                End If
                If Web Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Web), "'", "''") & "',"
                End If
                If Email1 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Email1), "'", "''") & "',"
                End If
                If Email2 Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(Email2), "'", "''") & "',"
                End If
                If RegistroMercantil Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(RegistroMercantil), "'", "''") & "',"
                End If
                ' In the insert, a DBNull logo becomes a literal null and ParamImagen stays False,
                ' so execution uses the call without a parameter.
                If Logo Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    ' The placeholder keeps the logo's slot in the VALUES order even though
                    ' its data is bound separately.
                    sSQL += "@Logo,"
                    ' This is set in the same branch that writes @Logo, so the placeholder and its
                    ' binding stay in step. A statement that names @Logo with no bound parameter
                    ' would fail when run.
                    ParamImagen = True
                End If
                ' RecopilarTickets follows the logo slot and is rendered as a flag, so DBNull
                ' stores 0.
                If RecopilarTickets Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(RecopilarTickets), 1, 0)) & ","
                End If
                ' CuentaIvaSoportado opens six account columns that are stored as quoted text, not
                ' numbers. For example, an account 472000 is written as N'472000'.
                If CuentaIvaSoportado Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(CuentaIvaSoportado), "'", "''") & "',"
                End If
                If CuentaIvaRepercutido Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(CuentaIvaRepercutido), "'", "''") & "',"
                End If
                If CuentaIvaRecargo Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(CuentaIvaRecargo), "'", "''") & "',"
                End If
                If CuentaIvaNoDeducible Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(CuentaIvaNoDeducible), "'", "''") & "',"
                End If
                If CuentaIvaCeeRepercutido Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(CuentaIvaCeeRepercutido), "'", "''") & "',"
                End If
                If CuentaIvaCeeSoportado Is DBNull.Value Then
                    sSQL += "null,"
                Else
                    sSQL += "N'" & Replace(CStr(CuentaIvaCeeSoportado), "'", "''") & "',"
                End If
                ' UsarCuentas is the last flag. Only the text column CuentaContableVentas follows
                ' it.
                If UsarCuentas Is DBNull.Value Then
                    sSQL += "0,"
                Else
                    sSQL += CStr(IIf(CBool(UsarCuentas), 1, 0)) & ","
                End If
                ' The last value closes the list with ")" instead of a comma. Adding a column
                ' after this one means moving the closing parenthesis to the new last value.
                If CuentaContableVentas Is DBNull.Value Then
                    ' With DBNull the statement ends in null), and otherwise in the closing quote
                    ' followed directly by ")". This is the only block that emits the parenthesis.
                    sSQL += "null)"
                Else
                    sSQL += "N'" & Replace(CStr(CuentaContableVentas), "'", "''") & "')"
                End If
            Else
                ' The update changes only the flags, texts, logo and accounts. Serie, Empresa
                ' and every Ultimo* counter are written only by the insert, so editing an
                ' existing series never moves its numbering. A column added to the insert must
                ' also be added here if it should be editable.
                sSQL = "UPDATE SeriesDocumentos SET "
                ' Each single-line If...Else writes the column name in both halves. The SET list
                ' therefore always has 60 assignments, whatever values arrive: the 88 insert
                ' columns minus Serie, Empresa and the 26 counters.
                If Notas Is DBNull.Value Then sSQL += "Notas=null," Else sSQL += "Notas=N'" & Replace(CStr(Notas), "'", "''") & "',"
                ' As in the insert, a DBNull flag becomes 0 rather than null. Every listed
                ' column is assigned, so the caller must pass the current value of anything it
                ' means to keep. DBNull clears texts, accounts and the logo, and it switches
                ' flags off.
                If EnlaceContable Is DBNull.Value Then sSQL += "EnlaceContable=0," Else sSQL += "EnlaceContable=" & CStr(IIf(CBool(EnlaceContable), 1, 0)) & ","
                ' Ruta is cleared to null by DBNull but set to N'' by Nothing, because
                ' CStr(Nothing) gives an empty string.
                If Ruta Is DBNull.Value Then sSQL += "Ruta=null," Else sSQL += "Ruta=N'" & Replace(CStr(Ruta), "'", "''") & "',"
                ' True gives ExentoIva=1, while False and DBNull both give ExentoIva=0. An update
                ' therefore never leaves a flag column null.
                If ExentoIva Is DBNull.Value Then sSQL += "ExentoIva=0," Else sSQL += "ExentoIva=" & CStr(IIf(CBool(ExentoIva), 1, 0)) & ","
                If SufijoRpt Is DBNull.Value Then sSQL += "SufijoRpt=null," Else sSQL += "SufijoRpt=N'" & Replace(CStr(SufijoRpt), "'", "''") & "',"
                ' Unlike VALUES, each SET assignment carries its column name with its value. The
                ' order of these lines has no effect on the result, and moving one does not shift
                ' any value into another column.
                If Proformas Is DBNull.Value Then sSQL += "Proformas=0," Else sSQL += "Proformas=" & CStr(IIf(CBool(Proformas), 1, 0)) & ","
                If Plantillas Is DBNull.Value Then sSQL += "Plantillas=0," Else sSQL += "Plantillas=" & CStr(IIf(CBool(Plantillas), 1, 0)) & ","
                If Presupuestos Is DBNull.Value Then sSQL += "Presupuestos=0," Else sSQL += "Presupuestos=" & CStr(IIf(CBool(Presupuestos), 1, 0)) & ","
                If PedidosCliente Is DBNull.Value Then sSQL += "PedidosCliente=0," Else sSQL += "PedidosCliente=" & CStr(IIf(CBool(PedidosCliente), 1, 0)) & ","
                If AlbaranesCliente Is DBNull.Value Then sSQL += "AlbaranesCliente=0," Else sSQL += "AlbaranesCliente=" & CStr(IIf(CBool(AlbaranesCliente), 1, 0)) & ","
                If FacturasCliente Is DBNull.Value Then sSQL += "FacturasCliente=0," Else sSQL += "FacturasCliente=" & CStr(IIf(CBool(FacturasCliente), 1, 0)) & ","
                If PedidosProveedor Is DBNull.Value Then sSQL += "PedidosProveedor=0," Else sSQL += "PedidosProveedor=" & CStr(IIf(CBool(PedidosProveedor), 1, 0)) & ","
                If AlbaranesProveedor Is DBNull.Value Then sSQL += "AlbaranesProveedor=0," Else sSQL += "AlbaranesProveedor=" & CStr(IIf(CBool(AlbaranesProveedor), 1, 0)) & ","
                If FacturasProveedor Is DBNull.Value Then sSQL += "FacturasProveedor=0," Else sSQL += "FacturasProveedor=" & CStr(IIf(CBool(FacturasProveedor), 1, 0)) & ","
                If BienesInversion Is DBNull.Value Then sSQL += "BienesInversion=0," Else sSQL += "BienesInversion=" & CStr(IIf(CBool(BienesInversion), 1, 0)) & ","
                If Importacion Is DBNull.Value Then sSQL += "Importacion=0," Else sSQL += "Importacion=" & CStr(IIf(CBool(Importacion), 1, 0)) & ","
                If Intracomunitario Is DBNull.Value Then sSQL += "Intracomunitario=0," Else sSQL += "Intracomunitario=" & CStr(IIf(CBool(Intracomunitario), 1, 0)) & ","
                If AlbaranTraspaso Is DBNull.Value Then sSQL += "AlbaranTraspaso=0," Else sSQL += "AlbaranTraspaso=" & CStr(IIf(CBool(AlbaranTraspaso), 1, 0)) & ","
                ' The 13 AutoNumeracion flags follow. AutoNumeracionPedidosProveedor and
                ' AutoNumeracionBienesInversion appear after AutoNumeracionAlbaranesProveedor, as
                ' in the insert.
                If AutoNumeracionFacturasCliente Is DBNull.Value Then sSQL += "AutoNumeracionFacturasCliente=0," Else sSQL += "AutoNumeracionFacturasCliente=" & CStr(IIf(CBool(AutoNumeracionFacturasCliente), 1, 0)) & ","
                If AutoNumeracionAlbaranesCliente Is DBNull.Value Then sSQL += "AutoNumeracionAlbaranesCliente=0," Else sSQL += "AutoNumeracionAlbaranesCliente=" & CStr(IIf(CBool(AutoNumeracionAlbaranesCliente), 1, 0)) & ","
                If AutoNumeracionPedidosCliente Is DBNull.Value Then sSQL += "AutoNumeracionPedidosCliente=0," Else sSQL += "AutoNumeracionPedidosCliente=" & CStr(IIf(CBool(AutoNumeracionPedidosCliente), 1, 0)) & ","
                If AutoNumeracionPresupuestos Is DBNull.Value Then sSQL += "AutoNumeracionPresupuestos=0," Else sSQL += "AutoNumeracionPresupuestos=" & CStr(IIf(CBool(AutoNumeracionPresupuestos), 1, 0)) & ","
                If AutoNumeracionPlantillas Is DBNull.Value Then sSQL += "AutoNumeracionPlantillas=0," Else sSQL += "AutoNumeracionPlantillas=" & CStr(IIf(CBool(AutoNumeracionPlantillas), 1, 0)) & ","
                If AutoNumeracionProformas Is DBNull.Value Then sSQL += "AutoNumeracionProformas=0," Else sSQL += "AutoNumeracionProformas=" & CStr(IIf(CBool(AutoNumeracionProformas), 1, 0)) & ","
                If AutoNumeracionFacturasProveedor Is DBNull.Value Then sSQL += "AutoNumeracionFacturasProveedor=0," Else sSQL += "AutoNumeracionFacturasProveedor=" & CStr(IIf(CBool(AutoNumeracionFacturasProveedor), 1, 0)) & ","
                If AutoNumeracionAlbaranesProveedor Is DBNull.Value Then sSQL += "AutoNumeracionAlbaranesProveedor=0," Else sSQL += "AutoNumeracionAlbaranesProveedor=" & CStr(IIf(CBool(AutoNumeracionAlbaranesProveedor), 1, 0)) & ","
                If AutoNumeracionPedidosProveedor Is DBNull.Value Then sSQL += "AutoNumeracionPedidosProveedor=0," Else sSQL += "AutoNumeracionPedidosProveedor=" & CStr(IIf(CBool(AutoNumeracionPedidosProveedor), 1, 0)) & ","
                If AutoNumeracionBienesInversion Is DBNull.Value Then sSQL += "AutoNumeracionBienesInversion=0," Else sSQL += "AutoNumeracionBienesInversion=" & CStr(IIf(CBool(AutoNumeracionBienesInversion), 1, 0)) & ","
                If AutoNumeracionImportacion Is DBNull.Value Then sSQL += "AutoNumeracionImportacion=0," Else sSQL += "AutoNumeracionImportacion=" & CStr(IIf(CBool(AutoNumeracionImportacion), 1, 0)) & ","
                If AutoNumeracionAlbaranTraspaso Is DBNull.Value Then sSQL += "AutoNumeracionAlbaranTraspaso=0," Else sSQL += "AutoNumeracionAlbaranTraspaso=" & CStr(IIf(CBool(AutoNumeracionAlbaranTraspaso), 1, 0)) & ","
                If AutoNumeracionIntracomunitario Is DBNull.Value Then sSQL += "AutoNumeracionIntracomunitario=0," Else sSQL += "AutoNumeracionIntracomunitario=" & CStr(IIf(CBool(AutoNumeracionIntracomunitario), 1, 0)) & ","
                ' CentroCoste and Programa are quoted text. For example, a CentroCoste of Centro
                ' 'A' becomes CentroCoste=N'Centro ''A'''.
                If CentroCoste Is DBNull.Value Then sSQL += "CentroCoste=null," Else sSQL += "CentroCoste=N'" & Replace(CStr(CentroCoste), "'", "''") & "',"
                If Programa Is DBNull.Value Then sSQL += "Programa=null," Else sSQL += "Programa=N'" & Replace(CStr(Programa), "'", "''") & "',"
                ' Igic, TraspasoRegistroIVA and AltaContableEnEmpresa follow the same flag
                ' rendering as in the insert.
                If Igic Is DBNull.Value Then sSQL += "Igic=0," Else sSQL += "Igic=" & CStr(IIf(CBool(Igic), 1, 0)) & ","
                If TraspasoRegistroIVA Is DBNull.Value Then sSQL += "TraspasoRegistroIVA=0," Else sSQL += "TraspasoRegistroIVA=" & CStr(IIf(CBool(TraspasoRegistroIVA), 1, 0)) & ","
                If AltaContableEnEmpresa Is DBNull.Value Then sSQL += "AltaContableEnEmpresa=0," Else sSQL += "AltaContableEnEmpresa=" & CStr(IIf(CBool(AltaContableEnEmpresa), 1, 0)) & ","
                ' The 14 texts from Nombre through RegistroMercantil are each set to null or a
                ' quoted literal. CStr turns a non-string value, such as a number, into text
                ' before it is quoted.
                If Nombre Is DBNull.Value Then sSQL += "Nombre=null," Else sSQL += "Nombre=N'" & Replace(CStr(Nombre), "'", "''") & "',"
                If Domicilio Is DBNull.Value Then sSQL += "Domicilio=null," Else sSQL += "Domicilio=N'" & Replace(CStr(Domicilio), "'", "''") & "',"
                If CodigoPostal Is DBNull.Value Then sSQL += "CodigoPostal=null," Else sSQL += "CodigoPostal=N'" & Replace(CStr(CodigoPostal), "'", "''") & "',"
                If Poblacion Is DBNull.Value Then sSQL += "Poblacion=null," Else sSQL += "Poblacion=N'" & Replace(CStr(Poblacion), "'", "''") & "',"
                If Provincia Is DBNull.Value Then sSQL += "Provincia=null," Else sSQL += "Provincia=N'" & Replace(CStr(Provincia), "'", "''") & "',"
                If Pais Is DBNull.Value Then sSQL += "Pais=null," Else sSQL += "Pais=N'" & Replace(CStr(Pais), "'", "''") & "',"
                If Nif Is DBNull.Value Then sSQL += "Nif=null," Else sSQL += "Nif=N'" & Replace(CStr(Nif), "'", "''") & "',"
                If Telefono1 Is DBNull.Value Then sSQL += "Telefono1=null," Else sSQL += "Telefono1=N'" & Replace(CStr(Telefono1), "'", "''") & "',"
                If Telefono2 Is DBNull.Value Then sSQL += "Telefono2=null," Else sSQL += "Telefono2=N'" & Replace(CStr(Telefono2), "'", "''") & "',"
                If Fax Is DBNull.Value Then sSQL += "Fax=null," Else sSQL += "Fax=N'" & Replace(CStr(Fax), "'", "''") & "',"
                If Web Is DBNull.Value Then sSQL += "Web=null," Else sSQL += "Web=N'" & Replace(CStr(Web), "'", "''") & "',"
                If Email1 Is DBNull.Value Then sSQL += "Email1=null," Else sSQL += "Email1=N'" & Replace(CStr(Email1), "'", "''") & "',"
                If Email2 Is DBNull.Value Then sSQL += "Email2=null," Else sSQL += "Email2=N'" & Replace(CStr(Email2), "'", "''") & "',"
                If RegistroMercantil Is DBNull.Value Then sSQL += "RegistroMercantil=null," Else sSQL += "RegistroMercantil=N'" & Replace(CStr(RegistroMercantil), "'", "''") & "',"
                ' The logo is never inlined as text. It goes as the @Logo parameter, and
                ' ParamImagen switches to the parameterised call below. A DBNull logo clears
                ' the column instead of keeping the stored image.
                If Logo Is DBNull.Value Then sSQL += "Logo=null," Else sSQL += "Logo=@Logo," : ParamImagen = True
                ' RecopilarTickets keeps its trailing comma because more assignments follow, even
                ' though the logo assignment before it may have used the parameter form.
                If RecopilarTickets Is DBNull.Value Then sSQL += "RecopilarTickets=0," Else sSQL += "RecopilarTickets=" & CStr(IIf(CBool(RecopilarTickets), 1, 0)) & ","
                ' The six CuentaIva* accounts are rewritten as quoted text, in the same way as the
                ' address fields.
                If CuentaIvaSoportado Is DBNull.Value Then sSQL += "CuentaIvaSoportado=null," Else sSQL += "CuentaIvaSoportado=N'" & Replace(CStr(CuentaIvaSoportado), "'", "''") & "',"
                If CuentaIvaRepercutido Is DBNull.Value Then sSQL += "CuentaIvaRepercutido=null," Else sSQL += "CuentaIvaRepercutido=N'" & Replace(CStr(CuentaIvaRepercutido), "'", "''") & "',"
                If CuentaIvaRecargo Is DBNull.Value Then sSQL += "CuentaIvaRecargo=null," Else sSQL += "CuentaIvaRecargo=N'" & Replace(CStr(CuentaIvaRecargo), "'", "''") & "',"
                If CuentaIvaNoDeducible Is DBNull.Value Then sSQL += "CuentaIvaNoDeducible=null," Else sSQL += "CuentaIvaNoDeducible=N'" & Replace(CStr(CuentaIvaNoDeducible), "'", "''") & "',"
                If CuentaIvaCeeRepercutido Is DBNull.Value Then sSQL += "CuentaIvaCeeRepercutido=null," Else sSQL += "CuentaIvaCeeRepercutido=N'" & Replace(CStr(CuentaIvaCeeRepercutido), "'", "''") & "',"
                If CuentaIvaCeeSoportado Is DBNull.Value Then sSQL += "CuentaIvaCeeSoportado=null," Else sSQL += "CuentaIvaCeeSoportado=N'" & Replace(CStr(CuentaIvaCeeSoportado), "'", "''") & "',"
                ' UsarCuentas keeps its trailing comma because the CuentaContableVentas assignment
                ' still follows.
                If UsarCuentas Is DBNull.Value Then sSQL += "UsarCuentas=0," Else sSQL += "UsarCuentas=" & CStr(IIf(CBool(UsarCuentas), 1, 0)) & ","
                ' This last assignment has no trailing comma because the WHERE clause follows
                ' directly. Appending another assignment means adding the comma here and
                ' leaving it off the new last one.
                If CuentaContableVentas Is DBNull.Value Then sSQL += "CuentaContableVentas=null" Else sSQL += "CuentaContableVentas=N'" & Replace(CStr(CuentaContableVentas), "'", "''") & "'"
                ' Serie selects the row to change and is never itself updated.
                sSQL += " WHERE Serie=N'" & Replace(CStr(Serie & ""), "'", "''") & "'"
            End If

            ' Only the logo is bound as a parameter. Every other value is already literal text
            ' inside sSQL.
            If ParamImagen Then
                ' Declared Object so either provider's parameter can be held. Value is then
                ' set through late binding, which compiles only with Option Strict Off.
                Dim Param As Object

                ' Aplicacion.blnSQLCompac picks the provider: SqlClient when False, SQL Server
                ' Compact when True. A SqlParameter cannot be added to a SQL Server Compact
                ' command, nor the reverse. Both providers use SqlDbType.Image for the binary
                ' logo.
                If Not Aplicacion.blnSQLCompac Then
                    ' The parameter name must equal the @Logo placeholder written into sSQL
                    ' exactly, or the value would not bind to the statement.
                    Param = New SqlClient.SqlParameter("@Logo", SqlDbType.Image)
                Else
                    ' The SQL Server Compact parameter uses the same name and type, so the
                    ' statement text built above is the same for both providers.
                    Param = New SqlServerCe.SqlCeParameter("@Logo", SqlDbType.Image)
                End If

                ' Logo is handed over as received, with no conversion in this method.
                Param.Value = Logo
                ' This overload, which takes the parameter object, is reached only when
                ' ParamImagen is True, meaning @Logo was written into sSQL.
                VGSQL.ExecuteSQL(sSQL, Param)
            Else
                ' This is the same three-argument call that AltaModificacionPuntosDesglose uses.
                ' Here the statement carries every value as literal text.
                VGSQL.ExecuteSQL(sSQL, False, True)
            End If
        Catch ex As Exception
            ' sError is assigned only here. On success it keeps whatever the caller passed in,
            ' so a caller must clear it first to tell success from failure. If the failure
            ' came from a bad value while the statement was being built, sSQL holds only the
            ' part built so far and nothing was executed.
            sError = ex.Message & " sSQL: " & sSQL
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text of a number ready to be inlined in SQL, or throws FormatException. It
    ''' only validates: the result is the input with commas swapped, not a reformatting of the
    ''' parsed Double.
    ''' </summary>
End Class
