Imports System.Drawing.Printing

''' <summary>
''' The printers of this machine: the default one, and whether a printer name (local or
''' \\server\printer) is installed.
''' </summary>
Public Class Printer

    Public Shared Function GetDefault() As String
        Try
            Return New PrinterSettings().PrinterName
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Class

Public Class PrinterProperties

    Public Shared Function ExistsUNC(ByVal strImpresora As String) As Boolean
        Try
            For Each strNombre As String In PrinterSettings.InstalledPrinters
                If String.Compare(strNombre, strImpresora, True) = 0 Then Return True
            Next
        Catch ex As Exception
        End Try
        Return False
    End Function

End Class

''' <summary>
''' Hides and shows the Windows task bar while the till runs full screen. Where there is no
''' Windows task bar nothing changes.
''' </summary>
Public Class TaskBar

    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    Private Declare Function ShowWindow Lib "user32" (ByVal hwnd As IntPtr, ByVal nCmdShow As Integer) As Integer

    Private Const SW_HIDE As Integer = 0
    Private Const SW_SHOW As Integer = 5

    Private Shared Sub Mostrar(ByVal intModo As Integer)
        Try
            Dim hWnd As IntPtr = FindWindow("Shell_TrayWnd", Nothing)
            If hWnd <> IntPtr.Zero Then ShowWindow(hWnd, intModo)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Hides the task bar.
    ''' </summary>
    Public Shared Sub Taskbar()
        Mostrar(SW_HIDE)
    End Sub

    Public Shared Sub Show()
        Mostrar(SW_SHOW)
    End Sub

End Class
