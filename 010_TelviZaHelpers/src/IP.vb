''' <summary>
''' Clase para tratamiento de direcciones IP
''' </summary>
''' <remarks></remarks>
Public Class IP

    ''' <summary>
    ''' Convierte una cadena de IP en un valor Long
    ''' </summary>
    ''' <param name="IP">Dirección IP</param>
    ''' <returns>Valor Long</returns>
    ''' <remarks></remarks>
    Public Shared Function IP2Long(ByVal IP As String) As Long
        IP &= "."
        Dim pos, lg, start, oct As Long
        Dim tmp As String = ""

        start = 1
        For oct = 0 To 3
            pos = InStr(CInt(start), IP, ".", CompareMethod.Text)
            tmp &= Right("00" & Hex(Val(Mid(IP, CInt(start), CInt(pos - start)))), 2)
            start = pos + 1
        Next

        lg = CLng("&H" & tmp)
        Return lg
    End Function

    ''' <summary>
    ''' Convierte un valor Long en una cadena tipo DotNet
    ''' </summary>
    ''' <param name="IP">Dirección IP como valor Long</param>
    ''' <returns>Dirección IP como cadena tipo IPv4</returns>
    ''' <remarks></remarks>
    Public Shared Function IP2Dots(ByVal IP As Long) As String
        Dim hxip, tmp As String
        Dim x As Long

        hxip = Right(New String("0"c, 8) & Hex(IP), 8)
        tmp = ""

        For x = 0 To 3
            tmp &= "." & CStr(Val("&H" & Mid(hxip, CInt(x * 2 + 1), 2)))
        Next

        IP2Dots = Mid(tmp, 2)
    End Function

    ''' <summary>
    ''' Verifica si una cadena IP es válida o no
    ''' </summary>
    ''' <param name="IP">Dirección IP de la cual se desea comprobar si es válida o no</param>
    ''' <returns>Devuelve True si la cadena tiene su dirección IP correcta</returns>
    ''' <remarks></remarks>
    Public Shared Function IsValidIP(ByVal IP As String) As Boolean
        Dim pos, lg, oct As Long

        IsValidIP = False

        IP = Trim(IP)
        If Len(IP) < 7 Or Len(IP) > 15 Then Exit Function

        IP = IP & "." : lg = 1

        For oct = 1 To 4
            pos = InStr(CInt(lg), IP, ".", CompareMethod.Text) : If pos - lg < 1 Or pos > lg + 3 Then Exit Function
            Dim tmp As Long = CLng(Val(Mid(IP, CInt(lg), CInt(pos - lg))))
            If tmp < 0 Or tmp > 255 Or CStr(tmp) <> Mid(IP, CInt(lg), CInt(pos - lg)) Then Exit Function
            lg = pos + 1
        Next

        If Len(IP) >= lg Then Exit Function
        IsValidIP = True
    End Function

    ''' <summary>
    ''' Comprueba que una cadena IP está dentro de un rango de direcciones IP
    ''' </summary>
    ''' <param name="IP">Dirección IP a validar en el rango</param>
    ''' <param name="IPs">Array Bidimensional con la dirección inicial y final de todos los rango</param>
    ''' <returns>Devuelve True si la dirección IP se encuentra en algún rango indicado en IPs</returns>
    ''' <remarks></remarks>
    Public Shared Function IsIPInRange(ByVal IP As String, ByVal IPs As Object) As Boolean
        Dim lg As Long

        IsIPInRange = False

        Dim CurrIP As Long = IP2Long(IP)
        For lg = LBound(IPs) To UBound(IPs)
            If CurrIP >= IP2Long(IPs(lg)(LBound(IPs(lg)))) And CurrIP <= IP2Long(IPs(lg)(UBound(IPs(lg)))) Then
                IsIPInRange = True
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Comprueba si una IP está dentro de una Subred
    ''' </summary>
    ''' <param name="IPSource">Lista de direcciones IP de origen</param>
    ''' <param name="SubNetMask">Máscara de subred</param>
    ''' <param name="IPDestination">Dirección IP de destino</param>
    ''' <returns>Devuelve True si la dirección IP coincide con la IP de Origen</returns>
    ''' <remarks></remarks>
    Public Shared Function IsIPInSubNet(ByVal IPSource As ArrayList, ByVal SubNetMask As String, ByVal IPDestination As String) As Boolean
        Dim lg As Integer
        Dim LongIPDestination, LongOrigen, LongSubnet As Long

        LongIPDestination = IP2Long(IPDestination)
        LongSubnet = IP2Long(SubNetMask)

        IsIPInSubNet = False

        For lg = 0 To IPSource.Count - 1
            LongOrigen = IP2Long(CStr(IPSource(lg)))
            If (LongOrigen And LongSubnet) = (LongIPDestination And LongSubnet) Then
                IsIPInSubNet = True
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Comprueba si una IP está dentro de una Subred
    ''' </summary>
    ''' <param name="IPSource">Dirección de Origen</param>
    ''' <param name="SubNetMask">Máscara de subred</param>
    ''' <param name="IPDestination">Dirección IP de destino</param>
    ''' <returns>Devuelve True si la dirección IP coincide con la IP de Origen</returns>
    ''' <remarks></remarks>
    Public Shared Function IsIPInSubNet(ByVal IPSource As String, ByVal SubNetMask As String, ByVal IPDestination As String) As Boolean
        Dim LongIPDestination, LongOrigen, LongSubnet As Long

        LongIPDestination = IP2Long(IPDestination)
        LongSubnet = IP2Long(SubNetMask)
        LongOrigen = IP2Long(IPSource)

        IsIPInSubNet = False

        If (LongOrigen And LongSubnet) = (LongIPDestination And LongSubnet) Then IsIPInSubNet = True
    End Function

End Class
