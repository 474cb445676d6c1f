' Drives a checkout scale's customer display, weighing dialog, cash drawer and receipt printer
' through native entry points declared below. Weighing runs GetPeso → SetPrecio → ObtenerPeso →
' VCOPesar, each step building a framed command in CmdBuf, sending it through Enviar and decoding
' RspBuf with InterpDlg06. InterpDlg06 may answer a unit request with a checksum exchange built
' from rotated bit strings before control returns. Every command shares the same two buffers, so
' calls must run one at a time. Printing opens the port into HandImp, checks its state, writes
' tagged ticket lines, feeds paper and closes the handle.
Imports System.Text
Imports System.Timers
Imports System.serviceProcess
#Region "CABECERA"
'********************************************************************
'Página: BalanzaMettlerToledo
'Tipo: módulo
'Proyecto: SydeRel
'Fecha: 27-03-2008
'Versión: VS 2008 NET 3.5
'Descripción: Balanza Mettler Toledo Modelo Voyager XL
'********************************************************************
#End Region

Public Class BalanzaMettlerToledo
#Region "DECLARACIONES"
    '************************
    '*** Control búsqueda ***
    '************************
    Private Structure WNDPOS
        ''' <summary>
        ''' Passed ByRef to Open_VCO, SetVCOWndPos and GetVCOWndPos, so field order and types must
        ''' match the layout the native side expects; reordering or retyping fields corrupts the
        ''' position data.
        ''' </summary>
        Dim VendLeft As Integer '-- Esquina superior izquierda de la ventana de visualización hacia el vendedor.
        Dim VendTop As Integer
        Dim CustLeft As Integer '-- Posición de la ventana de visualización hacia el cliente.
        Dim CustTop As Integer
        Dim VCOWidth As Integer '-- Tamaño de la ventana.
        Dim VCOHeight As Integer
        Dim FullWidth As Boolean '-- true: Visualizar sólo 1 línea (cuando se ha abierto con todas las líneas)
        Dim Alignment As Integer '-- VCO_WND_ALIGN_CENTER o VCO_WND_ALIGN_RIGHT
    End Structure
    ''' <summary>
    ''' Rotation counts read as single hex digits from a unit reply in InterpDlg06, so each lies in
    ''' 0–15 before VCOCheckSums uses it.
    ''' </summary>
    Private Shared nCRC_KW_Right As Integer
    Private Shared nCRC_CS_Left As Integer
    Private Shared CRC_Err As Boolean
    ''' <summary>
    ''' Port handle set by AbrirImpresion and used by every write, read and state call until
    ''' CerrarImpresion releases it.
    ''' </summary>
    Private Shared HandImp As IntPtr
    '-- Constantes
    Const STX As Integer = &H2
    ''' <summary>
    ''' Control characters that frame every command: EOT opens a frame, STX starts a record, ESC
    ''' separates fields, ETX ends the record, and ENQ asks for status.
    ''' </summary>
    Const ETX As Integer = &H3
    Const EOT As Integer = &H4
    Const ENQ As Integer = &H5
    Const ACK As Integer = &H6
    Const LF As Integer = &HA
    Const CR As Integer = &HD
    Const NAK As Integer = &H15
    Const SYN As Integer = &H16
    Const ESC As Integer = &H1B

    '-- Funciones de la unidad
#End Region

#Region "DECLARACIONES DE FUNCIONES"
    ''' <summary>
    ''' The Alias strings are the exact exported entry names in the native library; a mismatch fails
    ''' only when the call is first made.
    ''' </summary>
    Private Declare Function Open_VCO Lib "VcoScale.dll" Alias "@Open_VCO$qqsp6WNDPOSoo" (ByRef wWndPos As WNDPOS, ByVal bVisible As Boolean, ByVal bShrink As Boolean) As Integer
    Private Declare Function Close_VCO Lib "VcoScale.dll" Alias "@Close_VCO$qqsv" () As Integer
    Private Declare Function IsVCO_Opened Lib "VcoScale.dll" Alias "@IsVCO_Opened$qqsv" () As Boolean
    ''' <summary>
    ''' Sends the command text in CmdBuffer and writes the reply into RspBuffer, limited to
    ''' RspBufLen characters; a return of 0 is treated as success throughout this class.
    ''' </summary>
    Private Declare Function CheckoutDlg06 Lib "VcoScale.dll" Alias "@CheckoutDlg06$qqspct1i" (ByVal CmdBuffer As StringBuilder, ByVal RspBuffer As StringBuilder, ByVal RspBufLen As Int32) As Integer
    Private Declare Function SendTare Lib "VcoScale.dll" Alias "@SendTare$qqsv" () As Int64
    Private Declare Function SendZeroSet Lib "VcoScale.dll" Alias "@SendZeroSet$qqsv" () As Int64
    Private Declare Function PriceTareFixed Lib "VcoScale.dll" Alias "@PriceTareFixed$qqso" (ByVal Estado As Boolean) As Int64
    Private Declare Function ShowVCOWindow Lib "VcoScale.dll" Alias "@ShowVCOWindow$qqso" (ByVal bVisible As Boolean) As Integer
    Private Declare Function OpenCashDrawer Lib "VcoScale.dll" Alias "@OpenCashDrawer$qqsv" () As Int64
    Private Declare Function GetCashDrawer Lib "VcoScale.dll" Alias "@GetCashDrawer$qqsv" () As Int64

    '-- Funciones de impresora
    Private Declare Function UC_Lpt1Open Lib "VcoScale.dll" Alias "@UC_Lpt1Open$qqsv" () As IntPtr
    Private Declare Function UC_Lpt1Close Lib "VcoScale.dll" Alias "@UC_Lpt1Close$qqspv" (ByVal HandImp As IntPtr) As Int64
    Private Declare Function UC_Lpt1Write Lib "VcoScale.dll" Alias "@UC_Lpt1Write$qqspvpci" (ByVal HandImp As IntPtr, ByVal BufferTx As String, ByVal NumBytes As Int64) As Boolean
    Private Declare Function UC_Lpt1Read Lib "VcoScale.dll" Alias "@UC_Lpt1Read$qqspvpcpi" (ByVal HandImp As IntPtr, ByVal BufferRx As String, ByRef NumBytes As Int64) As Int64
    Private Declare Function UC_Lpt1GetState Lib "VcoScale.dll" Alias "@UC_Lpt1GetState$qqspv" (ByVal HandImp As IntPtr) As Int64
    Private Declare Function UC_GetKeyboardType Lib "VcoScale.dll" Alias "@UC_GetKeyboardType$qqsv" () As Int64
    Private Declare Function UC_Lpt1SetReadTimeout Lib "VcoScale.dll" Alias "@Lpt1SetReadTimeout$qqspvi" (ByVal HandImp As IntPtr, ByVal Tiempo As Int64) As Int64
    Private Declare Function LoadLogo Lib "VcoScale.dll" Alias "@LoadLogo$qqspci" (ByVal Ruta As String, ByVal NumLogo As Integer) As Integer
    Private Declare Function PrintLogo Lib "VcoScale.dll" Alias "@PrintLogo$qqsi" (ByVal NumLogo As Integer) As Integer
    Private Declare Function PrintLabel Lib "VcoScale.dll" Alias "@PrintLabel$qqsv" () As Integer
    Private Declare Function LoadLogoExt Lib "VcoScale.dll" Alias "@LoadLogoExt$qqspcii" (ByVal Ruta As String, ByVal NumLogo As Integer, ByVal Mode As Integer) As Integer
    Private Declare Function SetVCOWndPos Lib "VcoScale.dll" Alias "@SetVCOWndPos$qqsp6WNDPOS" (ByRef Ventana As WNDPOS) As Int64
    Private Declare Function GetVCOWndPos Lib "VcoScale.dll" Alias "@GetVCOWndPos$qqsp6WNDPOS" (ByRef Ventana As WNDPOS) As Int64
    ''' <summary>
    ''' Second ShowVCOWindow declaration with Int64 parameter and return; OcultarVisor passes a
    ''' Boolean, so the Boolean overload above is the one it binds to.
    ''' </summary>
    Private Declare Function ShowVCOWindow Lib "VcoScale.dll" Alias "@ShowVCOWindow$qqso" (ByVal Visible As Int64) As Int64
    Private Declare Function IsVCOWndVisible Lib "VcoScale.dll" Alias "@IsVCOWndVisible$qqsv" () As Int64
    Private Declare Function ShrinkVCOWindow Lib "VcoScale.dll" Alias "@ShrinkVCOWindow$qqso" (ByVal Encoger As Boolean) As Int64

    '-- Declaración de variables
    Private Shared CmdBuf As StringBuilder = New StringBuilder(128)
    ''' <summary>
    ''' CmdBuf and RspBuf are shared by all commands: each command clears CmdBuf before building,
    ''' and parsing reads whatever the last Enviar left in RspBuf, so interleaved calls would mix
    ''' frames.
    ''' </summary>
    Private Shared RspBuf As StringBuilder = New StringBuilder(128)
    Private Shared MiWndPos As WNDPOS
    Private Shared RetVal As Integer
    ''' <summary>
    ''' Each entry is 16 characters of 0/1 with the last character as bit 0; VCOCheckSums rotates
    ''' them by the counts the unit sends.
    ''' </summary>
    Private Shared CS() As String = {"0100011100010001", "0000100000010101", "0001101010110101", "1011011110100001", "1111000000100101"}
    Private Shared KW() As String = {"1111001100110110", "0100101101000111", "1011111001101010", "0010010100100111", "0110011100011110"}
    ''' <summary>
    ''' Receive the four-hex-digit rotated values for indexes 0–4 from VCOCheckSums.
    ''' </summary>
    Private Shared ulCS(5) As String
    Private Shared ulKW(5) As String
    ''' <summary>
    ''' Recreated and disposed by each GetPeso call; its Elapsed handler counts seconds in
    ''' ireintentos.
    ''' </summary>
    Private Shared WithEvents RelojPeso As System.Timers.Timer

    '**************************
    '   Tabla de caracteres
    '**************************
    Private Shared Caracteres(256) As String
#End Region

#Region "PESAR"
    ''' <summary>
    ''' Places the vendor window at the origin and the customer window 240 units down, then opens
    ''' the display visible and shrunk; VCOWidth and VCOHeight are left at 0.
    ''' </summary>
    Public Shared Sub AbrirVisor()
        Try
            MiWndPos.VendLeft = 0
            MiWndPos.VendTop = 0
            MiWndPos.CustLeft = 0
            MiWndPos.CustTop = 240
            MiWndPos.FullWidth = True     '-- true: Visualizar sólo 1 línea
            '-- (cuando se ha abierto con todas las líneas)
            MiWndPos.Alignment = 0
            ' Any nonzero return is reported with its numeric code; the class keeps going either
            ' way.
            RetVal = Open_VCO(MiWndPos, True, True)
            If RetVal <> 0 Then
                MsgBox("Error opening VCO...:" & RetVal)
            End If
        Catch ex As Exception
            MsgBox("Error:" & ex.Message)
        End Try
    End Sub
    Public Shared Sub CerrarVisor()
        Try
            ' Any exception from closing is swallowed, so this can be called even if the display
            ' never opened.
            RetVal = Close_VCO()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Sends the current CmdBuf and returns the native status; 128 matches the capacity given to
    ''' RspBuf.
    ''' </summary>
    Private Shared Function Enviar() As Int64
        Enviar = CheckoutDlg06(CmdBuf, RspBuf, 128)
    End Function
    ''' <summary>
    ''' Rotates a 16-bit pattern right by NumBits and returns it as four hex digits; e.g.
    ''' "0000000000000001" rotated by 1 moves bit 0 to bit 15 and gives "8000", and NumBits 0
    ''' returns the value unchanged.
    ''' </summary>
    Private Shared Function RotarDrcha(ByRef CadenaEnt As String, ByVal NumBits As Integer) As String
        Dim bCodigo(0 To 15) As Byte
        Dim bRotado(0 To 15) As Byte
        Dim i As Integer
        Dim ulCod As Int64
        Try
            'Cogemos los bits uno a uno
            For i = 0 To 15
                ' Mid is 1-based, so position 16 - i puts the last character into bCodigo(0),
                ' making the string's rightmost digit the low bit.
                bCodigo(i) = CByte(Mid(CadenaEnt, 16 - i, 1))
            Next i
            'Desplazamos uno a uno
            For i = 0 To (15 - NumBits)
                ' Bit NumBits + i drops to position i; the loop below wraps the low NumBits bits
                ' into the top positions.
                bRotado(i) = bCodigo(NumBits + i)
            Next i
            'Rotamos los bits que giran
            For i = 1 To NumBits
                bRotado(15 - NumBits + i) = bCodigo(i - 1)
            Next i
            'Aqui los recogemos en un entero
            ulCod = 0
            For i = 0 To 15
                ulCod = ulCod + bRotado(i) * (2 ^ i)
            Next i
            ' Hex never exceeds four digits for a 16-bit value, so the pad count stays between 0
            ' and 3, e.g. 0x2A becomes "002A".
            Return "".PadLeft(4 - Len(Hex(ulCod)), "0") & Hex(ulCod)
        Catch ex As Exception
            ' A character other than 0–9 makes CByte or the sum fail, and the caller then receives
            ' an empty string for that word.
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Mirror of RotarDrcha rotating left: "0000000000000001" rotated by 1 gives "0002", and the
    ''' top NumBits bits wrap to the bottom.
    ''' </summary>
    Private Shared Function RotarIzda(ByRef CadenaEnt As String, ByVal NumBits As Integer) As String
        Dim bCodigo(0 To 15) As Byte
        Dim bRotado(0 To 15) As Byte
        Dim i As Integer
        Dim ulCod As Int64
        Try
            'Cogemos los bits uno a uno
            For i = 0 To 15
                bCodigo(i) = CByte(Mid(CadenaEnt, 16 - i, 1))
            Next i
            'Rotamos los bits que giran
            For i = 0 To NumBits - 1
                bRotado(i) = bCodigo(16 - NumBits + i)
            Next i
            'Desplazamos los bits que no giran
            For i = 0 To 15 - NumBits
                bRotado(NumBits + i) = bCodigo(i)
            Next i
            'Aqui los recogemos en un entero
            ulCod = 0
            For i = 0 To 15
                ulCod = ulCod + bRotado(i) * (2 ^ i)
            Next i
            Return "".PadLeft(4 - Len(Hex(ulCod)), "0") & Hex(ulCod)
        Catch ex As Exception
            RotarIzda = ""
        End Try
    End Function
    ''' <summary>
    ''' Builds the checksum payload by rotating each CS word left by Izda and each KW word right by
    ''' Drcha, then interleaving them as CS0 KW0 CS1 KW1 …, five pairs of four hex digits for 40
    ''' characters.
    ''' </summary>
    Private Shared Function VCOCheckSums(ByVal Izda As Integer, ByVal Drcha As Integer) As String
        Dim i As Integer
        Try
            VCOCheckSums = ""
            For i = 0 To 4
                ulCS(i) = RotarIzda(CS(i), Izda)
                ulKW(i) = RotarDrcha(KW(i), Drcha)
            Next i
            For i = 0 To 4
                VCOCheckSums = VCOCheckSums & ulCS(i) & ulKW(i)
            Next i
        Catch ex As Exception
            ' On any failure the payload becomes empty after a message and a beep, and InterpDlg06
            ' still sends the frame.
            MsgBox("VCOCheckSums Error: " & ex.Message)
            VCOCheckSums = ""
            Beep()
        End Try
    End Function
    ''' <summary>
    ''' Maps the reply in RspBuf to a status code: ACK 0, NAK 1, record "02" gives 2, record "09"
    ''' gives the two-digit code it carries, and record "11" gives 150, 0 or 10 after a checksum
    ''' exchange; any other reply leaves the function's default of 0.
    ''' </summary>
    Private Shared Function InterpDlg06() As Int64
        ' The first reply character selects the branch; characters 2–3 then hold the record
        ' number, read with 1-based Mid.
        Select Case Asc(Mid(RspBuf.ToString, 1, 1))
            Case ACK
                Return 0
            Case NAK
                Return 1
            Case STX
                Select Case Mid(RspBuf.ToString, 2, 2)
                    Case "02"
                        '-- No permitido
                        Return 2
                    Case "09"
                        '-- Código de error
                        Return Val(Mid(RspBuf.ToString, 5, 2))
                    Case "11"   '-- EOT -- ENQ
                        Select Case Mid(RspBuf.ToString, 5, 1)
                            Case "0"
                                Return 150
                            Case "1"
                                Return 0
                            Case "2"
                                '-- Error: no se ha encontrado la secuencia de comandos.
                                nCRC_CS_Left = Val("&H" & Mid(RspBuf.ToString, 6, 1))
                                nCRC_KW_Right = Val("&H" & Mid(RspBuf.ToString, 7, 1))
                                '-- Comprobar el CRC.
                                CmdBuf.Remove(0, CmdBuf.Length)
                                CmdBuf.Append(Convert.ToChar(EOT))
                                CmdBuf.Append(Convert.ToChar(STX))
                                CmdBuf.Append("10")
                                CmdBuf.Append(Convert.ToChar(ESC))
                                ' Record 10 carries the 40-character checksum payload between ESC
                                ' and ETX; the reply to this send is not inspected.
                                CmdBuf.Append(VCOCheckSums(nCRC_CS_Left, nCRC_KW_Right))
                                CmdBuf.Append(Convert.ToChar(ETX))
                                CmdBuf.Append(Convert.ToChar(0))    '-- Incluir el '\0' del final.
                                Enviar()
                                '-- Cerrar el comando DLG-06
                                CmdBuf.Remove(0, CmdBuf.Length)
                                CmdBuf.Append(Convert.ToChar(EOT))
                                CmdBuf.Append(Convert.ToChar(ENQ))
                                ' Ends the dialog with EOT ENQ before returning 10, so callers
                                ' resend their own command after this exchange.
                                Enviar()
                                Return 10
                        End Select
                End Select
        End Select
    End Function
    ''' <summary>
    ''' Polls the unit with EOT ENQ and, on record "02", reads weight and amount into the ByRef
    ''' arguments and returns 0; a native send failure is returned unchanged.
    ''' </summary>
    Private Shared Function VCOPesar(ByRef Peso As Int64, ByRef Importe As Int64) As Int64
        '-- Comprobar el estado del DLG-06.
        CmdBuf.Remove(0, CmdBuf.Length)
        CmdBuf.Append(Convert.ToChar(EOT))
        CmdBuf.Append(Convert.ToChar(ENQ))
        CmdBuf.Append(Convert.ToChar(0))    '-- Incluir '\0' al final
        VCOPesar = Enviar()
        If VCOPesar = 0 Then
            VCOPesar = InterpDlg06()   '-- Mirar respuesta de la unidad.
            Select Case VCOPesar
                ' Only codes 1 and 2 continue; 0 (plain ACK) and every other code fall to Case
                ' Else and become 22.
                Case 1 To 2
                    Select Case VCOPesar
                        Case 2
                            '-- Tomar datos del peso, precio, etc.
                            Peso = CType(Mid(RspBuf.ToString, 7, 5), Int64)
                            Importe = CType(Mid(RspBuf.ToString, 20, 6), Int64)
                            VCOPesar = 0
                        Case 1
                            ' After a NAK, record 08 is sent and its reply decoded, so the result
                            ' is whatever InterpDlg06 makes of that second reply.
                            CmdBuf.Remove(0, CmdBuf.Length)
                            CmdBuf.Append(Convert.ToChar(EOT))
                            CmdBuf.Append(Convert.ToChar(STX))
                            CmdBuf.Append("08")
                            CmdBuf.Append(Convert.ToChar(ETX))
                            CmdBuf.Append(Convert.ToChar(0))    '-- Incluir el '\0' del final.
                            Enviar()
                            VCOPesar = InterpDlg06()
                    End Select
                Case Else
                    ' 22 is one of the codes ObtenerPeso treats as "not positioned", which makes
                    ' GetPeso poll again.
                    VCOPesar = 22
            End Select
        Else
            Return VCOPesar  ' Error
        End If
    End Function
    ''' <summary>
    ''' Converts VCOPesar's result into 0 with dPeso filled, 99 for codes 20 and 22 so the caller
    ''' retries, or -1 after a warning box for codes 1, 2, 10–13, 21 and 30–32.
    ''' </summary>
    Private Shared Function ObtenerPeso(ByRef dPeso As Double) As Integer
        Dim Peso As Int64
        Dim Importe As Int64
        Dim devolver As Int64
        devolver = VCOPesar(Peso, Importe)
        If devolver = 0 Then
            ' The raw weight is divided by 1000 and rounded to three decimals; e.g. 1250 gives
            ' "1.250", converted back to 1.25 when assigned to the Double.
            dPeso = Format(Peso / 1000, "0.000").ToString
            Return 0
        Else
            Select Case devolver
                Case 1 To 32
                    Select Case devolver
                        Case 1, 2, 10, 11, 12, 13
                            DevExpress.XtraEditors.XtraMessageBox.Show(Aplicacion.CadenaTraducida("Generico", "msg_BalanzaInestable", False), Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return -1
                        Case 20, 22
                            '"SIN POSICIONAR"
                            Return 99
                        Case 21
                            DevExpress.XtraEditors.XtraMessageBox.Show("RECOLOCAR ARTÍCULO", Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return -1
                        Case 30
                            DevExpress.XtraEditors.XtraMessageBox.Show("PESO INSUFICIENTE", Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return -1
                        Case 31
                            DevExpress.XtraEditors.XtraMessageBox.Show("PESO < 0", Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return -1
                        Case 32
                            DevExpress.XtraEditors.XtraMessageBox.Show("SOBRECARGA", Aplicacion.CadenaTraducida("Generico", "msg_Aviso", False), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return -1
                    End Select
            End Select
        End If
    End Function
    ''' <summary>
    ''' Sends the price, reads the weight once, and while the reply means "not positioned" keeps
    ''' reading until about eleven timer ticks pass; returns the weight on success and 0 on any
    ''' other code.
    ''' </summary>
    Public Shared Function GetPeso(ByVal dPrecio As Double) As Double
        Dim sPrecio As String = ""
        ' Price is sent in hundredths, e.g. 12.5 becomes "1250" and then "001250"; only six
        ' characters go out, so the price must stay below 10000.00 to arrive intact.
        sPrecio = dPrecio * 100
        sPrecio = sPrecio.PadLeft(6, "0")
        If SetPrecio(sPrecio) = 0 Then
            Dim dcantidad As Double = 0
            Dim icod As Integer
            icod = ObtenerPeso(dcantidad)
            Application.DoEvents()
            ' The timer starts after the first reading, so the retry window is counted from then.
            RelojPeso = New System.Timers.Timer()

            With RelojPeso
                .AutoReset = True
                .Interval = 1000
                .Start()
            End With
            ireintentos = 0
            ' Only code 99 keeps the loop going; -1 or 0 from ObtenerPeso ends it immediately.
            Do While icod = 99
                icod = ObtenerPeso(dcantidad)
                ' The Elapsed handler adds 1 per second on a timer thread, so the loop exits once
                ' the count reaches 11.
                If ireintentos > 10 Then
                    RelojPeso.Stop()
                    Exit Do
                Else
                    ' DoEvents keeps the UI responsive while this loop polls the scale in a tight
                    ' cycle.
                    Application.DoEvents()
                End If
            Loop
            RelojPeso.Dispose()
            If icod = 0 Then
                Return dcantidad
            Else
                Return 0
            End If

        End If
    End Function
    Private Shared ireintentos As Integer = 0
    Private Shared Sub RelojPeso_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles RelojPeso.Elapsed
        ireintentos = ireintentos + 1
    End Sub
    ''' <summary>
    ''' Sends record 01 with the six-character price between ESC marks. Returns 0 when accepted; after
    ''' a checksum exchange (10) record 01 is sent again and its reply decides the result.
    ''' </summary>
    Private Shared Function SetPrecio(ByVal Precio As String) As Int64
        Dim ret As Int64
        Dim pr = Precio.ToString
        CmdBuf.Remove(0, CmdBuf.Length)
        CmdBuf.Append(Convert.ToChar(EOT))
        CmdBuf.Append(Convert.ToChar(STX))
        ' Appending the integers 0 and 1 adds the digit characters "0" and "1", forming the record
        ' number, unlike Convert.ToChar(0) which adds the terminating null.
        CmdBuf.Append(0)
        CmdBuf.Append(1)
        CmdBuf.Append(Convert.ToChar(ESC))
        CmdBuf.Append(Mid(Precio, 1, 1))
        CmdBuf.Append(Mid(Precio, 2, 1))
        CmdBuf.Append(Mid(Precio, 3, 1))
        CmdBuf.Append(Mid(Precio, 4, 1))
        CmdBuf.Append(Mid(Precio, 5, 1))
        CmdBuf.Append(Mid(Precio, 6, 1))
        CmdBuf.Append(Convert.ToChar(ESC))
        CmdBuf.Append(Convert.ToChar(ETX))
        CmdBuf.Append(Convert.ToChar(0))    '-- Incluir el '\0' del final.
        ret = Enviar()
        If ret = 0 Then
            ret = InterpDlg06()
            Select Case ret
                Case 0 To 10
                    Select Case ret
                        Case 0
                            Return 0

                        Case 1
                            Return ret
                        ' After the checksum exchange record 01 is resent with Precio and its
                        ' reply is interpreted.
                        Case 10
                            CmdBuf.Remove(0, CmdBuf.Length)
                            CmdBuf.Append(Convert.ToChar(EOT))
                            CmdBuf.Append(Convert.ToChar(STX))
                            CmdBuf.Append(0)
                            CmdBuf.Append(1)
                            CmdBuf.Append(Convert.ToChar(ESC))
                            CmdBuf.Append(Mid(Precio, 1, 1))
                            CmdBuf.Append(Mid(Precio, 2, 1))
                            CmdBuf.Append(Mid(Precio, 3, 1))
                            CmdBuf.Append(Mid(Precio, 4, 1))
                            CmdBuf.Append(Mid(Precio, 5, 1))
                            CmdBuf.Append(Mid(Precio, 6, 1))
                            CmdBuf.Append(Convert.ToChar(ESC))
                            CmdBuf.Append(Convert.ToChar(ETX))
                            CmdBuf.Append(Convert.ToChar(0))    '-- Incluir el '\0' del final.
                            ret = Enviar()
                            If ret = 0 Then ret = InterpDlg06()
                            Return ret
                        Case Else
                            Return ret
                    End Select
                ' Codes above 10, such as 150 from a record "11" reply, are passed back unchanged;
                ' GetPeso then skips weighing.
                Case Else
                    Return ret
            End Select
        Else
            Return ret  'Error
        End If
    End Function
    ''' <summary>
    ''' These wrappers discard the native return values, so failures of tare, zero or drawer
    ''' commands go unnoticed by callers.
    ''' </summary>
    Public Shared Sub Tarar()
        SendTare()
    End Sub
    Public Shared Sub DesTarar()
        PriceTareFixed(False)
    End Sub
    Public Shared Sub BalanzaZero()
        SendZeroSet()
    End Sub
    Public Shared Sub AbrirCajon()
        OpenCashDrawer()
    End Sub
    Public Shared Sub OcultarVisor(ByVal bVisible As Boolean)
        ' The window is shown when bVisible is False and hidden when it is True.
        ShowVCOWindow(Not bVisible)
    End Sub

#End Region

#Region "Rutinas de Impresión"
    ''' <summary>
    ''' Prints only if ImpresoraOK succeeds; that check leaves the port open, so this routine closes
    ''' it after the paper feed, and an exception in between skips the close.
    ''' </summary>
    Public Shared Sub Imprimir(ByVal aTexto As ArrayList, ByVal bLogo As Boolean)

        Try
            If ImpresoraOK(0) = True Then
                If bLogo Then PrintLogo(0)
                ImprimirTicket(aTexto)

                SacarPapel()
                CerrarImpresion()

            End If
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the port and selects ticket (0) or label (1) mode before reading the state; states -1,
    ''' 1, 2 and 4 show a message, close the port and return False, and any other state returns True
    ''' with the port left open.
    ''' </summary>
    Private Shared Function ImpresoraOK(ByVal Impresora As Integer) As Boolean
        Dim msg As String = ""
        ImpresoraOK = False

        Select Case Impresora
            Case 0
                msg = "IMPRESORA TICKETS"
            Case 1
                msg = "IMPRESORA ETIQUETAS"
        End Select

        AbrirImpresion()
        SelectModoPrint((Impresora))

        Select Case EstadoImpresora()
            Case -1 '### ERROR EN IMPRESORA ###
                MsgBox("ERROR EN " & msg)
                CerrarImpresion()
                Exit Function
            Case 1 '### IMPRESORA OCUPADA ###
                MsgBox(msg & " OCUPADA")
                CerrarImpresion()
                Exit Function
            Case 2 '### NO HAY PAPEL ###
                MsgBox(msg & " SIN PAPEL")
                CerrarImpresion()
                Exit Function
            Case 4 '### ERROR DE CUALQUIER TIPO ###
                MsgBox("ERROR DE " & msg)
                CerrarImpresion()
                Exit Function
        End Select

        ImpresoraOK = True

    End Function

    Private Shared Sub AbrirImpresion()
        HandImp = UC_Lpt1Open()
    End Sub
    Private Shared Sub CerrarImpresion()
        UC_Lpt1Close(HandImp)
    End Sub
    Private Shared Function EstadoImpresora() As Int64
        EstadoImpresora = UC_Lpt1GetState(HandImp)
    End Function
    Private Shared Sub SelectModoPrint(ByVal Tipo As Integer)
        Select Case Tipo
            Case 0 '### IMPRESION POR TICKETS ###
                ' ESC "V" followed by the mode digit, expecting a one-byte reply that is not
                ' examined.
                VCOImprimirRx(Convert.ToChar(ESC) & "V" & 0, 1, "")
            Case 1 '### IMPRESION POR LABELS ###
                VCOImprimirRx(Convert.ToChar(ESC) & "V" & 1, 1, "")
        End Select
    End Sub
    Private Shared Sub VCOImprimirRx(ByVal sCad As String, ByVal BytesRx As Int64, ByVal sRespuesta As String)
        ImprimirVCORx(sCad, BytesRx, sRespuesta)
    End Sub
    ''' <summary>
    ''' Writes the whole text then reads up to BytesRx bytes; the return is the write result
    ''' converted from Boolean.
    ''' </summary>
    Private Shared Function ImprimirVCORx(ByVal sTexto As String, ByVal BytesRx As Int64, ByRef sRespuesta As String) As Int64
        Dim Resp As String = ""
        ImprimirVCORx = UC_Lpt1Write(HandImp, sTexto, sTexto.Length())
        UC_Lpt1Read(HandImp, Resp, BytesRx)
        sRespuesta = Resp
    End Function
    Private Shared Sub SacarPapel()
        ' Switches to font code 4 and then sends eight blank lines to push the ticket out.
        ImprimirTipoFuente(4)
        For ind = 0 To 7
            ImprimirSaltoLinea()
        Next
    End Sub
    Private Shared Sub ImprimirSaltoLinea()
        VCOImprimirCR(" ")
    End Sub
    Private Shared Sub VCOImprimirCR(ByVal sCad As String)
        ImprimirVCO(sCad & vbCrLf)
    End Sub
    Private Shared Sub VCOImprimir(ByVal sCad As String)
        ImprimirVCO(sCad)
    End Sub
    Private Shared Function ReempCaracImp(ByVal sCad As String) As String
        On Error GoTo L0
        Dim i As Integer
        Dim Cad As String = ""
        For i = 0 To sCad.Length() - 1
            Cad = Cad & Caracteres(Asc(Mid$(sCad, i)))
        Next i
        Return Cad
L0:
        Resume Next
    End Function

    ''' <summary>
    ''' Maps font numbers 1, 2, 3, 4, 6 and 8 to printer escape codes sent after ESC.
    ''' </summary>
    Private Shared Sub ImprimirTipoFuente(ByVal Tipo As Integer)
        Dim sCad As String
        Try
            sCad = ""
            Select Case Tipo
                Case 1
                    sCad = "F0101;"
                Case 2
                    sCad = "F02020"
                Case 3
                    sCad = "F02023"
                Case 4
                    sCad = "F01014"
                Case 6
                    sCad = "F01016"
                Case 8
                    sCad = "F01018"
            End Select
            ImprimirVCO(Convert.ToChar(ESC) & sCad)
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub

    Private Shared Function ImprimirVCO(ByVal sTexto As String) As Int64
        Dim ret As Boolean
        ret = UC_Lpt1Write(HandImp, sTexto, sTexto.Length())
    End Function
    ''' <summary>
    ''' Splits each entry into plain text and four-character "#" tags: text collects in sLinea and
    ''' is written when a tag appears, then the tag switches font or feeds a line, e.g. "Total
    ''' 5#LFF" prints "Total 5" then a line break.
    ''' </summary>
    Private Shared Sub ImprimirTicket(ByVal aTexto As ArrayList)
        Dim i As Integer
        Dim sLinea As String = ""
        Dim join As String
        Dim sTextoSinEtiqueta As String
        '-- Imprimir las líneas del documento original.
        Try
            For x As Integer = 0 To aTexto.Count - 1
                sTextoSinEtiqueta = CType(aTexto.Item(x), String)
                ' A Nothing or empty entry prints a blank line; text left in sLinea after an
                ' entry's last tag carries into the next entry.
                If Not sTextoSinEtiqueta Is Nothing AndAlso sTextoSinEtiqueta.Length > 0 Then
                    For i = 0 To (sTextoSinEtiqueta.Length - 1)
                        If sTextoSinEtiqueta.Substring(i, 1) = "#" Then
                            If sLinea.Length > 0 Then
                                ' A pending line made only of spaces and tabs prints as a blank
                                ' line rather than as that whitespace.
                                join = Replace(Trim(sLinea), vbTab, "")
                                If join = "" Then
                                    ImprimirSaltoLinea()
                                Else
                                    ' VCOImprimir adds no line break, so a text line ends only
                                    ' where a following #LFF tag or blank line supplies it.
                                    VCOImprimir(sLinea)
                                End If
                                sLinea = ""
                            End If
                            ' Every "#" starts a four-character tag; with fewer than four
                            ' characters left it is read padded with spaces and skipped as an
                            ' unknown tag.
                            Select Case sTextoSinEtiqueta.PadRight(i + 4).Substring(i, 4)
                                Case "#DBD"
                                    ImprimirTipoFuente(3)
                                Case "#PBD"
                                    ImprimirTipoFuente(1)
                                Case "#DLB"
                                    ImprimirTipoFuente(3)
                                Case "#BLD"
                                    ImprimirTipoFuente(1)
                                Case "#COM"
                                    ImprimirTipoFuente(2)
                                Case "#DBF", "#PBF", "#FDL", "#BLF", "#COF"
                                    ImprimirTipoFuente(4)
                                Case "#LFF"
                                    ImprimirSaltoLinea()
                            End Select
                            ' Together with the For loop's own step this skips the four tag
                            ' characters, so tag letters never reach sLinea.
                            i = i + 3
                        Else
                            If i < sTextoSinEtiqueta.Length Then
                                sLinea = sLinea & sTextoSinEtiqueta.Substring(i, 1)
                            End If

                        End If
                    Next
                Else
                    ImprimirSaltoLinea()
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region
End Class
