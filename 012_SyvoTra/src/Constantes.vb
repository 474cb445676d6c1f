' DEVMODE mirrors the ANSI display-settings structure, so it can be passed by reference to
' EnumDisplaySettingsA. The public wrapper sets the structure's size and calls the API. When
' user32 or its entry point cannot be loaded, the wrapper answers with a single mode whose size is
' the primary screen's. CompareSettings checks a mode's size against strings of the form "WxH".
Imports System.Runtime.InteropServices

''' <summary>
''' Display modes for the resolution list: user32's EnumDisplaySettings where it exists; where it
''' does not (Mono outside Windows) the primary screen's current size is the only mode.
''' </summary>
Public Class Constantes

    ''' <summary>
    ''' Sequential layout with Ansi strings makes both 32-character ByValTStr fields marshal as
    ''' fixed character arrays, matching the A entry point.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> _
    Public Structure DEVMODE
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public dmDeviceName As String
        Public dmSpecVersion As Short
        Public dmDriverVersion As Short
        Public dmSize As Short
        Public dmDriverExtra As Short
        Public dmFields As Integer
        Public dmPositionX As Integer
        Public dmPositionY As Integer
        Public dmDisplayOrientation As Integer
        Public dmDisplayFixedOutput As Integer
        Public dmColor As Short
        Public dmDuplex As Short
        Public dmYResolution As Short
        Public dmTTOption As Short
        Public dmCollate As Short
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=32)> Public dmFormName As String
        Public dmLogPixels As Short
        Public dmBitsPerPel As Integer
        Public dmPelsWidth As Integer
        Public dmPelsHeight As Integer
        Public dmDisplayFlags As Integer
        Public dmDisplayFrequency As Integer
        Public dmICMMethod As Integer
        Public dmICMIntent As Integer
        Public dmMediaType As Integer
        Public dmDitherType As Integer
        Public dmReserved1 As Integer
        Public dmReserved2 As Integer
        Public dmPanningWidth As Integer
        Public dmPanningHeight As Integer
    End Structure

    <DllImport("user32.dll", EntryPoint:="EnumDisplaySettingsA")> _
    Private Shared Function EnumDisplaySettingsA(ByVal lpszDeviceName As Integer, ByVal iModeNum As Integer, ByRef lpDevMode As DEVMODE) As Boolean
    End Function

    ''' <summary>Mode iModeNum of the display (-1 = the current one); False past the last mode.</summary>
    Public Shared Function EnumDisplaySettings(ByVal lpszDeviceName As Integer, ByVal iModeNum As Integer, ByRef lpDevMode As DEVMODE) As Boolean
        Try
            ' dmSize must be set before the call. Marshal.SizeOf gives the marshalled size, not
            ' the managed one.
            lpDevMode.dmSize = CShort(Marshal.SizeOf(GetType(DEVMODE)))
            Return EnumDisplaySettingsA(lpszDeviceName, iModeNum, lpDevMode)
        Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
            ' The fallback has exactly one mode: -1 (current) and 0 both return the screen size,
            ' and 1 upward return False. The fallback fills only width and height.
            If iModeNum > 0 Then Return False
            lpDevMode.dmPelsWidth = Screen.PrimaryScreen.Bounds.Width
            lpDevMode.dmPelsHeight = Screen.PrimaryScreen.Bounds.Height
            Return True
        End Try
    End Function

    ''' <summary>True when the mode's "WxH" is already in the list.</summary>
    Public Shared Function CompareSettings(ByVal dm As DEVMODE, ByVal arAuxiliar As ArrayList) As Boolean
        ' The key is built as, for example, "1024x768". ArrayList.Contains compares with Equals,
        ' so it matches only string entries of that exact form.
        Return arAuxiliar.Contains(dm.dmPelsWidth & "x" & dm.dmPelsHeight)
    End Function

End Class
