Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Web.Script.Services
Imports System.Web.Services.WebService


Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

#Region "Servicios Web para maestros"

#Region "Obtencion de maestros"

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerIvaEmpresa(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de una clave de iva empresa
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  clave del IvaEmpresa

        'Parámetros de salida:
        '       dsIvaEmpresa: todos los datos del dataset de un registro de IvaEmpresa
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsIvaEmpresa As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsIvaEmpresa = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM IvaEmpresa WHERE Tipo='" & Replace(sCodigo, "'", "''") & "'"
            dsIvaEmpresa = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsIvaEmpresa

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerMarca(ByVal IdClienteSydeRel As Integer, ByVal sFabricante As String, ByVal sMarca As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de una marca
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sFabricante 
        '   -sMarca:  clave de la marca

        'Parámetros de salida:
        '       dsMarca: todos los datos del dataset de un registro de marcas
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsMarca As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsMarca = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM Marcas WHERE (Fabricante='" & Replace(sFabricante, "'", "''") & "'"
            If sFabricante = "" Then
                sCadenaSql = sCadenaSql & " OR Fabricante IS NULL"
            End If
            sCadenaSql = sCadenaSql & ") AND Marca='" & Replace(sMarca, "'", "''") & "'"
            dsMarca = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsMarca

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerModista(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de una modista
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  clave de la modista

        'Parámetros de salida:
        '       dsModista: todos los datos del dataset de un registro de Modistas
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsModista As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsModista = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM Modistas WHERE Nombre='" & Replace(sCodigo, "'", "''") & "'"
            dsModista = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsModista

    End Function


    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerSerie(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de una serie de documentos
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  clave de la serie

        'Parámetros de salida:
        '       dsModista: todos los datos del dataset de un registro de SeriesDocumentos
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsModista As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsModista = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM SeriesDocumentos WHERE Serie='" & Replace(sCodigo, "'", "''") & "'"
            dsModista = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsModista

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerSubFamilia(ByVal IdClienteSydeRel As Integer, ByVal sFamilia As String, ByVal sSubFamilia As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de una Subfamilia
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sFamilia:  clave de la Familia
        '   -sSubFamilia:  clave de la Subfamilia

        'Parámetros de salida:
        '       dsSubFamilia: todos los datos del dataset de un registro de SubFamilias
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsSubFamilia As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsSubFamilia = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM SubFamilias WHERE (Familia='" & Replace(sFamilia, "'", "''") & "'"
            If sFamilia = "" Then
                sCadenaSql = sCadenaSql & " OR Familia IS NULL"
            End If
            sCadenaSql = sCadenaSql & ") AND SubFamilia='" & Replace(sSubFamilia, "'", "''") & "'"
            dsSubFamilia = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsSubFamilia

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerTalla(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de una talla
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  clave de la talla

        'Parámetros de salida:
        '       dsTalla: todos los datos del dataset de un registro de Tallas
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsTalla As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsTalla = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM Tallas WHERE Talla='" & Replace(sCodigo, "'", "''") & "'"
            dsTalla = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsTalla

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerTallasDesglose(ByVal IdClienteSydeRel As Integer, ByVal sIdMatriz As String, ByVal sTalla As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos del detalle de un tipo de desglose
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sIdMatriz:  clave del tipo de desglose
        '   -sTalla:  clave de la talla

        'Parámetros de salida:
        '       dsTallaDesglose: todos los datos del dataset de un registro de TallasDesglose
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsTallaDesglose As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsTallaDesglose = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM TallasDesglose WHERE IdMatriz='" & Replace(sIdMatriz, "'", "''") & "' AND Talla='" & Replace(sTalla, "'", "''") & "'"
            dsTallaDesglose = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsTallaDesglose

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerTipoDeDocumento(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de un tipo de documento
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  clave del tipo de documento

        'Parámetros de salida:
        '       dsTipoDeDocumento: todos los datos del dataset de un registro de TiposDeDocumento
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsTipoDeDocumento As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsTipoDeDocumento = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM TiposDeDocumento WHERE TipoDeDocumento='" & Replace(sCodigo, "'", "''") & "'"
            dsTipoDeDocumento = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsTipoDeDocumento

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerTipoDeCliente(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de un tipo de cliente
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  clave del tipo de cliente

        'Parámetros de salida:
        '       dsTipoDeCliente: todos los datos del dataset de un registro de TiposDeCliente
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsTipoDeCliente As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsTipoDeCliente = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM TiposDeCliente WHERE TipoDeCliente='" & Replace(sCodigo, "'", "''") & "'"
            dsTipoDeCliente = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsTipoDeCliente

    End Function


    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerTipoDeDesglose(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de un tipo de desglose
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  clave del tipo de desglose

        'Parámetros de salida:
        '       dsTipoDeDesglose: todos los datos del dataset de un registro de TiposDeDesglose
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsTipoDeDesglose As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsTipoDeDesglose = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM TiposDeDesglose WHERE Matriz='" & Replace(sCodigo, "'", "''") & "'"
            dsTipoDeDesglose = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsTipoDeDesglose

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerTiposMovimientoAlmacen(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de un tipo de movimiento de almacen
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  clave del tipo de movimientoalmacen

        'Parámetros de salida:
        '       dsTipoDeMovimientoAlmacen: todos los datos del dataset de un registro de TiposMovimientoAlmacen
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsTipoDeMovimientoAlmacen As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsTipoDeMovimientoAlmacen = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM TiposMovimientoAlmacen WHERE TipoDeMovimiento='" & Replace(sCodigo, "'", "''") & "'"
            dsTipoDeMovimientoAlmacen = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsTipoDeMovimientoAlmacen

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerAlmacen(ByVal IdClienteSydeRel As Integer, ByVal iCodigo As Integer, ByRef sMsg As String) As DataSet
        'Devuelve los datos de un almacen
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -iCodigo:  número del almacen

        'Parámetros de salida:
        '       dsAlmacen: todos los datos del dataset de un registro de almacen
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsAlmacen As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsAlmacen = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM Almacenes WHERE CodigoDeAlmacen=" & iCodigo
            dsAlmacen = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsAlmacen

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerZona(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de una zona
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  clave de la zona

        'Parámetros de salida:
        '       dsZona: todos los datos del dataset de un registro de Zonas
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsZona As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsZona = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM Zonas WHERE Zona='" & Replace(sCodigo, "'", "''") & "'"
            dsZona = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsZona

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerPerfilesTienda(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de un perfil de tienda
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  clave del perfil de tienda

        'Parámetros de salida:
        '       dsPerfilesTienda: todos los datos del dataset de un registro de PerfilesTienda
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsPerfilesTienda As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsPerfilesTienda = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM PerfilesTienda WHERE Perfil='" & Replace(sCodigo, "'", "''") & "'"
            dsPerfilesTienda = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsPerfilesTienda

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerPerfilesCaja(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de un perfil de caja
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  clave del perfil de caja

        'Parámetros de salida:
        '       dsPerfilesCaja: todos los datos del dataset de un registro de PerfilesCaja
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsPerfilesCaja As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsPerfilesCaja = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM PerfilesCaja WHERE Perfil='" & Replace(sCodigo, "'", "''") & "'"
            dsPerfilesCaja = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsPerfilesCaja

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerTpvTareas(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de una tarea del TPV
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  identificador del menu

        'Parámetros de salida:
        '       dsTpvTareas: todos los datos del dataset de un registro de TPVTareas
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsTpvTareas As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsTpvTareas = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM TPVTareas WHERE IdMenu='" & Replace(sCodigo, "'", "''") & "'"
            dsTpvTareas = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsTpvTareas

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerEmpresaParametros(ByVal IdClienteSydeRel As Integer, ByVal sSeccion As String, sClave As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de un parametro de empresa
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sSeccion:  seccion del parametro
        '   -sClave:  clave del parametro

        'Parámetros de salida:
        '       dsEmpresaParametros: todos los datos del dataset de un registro de EmpresaParametros
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsEmpresaParametros As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsEmpresaParametros = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM EmpresaParametros WHERE Seccion=N'" & Replace(sSeccion, "'", "''") & "' AND Clave=N'" & Replace(sClave, "'", "''") & "'"
            dsEmpresaParametros = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsEmpresaParametros

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerTpvTareasAlternativos(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, iCaja As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de una tarea alternativa del TPV
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -iTienda:  numero de la tienda
        '   -iCaja:  numero de la caja
        '   -sCodigo:  identificador del menu

        'Parámetros de salida:
        '       dsTpvTareasAlternativos: todos los datos del dataset de un registro de TPVTareasAlternativos
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsTpvTareasAlternativos As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsTpvTareasAlternativos = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM TPVTareasAlternativos WHERE NumeroDeTienda=" & iTienda & " AND NumeroDeCaja=" & iCaja & " AND IdMenu='" & Replace(sCodigo, "'", "''") & "'"
            dsTpvTareasAlternativos = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsTpvTareasAlternativos

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerMesas(ByVal IdClienteSydeRel As Integer, ByVal sMesa As String, ByVal iTienda As Integer, iCaja As Integer, ByVal sSalon As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de una mesa
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sMesa:  clave de la mesa
        '   -iTienda:  numero de la tienda
        '   -iCaja:  numero de la caja
        '   -sSalon:  clave del salon

        'Parámetros de salida:
        '       dsTpvMesas: todos los datos del dataset de un registro de Mesas
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsTpvMesas As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsTpvMesas = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM Mesas WHERE Mesa='" & Replace(sMesa, "'", "''") & "' AND NumeroDeTienda=" & iTienda & " AND Caja=" & iCaja & " AND Salon='" & Replace(sSalon, "'", "''") & "'"
            dsTpvMesas = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsTpvMesas

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerSecciones(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de una seccion
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  clave de la seccion

        'Parámetros de salida:
        '       dsSecciones: todos los datos del dataset de un registro de Secciones
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsSecciones As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsSecciones = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM Secciones WHERE SeccionId=N'" & Replace(sCodigo, "'", "''") & "'"
            dsSecciones = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsSecciones

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerTPVPerifericos(ByVal IdClienteSydeRel As Integer, ByVal iTienda As Integer, ByVal iCaja As Integer, iPeriferico As Integer, ByRef sMsg As String) As DataSet
        'Devuelve los datos de un TPVPerifericos
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -iTienda:  clave de la tienda
        '   -iCaja:  clave de la caja
        '   -iPeriferico:  clave del periferico

        'Parámetros de salida:
        '       dsTpvPerifericos: todos los datos del dataset de un registro de TpvPerifericos
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsTpvPerifericos As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsTpvPerifericos = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM TPVPerifericos WHERE NumeroDeTienda=" & iTienda & " AND NumeroDeCaja=" & iCaja & " AND NumeroDePeriferico=" & iPeriferico
            dsTpvPerifericos = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsTpvPerifericos

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerTpvArticulosConfiguracion(ByVal IdClienteSydeRel As Integer, ByVal sCodigo As String, ByVal bFamilia As Boolean, ByVal sSeccionId As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de un TpvArticulosConfiguracion
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sCodigo:  codigo del articulo
        '   -bFamilia:  es familia o no
        '   -sSeccionId:  clave de la seccion

        'Parámetros de salida:
        '       dsTpvArticulosConfiguracion: todos los datos del dataset de un registro de TpvArticulosConfiguracion
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsTpvArticulosConfiguracion As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsTpvArticulosConfiguracion = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo='" & Replace(sCodigo, "'", "''") & "'"
            sCadenaSql = sCadenaSql & " AND EsFamilia=" & IIf(bFamilia, 1, 0) & " AND SeccionId=N'" & Replace(sSeccionId, "'", "''") & "'"
            dsTpvArticulosConfiguracion = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsTpvArticulosConfiguracion

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerTpvCrm(ByVal IdClienteSydeRel As Integer, ByVal sPregunta As String, ByVal sRespuesta As String, ByRef sMsg As String) As DataSet
        'Devuelve los datos de un TpvCrm
        'Parámetros de entrada:
        '   -IdClienteOffice: identificador del cliente office
        '   -sPregunta:  pregunta
        '   -sRespuesta:  respuesta

        'Parámetros de salida:
        '       dsTpvArticulosConfiguracion: todos los datos del dataset de un registro de TpvCrm
        '       sMsg: si ha ocurrido un error se devuelve aquí
        Dim dsTpvArticulosConfiguracion As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsTpvArticulosConfiguracion = Nothing
        sMsg = ""
        Try
            sCadenaSql = "SELECT * FROM TpvCrm WHERE Pregunta like '" & Replace(sPregunta, "'", "''") & "' AND Respuesta like '" & Replace(sRespuesta, "'", "''") & "'"
            dsTpvArticulosConfiguracion = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)

        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Return dsTpvArticulosConfiguracion

    End Function

    <WebMethod()>
    <SoapHeader("oCredenciales", Direction:=SoapHeaderDirection.InOut)>
    Public Function ObtenerEscandallos(IdClienteSydeRel As Integer, sCodigoDeArticulo As String, sArticuloAlQueCompone As String, ByRef sMsg As String) As DataSet
        Dim dsEscandallo As DataSet
        Dim sCadenaSql As String
        Dim sCadenaConexion As String

        sCadenaConexion = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        dsEscandallo = Nothing
        sMsg = ""

        Try
            sCadenaSql = "SELECT * FROM Escandallos WHERE CodigoDeArticulo='" & Replace(sCodigoDeArticulo, "'", "''") & "' AND ArticuloAlQueCompone='" & Replace(sArticuloAlQueCompone, "'", "''") & "'"
            dsEscandallo = Aplicacion.ExecuteSQL2DS(sCadenaConexion, sCadenaSql)
        Catch ex As Exception
            sMsg = ex.Message
        End Try

        Return dsEscandallo
    End Function


#End Region

#End Region

End Class
