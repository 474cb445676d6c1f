' Builds encoded strings for EAN-13, EAN-8 and UPC-A codes, with optional 2- or 5-digit
' supplements. It also holds two unrelated helpers: an upgrade-log writer and a loop that pushes
' unsent points movements to the central server. Each public-facing encoder (AzaleaEAN8,
' AzaleaUPCverA) calls its P-prefixed worker for the main symbol, then appends a supplement
' string. The workers compute the standard modulo-10 check digit and pick an odd or even encoder
' for each digit. All members are Shared and keep no state between calls.
Imports System.Data.SqlServerCe
Imports CynoRex.Helpers
Imports CynoRex.Win.Helpers
Imports System.Data.SqlClient
Imports Microsoft.PointOfService.PosExplorer
Imports Microsoft.PointOfService
Imports TelviZa.Win.Controls
Imports System.IO
Namespace Helpers.DAL
Partial Public Class Rutinas

#Region "Propiedades"

    ''' <summary>
    ''' Encodes the first 12 digits of EAN1 and appends the check digit it computes itself. Any
    ''' check digit already present as a 13th character is dropped rather than validated.
    ''' </summary>
    Private Shared Function PAzaleaEAN13(ByVal EAN1 As String) As String

        Dim ExtendEAN As Integer
        Dim tmpean As String

        ' Shorter input is kept as is. Mid past the end then yields "" and Val("") is 0, and
        ' Right(tmpean, 1) takes the last character present rather than position 12.
        If EAN1.Length > 12 Then
            tmpean = Left(EAN1, 12)
        Else
            tmpean = EAN1
        End If

        ' Even positions get weight 3 and odd positions weight 1. For 400638133393:
        ' 3*(0+6+8+3+3+3)=69, plus 4+0+3+1+3+9=20, gives 89, so the check digit is 10-9=1.
        ExtendEAN = 3 * (Val(Mid(tmpean, 2, 1)) + Val(Mid(tmpean, 4, 1)) + Val(Mid(tmpean, 6, 1)) + Val(Mid(tmpean, 8, 1)) + Val(Mid(tmpean, 10, 1)) + Val(Right(tmpean, 1)))
        ExtendEAN += Val(Mid(tmpean, 1, 1)) + Val(Mid(tmpean, 3, 1)) + Val(Mid(tmpean, 5, 1)) + Val(Mid(tmpean, 7, 1)) + Val(Mid(tmpean, 9, 1)) + Val(Mid(tmpean, 11, 1))
        ' A sum ending in 0 gives 10 here, which the next line folds back to 0, so the result is
        ' always a single digit 0-9.
        ExtendEAN = 10 - (ExtendEAN Mod 10)
        If ExtendEAN = 10 Then ExtendEAN = 0

        Dim barcode As String = ""
        ' The first digit is not encoded by a digit encoder; it only shifts the leading character,
        ' Chr(161 + digit). Digit 2 always uses the odd encoder.
        barcode = Chr(161 + Val(Left(tmpean, 1))) & "x" & AzaleaOddBar(Mid(tmpean, 2, 1))

        ' The first digit chooses the odd/even mix for digits 3-7, following the EAN-13
        ' first-digit parity table. For example, first digit 1 gives odd, even, odd, even, even. A
        ' first character outside "0"-"9" matches no case and leaves only digit 2 encoded.
        Select Case Left(tmpean, 1)
            Case "0"
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 3, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 4, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 5, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 6, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 7, 1))
            Case "1"
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 3, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 4, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 5, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 6, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 7, 1))
            Case "2"
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 3, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 4, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 5, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 6, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 7, 1))
            Case "3"
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 3, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 4, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 5, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 6, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 7, 1))
            Case "4"
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 3, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 4, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 5, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 6, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 7, 1))
            Case "5"
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 3, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 4, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 5, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 6, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 7, 1))
            Case "6"
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 3, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 4, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 5, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 6, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 7, 1))
            Case "7"
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 3, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 4, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 5, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 6, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 7, 1))
            Case "8"
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 3, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 4, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 5, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 6, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 7, 1))
            Case "9"
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 3, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 4, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 5, 1))
                barcode = barcode + AzaleaEvenBar(Mid(tmpean, 6, 1))
                barcode = barcode + AzaleaOddBar(Mid(tmpean, 7, 1))
        End Select

        ' Digits 8-12 and the computed check digit go out as plain characters between the "y" and
        ' "z" markers, unlike the left half.
        Return barcode & "y" & Mid(tmpean, 8, 5) & ExtendEAN & "z"

    End Function

    ''' <summary>
    ''' Builds the EAN-8 string and optionally appends a supplement.
    ''' </summary>
    Private Shared Function AzaleaEAN8(ByVal EAN As String, Optional ByVal supp As String = "") As String

        Dim barcode As String = PAzaleaEAN8(EAN)

        ' Len is used as a Boolean, so any non-blank supp enters. Only trimmed lengths 5 and 2
        ' append anything; other lengths are silently ignored.
        If Len(Trim(supp)) Then
            If Len(Trim(supp)) = 5 Then
                barcode = barcode + Azalea5Suppl(Trim(supp))
            End If
            If Len(Trim(supp)) = 2 Then
                barcode = barcode + Azalea2Suppl(Trim(supp))
            End If
        End If
        Return barcode
    End Function

    ''' <summary>
    ''' Uses the first 7 characters and computes the 8th as the check digit.
    ''' </summary>
    Private Shared Function PAzaleaEAN8(ByVal EAN1 As String) As String

        Dim ExtendEAN As Integer
        Dim tmpean As String

        If EAN1.Length > 7 Then
            tmpean = Left(EAN1, 7)
        Else
            tmpean = EAN1
        End If
        ' Odd positions get weight 3 and even positions weight 1. For 9638507: 3*(9+3+5+7)=72,
        ' plus 6+8+0=14, gives 86, so the check digit is 4.
        ExtendEAN = 3 * (Val(Mid(tmpean, 1, 1)) + Val(Mid(tmpean, 3, 1)) + Val(Mid(tmpean, 5, 1)) + Val(Mid(tmpean, 7, 1)))
        ExtendEAN += Val(Mid(tmpean, 2, 1)) + Val(Mid(tmpean, 4, 1)) + Val(Mid(tmpean, 6, 1))
        ExtendEAN = 10 - (ExtendEAN Mod 10)
        If ExtendEAN = 10 Then ExtendEAN = 0

        Dim barcode As String = "|x"

        ' All four left-half digits use the odd encoder; EAN-8 has no first-digit parity
        ' selection.
        For i As Integer = 1 To 4
            barcode = barcode + AzaleaOddBar(Mid(tmpean, i, 1))
        Next
        ' Digits 5-7 and the check digit follow "y" as plain characters.
        Return barcode & "y" & Mid(tmpean, 5, 3) & ExtendEAN & "z"
    End Function

    ''' <summary>
    ''' Chooses the parity of the two digits from the supplement value modulo 4: 0 gives odd/odd, 1
    ''' odd/even, 2 even/odd, 3 even/even.
    ''' </summary>
    Private Shared Function Azalea2Suppl(ByVal supp2 As String) As String

        Dim tmpsuppl As String = ""
        Dim tmpean As Byte = 0
        ' Walks the multiples of 4 from 0 to 96, matching values with remainder 0 or 2. For 34,
        ' the match is at tmpean=32 (32+2), giving even for 3 and odd for 4.
        Do While tmpean <= 96
            supp2 = Trim(supp2)
            If Val(supp2) = tmpean Then
                tmpsuppl = "v" + odd(Left(supp2, 1)) & ":" & odd(Right(supp2, 1))
                Return tmpsuppl
            End If
            If Val(supp2) = tmpean + 2 Then
                tmpsuppl = "v" + even(Left(supp2, 1)) & ":" & odd(Right(supp2, 1))
                Return tmpsuppl
            End If
            tmpean = tmpean + 4
        Loop
        ' The second pass walks 1, 5, ..., 97 to match remainders 1 and 3, so 99 is found at 97+2.
        tmpean = 1
        Do While tmpean <= 97
            If Val(supp2) = tmpean Then
                tmpsuppl = "v" + odd(Left(supp2, 1)) & ":" & even(Right(supp2, 1))
                Exit Do
            End If
            If Val(supp2) = tmpean + 2 Then
                tmpsuppl = "v" + even(Left(supp2, 1)) & ":" & even(Right(supp2, 1))
                Exit Do
            End If
            tmpean = tmpean + 4
        Loop
        ' A value that no pass matches, such as one above 99, returns an empty string.
        Return tmpsuppl
    End Function

    ''' <summary>
    ''' Picks the odd/even pattern for five supplement digits from a weighted checksum.
    ''' </summary>
    Private Shared Function Azalea5Suppl(ByVal supp As String) As String

        Dim tmpsuppl As String = ""
        ' Digits 1, 3 and 5 get weight 3 and digits 2 and 4 weight 9. For 51234: 3*(5+2+4)=33,
        ' plus 9*(1+3)=36, gives 69.
        Dim chen As Integer = 3 * (Val(Mid(supp, 1, 1)) + Val(Mid(supp, 3, 1)) + Val(Mid(supp, 5, 1)))
        chen += 9 * (Val(Mid(supp, 2, 1)) + Val(Mid(supp, 4, 1)))
        ' Str puts a leading space before a non-negative number, so Right(..., 1) is the last
        ' digit. For 69 it yields 9, which is implicitly converted back to Integer.
        chen = Right(Str(chen), 1)
        ' Each last digit 0-9 maps to one of ten odd/even patterns. For 9 the pattern is odd, odd,
        ' even, odd, even.
        Select Case chen
            Case 0
                tmpsuppl = "v" & even(Mid(supp, 1, 1)) & ":" & even(Mid(supp, 2, 1)) & ":" & _
                    odd(Mid(supp, 3, 1)) & ":" & odd(Mid(supp, 4, 1)) & ":" & odd(Mid(supp, 5, 1))
            Case 1
                tmpsuppl = "v" & even(Mid(supp, 1, 1)) & ":" & odd(Mid(supp, 2, 1)) & ":" & _
                    even(Mid(supp, 3, 1)) & ":" & odd(Mid(supp, 4, 1)) & ":" & odd(Mid(supp, 5, 1))
            Case 2
                tmpsuppl = "v" & even(Mid(supp, 1, 1)) & ":" & odd(Mid(supp, 2, 1)) & ":" & _
                    odd(Mid(supp, 3, 1)) & ":" & even(Mid(supp, 4, 1)) & ":" & odd(Mid(supp, 5, 1))
            Case 3
                tmpsuppl = "v" & even(Mid(supp, 1, 1)) & ":" & odd(Mid(supp, 2, 1)) & ":" & _
                    odd(Mid(supp, 3, 1)) & ":" & odd(Mid(supp, 4, 1)) & ":" & even(Mid(supp, 5, 1))
            Case 4
                tmpsuppl = "v" & odd(Mid(supp, 1, 1)) & ":" & even(Mid(supp, 2, 1)) & ":" & _
                    even(Mid(supp, 3, 1)) & ":" & odd(Mid(supp, 4, 1)) & ":" & odd(Mid(supp, 5, 1))
            Case 5
                tmpsuppl = "v" & odd(Mid(supp, 1, 1)) & ":" & odd(Mid(supp, 2, 1)) & ":" & _
                    even(Mid(supp, 3, 1)) & ":" & even(Mid(supp, 4, 1)) & ":" & odd(Mid(supp, 5, 1))
            Case 6
                tmpsuppl = "v" & odd(Mid(supp, 1, 1)) & ":" & odd(Mid(supp, 2, 1)) & ":" & _
                    odd(Mid(supp, 3, 1)) & ":" & even(Mid(supp, 4, 1)) & ":" & even(Mid(supp, 5, 1))
            Case 7
                tmpsuppl = "v" & odd(Mid(supp, 1, 1)) & ":" & even(Mid(supp, 2, 1)) & ":" & _
                    odd(Mid(supp, 3, 1)) & ":" & even(Mid(supp, 4, 1)) & ":" & odd(Mid(supp, 5, 1))
            Case 8
                tmpsuppl = "v" & odd(Mid(supp, 1, 1)) & ":" & even(Mid(supp, 2, 1)) & ":" & _
                    odd(Mid(supp, 3, 1)) & ":" & odd(Mid(supp, 4, 1)) & ":" & even(Mid(supp, 5, 1))
            Case 9
                tmpsuppl = "v" & odd(Mid(supp, 1, 1)) & ":" & odd(Mid(supp, 2, 1)) & ":" & _
                    even(Mid(supp, 3, 1)) & ":" & odd(Mid(supp, 4, 1)) & ":" & even(Mid(supp, 5, 1))
        End Select
        Return tmpsuppl
    End Function

    ''' <summary>
    ''' Maps a digit to the character whose code is the digit plus 33, so "7" gives Chr(40).
    ''' </summary>
    Private Shared Function odd(ByVal sDigito As String) As String
        Return Chr(CDbl(sDigito) + 33)
    End Function

    ''' <summary>
    ''' Uses a split offset: digits 0-4 add 43, 5-8 add 54, and 9 is a fixed character. So "4" gives
    ''' Chr(47) and "5" gives Chr(59).
    ''' </summary>
    Private Shared Function even(ByVal sDigito As String) As String
        Dim evenvalue As String = ""
        ' The string is compared numerically against the ranges; a value matching no case returns
        ' an empty string.
        Select Case sDigito
            Case 0 To 4
                evenvalue = Chr(CDbl(sDigito) + 43)
            Case 5 To 8
                evenvalue = Chr(CDbl(sDigito) + 54)
            Case 9
                evenvalue = "^"
        End Select

        Return evenvalue
    End Function

    ''' <summary>
    ''' Splits a UPC-A code into its number-system character and the next 10 characters, then
    ''' appends a 5- or 2-digit supplement under the same rules as AzaleaEAN8.
    ''' </summary>
    Private Shared Function AzaleaUPCverA(ByVal barcode As String, Optional ByVal supp As String = "") As String

        Dim tmptrans As String = PAzaleaUPCverA(Left(barcode, 1), Mid(barcode, 2, 10))

        If Len(Trim(supp)) Then
            If Len(Trim(supp)) = 5 Then
                tmptrans = tmptrans + Azalea5Suppl(Trim(supp))
            End If
            If Len(Trim(supp)) = 2 Then
                tmptrans = tmptrans + Azalea2Suppl(Trim(supp))
            End If
        End If

        Return tmptrans
    End Function

    ''' <summary>
    ''' Combines a number-system prefix, the encoded first five item digits, the last five as plain
    ''' text and check-digit characters.
    ''' </summary>
    Private Shared Function PAzaleaUPCverA(ByVal numberSystem As String, ByVal manitem As String) As String

        Dim ExtendUPC As Integer
        Dim tmpupc As String
        Dim [char] As Byte
        Dim car As String

        Dim barcode As String = ""
        Dim systemn As String = ""

        ' Only systems 0 and 2-8 have a prefix; "1", "9" or anything else leaves systemn empty and
        ' the digits are appended to nothing.
        Select Case numberSystem
            Case "0"
                systemn = "U|xa"
            Case "2"
                systemn = "V|xc"
            Case "3"
                systemn = "W|xd"
            Case "4"
                systemn = "X|xe"
            Case "5"
                systemn = "Y|xf"
            Case "6"
                systemn = "Z|xg"
            Case "7"
                systemn = "u|xh"
            Case "8"
                systemn = "\|xi"
        End Select

        [char] = 1
        ' Each of the first five manitem digits becomes Chr(65 + digit); a missing character
        ' counts as 0.
        Do While [char] <= 5
            car = Mid(manitem, [char], 1)
            systemn = systemn & Chr(65 + Val(car))
            [char] = [char] + 1
        Loop

        ' The number system sits at UPC position 1 and manitem fills positions 2-11, so odd
        ' positions get weight 3. For 0 and 3600029145: 3*(0+6+0+2+1+5)=42, plus 3+0+0+9+4=16,
        ' gives 58, so the check digit is 2.
        ExtendUPC = 3 * (Val(numberSystem) + _
            Val(Mid(manitem, 2, 1)) + _
            Val(Mid(manitem, 4, 1)) + _
            Val(Mid(manitem, 6, 1)) + _
            Val(Mid(manitem, 8, 1)) + _
            Val(Mid(manitem, 10, 1)))

        ExtendUPC = ExtendUPC + Val(Mid(manitem, 1, 1)) + _
            Val(Mid(manitem, 3, 1)) + _
            Val(Mid(manitem, 5, 1)) + _
            Val(Mid(manitem, 7, 1)) + _
            Val(Mid(manitem, 9, 1))

        ExtendUPC = 10 - (ExtendUPC Mod 10)
        If ExtendUPC = 10 Then ExtendUPC = 0

        ' The last five trimmed characters go out as plain text. The check digit is shown as
        ' Chr(107 + digit) before the "z" marker.
        systemn = systemn & "y" & Right(Trim(manitem), 5) & Chr(107 + Val(ExtendUPC)) & "z"

        ' Every check digit 0-9 has a case, so a trailing character is always added after the "z"
        ' marker.
        Select Case ExtendUPC
            Case "0"
                barcode = systemn & "U"
            Case "1"
                barcode = systemn & "["
            Case "2"
                barcode = systemn & "V"
            Case "3"
                barcode = systemn & "W"
            Case "4"
                barcode = systemn & "X"
            Case "5"
                barcode = systemn & "Y"
            Case "6"
                barcode = systemn & "Z"
            Case "7"
                barcode = systemn & "u"
            Case "8"
                barcode = systemn & "\"
            Case "9"
                barcode = systemn & "]"
        End Select

        Return barcode
    End Function

    ''' <summary>
    ''' Appends one line to the day's upgrade log under the update path, creating the file if it
    ''' does not exist.
    ''' </summary>
    Public Shared Sub EscribeLogErroresUpgrade(sMsj As String)
        ' Any exception, such as an unreachable Logs folder, is caught and dropped, so logging
        ' never interrupts the caller.
        Try
            Dim sw As StreamWriter
            Dim sFichero As String
            sFichero = ComprobarVersiones.RutaVgeUpdate() & "Logs\POS_UPGRADE_" & Format(Now.Date, "yyyyMMdd") & ".log"
            sw = New StreamWriter(sFichero, True)
            'Escribir contenido del fichero del error.
            sw.WriteLine(sMsj)
            sw.Flush()
            'Cerrar fichero
            sw.Close()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Sends pending points movements for this store when online customer updating is enabled, and
    ''' reports whether sending succeeded.
    ''' </summary>
    Public Shared Function ComprobarEnvioPuntos() As Boolean
        ComprobarEnvioPuntos = True

        ' The store row flag is read only after blnUtilizarWS is True, and dttTienda must then
        ' have at least one row. If any condition fails, the function returns True without
        ' sending.
        If Aplicacion.blnUtilizarWS AndAlso Aplicacion.dttTienda.Rows(0)("OnlineActualizacionCliente") AndAlso Not Aplicacion.blnDesactivadosWS Then
            Dim sSQL As String = "SELECT Posicion FROM MovimientosPuntos WHERE NumeroDeTienda=" & Aplicacion.intNumeroDeTienda & " AND EnviadoACentral=0"

            Dim dttMPuntos As DataTable = VGSQL.ExecuteSQL2DT(sSQL, False, True)

            If Not dttMPuntos Is Nothing Then
                If dttMPuntos.Rows.Count > 0 = True Then
                    ' Calls ProcesaPuntos and re-queries the unsent rows. The loop ends only when
                    ' the query returns Nothing or no rows, or when a call returns False.
                    Do While Not dttMPuntos Is Nothing AndAlso dttMPuntos.Rows.Count > 0 AndAlso ComprobarEnvioPuntos <> False
                        ComprobarEnvioPuntos = ServicioComunicaciones.ProcesaPuntos()
                        dttMPuntos = VGSQL.ExecuteSQL2DT(sSQL, False, True)
                    Loop
                End If
            End If
        End If

        ' False means the last ProcesaPuntos call failed. True means nothing was pending or the
        ' pending rows were cleared.
        Return ComprobarEnvioPuntos
    End Function


#End Region


End Class
End Namespace
