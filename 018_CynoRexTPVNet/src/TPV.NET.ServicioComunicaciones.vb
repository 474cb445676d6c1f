' Builds SQL Server UPDATE and INSERT statements as text for the TPVTareas and
' TPVTareasAlternativos tables, whose rows are keyed by IdMenu and, in the alternative table, also
' by store and till numbers, and runs them through VGSQL.ExecuteSQL. Each value arrives as Object:
' DBNull becomes the SQL keyword null, text goes inside N'...' with single quotes doubled, numbers
' pass through NumeroSQL and flags become 1 or 0. Option Strict Off lets these Object arguments go
' straight into Replace, IIf and concatenation with implicit conversion. The three methods share
' no state, and each call builds its statement from its own arguments only. Failures never
' propagate: the exception message is written into the ByRef sError, which is left untouched on
' success, so callers must clear it beforehand and check it afterwards.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Math
Imports VG_Controles.VGUserControls
Imports CynoRex.TPV.Net.EnumCommon
Imports CynoRex.TPV.Net.VentaComanda
Imports CynoRex.TPV.Net.VentaDeCarta
Imports CynoRex.TPV.Net.ModelosDatafono
Imports CynoRex.TPV.Net.Habitaciones
Imports System.Data.SqlServerCe
Imports clases = Clases.VGclases
Imports Ciclon = CynoRex.Win.Helpers.Compresion
Partial Public Class ServicioComunicaciones

    ''' <summary>
    ''' Updates the TPVTareas row whose IdMenu matches, overwriting all ten settings columns at
    ''' once, so callers must pass the current value for any column they mean to keep; an UPDATE
    ''' that matches no row changes nothing.
    ''' </summary>
    Public Shared Sub AltaModificacionTpvTareas(ByVal bAlta As Object, ByVal IdMenu As Object, ByVal Accion As Object, ByVal Tecla As Object, ByVal Posicion As Object, ByVal DeSector As Object, ByVal Color As Object, ByVal Imagen As Object, ByVal VisibleEnMenu As Object, ByVal VisibleEnBarraAcciones As Object, ByVal Fuente As Object, ByVal Literal As Object, ByRef sError As String)
        Try
            ' Declared without a type, so it is Object under Option Strict Off, though it only
            ' ever holds the statement text.
            Dim InstruccionSQL

            ' A truthy bAlta returns here before any SQL is built or run and leaves sError
            ' unchanged, so this method only performs modifications.
            If bAlta Then
                Exit Sub
            Else
                InstruccionSQL = "UPDATE TPVTareas SET Accion="
                ' DBNull.Value, not Nothing, is the marker for writing SQL null; the same test
                ' guards every column below.
                If Accion Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    ' Doubling each single quote keeps the text inside one literal, so the value
                    ' it's becomes N'it''s'; the N prefix makes it a Unicode string literal for
                    ' SQL Server.
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Accion, "'", "''") & "',"
                End If
                InstruccionSQL = InstruccionSQL & "Tecla="
                If Tecla Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Tecla, "'", "''") & "',"
                End If
                InstruccionSQL = InstruccionSQL & "Posicion="
                If Posicion Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    ' Numeric column: the value is formatted by NumeroSQL and written without
                    ' quotes.
                    InstruccionSQL = InstruccionSQL & NumeroSQL(Posicion) & ","
                End If
                InstruccionSQL = InstruccionSQL & "DeSector="
                If DeSector Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    ' IIf converts the Object to Boolean and yields 1 or 0, so True writes
                    ' DeSector=1; a value that cannot convert to Boolean raises an exception that
                    ' the Catch below turns into sError.
                    InstruccionSQL = InstruccionSQL & IIf(DeSector, 1, 0) & ","
                End If
                InstruccionSQL = InstruccionSQL & "Color="
                If Color Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Color, "'", "''") & "',"
                End If
                InstruccionSQL = InstruccionSQL & "Imagen="
                If Imagen Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Imagen, "'", "''") & "',"
                End If
                InstruccionSQL = InstruccionSQL & "VisibleEnMenu="
                If VisibleEnMenu Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & IIf(VisibleEnMenu, 1, 0) & ","
                End If
                InstruccionSQL = InstruccionSQL & "VisibleEnBarraAcciones="
                If VisibleEnBarraAcciones Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & IIf(VisibleEnBarraAcciones, 1, 0) & ","
                End If
                InstruccionSQL = InstruccionSQL & "Fuente="
                If Fuente Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Fuente, "'", "''") & "',"
                End If
                ' Literal is the last SET column, so neither branch appends a comma while every
                ' earlier column ends with one; adding a column after Literal means moving that
                ' comma.
                InstruccionSQL = InstruccionSQL & "Literal="
                If Literal Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Literal, "'", "''") & "'"
                End If
                ' IdMenu is compared as quoted text; concatenating it with an empty string
                ' converts the Object to a String before its quotes are doubled.
                InstruccionSQL = InstruccionSQL & " WHERE IdMenu='" & Replace(IdMenu & "", "'", "''") & "'"
            End If
            ' Reached only on the update path, since the insert case has already returned.
            VGSQL.ExecuteSQL(InstruccionSQL, False, True)
        Catch ex As Exception
            ' Only the message is kept; the exception type and stack trace are dropped and nothing
            ' is rethrown.
            sError = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Inserts or updates the TPVTareasAlternativos row identified by store number, till number and
    ''' IdMenu, then in a second statement stamps FechaUltimaModificacion on that same row.
    ''' </summary>
    Public Shared Sub AltaModificacionTpvTareasAlternativos(ByVal bAlta As Object, ByVal iTienda As Object, ByVal iCaja As Object, ByVal IdMenu As Object, ByVal Accion As Object, ByVal Tecla As Object, ByVal Posicion As Object, ByVal DeSector As Object, ByVal Color As Object, ByVal Imagen As Object, ByVal VisibleEnMenu As Object, ByVal VisibleEnBarraAcciones As Object, ByVal Fuente As Object, ByVal Literal As Object, ByVal FechaUltimaModificacion As Object, ByRef sError As String)
        Try
            Dim InstruccionSQL
            If bAlta Then
                ' The column list names thirteen columns and the VALUES list below supplies them
                ' in the same order, the three key values then the ten settings;
                ' FechaUltimaModificacion is left out here and set by the later UPDATE.
                InstruccionSQL = "INSERT INTO TPVTareasAlternativos (NumeroDeTienda,NumeroDeCaja,IdMenu,Accion,Tecla,Posicion,DeSector,Color,Imagen,VisibleEnMenu, "
                InstruccionSQL = InstruccionSQL & "VisibleEnBarraAcciones, Fuente, Literal)"
                InstruccionSQL = InstruccionSQL & " VALUES ("
                ' The key values are never null-checked: store and till go through NumeroSQL and
                ' IdMenu is quoted as plain text, matching how the WHERE clauses further down
                ' write them.
                InstruccionSQL = InstruccionSQL & NumeroSQL(iTienda) & "," & NumeroSQL(iCaja) & ",'" & Replace(IdMenu & "", "'", "''") & "',"
                If Accion Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Accion, "'", "''") & "',"
                End If
                If Tecla Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Tecla, "'", "''") & "',"
                End If
                If Posicion Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & NumeroSQL(Posicion) & ","
                End If
                If DeSector Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & IIf(DeSector, 1, 0) & ","
                End If
                If Color Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Color, "'", "''") & "',"
                End If
                If Imagen Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Imagen, "'", "''") & "',"
                End If
                If VisibleEnMenu Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & IIf(VisibleEnMenu, 1, 0) & ","
                End If
                If VisibleEnBarraAcciones Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & IIf(VisibleEnBarraAcciones, 1, 0) & ","
                End If
                If Fuente Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Fuente, "'", "''") & "',"
                End If
                If Literal Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Literal, "'", "''") & "'"
                End If
                ' Closes the VALUES list; since no comma follows Literal, the list stays balanced.
                InstruccionSQL = InstruccionSQL & ")"
            Else
                ' The update branch always writes the same ten columns as the insert, all of them
                ' at once.
                InstruccionSQL = "UPDATE TPVTareasAlternativos SET Accion="
                If Accion Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Accion, "'", "''") & "',"
                End If
                InstruccionSQL = InstruccionSQL & "Tecla="
                If Tecla Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Tecla, "'", "''") & "',"
                End If
                InstruccionSQL = InstruccionSQL & "Posicion="
                If Posicion Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & NumeroSQL(Posicion) & ","
                End If
                InstruccionSQL = InstruccionSQL & "DeSector="
                If DeSector Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & IIf(DeSector, 1, 0) & ","
                End If
                InstruccionSQL = InstruccionSQL & "Color="
                If Color Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Color, "'", "''") & "',"
                End If
                InstruccionSQL = InstruccionSQL & "Imagen="
                If Imagen Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Imagen, "'", "''") & "',"
                End If
                InstruccionSQL = InstruccionSQL & "VisibleEnMenu="
                If VisibleEnMenu Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & IIf(VisibleEnMenu, 1, 0) & ","
                End If
                InstruccionSQL = InstruccionSQL & "VisibleEnBarraAcciones="
                If VisibleEnBarraAcciones Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & IIf(VisibleEnBarraAcciones, 1, 0) & ","
                End If
                InstruccionSQL = InstruccionSQL & "Fuente="
                If Fuente Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null,"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Fuente, "'", "''") & "',"
                End If
                InstruccionSQL = InstruccionSQL & "Literal="
                If Literal Is DBNull.Value Then
                    InstruccionSQL = InstruccionSQL & "null"
                Else
                    InstruccionSQL = InstruccionSQL & "N'" & Replace(Literal, "'", "''") & "'"
                End If
                ' Matches on all three key columns, so only this till's entry for the menu item is
                ' changed.
                InstruccionSQL = InstruccionSQL & " WHERE NumeroDeTienda=" & NumeroSQL(iTienda) & " AND NumeroDeCaja=" & NumeroSQL(iCaja) & " AND IdMenu='" & Replace(IdMenu & "", "'", "''") & "'"
            End If
            ' If this write throws, control jumps to the Catch and the date stamp below is never
            ' applied.
            VGSQL.ExecuteSQL(InstruccionSQL, False, True)

            ' Format writes day/month/year and CONVERT style 103 reads day/month/year, so the two
            ' must stay in step: day 5 of month 3 at 14:07:09 is written as 05/03/... 14:07:09 and
            ' read back with 5 as the day, not the month. CDate runs only now, after the main
            ' write, so an unconvertible value leaves the row written without its stamp and
            ' reports the error through sError.
            InstruccionSQL = "UPDATE TPVTareasAlternativos SET FechaUltimaModificacion=CONVERT(Datetime,'" & Format(CDate(FechaUltimaModificacion), "dd/MM/yyyy HH:mm:ss") & "',103)"
            ' Same three-column key as the main statement, so a freshly inserted row is found and
            ' stamped as well.
            InstruccionSQL = InstruccionSQL & " WHERE NumeroDeTienda=" & NumeroSQL(iTienda) & " AND NumeroDeCaja=" & NumeroSQL(iCaja) & " AND IdMenu='" & Replace(IdMenu & "", "'", "''") & "'"
            VGSQL.ExecuteSQL(InstruccionSQL, False, True)
        Catch ex As Exception
            ' sError holds only the first failure, since either statement failing ends the method.
            sError = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Updates the ten settings columns of TPVTareasAlternativos for one IdMenu in one store,
    ''' across every till number of that store at once; unlike the per-till method it leaves
    ''' FechaUltimaModificacion unchanged.
    ''' </summary>
    Public Shared Sub ModificacionTpvTareasAlternativosGeneral(ByVal iTienda As Object, ByVal IdMenu As Object, ByVal Accion As Object, ByVal Tecla As Object, ByVal Posicion As Object, ByVal DeSector As Object, ByVal Color As Object, ByVal Imagen As Object, ByVal VisibleEnMenu As Object, ByVal VisibleEnBarraAcciones As Object, ByVal Fuente As Object, ByVal Literal As Object, ByRef sError As String)
        Try
            Dim InstruccionSQL

            '////// Update
            InstruccionSQL = "UPDATE TPVTareasAlternativos SET Accion="
            If Accion Is DBNull.Value Then
                InstruccionSQL = InstruccionSQL & "null,"
            Else
                InstruccionSQL = InstruccionSQL & "N'" & Replace(Accion, "'", "''") & "',"
            End If
            InstruccionSQL = InstruccionSQL & "Tecla="
            If Tecla Is DBNull.Value Then
                InstruccionSQL = InstruccionSQL & "null,"
            Else
                InstruccionSQL = InstruccionSQL & "N'" & Replace(Tecla, "'", "''") & "',"
            End If
            InstruccionSQL = InstruccionSQL & "Posicion="
            If Posicion Is DBNull.Value Then
                InstruccionSQL = InstruccionSQL & "null,"
            Else
                InstruccionSQL = InstruccionSQL & NumeroSQL(Posicion) & ","
            End If
            InstruccionSQL = InstruccionSQL & "DeSector="
            If DeSector Is DBNull.Value Then
                InstruccionSQL = InstruccionSQL & "null,"
            Else
                InstruccionSQL = InstruccionSQL & IIf(DeSector, 1, 0) & ","
            End If
            InstruccionSQL = InstruccionSQL & "Color="
            If Color Is DBNull.Value Then
                InstruccionSQL = InstruccionSQL & "null,"
            Else
                InstruccionSQL = InstruccionSQL & "N'" & Replace(Color, "'", "''") & "',"
            End If
            InstruccionSQL = InstruccionSQL & "Imagen="
            If Imagen Is DBNull.Value Then
                InstruccionSQL = InstruccionSQL & "null,"
            Else
                InstruccionSQL = InstruccionSQL & "N'" & Replace(Imagen, "'", "''") & "',"
            End If
            InstruccionSQL = InstruccionSQL & "VisibleEnMenu="
            If VisibleEnMenu Is DBNull.Value Then
                InstruccionSQL = InstruccionSQL & "null,"
            Else
                InstruccionSQL = InstruccionSQL & IIf(VisibleEnMenu, 1, 0) & ","
            End If
            InstruccionSQL = InstruccionSQL & "VisibleEnBarraAcciones="
            If VisibleEnBarraAcciones Is DBNull.Value Then
                InstruccionSQL = InstruccionSQL & "null,"
            Else
                InstruccionSQL = InstruccionSQL & IIf(VisibleEnBarraAcciones, 1, 0) & ","
            End If
            InstruccionSQL = InstruccionSQL & "Fuente="
            If Fuente Is DBNull.Value Then
                InstruccionSQL = InstruccionSQL & "null,"
            Else
                InstruccionSQL = InstruccionSQL & "N'" & Replace(Fuente, "'", "''") & "',"
            End If
            InstruccionSQL = InstruccionSQL & "Literal="
            If Literal Is DBNull.Value Then
                InstruccionSQL = InstruccionSQL & "null"
            Else
                InstruccionSQL = InstruccionSQL & "N'" & Replace(Literal, "'", "''") & "'"
            End If
            ' Leaving NumeroDeCaja out of the filter is what widens the update to every till row
            ' of the store with this IdMenu; if there are none, nothing changes.
            InstruccionSQL = InstruccionSQL & " WHERE NumeroDeTienda=" & NumeroSQL(iTienda) & " AND IdMenu='" & Replace(IdMenu & "", "'", "''") & "'"
            ' Executed once; any failure, including a Boolean conversion in IIf while the text
            ' above was being built, ends in the Catch.
            VGSQL.ExecuteSQL(InstruccionSQL, False, True)
        Catch ex As Exception
            ' Reports the failure through sError and returns normally, as the other two methods
            ' do.
            sError = ex.Message
        End Try
    End Sub



End Class
