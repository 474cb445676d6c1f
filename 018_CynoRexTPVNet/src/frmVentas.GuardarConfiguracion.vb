' Saves how one article or family button looks and behaves in the sales screen for the current
' section, and fills the establishments combo. GuardarConfiguracion first looks for an existing
' TpvArticulosConfiguracion row with the same article code, family flag and section. It then reads
' a fresh description from the matching master table and builds either an INSERT or an UPDATE from
' the form's editors. It runs that statement once. Printer-combo texts are split by fixed
' separators, and their numeric parts go through NumeroSQL. CargarEstablecimientos refills
' cbEstablecimientos from TPVSectores in the language the application is set to.
Imports DevExpress
Imports DevExpress.XtraBars
Imports CynoRex.VGCore
Imports System.Data.SqlServerCe
Imports System.Drawing.Color





Partial Public Class frmVentas
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Declaraciones"

#End Region



#Region "Configuracion"
    ''' <summary>
    ''' The three inputs that identify the row are sArticulo, EsFamilia and Aplicacion.Seccion;
    ''' every other value is read from the form's editors.
    ''' </summary>
    Private Sub GuardarConfiguracion(EsFamilia As Boolean, sArticulo As String)
        Dim EsTabNuevo As Boolean = False
        Dim strSQL As String
        Dim strTemp, DescricpionArticulo As String

        ' The lookup result overwrites the form-level dttTPVFamConf, so any other code that reads
        ' that table sees this row afterwards.
        dttTPVFamConf = VGSQL.ExecuteSQL2DT("SELECT * FROM TpvArticulosConfiguracion WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & _
                                                  "' AND EsFamilia=" & IIf(EsFamilia, 1, 0) _
                                                  & " AND SeccionId='" & Aplicacion.Seccion & "'", False, True)

        ' A failed lookup (Nothing) is treated the same as an empty result: both lead to an
        ' insert.
        If dttTPVFamConf Is Nothing OrElse dttTPVFamConf.Rows.Count = 0 Then
            EsTabNuevo = True
        End If

        ' The description comes from FamiliasDeArticulos for families. For articles it comes from
        ' ArticulosModelo when sizes and colours are enabled, otherwise from Articulos. The CASE
        ' turns a NULL description into an empty string.
        If EsFamilia Then
            DescricpionArticulo = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM FamiliasDeArticulos WHERE CodigoDeFamilia=N'" & Replace(sArticulo, "'", "''") & "'", True)
        Else
            If CynoRex.TPV.Net.Parametros.General.Configuracion.blnActivarTallasYColores Then
                DescricpionArticulo = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM ArticulosModelo WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", True)
            Else
                DescricpionArticulo = VGSQL.ExecuteSQLScalar("SELECT CASE WHEN Descripcion IS NULL THEN '' ELSE Descripcion END FROM Articulos WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "'", True)
            End If
        End If

        If EsTabNuevo Then
            ' The INSERT lists 22 columns. Each branch below must append exactly its share of
            ' values in this order, or the column and value counts stop matching.
            strSQL = "INSERT INTO TpvArticulosConfiguracion (CodigoDeArticulo,EsFamilia,SeccionId,Descripcion,PosicionBarra,Color,Fuente,ColorFuente,Ocultar,FechaUltimaModificacion,"
            strSQL = strSQL & "NumeroPeriferico1,NombrePeriferico1,TiendaPeriferico1,CajaPeriferico1,"
            strSQL = strSQL & "NumeroPeriferico2,NombrePeriferico2,TiendaPeriferico2,CajaPeriferico2,"
            strSQL = strSQL & "NumeroPeriferico3,NombrePeriferico3,TiendaPeriferico3,CajaPeriferico3) VALUES ("
            ' The code is quoted and escaped the same way as in the lookup, so a later save finds
            ' this row again.
            strSQL = strSQL & "'" & Replace(sArticulo, "'", "''") & "'," & IIf(EsFamilia, 1, 0) & ",N'" & Aplicacion.Seccion & "',N'" & Replace(DescricpionArticulo, "'", "''") & "',"

            ' Posicion
            If Me.SEFamPosicion.Text <> 9999 Then
                ' A position of 9999 stands for "no position" and is stored as NULL.
                strSQL = strSQL & Me.SEFamPosicion.Text & ","
            Else
                strSQL = strSQL & "null,"
            End If

            ' Color Boton
            If Me.CEFamBoton.Color.Name <> "Transparent" Then
                ' A transparent colour means "no colour" and is stored as NULL. Any other colour
                ' is saved as its Win32 integer value.
                strSQL = strSQL & "'" & System.Drawing.ColorTranslator.ToWin32(Me.CEFamBoton.Color) & "',"
            Else
                strSQL = strSQL & "null,"
            End If

            ' Fuente Boton
            If Me.FEFamBt.Text <> "" Then
                ' Font is stored as "name;size;style". For example, Arial at 12 with bold checked
                ' becomes "Arial;12;Bold".
                strSQL = strSQL & "'" & Replace(Me.FEFamBt.Text & ";" & Me.cbFamBtSize.Text & ";" & IIf(ckFambtNegrita.Checked, "Bold", "Regular"), "'", "''") & "',"
            Else
                strSQL = strSQL & "null,"
            End If

            ' Color Fuente Boton
            If Me.CEFambtFuente.Color.Name <> "Transparent" Then
                strSQL = strSQL & "'" & System.Drawing.ColorTranslator.ToWin32(Me.CEFambtFuente.Color) & "',"
            Else
                strSQL = strSQL & "null,"
            End If

            ' Ocultar Boton
            strSQL = strSQL & IIf(Me.ckOcultarFambt.Checked, 1, 0) & ","

            ' Fecha ultima modificacion
            strSQL = strSQL & "getdate(),"

            ' Periferico 1
            If Me.cbFamImp1.Text <> "" Then
                ' The combo text is expected as "number - name / T<shop>C<till>". For "3 - Cocina
                ' / T1C2", the first " - " is at position 2, so the number is "3" and the rest is
                ' "Cocina / T1C2". " / T" is at position 7, so the name is "Cocina" and "1C2"
                ' remains. The first "C" then splits it into shop "1" and till "2". A text without
                ' these separators makes Mid or NumeroSQL throw, so nothing is saved.
                strTemp = Me.cbFamImp1.Text
                strSQL = strSQL & NumeroSQL(Mid(strTemp, 1, InStr(strTemp, " - ") - 1)) & ","
                strTemp = Mid(strTemp, InStr(strTemp, " - ") + 3)
                strSQL = strSQL & "'" & Replace(Mid(strTemp, 1, InStr(strTemp, " / T") - 1), "'", "''") & "',"
                strTemp = Mid(strTemp, InStr(strTemp, " / T") + 4)
                strSQL = strSQL & NumeroSQL(Mid(strTemp, 1, InStr(strTemp, "C") - 1)) & ","
                strSQL = strSQL & NumeroSQL(Mid(strTemp, InStr(strTemp, "C") + 1)) & ","
            Else
                ' An empty printer slot still appends four NULLs so the value list stays aligned
                ' with the 22 columns.
                strSQL = strSQL & "null,null,null,null,"
            End If

            ' Periferico 2
            If Me.cbFamImp2.Text <> "" Then
                strTemp = Me.cbFamImp2.Text
                strSQL = strSQL & NumeroSQL(Mid(strTemp, 1, InStr(strTemp, " - ") - 1)) & ","
                strTemp = Mid(strTemp, InStr(strTemp, " - ") + 3)
                strSQL = strSQL & "'" & Replace(Mid(strTemp, 1, InStr(strTemp, " / T") - 1), "'", "''") & "',"
                strTemp = Mid(strTemp, InStr(strTemp, " / T") + 4)
                strSQL = strSQL & NumeroSQL(Mid(strTemp, 1, InStr(strTemp, "C") - 1)) & ","
                strSQL = strSQL & NumeroSQL(Mid(strTemp, InStr(strTemp, "C") + 1)) & ","
            Else
                strSQL = strSQL & "null,null,null,null,"
            End If

            ' Periferico 3
            If Me.cbFamImp3.Text <> "" Then
                strTemp = Me.cbFamImp3.Text
                strSQL = strSQL & NumeroSQL(Mid(strTemp, 1, InStr(strTemp, " - ") - 1)) & ","
                strTemp = Mid(strTemp, InStr(strTemp, " - ") + 3)
                strSQL = strSQL & "'" & Replace(Mid(strTemp, 1, InStr(strTemp, " / T") - 1), "'", "''") & "',"
                strTemp = Mid(strTemp, InStr(strTemp, " / T") + 4)
                strSQL = strSQL & NumeroSQL(Mid(strTemp, 1, InStr(strTemp, "C") - 1)) & ","
                ' The third printer closes the VALUES list with ")" instead of a trailing comma.
                strSQL = strSQL & NumeroSQL(Mid(strTemp, InStr(strTemp, "C") + 1)) & ")"
            Else
                strSQL = strSQL & "null,null,null,null)"
            End If

        Else
            ' The update rewrites every configurable column, including the refreshed description.
            ' Cleared editors therefore reset their columns to NULL instead of keeping old values.
            strSQL = "UPDATE TpvArticulosConfiguracion SET  Descripcion='" & Replace(DescricpionArticulo, "'", "''") & "',"

            ' Posicion
            If Me.SEFamPosicion.Text <> 9999 Then
                strSQL = strSQL & "PosicionBarra=" & Me.SEFamPosicion.Text & ","
            Else
                strSQL = strSQL & "PosicionBarra=null,"
            End If

            ' Color Boton
            If Me.CEFamBoton.Color.Name <> "Transparent" Then
                strSQL = strSQL & "Color='" & System.Drawing.ColorTranslator.ToWin32(Me.CEFamBoton.Color) & "',"
            Else
                strSQL = strSQL & "Color=null,"
            End If

            ' Fuente Boton
            If Me.FEFamBt.Text <> "" Then
                strSQL = strSQL & "Fuente='" & Replace(Me.FEFamBt.Text & ";" & Me.cbFamBtSize.Text & ";" & IIf(ckFambtNegrita.Checked, "Bold", "Regular"), "'", "''") & "',"
            Else
                strSQL = strSQL & "Fuente=null,"
            End If

            ' Color Fuente Boton
            If Me.CEFambtFuente.Color.Name <> "Transparent" Then
                strSQL = strSQL & "ColorFuente='" & System.Drawing.ColorTranslator.ToWin32(Me.CEFambtFuente.Color) & "',"
            Else
                strSQL = strSQL & "ColorFuente=null,"
            End If

            ' Ocultar Boton
            strSQL = strSQL & "Ocultar=" & IIf(Me.ckOcultarFambt.Checked, 1, 0) & ","

            ' Fecha ultima modificacion
            strSQL = strSQL & "FechaUltimaModificacion=getdate(),"

            ' Periferico 1
            If Me.cbFamImp1.Text <> "" Then
                strTemp = Me.cbFamImp1.Text
                strSQL = strSQL & "NumeroPeriferico1=" & NumeroSQL(Mid(strTemp, 1, InStr(strTemp, " - ") - 1)) & ","
                strTemp = Mid(strTemp, InStr(strTemp, " - ") + 3)
                strSQL = strSQL & "NombrePeriferico1='" & Replace(Mid(strTemp, 1, InStr(strTemp, " / T") - 1), "'", "''") & "',"
                strTemp = Mid(strTemp, InStr(strTemp, " / T") + 4)
                strSQL = strSQL & "TiendaPeriferico1=" & NumeroSQL(Mid(strTemp, 1, InStr(strTemp, "C") - 1)) & ","
                strSQL = strSQL & "CajaPeriferico1=" & NumeroSQL(Mid(strTemp, InStr(strTemp, "C") + 1)) & ","
            Else
                strSQL = strSQL & "NumeroPeriferico1=null,NombrePeriferico1=null,TiendaPeriferico1=null,CajaPeriferico1=null,"
            End If

            ' Periferico 2
            If Me.cbFamImp2.Text <> "" Then
                strTemp = Me.cbFamImp2.Text
                strSQL = strSQL & "NumeroPeriferico2=" & NumeroSQL(Mid(strTemp, 1, InStr(strTemp, " - ") - 1)) & ","
                strTemp = Mid(strTemp, InStr(strTemp, " - ") + 3)
                strSQL = strSQL & "NombrePeriferico2='" & Replace(Mid(strTemp, 1, InStr(strTemp, " / T") - 1), "'", "''") & "',"
                strTemp = Mid(strTemp, InStr(strTemp, " / T") + 4)
                strSQL = strSQL & "TiendaPeriferico2=" & NumeroSQL(Mid(strTemp, 1, InStr(strTemp, "C") - 1)) & ","
                strSQL = strSQL & "CajaPeriferico2=" & NumeroSQL(Mid(strTemp, InStr(strTemp, "C") + 1)) & ","
            Else
                strSQL = strSQL & "NumeroPeriferico2=null,NombrePeriferico2=null,TiendaPeriferico2=null,CajaPeriferico2=null,"
            End If

            ' Periferico 3
            If Me.cbFamImp3.Text <> "" Then
                strTemp = Me.cbFamImp3.Text
                strSQL = strSQL & "NumeroPeriferico3=" & NumeroSQL(Mid(strTemp, 1, InStr(strTemp, " - ") - 1)) & ","
                strTemp = Mid(strTemp, InStr(strTemp, " - ") + 3)
                strSQL = strSQL & "NombrePeriferico3='" & Replace(Mid(strTemp, 1, InStr(strTemp, " / T") - 1), "'", "''") & "',"
                strTemp = Mid(strTemp, InStr(strTemp, " / T") + 4)
                strSQL = strSQL & "TiendaPeriferico3=" & NumeroSQL(Mid(strTemp, 1, InStr(strTemp, "C") - 1)) & ","
                ' No trailing comma here because the WHERE clause is appended next.
                strSQL = strSQL & "CajaPeriferico3=" & NumeroSQL(Mid(strTemp, InStr(strTemp, "C") + 1))
            Else
                ' Same NULL reset as the filled branch, again without a trailing comma before
                ' WHERE.
                strSQL = strSQL & "NumeroPeriferico3=null,NombrePeriferico3=null,TiendaPeriferico3=null,CajaPeriferico3=null"
            End If

            ' The key matches the initial lookup, so exactly the row found there is updated.
            strSQL = strSQL & " WHERE CodigoDeArticulo=N'" & Replace(sArticulo, "'", "''") & "' AND EsFamilia=" & IIf(EsFamilia, 1, 0) _
            & " AND SeccionId='" & Aplicacion.Seccion & "'"

        End If

        ' Insert and update both end here as a single statement.
        VGSQL.ExecuteSQL(strSQL, False, True)

    End Sub

    ''' <summary>
    ''' The text is parsed as a Long with invariant culture and written back out, so only an integer
    ''' literal reaches the SQL. For example, " 12" becomes "12". Non-numeric text raises
    ''' FormatException and out-of-range text raises OverflowException, which stops the save before
    ''' anything is run.
    ''' </summary>
    Private Function NumeroSQL(sValor As String) As String
        Return Long.Parse(sValor, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' sWHERE is inserted as the whole filter condition, and rows come back sorted by Posicion. The
    ''' list is cleared first so repeated calls do not add duplicate items.
    ''' </summary>
    Private Sub CargarEstablecimientos(sWHERE As String)
        Me.cbEstablecimientos.Properties.Items.Clear()

        Dim dttEstab As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM TPVSectores WHERE " & sWHERE & " ORDER BY Posicion", False, True)
        For i As Integer = 0 To dttEstab.Rows.Count - 1
            ' Any language other than ESP or CAT shows the EstablecimientoEN column.
            If Aplicacion.strSiglasIdioma <> "ESP" AndAlso Aplicacion.strSiglasIdioma <> "CAT" Then
                Me.cbEstablecimientos.Properties.Items.Add(dttEstab.Rows(i)("EstablecimientoEN"))
            Else
                Me.cbEstablecimientos.Properties.Items.Add(dttEstab.Rows(i)("Establecimiento"))
            End If

        Next

        ' The first establishment in Posicion order becomes the selected one after each reload.
        Me.cbEstablecimientos.SelectedIndex = 0
    End Sub
#End Region


End Class
