' Builds a comma-separated list of at most two column names for the given table, read from
' INFORMATION_SCHEMA in ordinal order while skipping lUnico, Contador, Posicion and any column
' starting with Fecha.
Imports System.Data.SqlClient
Imports System.Windows.Forms.DialogResult
Imports System.Drawing.Printing
Imports CynoRex.Win.Helpers
Imports CynoRex.BLL


Partial Public Class frmSeleccionClientes
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Métodos Privados - Grid Docuementos del cliente "

    Private Function ListaCamposRelacionados(ByVal sTabla As String) As String
        Dim i As Integer
        Dim sCampos As String = ""
        Dim dtDatos As DataTable
        Dim sSQL As String

        Try
            ' ** Recupero las columnas (max 2)
            If Not Aplicacion.blnSQLCompac Then
                sSQL = "SELECT TOP 2 "
            Else
                sSQL = "SELECT TOP (2) "
            End If
            ' Single quotes in the table name are doubled so it stays inside the string literal.
            sSQL = sSQL & " COLUMN_NAME AS NombreCampo FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = '" & Replace(sTabla, "'", "''") & "'"
            sSQL = sSQL & " AND COLUMN_NAME<>'lUnico'  AND COLUMN_NAME<>'Contador' AND COLUMN_NAME<>'Posicion' AND COLUMN_NAME not like'Fecha%' "
            sSQL = sSQL & " ORDER BY Ordinal_Position"
            dtDatos = VGSQL.ExecuteSQL2DT(sSQL, False, True)
            If Not dtDatos Is Nothing Then
                If dtDatos.Rows.Count > 0 Then
                    With dtDatos
                        For i = 0 To .Rows.Count - 1
                            ' A comma goes only before the second name, so two columns give "A,B"
                            ' and one gives "A".
                            If sCampos.Length > 0 Then sCampos = sCampos & ","
                            sCampos = sCampos & .Rows(i).Item("NombreCampo")
                        Next
                    End With
                End If
            End If
        Catch ex As Exception
            ' Any failure returns an empty string, the same result as finding no matching columns.
            sCampos = ""
        End Try

        Return sCampos
    End Function
#End Region

End Class
