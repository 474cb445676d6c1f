' Upserts single configuration rows sent by a till into three tables: peripheral control codes,
' per-till alternative parameters and per-till alternative tasks. Each web method checks the
' oCredenciales header, adjusts times in the incoming DataTable, opens a connection and looks up
' the row by its key. It then builds an INSERT or UPDATE from row 0, with the table's date trigger
' disabled for the write and re-enabled afterwards. The parameter and task methods first seed a
' till's rows by copying the shared TpvParametros or TpvTareas rows when the till has none. Each
' method returns an empty string on success and on failed credentials, and the error text
' otherwise.
Option Explicit On

Imports System.Web.Services
Imports System.Web.Script.Services
Imports System.Web.Services.Protocols
Imports Newtonsoft.Json
Imports System.Linq
Imports System.Web.HttpContext


Partial Public Class VgeServicios
    Inherits System.Web.Services.WebService

    ''' <summary>
    ''' The key is IdCodigoDeControl plus Macro: a match updates the descriptive columns, otherwise
    ''' a full row is inserted. The insert writes the client's FechaUltimaModificacion, while the
    ''' update leaves that column untouched.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function AltaModificacionTPVPerifericosCodigosDeControl(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As DataTable) As String
        '------------------------------------------------------------------------------------------------------------------------
        ' insertamos o actualizamos en la tabla TPVPerifericosCodigosDeControl
        '------------------------------------------------------------------------------------------------------------------------
        '------------------------------------------------------------------------------------------------------------------------
        ' comprobamos las credenciales del que ejecuta el servicio web
        '------------------------------------------------------------------------------------------------------------------------
        Dim sCnn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim dbCnn As SqlClient.SqlConnection = Nothing
        Dim MyDt As DataTable
        Dim Insertar As Boolean = False
        Dim sSql As String
        Dim sMsg As String = ""

        ' A failed credentials check returns the same empty string as success, so callers cannot
        ' tell the two apart from the result.
        If oCredenciales.ComprobarCredenciales(sCnn) = False Then
            Return ""
        End If

        ' Time adjustment happens before the row's values are read, including
        ' FechaUltimaModificacion.
        AdjustDSTimeZone(dttRegistro)

        Try
            ' If the connection cannot be opened its error text is returned straight away and
            ' nothing else runs.
            dbCnn = Aplicacion.AbrirConexion(sCnn)
        Catch ex As Exception
            Return (ex.Message)
        End Try

        Try
            With dttRegistro
                ' The lookup uses ValorEntero for the id and a quote-doubled N'' literal for
                ' Macro; a DBNull Macro fails the string conversion here, before any write.
                MyDt = Aplicacion.ExecuteSQL2DT(dbCnn, "SELECT * FROM TPVPerifericosCodigosDeControl WHERE IdCodigoDeControl=" & ValorEntero(.Rows(0)("IdCodigoDeControl")) & " AND Macro=N'" & Replace(.Rows(0)("Macro"), "'", "''") & "'")
                ' A Nothing result from the lookup is treated like an empty one, so the row is
                ' inserted.
                If MyDt Is Nothing OrElse MyDt.Rows.Count = 0 Then
                    Insertar = True
                End If
                'desactivamos el trigger
                Aplicacion.ExecuteSQL(dbCnn, "ALTER TABLE [TPVPerifericosCodigosDeControl] DISABLE TRIGGER TPVPerifericosCodigosDeControl_DateTrig")
                If Insertar Then
                    sSql = " INSERT INTO TPVPerifericosCodigosDeControl (IdCodigoDeControl, Macro, ValorHexPeriferico, ValorStringPantalla, ControlAplicacion, Descripcion,"
                    sSql = sSql & " FechaUltimaModificacion) VALUES("

                    'IdCodigoDeControl int  null
                    If .Rows(0)("IdCodigoDeControl") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & ValorEntero(.Rows(0)("IdCodigoDeControl")) & ","
                    End If

                    'Macro nvarchar(150)  null
                    If .Rows(0)("Macro") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "N'" & Replace(.Rows(0)("Macro"), "'", "''") & "',"
                    End If

                    'ValorHexPeriferico nvarchar(150)  null
                    If .Rows(0)("ValorHexPeriferico") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "N'" & Replace(.Rows(0)("ValorHexPeriferico"), "'", "''") & "',"
                    End If

                    'ValorStringPantalla nvarchar(150)  null
                    If .Rows(0)("ValorStringPantalla") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "N'" & Replace(.Rows(0)("ValorStringPantalla"), "'", "''") & "',"
                    End If

                    'ControlAplicacion bit  null
                    If .Rows(0)("ControlAplicacion") Is System.DBNull.Value Then
                        ' A NULL ControlAplicacion is stored as 0 rather than null, both here and
                        ' in the update.
                        sSql = sSql & "0,"
                    Else
                        sSql = sSql & IIf(CBool(.Rows(0)("ControlAplicacion")) = True, 1, 0) & ","
                    End If

                    'Descripcion nvarchar(50)  null
                    If .Rows(0)("Descripcion") Is System.DBNull.Value Then
                        sSql = sSql & "null,"
                    Else
                        sSql = sSql & "N'" & Replace(.Rows(0)("Descripcion"), "'", "''") & "',"
                    End If

                    'FechaUltimaModificacion datetime  null
                    If .Rows(0)("FechaUltimaModificacion") Is System.DBNull.Value Then
                        sSql = sSql & "null)"
                    Else
                        ' The closing parenthesis of VALUES is added by whichever branch handles
                        ' this last column.
                        sSql = sSql & "'" & FechaSQL(.Rows(0)("FechaUltimaModificacion")) & "')"
                    End If

                Else
                    ' The update rewrites ValorHexPeriferico, ValorStringPantalla, Descripcion and
                    ' ControlAplicacion and keeps the key columns and FechaUltimaModificacion.
                    sSql = " UPDATE TPVPerifericosCodigosDeControl SET "
                    'ValorHexPeriferico nvarchar(150)  null
                    If .Rows(0)("ValorHexPeriferico") Is System.DBNull.Value Then
                        sSql = sSql & "ValorHexPeriferico=null,"
                    Else
                        sSql = sSql & "ValorHexPeriferico=N'" & Replace(.Rows(0)("ValorHexPeriferico"), "'", "''") & "',"
                    End If

                    'ValorStringPantalla nvarchar(150)  null
                    If .Rows(0)("ValorStringPantalla") Is System.DBNull.Value Then
                        sSql = sSql & "ValorStringPantalla=null,"
                    Else
                        sSql = sSql & "ValorStringPantalla=N'" & Replace(.Rows(0)("ValorStringPantalla"), "'", "''") & "',"
                    End If

                    'Descripcion nvarchar(50)  null
                    If .Rows(0)("Descripcion") Is System.DBNull.Value Then
                        sSql = sSql & "Descripcion=null,"
                    Else
                        sSql = sSql & "Descripcion=N'" & Replace(.Rows(0)("Descripcion"), "'", "''") & "',"
                    End If

                    'ControlAplicacion bit  null
                    If .Rows(0)("ControlAplicacion") Is System.DBNull.Value Then
                        ' ControlAplicacion comes last, so it carries no trailing comma before the
                        ' WHERE.
                        sSql = sSql & "ControlAplicacion=0"
                    Else
                        sSql = sSql & "ControlAplicacion=" & IIf(CBool(.Rows(0)("ControlAplicacion")) = True, 1, 0)
                    End If

                    ' The WHERE repeats the lookup key exactly, so the update targets the row that
                    ' was found.
                    sSql = sSql & " WHERE IdCodigoDeControl=" & ValorEntero(.Rows(0)("IdCodigoDeControl")) & " AND Macro=N'" & Replace(.Rows(0)("Macro"), "'", "''") & "'"
                End If
            End With
            ' Both branches end in this single execution; with no explicit transaction it commits
            ' on its own.
            Aplicacion.ExecuteSQL(dbCnn, sSql)
        Catch ex As Exception
            sMsg = ex.Message
        Finally
            Try
                ' Re-enabling runs whether or not the write succeeded. Its error is reported only
                ' when there was no earlier one, so the caller sees the first failure.
                Aplicacion.ExecuteSQL(dbCnn, "ALTER TABLE [TPVPerifericosCodigosDeControl] ENABLE TRIGGER TPVPerifericosCodigosDeControl_DateTrig")
            Catch ex As Exception
                If sMsg = "" Then sMsg = ex.Message
            End Try
        End Try
        ' Every exception after the open is caught, so the close is reached on each path that
        ' opened the connection.
        Aplicacion.CerrarConexion(dbCnn)

        Return sMsg
    End Function

    ''' <summary>
    ''' Updates Valor of one parameter identified by the till (NumeroDeTienda, NumeroDeCaja) plus
    ''' Ambito, Seccion and Clave. A till with no alternative parameters first gets a full copy of
    ''' TpvParametros. A key still absent after that is not inserted, and the method returns an
    ''' empty string without writing anything for it.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function AltaModificacionTpvParametrosAlternativos(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As DataTable) As String
        '------------------------------------------------------------------------------------------------------------------------
        ' comprobamos las credenciales del que ejecuta el servicio web
        '------------------------------------------------------------------------------------------------------------------------
        Dim sCnn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim dbCnn As SqlClient.SqlConnection = Nothing
        Dim MyDt As DataTable
        Dim Insertar As Boolean = False
        Dim sSql, sMsg As String

        sMsg = ""

        If oCredenciales.ComprobarCredenciales(sCnn) = False Then
            Return ""
        End If

        AdjustDSTimeZone(dttRegistro)

        Try
            dbCnn = Aplicacion.AbrirConexion(sCnn)
        Catch ex As Exception
            Return (ex.Message)
        End Try

        Try
            ' This lookup only asks whether the till has any alternative parameters at all.
            sSql = "SELECT * FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & ValorEntero(dttRegistro.Rows(0)("NumeroDeTienda")) & " AND NumeroDeCaja=" & ValorEntero(dttRegistro.Rows(0)("NumeroDeCaja"))
            MyDt = Aplicacion.ExecuteSQL2DT(dbCnn, sSql)

            If MyDt Is Nothing OrElse MyDt.Rows.Count = 0 Then
                Try
                    ' The trigger is off only for the seeding copy, and the Finally re-enables it
                    ' even if the copy fails. If re-enabling also throws, its error replaces the
                    ' copy's error in sMsg.
                    Aplicacion.ExecuteSQL(dbCnn, "ALTER TABLE [TpvParametrosAlternativos] DISABLE TRIGGER TpvParametrosAlternativos_DateTrig")
                    sSql = "INSERT INTO TpvParametrosAlternativos (NumeroDeTienda, NumeroDeCaja, Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad, Sistema,FechaUltimaModificacion)"
                    ' Copies every template row, putting the caller's store and till in place of
                    ' its own and keeping the template's FechaUltimaModificacion. Example: for
                    ' store 3, till 2 with no rows, each TpvParametros row is inserted once as (3,
                    ' 2, Ambito, Seccion, ...).
                    sSql = sSql & " (SELECT  " & ValorEntero(dttRegistro.Rows(0)("NumeroDeTienda")) & "," & ValorEntero(dttRegistro.Rows(0)("NumeroDeCaja")) & ",Ambito, Seccion, Clave, Valor, Notas, Tipo, Prioridad, Sistema,FechaUltimaModificacion FROM TpvParametros)"
                    Aplicacion.ExecuteSQL(dbCnn, sSql)
                Finally
                    Aplicacion.ExecuteSQL(dbCnn, "ALTER TABLE [TpvParametrosAlternativos] ENABLE TRIGGER TpvParametrosAlternativos_DateTrig")
                End Try
            End If

            ' The second lookup by the full key runs after seeding, so a parameter present in the
            ' template is already found here on the first call.
            sSql = "SELECT * FROM TpvParametrosAlternativos WHERE NumeroDeTienda=" & ValorEntero(dttRegistro.Rows(0)("NumeroDeTienda")) & " AND NumeroDeCaja=" & ValorEntero(dttRegistro.Rows(0)("NumeroDeCaja"))
            sSql = sSql & " AND Ambito='" & Replace(dttRegistro.Rows(0)("Ambito"), "'", "''") & "' AND Seccion='" & Replace(dttRegistro.Rows(0)("Seccion"), "'", "''") & "' AND Clave='" & Replace(dttRegistro.Rows(0)("Clave"), "'", "''") & "'"

            MyDt = Aplicacion.ExecuteSQL2DT(dbCnn, sSql)

            ' Only an existing row is updated, and Valor is the only column changed.
            If MyDt IsNot Nothing AndAlso MyDt.Rows.Count > 0 Then
                'actualizamos
                With dttRegistro
                    sSql = "UPDATE TpvParametrosAlternativos SET Valor="
                    If .Rows(0)("Valor") Is System.DBNull.Value Then
                        sSql = sSql & "null"
                    Else
                        sSql = sSql & "N'" & Replace(.Rows(0)("Valor"), "'", "''") & "'"
                    End If
                    sSql = sSql & " WHERE NumeroDeTienda=" & ValorEntero(.Rows(0)("NumeroDeTienda")) & " AND NumeroDeCaja=" & ValorEntero(.Rows(0)("NumeroDeCaja"))
                    sSql = sSql & " AND Ambito='" & Replace(.Rows(0)("Ambito"), "'", "''") & "' AND Seccion='" & Replace(.Rows(0)("Seccion"), "'", "''") & "' AND Clave='" & Replace(.Rows(0)("Clave"), "'", "''") & "'"
                End With
                ' The trigger is disabled only after the UPDATE text is fully built, so an error
                ' while building leaves it enabled.
                Aplicacion.ExecuteSQL(dbCnn, "ALTER TABLE [TpvParametrosAlternativos] DISABLE TRIGGER TpvParametrosAlternativos_DateTrig")
                Try
                    Aplicacion.ExecuteSQL(dbCnn, sSql)
                Finally
                    Aplicacion.ExecuteSQL(dbCnn, "ALTER TABLE [TpvParametrosAlternativos] ENABLE TRIGGER TpvParametrosAlternativos_DateTrig")
                End Try
            End If
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Aplicacion.CerrarConexion(dbCnn)

        Return sMsg
    End Function

    ''' <summary>
    ''' Updates one menu task of a till, identified by NumeroDeTienda, NumeroDeCaja and IdMenu,
    ''' rewriting every other column from row 0. A till with no alternative tasks is seeded from
    ''' TpvTareas first, and an IdMenu still missing afterwards is not inserted.
    ''' </summary>
    <WebMethod()> _
    <SoapHeaderAttribute("oCredenciales", Direction:=SoapHeaderDirection.InOut)> _
    Public Function AltaModificacionTpvTareasAlternativos(ByVal IdClienteSydeRel As Integer, ByVal dttRegistro As DataTable) As String
        '------------------------------------------------------------------------------------------------------------------------
        ' Actualizamos tablas TPVTareasAlternativos
        '------------------------------------------------------------------------------------------------------------------------
        Dim sCnn As String = Aplicacion.CadenaDeConexion(IdClienteSydeRel)
        Dim dbCnn As SqlClient.SqlConnection = Nothing
        Dim MyDt As DataTable
        Dim Insertar As Boolean = False
        Dim sSql, sMsg As String

        sMsg = ""

        If oCredenciales.ComprobarCredenciales(sCnn) = False Then
            Return ""
        End If

        AdjustDSTimeZone(dttRegistro)

        Try
            dbCnn = Aplicacion.AbrirConexion(sCnn)
        Catch ex As Exception
            Return (ex.Message)
        End Try

        Try
            ' This existence check is on the till alone and only decides whether to seed.
            sSql = "SELECT * FROM TPVTareasAlternativos WHERE NumeroDeTienda=" & ValorEntero(dttRegistro.Rows(0)("NumeroDeTienda")) & " AND NumeroDeCaja=" & ValorEntero(dttRegistro.Rows(0)("NumeroDeCaja"))
            MyDt = Aplicacion.ExecuteSQL2DT(dbCnn, sSql)

            If MyDt Is Nothing OrElse MyDt.Rows.Count = 0 Then
                Try
                    Aplicacion.ExecuteSQL(dbCnn, "ALTER TABLE [TPVTareasAlternativos] DISABLE TRIGGER TPVTareasAlternativos_DateTrig")
                    sSql = "INSERT INTO TPVTareasAlternativos (NumeroDeTienda, NumeroDeCaja,IdMenu,Accion,Tecla,Posicion,DeSector,Color,Imagen,VisibleEnMenu,VisibleEnBarraAcciones,Fuente, Literal)"
                    ' Each TpvTareas row is copied with the caller's store and till numbers in
                    ' place of its own; unlike the parameter seeding, FechaUltimaModificacion is
                    ' not in the column list.
                    sSql = sSql & " (SELECT  " & ValorEntero(dttRegistro.Rows(0)("NumeroDeTienda")) & "," & ValorEntero(dttRegistro.Rows(0)("NumeroDeCaja")) & ",IdMenu,Accion,Tecla,Posicion,DeSector,Color,Imagen,VisibleEnMenu,VisibleEnBarraAcciones,Fuente, Literal FROM TpvTareas)"
                    Aplicacion.ExecuteSQL(dbCnn, sSql)
                Finally
                    Aplicacion.ExecuteSQL(dbCnn, "ALTER TABLE [TPVTareasAlternativos] ENABLE TRIGGER TPVTareasAlternativos_DateTrig")
                End Try
            End If

            With dttRegistro
                ' IdMenu is compared as quoted text; a DBNull IdMenu fails the string conversion
                ' here, and its error text is returned.
                MyDt = Aplicacion.ExecuteSQL2DT(dbCnn, "SELECT * FROM TPVTareasAlternativos WHERE NumeroDeTienda=" & ValorEntero(.Rows(0)("NumeroDeTienda")) & " AND NumeroDeCaja=" & ValorEntero(.Rows(0)("NumeroDeCaja")) & " AND IdMenu='" & Replace(.Rows(0)("IdMenu"), "'", "''") & "'")

                If MyDt IsNot Nothing AndAlso MyDt.Rows.Count > 0 Then
                    '   actualizamos
                    sSql = "UPDATE TPVTareasAlternativos SET Accion="

                    'Accion nvarchar(50)  null
                    If .Rows(0)("Accion") Is System.DBNull.Value Then
                        sSql += "null,"
                    Else
                        sSql += "N'" & Replace(.Rows(0)("Accion"), "'", "''") & "',"
                    End If

                    'Tecla nvarchar(50)  null
                    sSql += "Tecla="
                    If .Rows(0)("Tecla") Is System.DBNull.Value Then
                        sSql += "null,"
                    Else
                        sSql += "N'" & Replace(.Rows(0)("Tecla"), "'", "''") & "',"
                    End If

                    'Posicion int  null
                    sSql += "Posicion="
                    If .Rows(0)("Posicion") Is System.DBNull.Value Then
                        sSql += "null,"
                    Else
                        ' Posicion goes through ValorEntero, so the value is turned into a whole
                        ' number, or rejected, before it reaches the SQL text.
                        sSql += ValorEntero(.Rows(0)("Posicion")) & ","
                    End If

                    'DeSector bit  null
                    sSql += "DeSector="
                    If .Rows(0)("DeSector") Is System.DBNull.Value Then
                        sSql += "null,"
                    Else
                        ' Bit columns become 1 or 0 via CBool, and NULL stays null here, unlike
                        ' ControlAplicacion in the control-code method.
                        sSql += IIf(CBool(.Rows(0)("DeSector")) = True, 1, 0) & ","
                    End If

                    'Color int  null
                    sSql += "Color="
                    If .Rows(0)("Color") Is System.DBNull.Value Then
                        sSql += "null,"
                    Else
                        ' Color and Imagen are quoted without the N prefix, unlike the other text
                        ' columns in this statement.
                        sSql += "'" & Replace(.Rows(0)("Color"), "'", "''") & "',"
                    End If

                    'Imagen nvarchar(50)  null
                    sSql += "Imagen="
                    If .Rows(0)("Imagen") Is System.DBNull.Value Then
                        sSql += "null,"
                    Else
                        sSql += "'" & Replace(.Rows(0)("Imagen"), "'", "''") & "',"
                    End If

                    'VisibleEnMenu bit  null
                    sSql += "VisibleEnMenu="
                    If .Rows(0)("VisibleEnMenu") Is System.DBNull.Value Then
                        sSql += "null,"
                    Else
                        sSql += IIf(CBool(.Rows(0)("VisibleEnMenu")) = True, 1, 0) & ","
                    End If

                    'VisibleEnBarraAcciones bit  null
                    sSql += "VisibleEnBarraAcciones="
                    If .Rows(0)("VisibleEnBarraAcciones") Is System.DBNull.Value Then
                        sSql += "null,"
                    Else
                        sSql += IIf(CBool(.Rows(0)("VisibleEnBarraAcciones")) = True, 1, 0) & ","
                    End If

                    'Fuente nvarchar(50)  null
                    sSql += "Fuente="
                    If .Rows(0)("Fuente") Is System.DBNull.Value Then
                        sSql += "null,"
                    Else
                        sSql += "N'" & Replace(.Rows(0)("Fuente"), "'", "''") & "',"
                    End If

                    'Literal nvarchar(50)  null
                    sSql += "Literal="
                    If .Rows(0)("Literal") Is System.DBNull.Value Then
                        sSql += "null"
                    Else
                        sSql += "N'" & Replace(.Rows(0)("Literal"), "'", "''") & "'"
                    End If

                    sSql += " WHERE NumeroDeTienda=" & ValorEntero(.Rows(0)("NumeroDeTienda")) & " AND NumeroDeCaja=" & ValorEntero(.Rows(0)("NumeroDeCaja")) & " AND IdMenu='" & Replace(.Rows(0)("IdMenu"), "'", "''") & "'"
                    ' As in the parameter method, the trigger is off only around the single UPDATE
                    ' and is re-enabled in the Finally.
                    Aplicacion.ExecuteSQL(dbCnn, "ALTER TABLE [TPVTareasAlternativos] DISABLE TRIGGER TPVTareasAlternativos_DateTrig")
                    Try
                        Aplicacion.ExecuteSQL(dbCnn, sSql)
                    Finally
                        Aplicacion.ExecuteSQL(dbCnn, "ALTER TABLE [TPVTareasAlternativos] ENABLE TRIGGER TPVTareasAlternativos_DateTrig")
                    End Try
                End If
            End With
        Catch ex As Exception
            sMsg = ex.Message
        End Try
        Aplicacion.CerrarConexion(dbCnn)

        Return sMsg
    End Function

    ''' <summary>
    ''' Turns a value into an integer literal for SQL text, using invariant culture on both sides,
    ''' so only digits and an optional leading minus appear. Strings must already be integers: "42"
    ''' gives "42" and "7.6" throws FormatException. Doubles round to nearest with ties to even, so
    ''' 7.6 gives "8" and 2.5 gives "2". DBNull throws InvalidCastException, which callers return as
    ''' the error text.
    ''' </summary>
    Private Shared Function ValorEntero(ByVal valor As Object) As String
        Return Convert.ToInt64(valor, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
