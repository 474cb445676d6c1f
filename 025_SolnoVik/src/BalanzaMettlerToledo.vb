Imports System.Text

''' <summary>
''' Scale with ticket printer and cash drawer (Mettler Toledo, VCO unit) driven through VcoScale.dll:
''' what DirectPrintHelper sends to a peripheral of port type X named METTLERTOLEDO.
''' </summary>
Public Class BalanzaMettlerToledo

    Private Declare Function OpenCashDrawer Lib "VcoScale.dll" Alias "@OpenCashDrawer$qqsv" () As Int64
    Private Declare Function UC_Lpt1Open Lib "VcoScale.dll" Alias "@UC_Lpt1Open$qqsv" () As IntPtr
    Private Declare Function UC_Lpt1Close Lib "VcoScale.dll" Alias "@UC_Lpt1Close$qqspv" (ByVal HandImp As IntPtr) As Int64
    Private Declare Function UC_Lpt1Write Lib "VcoScale.dll" Alias "@UC_Lpt1Write$qqspvpci" (ByVal HandImp As IntPtr, ByVal BufferTx As String, ByVal NumBytes As Int64) As Boolean
    Private Declare Function PrintLogo Lib "VcoScale.dll" Alias "@PrintLogo$qqsi" (ByVal NumLogo As Integer) As Integer

    ''' <summary>
    ''' Prints the lines on the scale's printer, the stored logo 0 first when bLogo is set.
    ''' </summary>
    Public Shared Sub Imprimir(ByVal aTexto As ArrayList, ByVal bLogo As Boolean)
        Try
            Dim HandImp As IntPtr = UC_Lpt1Open()
            If bLogo Then PrintLogo(0)
            If aTexto IsNot Nothing Then
                For Each Linea As String In aTexto
                    UC_Lpt1Write(HandImp, Linea & vbCrLf, Linea.Length + 2)
                Next
            End If
            UC_Lpt1Close(HandImp)
        Catch ex As Exception
            MsgBox("Error: " & ex.Message)
        End Try
    End Sub

    Public Shared Sub AbrirCajon()
        OpenCashDrawer()
    End Sub

End Class
