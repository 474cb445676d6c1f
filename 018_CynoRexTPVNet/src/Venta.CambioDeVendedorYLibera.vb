' Handles the seller change and the release of the parked sale for a table in the sale object.
' CambioDeVendedor resolves the seller, falling back to the default seller, and audits the change.
' It stores the seller in the header and, unless sellers are kept per line, copies it to the
' parked header, the parked lines and the in-memory lines. Libera and LiberaVentaUnica both leave
' a sale in Situacion 3 alone and set Situacion 1 when parked lines still exist. Otherwise Libera
' sets Situacion 0 on the parked header, while LiberaVentaUnica deletes the parked rows. Every
' method reads row 0 of Cabecera, so a header row must exist.
Imports DevExpress.XtraEditors
Imports System.Data.SqlClient
Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.TPV.Net.VGSQL
Imports CynoRex.TPV.Net.Helpers.DAL
Imports CynoRex.TPV.Net.Helpers.Idiomas
#Region "Partial Class"

Partial Public Class Venta


    Public Function CambioDeVendedor(ByVal CodigoDeVendedor As Integer) As Boolean
        ' The integer code is concatenated straight into the query, so an unknown code yields an
        ' empty table rather than an error.
        Vendedor = ExecuteSQL2DT("SELECT * FROM Vendedores WHERE Vendedor=" & CodigoDeVendedor, False, True)
        If Vendedor Is Nothing OrElse Vendedor.Rows.Count = 0 Then
            ' An unknown seller falls back to a copy of the default seller table, and the code is
            ' replaced so every later write uses an existing seller. This needs the default table
            ' to have at least one row.
            Vendedor = Configuracion.dttVendedorHabitual.Copy
            CodigoDeVendedor = Vendedor.Rows(0)("Vendedor")
        End If

        'Registro del cambio en auditoria
        If Me.Cabecera.Rows(0)("CodigoDeVendedorUltimo") <> CodigoDeVendedor Then
            GrabarAuditoria(CadenaTraducidaT("Generico", "Cambio", False).ToUpper & CadenaTraducidaT("Generico", "Vendedor", True).ToUpper, _
                CadenaTraducidaT("frmSeleccionMesa", "msg_Situacion_EnUso", False).ToLower & "-" & CadenaTraducidaT("Generico", "pnbNuevo", False).ToLower, _
                Me.Cabecera.Rows(0)("CodigoDeVendedorUltimo") & " - " & CodigoDeVendedor, "M")
        End If
        ' Runs after the audit so the audit can still read the previous seller.
        Me.Cabecera.Rows(0)("CodigoDeVendedorUltimo") = CodigoDeVendedor


        Dim Sql As String


        ' With per-line sellers enabled, only the header value changes and the parked tables and
        ' lines keep their own sellers.
        If Configuracion.blnVendedorPorLinea = False Then
            ' The existence check filters by till, but the update below filters only by store,
            ' table and section.
            Sql = "SELECT CASE WHEN COUNT(*) IS NULL THEN 0 ELSE COUNT(*) END FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND Mesa={1} AND NumeroDeCaja={2} AND SeccionId='{3}'"
            Sql = String.Format(Sql, intNumeroDeTienda, Me.Cabecera.Rows(0)("Mesa"), Me.Cabecera.Rows(0)("NumeroDeCaja"), Convert.ToString(Me.Cabecera.Rows(0)("SeccionId")).Replace("'", "''"))
            If VGSQL.ExecuteSQLScalar(Sql, True) > 0 Then
                Sql = "UPDATE TPVVentasEnReposo SET CodigoDeVendedorUltimo=" & Me.Cabecera.Rows(0)("CodigoDeVendedorUltimo")
                Sql &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & Me.Cabecera.Rows(0)("Mesa") & " AND SeccionID='" & Convert.ToString(Me.Cabecera.Rows(0)("SeccionId")).Replace("'", "''") & "'"
                ExecuteSQL(Sql, False, True)
            End If

            ' The placeholder numbers differ from the argument order: {3} takes the seller code
            ' and {4} takes the section.
            Sql = "UPDATE TPVVentasEnReposoLin SET CodigoDeVendedor='{3}' WHERE NumeroDeTienda={0} AND NumeroDeCaja={1} AND Mesa={2} AND SeccionId='{4}'"
            Sql = String.Format(Sql, Me.Cabecera.Rows(0)("NumeroDeTienda"), Me.Cabecera.Rows(0)("NumeroDeCaja"), Me.Cabecera.Rows(0)("Mesa"), CodigoDeVendedor, Convert.ToString(Me.Cabecera.Rows(0)("SeccionId")).Replace("'", "''"))
            ExecuteSQL(Sql, False, True)

            ' Keeps the loaded lines in step with the parked lines just updated in the database.
            For IL As Integer = 0 To Me.Lineas.Rows.Count - 1
                Me.Lineas.Rows(IL)("CodigoDeVendedor") = CodigoDeVendedor
            Next
        End If
    End Function

    Public Sub Libera()
        Dim Sql As String
        Try

            ' Situacion 3 is never changed by this method.
            If Me.Cabecera.Rows(0)("Situacion") = 3 Then Exit Sub

            Sql = "SELECT CASE WHEN COUNT(*) IS NULL THEN 0 ELSE COUNT(*) END FROM TPVVentasEnReposoLin WHERE NumeroDeTienda={0} AND Mesa={1} AND NumeroDeCaja={2} AND SeccionId='{3}'"
            Sql = String.Format(Sql, intNumeroDeTienda, Me.Cabecera.Rows(0)("Mesa"), Me.Cabecera.Rows(0)("NumeroDeCaja"), Convert.ToString(Me.Cabecera.Rows(0)("SeccionId")).Replace("'", "''"))
            ' Three outcomes: with parked lines the situation becomes 1, with only a parked header
            ' it becomes 0, and with neither nothing is written.
            If VGSQL.ExecuteSQLScalar(Sql, True) > 0 Then
                Me.Cabecera.Rows(0)("Situacion") = 1
                Sql = "UPDATE TPVVentasEnReposo SET Situacion=1"
                Sql &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & Me.Cabecera.Rows(0)("Mesa") & " AND SeccionID='" & Convert.ToString(Me.Cabecera.Rows(0)("SeccionId")).Replace("'", "''") & "'"
                ExecuteSQL(Sql, False, True)
            Else
                Sql = "SELECT CASE WHEN COUNT(*) IS NULL THEN 0 ELSE COUNT(*) END FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND Mesa={1} AND NumeroDeCaja={2} AND SeccionId='{3}'"
                Sql = String.Format(Sql, intNumeroDeTienda, Me.Cabecera.Rows(0)("Mesa"), Me.Cabecera.Rows(0)("NumeroDeCaja"), Convert.ToString(Me.Cabecera.Rows(0)("SeccionId")).Replace("'", "''"))
                If VGSQL.ExecuteSQLScalar(Sql, True) > 0 Then
                    Me.Cabecera.Rows(0)("Situacion") = 0
                    Sql = "UPDATE TPVVentasEnReposo SET Situacion=0"
                    Sql &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & Me.Cabecera.Rows(0)("Mesa") & " AND SeccionID='" & Convert.ToString(Me.Cabecera.Rows(0)("SeccionId")).Replace("'", "''") & "'"
                    ExecuteSQL(Sql, False, True)
                End If
            End If
        Catch ex As Exception
            ' Failures are logged and swallowed, so callers never see an exception and the
            ' in-memory Situacion may already have changed.
            GuardarError("Error Libera: " & ex.Message, ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Libera, this method has no error handling, so database failures reach the caller.
    ''' </summary>
    Public Sub LiberaVentaUnica()
        Dim Sql As String
        If Me.Cabecera.Rows(0)("Situacion") = 3 Then Exit Sub

        Sql = "SELECT CASE WHEN COUNT(*) IS NULL THEN 0 ELSE COUNT(*) END FROM TPVVentasEnReposoLin WHERE NumeroDeTienda={0} AND Mesa={1} AND NumeroDeCaja={2} AND SeccionId='{3}'"
        Sql = String.Format(Sql, intNumeroDeTienda, Me.Cabecera.Rows(0)("Mesa"), Me.Cabecera.Rows(0)("NumeroDeCaja"), Convert.ToString(Me.Cabecera.Rows(0)("SeccionId")).Replace("'", "''"))
        If VGSQL.ExecuteSQLScalar(Sql, True) > 0 Then
            Me.Cabecera.Rows(0)("Situacion") = 1
            Sql = "UPDATE TPVVentasEnReposo SET Situacion=1"
            Sql &= " WHERE NumeroDeTienda=" & intNumeroDeTienda & " AND Mesa=" & Me.Cabecera.Rows(0)("Mesa") & " AND SeccionID='" & Convert.ToString(Me.Cabecera.Rows(0)("SeccionId")).Replace("'", "''") & "'"
            ExecuteSQL(Sql, False, True)
        Else
            ' Lines are deleted before their header. These deletes filter by intNumeroDeCaja and
            ' Seccion rather than the header's till and section values.
            Sql = "DELETE FROM TPVVentasEnReposoLin WHERE NumeroDeTienda={0} AND Mesa={1} AND NumeroDeCaja={2} " & _
                    " AND SeccionId='{3}'"
            Sql = String.Format(Sql, intNumeroDeTienda, Me.Cabecera.Rows(0)("Mesa"), intNumeroDeCaja, Convert.ToString(Seccion).Replace("'", "''"))
            ExecuteSQL(Sql, False, True)

            Sql = "DELETE FROM TPVVentasEnReposo WHERE NumeroDeTienda={0} AND Mesa={1} " & _
                       " AND NumeroDeCaja={2} " & _
                       " AND SeccionId='{3}'"
            Sql = String.Format(Sql, intNumeroDeTienda, Me.Cabecera.Rows(0)("Mesa"), intNumeroDeCaja, Convert.ToString(Seccion).Replace("'", "''"))
            ExecuteSQL(Sql, False, True)
        End If
    End Sub

End Class
#End Region
