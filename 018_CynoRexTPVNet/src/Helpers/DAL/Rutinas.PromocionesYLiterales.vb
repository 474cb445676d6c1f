' Covers currency symbols, featured promotions, article-or-customer search, configurable category
' labels, cash breakdown storage, tariff defaults and barcode text helpers, all as shared members
' of Rutinas. Most members read company and store settings from General.Empresa.dttEmpresa,
' Aplicacion and General.Configuracion through Rows(0), so these must be loaded first.
' ObtenerPromocionesDestacadas builds its Oferta text with ObtenerMonedaSegunDivisa, and
' ComprobarPromocionesDestacadas shows its result in a dialog. Queries go through VGSQL as SQL
' text.
Imports CynoRex.TPV.Net.Parametros
Namespace Helpers.DAL
Partial Public Class Rutinas

  ''' <summary>
  ''' The comparison ignores case, so "usd" and "USD" both give "$". An empty code uses the
  ''' application currency. Any code not listed keeps the generic sign ¤.
  ''' </summary>
  Public Shared Function ObtenerMonedaSegunDivisa(Optional ByVal sDivisa As String = "") As String
    Dim strMoneda As String = "¤"
    'devuelve ISO Code = EUR
    If sDivisa = "" Then sDivisa = Aplicacion.strDivisa

    ' An empty argument becomes Aplicacion.strDivisa just before this, so a Nothing argument is
    ' also treated as empty by the "" comparison.
    Select Case sDivisa.ToUpper
      Case "EUR"  'ok
        strMoneda = "€"

      ' Several currencies share the plain dollar sign, so the symbol alone does not tell them
      ' apart.
      Case "USD", "COP", "ARS", "CLP", "MXN", "CAD", "HKD", "AUD", "CLP", "NZD"
        strMoneda = "$"
      Case "GBP", "EGP" : strMoneda = "£"  'ok
      Case "JPY" : strMoneda = "¥" 'ok
      Case "BGN", "LEV" : strMoneda = "Lv" 'ok 
      Case "INR" : strMoneda = "₹"
      Case "AOA" : strMoneda = "Kz"
      Case "ZAR" : strMoneda = "R"
      Case "PHP" : strMoneda = "₱"
      Case "PKR", "LKR" : strMoneda = "Rs"
      Case "IDR" : strMoneda = "Rp"
      Case "NGN" : strMoneda = "₦" 'naira nigeria
      Case "AED" : strMoneda = "د.إ"
      Case "BDT" : strMoneda = "৳"
      Case "THB" : strMoneda = "฿"
      Case "MYR" : strMoneda = "RM"
      Case "NAD" : strMoneda = "N$"
      Case "KRW"
        strMoneda = "₩"
    End Select

    ' The result is only a display symbol and is never converted back to a code.
    Return strMoneda
  End Function

  ''' <summary>
  ''' Returns featured promotion lines (DestacarEnTPV, active, not finished, article on offer and
  ''' not hidden or obsolete), priced in the habitual tariff. strCampoImagen names the image column
  ''' that is returned as Imagen.
  ''' </summary>
  Public Shared Function ObtenerPromocionesDestacadas(Optional ByVal strCampoImagen As String = "Imagen") As DataTable
    'Obtener los articulos con promocion destacados en el visor del TPV
    Dim dttPromocion As DataTable
    dttPromocion = Nothing
    Dim strSQL As String
    ' With sizes and colours, the article query takes the image from the article's model. If no
    ' article row matches, the same search is repeated at model level.
    If General.Empresa.blnTallasColores Then
      strSQL = "SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion, ArticulosModelo.{0} AS Imagen,Tarifas.Precio,"
      strSQL += " CASE WHEN DesdeCantidad IS NULL THEN 1 "
      strSQL += "      WHEN DesdeCantidad=0 THEN 1"
      strSQL += "      ELSE DesdeCAntidad END as Cantidad,"
      ' Oferta is the net price as text when PorDto is 0. The dot is replaced by the configured
      ' decimal separator and the currency symbol is appended, so 12.50 with "," and EUR becomes
      ' "12,50 €". Otherwise it is the discount followed by %, so 15 becomes "15%".
      strSQL += " CASE WHEN PorDto=0 THEN REPLACE(CAST(PrecioNeto as nvarchar(50)),'.','" & Aplicacion.sSeparadorDecimales & "') + ' " & Rutinas.ObtenerMonedaSegunDivisa() & "' ELSE CAST(PorDto as nvarchar(3)) + '%' END as Oferta,"
      strSQL += " Articulos.EnOferta,1 as DestacadoEnTpv,  "
      strSQL += " CASE WHEN Promociones.Comentario IS NULL THEN '' ELSE Promociones.Comentario END as Observaciones"
      strSQL += " FROM Articulos LEFT OUTER JOIN ArticulosModelo ON Articulos.Modelo=ArticulosModelo.CodigoDeArticulo "
      strSQL += " INNER JOIN PromocionesEscalado ON Articulos.CodigoDeArticulo=PromocionesEscalado.CodigoDeArticulo"
      strSQL += " INNER JOIN Promociones ON Promociones.CodigoPromocion=PromocionesEscalado.CodigoPromocion AND "
      strSQL += "  Articulos.CodigoPromocion=PromocionesEscalado.CodigoPromocion AND"
      strSQL += " Promociones.DestacarEnTPV = 1 And Promociones.Activa = 1 AND Promociones.Finalizada = 0 And Articulos.EnOferta = 1"
      strSQL += " INNER JOIN Tarifas ON Articulos.CodigoDeArticulo=Tarifas.CodigoDeArticulo AND Tarifas.Tarifa='{1}'"
      strSQL += " WHERE(Articulos.OcultarEnTpv = 0 And Articulos.Obsoleto = 0)"

      ' {0} becomes the image column name and {1} the habitual tariff code.
      strSQL = String.Format(strSQL, strCampoImagen, General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("Tarifa"))

      dttPromocion = VGSQL.ExecuteSQL2DT(strSQL, False, True)

      'Buscar también en los Modelos
      If dttPromocion.Rows.Count = 0 Then
        ' The model-level fallback matches tariff rows through Tarifas.Modelo rather than the
        ' article code.
        strSQL = "SELECT ArticulosModelo.CodigoDeArticulo, Descripcion, {0} AS Imagen,Tarifas.Precio,"
        strSQL += " CASE WHEN DesdeCantidad IS NULL THEN 1 "
        strSQL += "      WHEN DesdeCantidad=0 THEN 1"
        strSQL += "      ELSE DesdeCAntidad END as Cantidad,"
        strSQL += " CASE WHEN PorDto=0 THEN REPLACE(CAST(PrecioNeto as nvarchar(50)),'.','" & Aplicacion.sSeparadorDecimales & "') + ' " & Rutinas.ObtenerMonedaSegunDivisa() & "' ELSE CAST(PorDto as nvarchar(3)) + '%' END as Oferta,"
        strSQL += " ArticulosModelo.EnOferta,1 as DestacadoEnTpv,  "
        strSQL += " CASE WHEN Promociones.Comentario IS NULL THEN '' ELSE Promociones.Comentario END as Observaciones"
        strSQL += " FROM ArticulosModelo"
        strSQL += " INNER JOIN PromocionesEscalado ON ArticulosModelo.CodigoDeArticulo=PromocionesEscalado.CodigoDeArticulo"
        strSQL += " INNER JOIN Promociones ON Promociones.CodigoPromocion=PromocionesEscalado.CodigoPromocion AND "
        strSQL += " ArticulosModelo.CodigoPromocion=PromocionesEscalado.CodigoPromocion AND"
        strSQL += " Promociones.DestacarEnTPV = 1 And Promociones.Activa = 1 AND Promociones.Finalizada = 0 And ArticulosModelo.EnOferta = 1"
        ' The inner joins drop any promoted model that has no price in the habitual tariff. The
        ' same holds for articles in the other queries.
        strSQL += " INNER JOIN Tarifas ON ArticulosModelo.CodigoDeArticulo=Tarifas.Modelo AND Tarifas.Tarifa='{1}'"
        strSQL += " WHERE(OcultarEnTpv = 0 And Obsoleto = 0)"
        strSQL = String.Format(strSQL, strCampoImagen, General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("Tarifa"))

        dttPromocion = VGSQL.ExecuteSQL2DT(strSQL, False, True)
      End If

    Else
      ' Without sizes and colours, the image column is read straight from Articulos, and no model
      ' fallback is tried.
      strSQL = "SELECT Articulos.CodigoDeArticulo, Articulos.Descripcion, Articulos.{0} AS Imagen,Tarifas.Precio,"
      strSQL += " CASE WHEN DesdeCantidad IS NULL THEN 1 "
      strSQL += "      WHEN DesdeCantidad=0 THEN 1"
      strSQL += "      ELSE DesdeCAntidad END as Cantidad,"
      strSQL += " CASE WHEN PorDto=0 THEN REPLACE(CAST(PrecioNeto as nvarchar(50)),'.','" & Aplicacion.sSeparadorDecimales & "') + ' " & Rutinas.ObtenerMonedaSegunDivisa() & "' ELSE CAST(PorDto as nvarchar(3)) + '%' END as Oferta,"
      strSQL += " Articulos.EnOferta,1 as DestacadoEnTpv,  "
      strSQL += " CASE WHEN Promociones.Comentario IS NULL THEN '' ELSE Promociones.Comentario END as Observaciones"
      strSQL += " FROM Articulos"
      strSQL += " INNER JOIN PromocionesEscalado ON Articulos.CodigoDeArticulo=PromocionesEscalado.CodigoDeArticulo"
      strSQL += " INNER JOIN Promociones ON Promociones.CodigoPromocion=PromocionesEscalado.CodigoPromocion AND "
      strSQL += "  Articulos.CodigoPromocion=PromocionesEscalado.CodigoPromocion AND"
      strSQL += " Promociones.DestacarEnTPV = 1 And Promociones.Activa = 1 AND Promociones.Finalizada = 0 And Articulos.EnOferta = 1"
      strSQL += " INNER JOIN Tarifas ON Articulos.CodigoDeArticulo=Tarifas.CodigoDeArticulo AND Tarifas.Tarifa='{1}'"
      strSQL += " WHERE(Articulos.OcultarEnTpv = 0 And Articulos.Obsoleto = 0)"
      strSQL = String.Format(strSQL, strCampoImagen, General.Configuracion.dttTipoDeTarifaHabitual.Rows(0)("Tarifa"))

      dttPromocion = VGSQL.ExecuteSQL2DT(strSQL, False, True)
    End If

    Return dttPromocion
  End Function
  ''' <summary>
  ''' Opens the featured promotions dialog only when at least one promotion row exists. The dialog
  ''' is modal and is disposed once it closes.
  ''' </summary>
  Public Shared Sub ComprobarPromocionesDestacadas()
    Dim dttPromocion As DataTable
    dttPromocion = Rutinas.ObtenerPromocionesDestacadas()
    If dttPromocion IsNot Nothing AndAlso dttPromocion.Rows.Count > 0 Then
        Dim frmPromoDestacadas As New frmPromocionesDestacadas
        Dim strNumeroDeTicket As String = ""
        With frmPromoDestacadas
          .Promociones = dttPromocion
          .ShowDialog()
          .Dispose()
        End With
    End If
  End Sub
  ''' <summary>
  ''' Searches articles and, only if none match, customers, for sValue contained anywhere in a few
  ''' columns. The matching WHERE fragment and flag are returned through the ByRef arguments, and
  ''' the function returns True if either search found rows.
  ''' </summary>
  Public Shared Function BusquedaAvanzada(ByVal sValue As String, ByRef bMostrarArticulos As Boolean, _
                                                ByRef bMostrarClientes As Boolean, ByRef sWHEREArticulos As String, _
                                                ByRef sWHEREClientes As String) As Boolean
    Try

      ' Outputs are reset first, so callers see False flags and empty fragments when nothing
      ' matches or an exception is caught.
      bMostrarArticulos = False
      bMostrarClientes = False
      sWHEREArticulos = ""
      sWHEREClientes = ""

      ' The value is escaped once here and reused in every LIKE pattern, so the returned fragments
      ' already contain the escaped text.
      sValue = Replace(sValue, "'", "''")

      Dim dtt As DataTable
      Dim strSQL As String 'para buscar articulos
      Dim strWHERE As String

      strSQL = ""
      strWHERE = ""

      ' With blnActivarTallasYColores the search runs on models, so the article fragment then
      ' refers to ArticulosModelo columns.
      If General.Configuracion.blnActivarTallasYColores Then
        strSQL = "SELECT * FROM ArticulosModelo WHERE "
        strWHERE = " ArticulosModelo.Descripcion like '%" & sValue & "%' OR ArticulosModelo.CodigoDeArticulo like '%" & sValue & "%' OR "
        strWHERE += " ArticulosModelo.CodigoBarras_ean13 like '%" & sValue & "%'"
      Else
        strSQL = "SELECT * FROM Articulos WHERE "
        strWHERE = " Articulos.Descripcion like '%" & sValue & "%' OR Articulos.CodigoDeArticulo like '%" & sValue & "%' OR "
        strWHERE += " Articulos.CodigoBarras_ean13 like '%" & sValue & "%'"
      End If
      Dim strCommand As String
      strCommand = strSQL + strWHERE
      dtt = VGSQL.ExecuteSQL2DT(strCommand, False, True)

      ' The fragment is returned without the SELECT and starts with a space, ready to be appended
      ' after a WHERE.
      If dtt IsNot Nothing AndAlso dtt.Rows.Count > 0 Then
        bMostrarArticulos = True
        sWHEREArticulos = strWHERE
      Else
        'repetimos la consulta para buscar clientes.
        strSQL = "SELECT * FROM Clientes WHERE "
        ' Customers are matched on name, code, CIF or first phone number. For example, "55" finds
        ' any customer whose phone contains 55.
        strWHERE = " Nombre like '%" & sValue & "%' OR CodigoDeCliente like '%" & sValue & "%' OR CIF like '%" & sValue & "%' OR Telefono1 like '%" & sValue & "%'"

        strCommand = strSQL + strWHERE

        dtt = VGSQL.ExecuteSQL2DT(strCommand, False, True)

        If dtt IsNot Nothing AndAlso dtt.Rows.Count > 0 Then
          bMostrarClientes = True
          sWHEREClientes = strWHERE
        End If
      End If

      ' Articles take priority: at most one of the two flags can be True after a call.
      If bMostrarArticulos OrElse bMostrarClientes Then
        Return True
      Else
        Return False
      End If

    Catch ex As Exception
      Return False
    End Try
  End Function
  ''' <summary>
  ''' Returns the company's own label for subfamilies, or the translated generic label when none is
  ''' set.
  ''' </summary>
  Public Shared Function ObtenerLiteralSubFamilias(Optional ByVal bAñadirPlural As Boolean = False) As String
    'Obtener el literal que debemos usar para subfamilias.
    Dim strLiteral As String
    If General.Empresa.dttEmpresa.Rows(0).Item("LiteralSubFamilia") IsNot System.DBNull.Value Then
      strLiteral = General.Empresa.dttEmpresa.Rows(0).Item("LiteralSubFamilia")
    Else
      strLiteral = Aplicacion.CadenaTraducida("Generico", "SubFamilia")
    End If
    ' The plural is only produced for known singular forms, compared in lower case. Any other
    ' label comes back unchanged, and known ones come back capitalised, so "subfamilia" becomes
    ' "Subfamilias".
    If bAñadirPlural Then
      Select Case strLiteral.ToLower
        Case "subfamilia"
          strLiteral = "Subfamilias"
        Case "subfamília"
          strLiteral = "Subfamílies"
        Case "subcategoría"
          strLiteral = "Subcategorías"
        Case "subcategoria"
          strLiteral = "Subcategorías"
        Case "subcategory"
          strLiteral = "Subcategories"
        Case "subcatégorie"
          strLiteral = "Subcatégories"
        Case "sottofamiglia"
          strLiteral = "Sottofamiglie"
        Case "unterfamilie"
          strLiteral = "Unterfamilien"
        Case "unterkategorie"
          strLiteral = "Unterkategorien"
      End Select
    End If

    Return strLiteral
  End Function
  ''' <summary>
  ''' Same pattern as the subfamily label, for the Fabricante field.
  ''' </summary>
  Public Shared Function ObtenerLiteralFabricantes(Optional ByVal bAñadirPlural As Boolean = False) As String
    'Obtener el literal que debemos usar para Fabricantes.
    Dim strLiteral As String
    If General.Empresa.dttEmpresa.Rows(0).Item("LiteralFabricante") IsNot System.DBNull.Value Then
      strLiteral = General.Empresa.dttEmpresa.Rows(0).Item("LiteralFabricante")
    Else
      strLiteral = Aplicacion.CadenaTraducida("Generico", "Fabricante")
    End If
    If bAñadirPlural Then
      Select Case strLiteral.ToLower
        Case "clase"
          strLiteral = "Clases"
        Case "class"
          strLiteral = "Classes"
        Case "klasse"
          strLiteral = "Klasses"
        ' "classe" is plural only for French or Italian. In any other language the label is
        ' returned as stored.
        Case "classe"
          If Aplicacion.strSiglasIdioma = "FR" Then
            strLiteral = "Classes"
          End If
          If Aplicacion.strSiglasIdioma = "IT" Then
            strLiteral = "Classi"
          End If
      End Select
    End If

    Return strLiteral
  End Function
  ''' <summary>
  ''' Same pattern, for the Marca field.
  ''' </summary>
  Public Shared Function ObtenerLiteralMarcas(Optional ByVal bAñadirPlural As Boolean = False) As String
    'Obtener el literal que debemos usar para Marcas.
    Dim strLiteral As String
    If General.Empresa.dttEmpresa.Rows(0).Item("LiteralMarca") IsNot System.DBNull.Value Then
      strLiteral = General.Empresa.dttEmpresa.Rows(0).Item("LiteralMarca")
    Else
      strLiteral = Aplicacion.CadenaTraducida("Generico", "Marca")
    End If
    If bAñadirPlural Then
      Select Case strLiteral.ToLower
        ' "marca" depends on the language: Marcas for ES or PT, Marques for CA, and unchanged
        ' otherwise.
        Case "marca"
          If Aplicacion.strSiglasIdioma = "ES" OrElse Aplicacion.strSiglasIdioma = "PT" Then
            strLiteral = "Marcas"
          End If
          If Aplicacion.strSiglasIdioma = "CA" Then
            strLiteral = "Marques"
          End If
        Case "brand"
          strLiteral = "Brands"
        Case "marke"
          strLiteral = "Marken"
        Case "marque"
          strLiteral = "Marques"
      End Select
    End If

    Return strLiteral
  End Function
  ''' <summary>
  ''' Same pattern, for the Temporada field.
  ''' </summary>
  Public Shared Function ObtenerLiteralTemporadas(Optional ByVal bAñadirPlural As Boolean = False) As String
    'Obtener el literal que debemos usar para Temporadas.
    Dim strLiteral As String
    If General.Empresa.dttEmpresa.Rows(0).Item("LiteralTemporada") IsNot System.DBNull.Value Then
      strLiteral = General.Empresa.dttEmpresa.Rows(0).Item("LiteralTemporada")
    Else
      strLiteral = Aplicacion.CadenaTraducida("Generico", "Temporada")
    End If
    If bAñadirPlural Then
      Select Case strLiteral.ToLower
        ' Only ES, CA and PT give a plural for "temporada". Other languages keep the singular.
        Case "temporada"
          If Aplicacion.strSiglasIdioma = "ES" Then strLiteral = "Temporadas"
          If Aplicacion.strSiglasIdioma = "CA" Then strLiteral = "Temporades"
          If Aplicacion.strSiglasIdioma = "PT" Then strLiteral = "Estações"
        Case "season"
          strLiteral = "Seasons"
        Case "saison"
          strLiteral = "Saisons"
        Case "stagione"
          strLiteral = "Stagioni"
      End Select
    End If

    Return strLiteral
  End Function
  ''' <summary>
  ''' Stores, as one row, the notes and coins counted for one payment method in an operation. Each
  ''' counted row becomes Descripcion#Cantidad#Importe, and the entries are joined with semicolons.
  ''' </summary>
  Public Shared Sub GuardarTPVDesglose(ByVal dttDesglose As DataTable, ByVal sFormaPago As String, ByVal sIdConcepto As String, ByVal dteFechaOperacion As Date, _
  ByVal lPosicionCinta As Long, ByVal iCodigoZ As Integer)
    Try
      'Para las formas de pago que desglosan el cambio, guardamos una linea en el desglose
      If VGSQL.ExecuteSQLScalar("SELECT EsMoneda FROM FormasDePago WHERE FormaDePago=N'" + Replace(sFormaPago, "'", "''") + "'", True) <> 0 Then Exit Sub
      Dim i As Integer
      Dim sDesglose As String
      sDesglose = ""
      Dim dblImporteTotal As Double
      dblImporteTotal = 0
      Dim sSQL As String
      sSQL = ""

      ' A Nothing or empty table stores nothing.
      If dttDesglose IsNot Nothing AndAlso dttDesglose.Rows.Count > 0 Then
        For i = 0 To dttDesglose.Rows.Count - 1
          ' Only rows of this payment method with a positive, non-null Cantidad are counted.
          If dttDesglose.Rows(i).Item("FP") = sFormaPago Then
            If dttDesglose.Rows(i).Item("Cantidad") IsNot System.DBNull.Value AndAlso dttDesglose.Rows(i).Item("Cantidad") > 0 Then
              If sDesglose.Length > 0 Then sDesglose += ";"
              ' Converting a number to text here follows the current culture, so a decimal comma
              ' is turned into a dot. For example, 12,5 becomes 12.5. Rows (Billete 20, 2, 40) and
              ' (Moneda 1, 3, 3) give "Billete 20#2#40;Moneda 1#3#3" and a total of 43.
              sDesglose += Replace(dttDesglose.Rows(i).Item("Descripcion"), "'", "''") & "#" & Replace(dttDesglose.Rows(i).Item("Cantidad"), ",", ".") & "#" _
                        & Replace(dttDesglose.Rows(i).Item("Importe"), ",", ".")
              dblImporteTotal += dttDesglose.Rows(i).Item("Importe")
            End If
          End If
        Next

        ' No row is inserted when nothing qualified, for example when every Cantidad is 0.
        If sDesglose.Length > 0 Then
          'Insertar el desglose
          sSQL = "INSERT INTO  TpvDesgloseMonetario (NumeroDeTienda,NumeroDeCaja,ConceptoId,Fecha,FormaDePago,CodigoZ,PosicionCinta,ImporteTotal,Desglose)"
          sSQL += " VALUES (" & Aplicacion.intNumeroDeTienda & "," & Aplicacion.intNumeroDeCaja & ",N'" & Replace(sIdConcepto, "'", "''") & "',"
          ' The date is sent as text and read back with SQL Server style 103 (dd/mm/yyyy), so its
          ' time part is not stored.
          sSQL += "CONVERT(Datetime,'" & FechaEstilo103(dteFechaOperacion) & "',103),N'" & Replace(sFormaPago, "'", "''") & "'," & iCodigoZ & "," & lPosicionCinta & "," & Replace(dblImporteTotal, ",", ".") & ",'" & sDesglose & "')"
          VGSQL.ExecuteSQL(sSQL, False, True)
        End If
      End If

    Catch ex As Exception
      ' Errors are shown to the user and logged, and are not passed on to the caller.
      MsgBox("Error GuardarTPVDesglose: " & ex.Message)
      Aplicacion.GuardarError("Error GuardarTPVDesglose: " & ex.Message, ex.StackTrace)
    End Try
  End Sub

  ''' <summary>
  ''' Returns the default tariff code. It tries the company tariff first, then the store's
  ''' TarifaTpvNET, then the first row of TiposDeTarifa, and finally an empty string.
  ''' </summary>
  Public Shared Function TarifaEmpresa() As String
    If General.Empresa.dttEmpresa.Rows(0).Item("Tarifa") Is DBNull.Value Then
      If Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNET") Is DBNull.Value Then
        Dim dtt As DataTable
        dtt = VGSQL.ExecuteSQL2DT("SELECT Tarifa FROM TiposDeTarifa", False, True)
        If dtt IsNot Nothing AndAlso dtt.Rows.Count > 0 Then
          Return dtt.Rows(0).Item("Tarifa")
        Else
          Return ""
        End If
      Else
        Return Aplicacion.dttTienda.Rows(0).Item("TarifaTpvNET")
      End If
    Else
      Return General.Empresa.dttEmpresa.Rows(0).Item("Tarifa")
    End If
  End Function
    ''' <summary>
    ''' Only 12- or 13-character input is passed to PAzaleaEAN13. Any other length returns "0".
    ''' </summary>
    Public Shared Function ObtenerCBConDigitoDeControlFormatoBarras(ByVal EAN13 As String) As String
        Dim Result As String = 0

        Select Case EAN13.Length
            Case 12, 13
                Result = PAzaleaEAN13(EAN13)
        End Select

        Return Result
    End Function

    ''' <summary>
    ''' Returns the first 12 characters followed by the EAN-13 check digit, or "0" for lengths other
    ''' than 12 or 13. A 13-character input has its last character replaced by the recomputed digit.
    ''' </summary>
    Public Shared Function ObtenerCBConDigitoDeControl(ByVal EAN13 As String) As String
        Dim Result As String = 0  'para EAN13 
        Dim EAN As String

        Select Case EAN13.Length
            Case 12, 13
                Dim seed As Integer
                Dim cRev As Integer
                EAN = EAN13
                ' Only the first 12 characters take part in the calculation.
                If EAN.Length > 12 Then  '//si el codigo de barras tiene mas de 12 lo corta
                    EAN = Left(EAN, 12)
                Else
                    EAN = EAN13
                End If
                'calculo del dígito de control
                seed = 3 * (Val(Mid(EAN, 2, 1)) + Val(Mid(EAN, 4, 1)) + Val(Mid(EAN, 6, 1)) + Val(Mid(EAN, 8, 1)) + Val(Mid(EAN, 10, 1)) + Val(Right(EAN, 1)))
                seed = seed + Val(Mid(EAN, 1, 1)) + Val(Mid(EAN, 3, 1)) + Val(Mid(EAN, 5, 1)) + Val(Mid(EAN, 7, 1)) + Val(Mid(EAN, 9, 1)) + Val(Mid(EAN, 11, 1))
                ' Mod binds tighter than minus, so this is 10 minus the remainder. For
                ' 400638133393 the even positions add to 23, times 3 is 69, plus 20 from the odd
                ' positions gives 89, so the digit is 1 and the result is 4006381333931.
                cRev = 10 - seed Mod 10
                ' A sum that is a multiple of 10 would give 10, which becomes 0.
                If cRev = 10 Then cRev = 0
                Result = EAN & cRev
        End Select

        Return Result
    End Function

    ''' <summary>
    ''' Dispatches on length: 8 goes to EAN-8 text, 9 or 10 and 13 or more go to EAN-13, 11 or 12 go
    ''' to UPC-A, and anything shorter than 8 goes to PAzaleaEAN8.
    ''' </summary>
    Public Shared Function CrearCodigoDeBarras(EAN As String) As String
        ' lo crea EAN según la longitud del código desde 8 que es EAN8 a 13 o más que es EAN13
        Dim result As String = ""

        Select Case EAN.Length
            Case 8
                result = AzaleaEAN8(EAN, "")
            Case 9, 10
                result = PAzaleaEAN13(EAN)
            Case 11, 12 'upc-A
                result = AzaleaUPCverA(EAN, "")
            Case Is >= 13
                result = PAzaleaEAN13(EAN)
            ' This branch covers lengths 0 to 7, including an empty string.
            Case Else
                result = PAzaleaEAN8(EAN)
        End Select

        Return result
    End Function
    ''' <summary>
    ''' Maps a digit to a letter: "0" gives A and "9" gives J. Text that Val cannot read counts as
    ''' 0, giving A.
    ''' </summary>
    Private Shared Function AzaleaOddBar(sDigito As String) As String
        AzaleaOddBar = Chr(65 + Val(sDigito))
    End Function

    ''' <summary>
    ''' Same mapping shifted by ten: "0" gives K and "9" gives T.
    ''' </summary>
    Private Shared Function AzaleaEvenBar(sDigito As String) As String
        AzaleaEvenBar = Chr(75 + Val(sDigito))
    End Function
End Class
End Namespace
