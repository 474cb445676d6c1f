' Twenty-six event-argument types, each a subclass of AsyncCompletedEventArgs whose only member is
' a constructor that forwards its three arguments to the base. The types share no state and none
' refers to another; a completion handler reads Error, Cancelled and UserState, all inherited.
' Every constructor is Friend, so instances can be made only inside this assembly, while code
' anywhere can receive and read them. No type declares a Result property, so a handler learns only
' whether the call failed or was cancelled and which state object it carried.
Imports System.ComponentModel

Namespace web

    ' Completion arguments named by the *CompletedEventHandler delegates in Reference.vb, whose
    ' asynchronous calls this program does not make.

    Public Class AccederOficinaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Friend limits construction to this assembly even though the class is Public, so outside
        ''' code can hold and read an instance but not create one.
        ''' </summary>
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The three values reach the base unchanged: Error returns exception, Cancelled
            ' returns cancelled and UserState returns userState, all read-only from then on.
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Each operation has its own type even though the bodies are identical, so each handler
    ''' delegate can name its own argument type; a delegate typed to one class rejects the others.
    ''' </summary>
    Public Class AccederRegistroCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' No argument is checked, so a non-null exception together with cancelled True is stored
        ''' as given.
        ''' </summary>
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' A null exception leaves Error as Nothing, which the base class uses to mean the
            ' operation ended without error.
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class ActivarTiendaCajaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' userState may be any object or Nothing; it is kept without inspection and returned as
        ''' UserState, the same reference the caller supplied.
        ''' </summary>
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class ActualizarCabeceraPedidoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The class declares no fields, so an instance carries only the three values held by the
        ''' base.
        ''' </summary>
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class ActualizarCabeceraPresupuestoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Inheriting AsyncCompletedEventArgs also makes the class an EventArgs, so an instance fits
    ''' any parameter typed as EventArgs.
    ''' </summary>
    Public Class ActualizarComunicacionesTiendaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class ActualizarInventarioCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' The base's protected RaiseExceptionIfNecessary throws when Error is set or Cancelled is
        ''' True; no member in this file calls it.
        ''' </summary>
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class ActualizarPedidoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class AltaModificacionCajasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Passing cancelled True with a null exception is also accepted; Cancelled then reads True
        ''' while Error stays Nothing.
        ''' </summary>
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class AltaModificacionMesasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class AltaModificacionSeccionesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class AltaModificacionTPVCrmEstadisticaCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Construction does no work beyond storing the values, so it cannot fail for any
        ''' combination of arguments.
        ''' </summary>
        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class AltaModificacionTPVPerifericosCharsetCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class AltaModificacionTPVPerifericosCodigosDeControlCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class AltaModificacionTPVPerifericosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class AltaModificacionTiendasCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Each constructor in the file takes its parameters in the same order, exception, then
            ' cancelled, then userState, matching the base constructor.
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class AltaModificacionTpvArticulosConfiguracionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class AltaModificacionTpvParametrosAlternativosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class AltaModificacionTpvTareasAlternativosCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' Like every class here, it hides nothing from the base; Error, Cancelled and UserState behave
    ''' exactly as in AsyncCompletedEventArgs.
    ''' </summary>
    Public Class AutentificacionSydeRelCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class AutentificacionUsuarioSydeRelCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class BannerCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class BannerLoginCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class BuscarCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    ''' <summary>
    ''' The ñ is a legal identifier letter in Visual Basic; the source file's encoding must preserve
    ''' it, or the type name changes.
    ''' </summary>
    Public Class CambioDeAñoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Class CancelarAlbaranTraspasoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Error may be any Exception subtype; the base keeps that reference, so a handler can
            ' test its type to tell failures apart.
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

End Namespace
