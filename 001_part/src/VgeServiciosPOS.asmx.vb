Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web
Imports System.Web.Script.Services
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Imports System.Web.Configuration
Imports CynoRex.Helpers
Imports System.Linq
Imports System.Web.UI.WebControls
Imports System.Web.UI
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq


Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    <WebMethod()> _
     <ScriptMethod(UseHttpGet:=True, ResponseFormat:=ResponseFormat.Json, XmlSerializeString:=False)> _
    Public Sub POSArqueoEjecucion(ByVal data As String)
        Dim oConexion As SqlConnection = Nothing
        Dim oTransaccion As SqlTransaction = Nothing
        Try


            Dim jsonData As Dictionary(Of String, Object) = JsonConvert.DeserializeObject(Of Dictionary(Of String, Object))(data)
            Dim jsonString As String = "{"

            Dim idCliente As Integer
            Dim declaraciontotal As Integer
            Dim Declaracion As Double
            Dim declaracionJSonString As String
            idCliente = CInt(jsonData("IdClienteSydeRel"))
            Dim usuario As String = jsonData("Usuario")
            Dim Tipo As String = jsonData("Tipo")
            Dim FechaDeEjecucion As String = Replace(CStr(jsonData("FechaHora")), "Z", "")
            Dim tiendacaja = Newtonsoft.Json.JsonConvert.DeserializeObject(Of POSTienda)(jsonData("tiendaCaja").ToString)
            Dim vendedor = Newtonsoft.Json.JsonConvert.DeserializeObject(Of POSVendedor)(jsonData("Vendedor").ToString)
            Dim tiendaNumero As Long = CLng(tiendacaja.NumeroDeTienda)
            Dim cajaNumero As Long = CLng(tiendacaja.NumeroDeCaja)
            Dim vendedorNumero As Long = CLng(vendedor.Vendedor)
            declaraciontotal = CInt(CStr(jsonData("Declaracion")("formaDePagoElegida").ToString))
            Declaracion = CDbl(CStr(jsonData("Declaracion")("total").ToString))
            Dim jsonDeclaraciones = JArray.Parse(jsonData("Declaracion")("importes").ToString())
            Dim jsonDeclaracionLineas As Integer = jsonDeclaraciones.Count
            Dim declaracionImportes As POSDeclaracionImportes
            Dim cn As String
            Dim dtEmpresa As DataTable
            Dim dtTienda As DataTable
            Dim TienSerie As String
            Dim strSQL As String
            Dim PosicionEnCinta As Long
            Dim n As Long
            Dim ZCodigo As Integer
            Dim Divisa As String
            Dim CSeparador As String
            Dim TextoSobrante As String
            Dim TextoFalta As String
            Dim TextoInventario As String
            Dim TextoCuadre As String
            Dim TextoIngreso As String
            Dim TextoSF As String
            Dim dtDeclaraciones As DataTable
            Dim dtDiarioCaja As DataTable
            Dim dtDiarioCajaDeclaracionTipo As DataTable
            Dim textojsoncartterString As String
            Dim d As Integer
            Dim f As Integer
            Dim js As Integer

            'Obtenemos los datos para la cadena de conexion
            cn = Aplicacion.CadenaDeConexion(idCliente)
            'Obtenemos el numero de tienda
            dtEmpresa = Aplicacion.ExecuteSQL2DT(cn, "SELECT * FROM Empresa")

            dtTienda = Aplicacion.ExecuteSQL2DT(cn, "SELECT * FROM Tiendas WHERE NumeroDeTienda=" & tiendaNumero)
            TienSerie = dtTienda.Rows(0).Item("Serie")

            If dtTienda.Rows(0).Item("Divisa") IsNot DBNull.Value Then
                Divisa = dtTienda.Rows(0).Item("Divisa")
            Else
                Divisa = dtEmpresa.Rows(0).Item("Divisa")
            End If


            CSeparador = ","


            'Ahora buscamos los textos de los conceptos para luego buscar los cuadres correspondientes
            'Y descubrir los importes
            TextoCuadre = Aplicacion.ExecuteScalar(cn, "SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ConceptosCuentas WHERE IdConcepto='X'")
            TextoSobrante = Aplicacion.ExecuteScalar(cn, "SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ConceptosCuentas WHERE IdConcepto='DE'")
            TextoFalta = Aplicacion.ExecuteScalar(cn, "SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ConceptosCuentas WHERE IdConcepto='SU'")
            TextoInventario = Aplicacion.ExecuteScalar(cn, "SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ConceptosCuentas WHERE IdConcepto='ID'")
            TextoIngreso = Aplicacion.ExecuteScalar(cn, "SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ConceptosCuentas WHERE IdConcepto='CD'")

            TextoSF = Aplicacion.ExecuteScalar(cn, "SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ConceptosCuentas WHERE IdConcepto='SF'")


            ' The tape position, the Z number and every journal entry of the count share one
            ' transaction, so a failure on the way leaves none of them stored.
            oConexion = Aplicacion.AbrirConexion(cn)
            oTransaccion = oConexion.BeginTransaction()

            'Obtenemos la posicion en cinta
            PosicionEnCinta = NuevaPosicionCinta(idCliente, tiendacaja.NumeroDeTienda, tiendacaja.NumeroDeCaja, oConexion, oTransaccion)
            ZCodigo = 0
            'Si es de tipo Z obtenemos el siguiente Codigo de la Z
            If Tipo = "Z" Then
                ZCodigo = NuevaZ(idCliente, tiendacaja.NumeroDeTienda, tiendacaja.NumeroDeCaja, oConexion, oTransaccion)
            End If

            ''Seleccionamos el importe que ha sido declarado y lo tratamos  (las que no se han tocado  son las combinaciones con importe 0)
            dtDeclaraciones = New DataTable
            dtDeclaraciones = CargaGridDeclaracion(idCliente, tiendacaja)
            dtDeclaraciones.Columns.Add("Diferencia", GetType(Boolean))
            dtDeclaraciones.Columns.Add("Declaracion", GetType(Double))
            For Each filaDeclaracion As DataRow In dtDeclaraciones.Rows
                filaDeclaracion("Diferencia") = False
                filaDeclaracion("Declaracion") = 0
            Next
            declaracionImportes = New POSDeclaracionImportes()
            For js = 0 To jsonDeclaracionLineas - 1
                declaracionImportes.FormaDePago.Id = jsonDeclaraciones.SelectToken("[" & js & "].formaDePago.Id").ToString()
                declaracionImportes.FormaDePago.Nombre = jsonDeclaraciones.SelectToken("[" & js & "].formaDePago.Nombre").ToString()
                declaracionImportes.Importe = CDbl(jsonDeclaraciones.SelectToken("[" & js & "].importe").ToString())

                For ifp = 0 To dtDeclaraciones.Rows.Count - 1
                    If declaracionImportes.FormaDePago.Id = dtDeclaraciones.Rows(ifp)("Id") Then
                        dtDeclaraciones.Rows(ifp)("Declaracion") = declaracionImportes.Importe
                        If declaracionImportes.Importe <> dtDeclaraciones.Rows(ifp)("importe") Then
                            dtDeclaraciones.Rows(ifp)("Diferencia") = True
                        Else
                            dtDeclaraciones.Rows(ifp)("Diferencia") = False
                        End If
                        Exit For
                    End If
                Next ifp
            Next js

            dtDeclaraciones.TableName = "Declaracion"

            'Ahora vamos a grabar en la tabla diario caja de los importes declarados.

            ''3) Falta se graba en DiarioCajas con un SU cuando lo declarado ha sido superior
            ''4) Sobra se graba en DiarioCajas con un DE cuando el importe ha sido superior
            ''5) Las formas de pago declaradas y que no tienen nada en la aplicacion entonces se cuadran con falta o exceso
            ''6) Finalmente se rcupera toda la declaracion con los descuadres y las diferencias
            For d = 0 To dtDeclaraciones.Rows.Count - 1
                'No se recoge las que han tenido explicitamente 0 y se han dejado a 0
                'Las que tienen diferencia, son las que tienen un cuadre o el importe es mayor explicitamente a cero

                If dtDeclaraciones.Rows(d)("Diferencia") OrElse dtDeclaraciones.Rows(d)("Declaracion") > 0 OrElse dtDeclaraciones.Rows(d)("Importe") > 0 Then
                    'Primero cuando el tipo es X
                    If Tipo = "X" Then
                        'X)      Cuadramos en DiarioCajas solo la declaración igual al Cuadre
                        strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId,"
                        strSQL = strSQL & "Divisa,ImporteZ,PosicionCinta,FormatoDocumento)"
                        strSQL = strSQL & " VALUES (" & tiendaNumero & "," & cajaNumero & ",CONVERT(Datetime,@Fecha,103),0," & "'" & TienSerie & "','" & Replace(TextoCuadre, "'", "''") & "','" & dtDeclaraciones.Rows(d)("Id") & "',"
                        strSQL = strSQL & "'C'," & Replace(dtDeclaraciones.Rows(d)("Declaracion"), CSeparador, ".") & ",'C'," & vendedorNumero & ",'X','" & Divisa & "',"
                        strSQL = strSQL & Replace(dtDeclaraciones.Rows(d)("Declaracion"), CSeparador, ".") & "," & PosicionEnCinta & ",'T')"
                        Aplicacion.ExecuteSQL(oConexion, strSQL, oTransaccion, {New SqlParameter("@Fecha", FechaDeEjecucion)})
                        'Y) Sobra (se graba en DiarioCajas con un Cuadre de DE).
                        If dtDeclaraciones.Rows(d)("Importe") > dtDeclaraciones.Rows(d)("Declaracion") Then
                            strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId,"
                            strSQL = strSQL & "Divisa,PosicionCinta,FormatoDocumento)"
                            strSQL = strSQL & " VALUES (" & tiendaNumero & "," & cajaNumero & ",CONVERT(Datetime,@Fecha,103),0," & "'" & TienSerie & "','" & Replace(TextoSobrante, "'", "''") & " (X)','" & dtDeclaraciones.Rows(d)("Id") & "',"
                            strSQL = strSQL & "'P'," & Replace((dtDeclaraciones.Rows(d)("Importe") - dtDeclaraciones.Rows(d)("Declaracion")), CSeparador, ".") & ",'C'," & vendedorNumero & ",'DE','" & Divisa & "',"
                            strSQL = strSQL & PosicionEnCinta & ",'T')"
                            Aplicacion.ExecuteSQL(oConexion, strSQL, oTransaccion, {New SqlParameter("@Fecha", FechaDeEjecucion)})
                        End If

                        'Z) Falta se graba en DiarioCajas de Falta (SU).
                        If dtDeclaraciones.Rows(d)("Importe") < dtDeclaraciones.Rows(d)("Declaracion") Then
                            strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId,"
                            strSQL = strSQL & "Divisa,PosicionCinta,FormatoDocumento)"
                            strSQL = strSQL & " VALUES (" & tiendaNumero & "," & cajaNumero & ",CONVERT(Datetime,@Fecha,103),0," & "'" & TienSerie & "','" & Replace(TextoFalta, "'", "''") & " (X)','" & dtDeclaraciones.Rows(d)("Id") & "',"
                            strSQL = strSQL & "'C'," & Replace((dtDeclaraciones.Rows(d)("Declaracion") - dtDeclaraciones.Rows(d)("Importe")), CSeparador, ".") & ",'C'," & vendedorNumero & ",'SU','" & Divisa & "',"
                            strSQL = strSQL & PosicionEnCinta & ",'T')"
                            Aplicacion.ExecuteSQL(oConexion, strSQL, oTransaccion, {New SqlParameter("@Fecha", FechaDeEjecucion)})
                        End If
                    Else
                        'Despues cuando el tipo es Z
                        'Z)      Cuadramos en DiarioCajas solo la declaración igual al Cuadre
                        strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, "
                        strSQL = strSQL & "Divisa,ImporteZ,CodigoZ,PosicionCinta,FormatoDocumento)"

                        strSQL = strSQL & " VALUES (" & tiendaNumero & "," & cajaNumero & ",CONVERT(Datetime,@Fecha,103),0," & "'" & TienSerie & "','" & Replace(TextoIngreso, "'", "''") & "','" & dtDeclaraciones.Rows(d)("Id") & "','P',0,'C'," & vendedorNumero & ",'CD','" & Divisa & "',"
                        strSQL = strSQL & Replace(dtDeclaraciones.Rows(d)("Declaracion"), CSeparador, ".") & ","
                        strSQL = strSQL & ZCodigo & "," & PosicionEnCinta & ",'T')"
                        Aplicacion.ExecuteSQL(oConexion, strSQL, oTransaccion, {New SqlParameter("@Fecha", FechaDeEjecucion)})

                        'Y) Sobra (se graba en DiarioCajas con un Cuadre de DE).
                        If dtDeclaraciones.Rows(d)("Importe") > dtDeclaraciones.Rows(d)("Declaracion") Then
                            strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Divisa,"
                            strSQL = strSQL & "CodigoZ,PosicionCinta,FormatoDocumento)"
                            strSQL = strSQL & " VALUES (" & tiendaNumero & "," & cajaNumero & ",CONVERT(Datetime,@Fecha,103),0," & "'" & TienSerie & "','" & Replace(TextoSobrante, "'", "''") & " (Z)','" & dtDeclaraciones.Rows(d)("Id") & "',"
                            strSQL = strSQL & "'P'," & Replace((dtDeclaraciones.Rows(d)("Importe") - dtDeclaraciones.Rows(d)("Declaracion")), CSeparador, ".") & ",'C'," & vendedorNumero & ","
                            strSQL = strSQL & "'DE','" & Divisa & "'," & ZCodigo & "," & PosicionEnCinta & ",'T')"
                            Aplicacion.ExecuteSQL(oConexion, strSQL, oTransaccion, {New SqlParameter("@Fecha", FechaDeEjecucion)})
                        End If

                        'Z) Falta se graba en DiarioCajas de Falta (SU).
                        If dtDeclaraciones.Rows(d)("Importe") < dtDeclaraciones.Rows(d)("Declaracion") Then
                            strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,Concepto, FormaDePago, CobroOPago, Importe, Situacion, Vendedor,ConceptoId, Divisa,"
                            strSQL = strSQL & "CodigoZ,PosicionCinta,FormatoDocumento)"
                            strSQL = strSQL & " VALUES (" & tiendaNumero & "," & cajaNumero & ",CONVERT(Datetime,@Fecha,103),0," & "'" & TienSerie & "','" & Replace(TextoFalta, "'", "''") & " (Z)','" & dtDeclaraciones.Rows(d)("Id") & "',"
                            strSQL = strSQL & "'C'," & Replace((dtDeclaraciones.Rows(d)("Declaracion") - dtDeclaraciones.Rows(d)("Importe")), CSeparador, ".") & ",'C'," & vendedorNumero & ","
                            strSQL = strSQL & "'SU','" & Divisa & "'," & ZCodigo & "," & PosicionEnCinta & ",'T')"
                            Aplicacion.ExecuteSQL(oConexion, strSQL, oTransaccion, {New SqlParameter("@Fecha", FechaDeEjecucion)})
                        End If
                    End If
                End If
            Next d

            If Tipo = "Z" Then
                strSQL = "UPDATE DiarioCaja SET Situacion='C', CodigoZ={0} WHERE " &
                    " Tienda={1} AND " &
                    " Caja={2} AND " &
                    " (Situacion='P' OR (ConceptoID='X' AND CodigoZ IS NULL))"
                strSQL = String.Format(strSQL, ZCodigo, tiendaNumero, cajaNumero)
                Aplicacion.ExecuteSQL(oConexion, strSQL, oTransaccion)
            End If


            'Seleccionamos todos los conceptos diferentes de Abierto (AB), Cargada devolucion (CD) y cambio anterior (CA), cerrar caja (CC) y cambio posterior (CP) de los cuales son conceptos de importe que no hay que trataqrlos porque no hay dinero a indicar
            If Tipo = "Z" Then
                strSQL = "SELECT * FROM DiarioCaja WHERE CodigoZ={0} AND  Caja={2} AND  Tienda={1} AND  ConceptoID IN ('CD','SU','DE') "
                strSQL = String.Format(strSQL, ZCodigo, tiendaNumero, cajaNumero)
            Else
                strSQL = "SELECT * FROM DiarioCaja WHERE PosicionCinta={0} AND Caja={2} AND  Tienda={1} AND  ConceptoID IN ('X','SU','DE') "
                strSQL = String.Format(strSQL, PosicionEnCinta, tiendaNumero, cajaNumero)
            End If

            dtDiarioCaja = Aplicacion.ExecuteSQL2DT(oConexion, strSQL, oTransaccion)


            'Ahora Seleccionamos las declaraciones que tienen DE,SU y las diferenciamos por formas de pago.
            'Distinguimos dos tipos de diarios uno de tipos de declaracion y otro con vision de tickets
            dtDiarioCajaDeclaracionTipo = New DataTable
            n = 0
            If Tipo = "Z" Then
                n = NuevaPosicionCinta(idCliente, tiendacaja.NumeroDeTienda, tiendacaja.NumeroDeCaja, oConexion, oTransaccion)
                For f = 0 To dtDeclaraciones.Rows.Count - 1
                    'Importe Siempre sera mayor que cero si no no se ha introducido ninguna declaracion en el cuadre correspondiante
                    If dtDeclaraciones.Rows(f)("Declaracion") <> 0 Then
                        strSQL = " INSERT INTO DiarioCaja (Tienda, Caja, Fecha, Ticket, Serie,Concepto, ConceptoId,FormaDePago, CobroOPago, Importe, Situacion, Vendedor,Divisa,"
                        strSQL = strSQL & "CodigoZ,PosicionCinta,FormatoDocumento)"
                        strSQL = strSQL & " VALUES (" & tiendaNumero & "," & cajaNumero & ",CONVERT(Datetime,@Fecha,103),0," & "'" & TienSerie & "','" & Replace(TextoSF, "'", "''") & "','SF',"
                        strSQL = strSQL & "'" & dtDeclaraciones.Rows(f)("Id") & "','P'," & Replace(dtDeclaraciones.Rows(f)("Declaracion"), CSeparador, ".") & ",'C'," & vendedorNumero & ",'" & Divisa & "',"
                        strSQL = strSQL & ZCodigo & "," & n & ",'T')"
                        Aplicacion.ExecuteSQL(oConexion, strSQL, oTransaccion, {New SqlParameter("@Fecha", FechaDeEjecucion)})
                    End If
                Next f
            End If

            oTransaccion.Commit()
            Aplicacion.CerrarConexion(oConexion)

            textojsoncartterString = ImprimirDeclaracion(idCliente, tiendacaja, ZCodigo, dtDeclaraciones, dtDiarioCaja, PosicionEnCinta, n, Tipo, vendedor, FechaDeEjecucion)
            declaracionJSonString = JsonConvert.SerializeObject(textojsoncartterString, {New IHtmlStringConverter()})
            jsonString += """Declaracion"":" & declaracionJSonString

            jsonString += "}"
            Context.Response.Clear()
            Context.Response.ContentType = "application/json"
            Context.Response.Write(jsonString)
        Catch ex As Exception
            Try
                oTransaccion.Rollback()
            Catch
            End Try
            Aplicacion.CerrarConexion(oConexion)
            Context.Response.Clear()
            Context.Response.Write(ex.Message)
        End Try
    End Sub
End Class
