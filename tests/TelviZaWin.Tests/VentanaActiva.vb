Imports System.Runtime.InteropServices

''' <summary>
''' Hace de gestor de ventanas en Xvfb: marca una ventana como activa en el servidor X, que es
''' donde SendKeys de Mono busca la ventana que recibe las teclas.
''' </summary>
Friend Module VentanaActiva
    <DllImport("libX11.so.6")> Private Function XOpenDisplay(ByVal nombre As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Function XDefaultRootWindow(ByVal d As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Function XInternAtom(ByVal d As IntPtr, ByVal nombre As String, ByVal soloSiExiste As Boolean) As IntPtr
    End Function
    <DllImport("libX11.so.6")> Private Function XChangeProperty(ByVal d As IntPtr, ByVal w As IntPtr, ByVal prop As IntPtr, ByVal tipo As IntPtr, ByVal formato As Integer, ByVal modo As Integer, ByRef datos As IntPtr, ByVal n As Integer) As Integer
    End Function
    <DllImport("libX11.so.6")> Private Function XCloseDisplay(ByVal d As IntPtr) As Integer
    End Function

    Sub Activar(ByVal ventana As IntPtr)
        Dim d As IntPtr = XOpenDisplay(IntPtr.Zero)
        If d = IntPtr.Zero Then Return
        XChangeProperty(d, XDefaultRootWindow(d), XInternAtom(d, "_NET_ACTIVE_WINDOW", False), XInternAtom(d, "WINDOW", False), 32, 0, ventana, 1)
        XCloseDisplay(d)
    End Sub
End Module
