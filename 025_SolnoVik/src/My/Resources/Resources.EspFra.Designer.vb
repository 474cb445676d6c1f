Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class ESP
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode()")> _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Devuelve la instancia de ResourceManager almacenada en caché utilizada por esta clase.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SolnoVik.ESP", GetType(ESP).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Reemplaza la propiedad CurrentUICulture del subproceso actual para todas las
        '''  búsquedas de recursos mediante esta clase de recurso fuertemente tipado.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property frmPerifericos_FormText() As String
            Get
                Return ResourceManager.GetString("frmPerifericos_FormText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Activar() As String
            Get
                Return ResourceManager.GetString("Generico_Activar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Aviso() As String
            Get
                Return ResourceManager.GetString("Generico_Aviso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Balanza() As String
            Get
                Return ResourceManager.GetString("Generico_Balanza", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_BitsDatos() As String
            Get
                Return ResourceManager.GetString("Generico_BitsDatos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_BitsParada() As String
            Get
                Return ResourceManager.GetString("Generico_BitsParada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Cajon() As String
            Get
                Return ResourceManager.GetString("Generico_Cajon", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_CharsetCC() As String
            Get
                Return ResourceManager.GetString("Generico_CharsetCC", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Configurar() As String
            Get
                Return ResourceManager.GetString("Generico_Configurar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ConfigurarAutomatico() As String
            Get
                Return ResourceManager.GetString("Generico_ConfigurarAutomatico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ConfigurarManual() As String
            Get
                Return ResourceManager.GetString("Generico_ConfigurarManual", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ControlFlujo() As String
            Get
                Return ResourceManager.GetString("Generico_ControlFlujo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Dispositivos() As String
            Get
                Return ResourceManager.GetString("Generico_Dispositivos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Documentos() As String
            Get
                Return ResourceManager.GetString("Generico_Documentos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Efectivo() As String
            Get
                Return ResourceManager.GetString("Generico_Efectivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_eticket() As String
            Get
                Return ResourceManager.GetString("Generico_eticket", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Etiquetas() As String
            Get
                Return ResourceManager.GetString("Generico_Etiquetas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Formato() As String
            Get
                Return ResourceManager.GetString("Generico_Formato", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_GrabacionKO() As String
            Get
                Return ResourceManager.GetString("Generico_GrabacionKO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_GrabacionOK() As String
            Get
                Return ResourceManager.GetString("Generico_GrabacionOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Grabar() As String
            Get
                Return ResourceManager.GetString("Generico_Grabar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_GuardarConfCajon() As String
            Get
                Return ResourceManager.GetString("Generico_GuardarConfCajon", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_GuardarConfImpr() As String
            Get
                Return ResourceManager.GetString("Generico_GuardarConfImpr", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_GuardarConfVisor() As String
            Get
                Return ResourceManager.GetString("Generico_GuardarConfVisor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Impresora() As String
            Get
                Return ResourceManager.GetString("Generico_Impresora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Impresora4() As String
            Get
                Return ResourceManager.GetString("Generico_Impresora4", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Impresora5() As String
            Get
                Return ResourceManager.GetString("Generico_Impresora5", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ImpresoraCocina1() As String
            Get
                Return ResourceManager.GetString("Generico_ImpresoraCocina1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ImpresoraCocina2() As String
            Get
                Return ResourceManager.GetString("Generico_ImpresoraCocina2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ImpresoraDoc() As String
            Get
                Return ResourceManager.GetString("Generico_ImpresoraDoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ImpresoraEtiquetas() As String
            Get
                Return ResourceManager.GetString("Generico_ImpresoraEtiquetas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ImpresoraTickets() As String
            Get
                Return ResourceManager.GetString("Generico_ImpresoraTickets", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_InfAuto() As String
            Get
                Return ResourceManager.GetString("Generico_InfAuto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Modelo() As String
            Get
                Return ResourceManager.GetString("Generico_Modelo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_NoCaja() As String
            Get
                Return ResourceManager.GetString("Generico_NoCaja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Nombre() As String
            Get
                Return ResourceManager.GetString("Generico_Nombre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_NumPeriferico() As String
            Get
                Return ResourceManager.GetString("Generico_NumPeriferico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Paridad() As String
            Get
                Return ResourceManager.GetString("Generico_Paridad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Salir() As String
            Get
                Return ResourceManager.GetString("Generico_Salir", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Scanner() As String
            Get
                Return ResourceManager.GetString("Generico_Scanner", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_SecuenciaCajon() As String
            Get
                Return ResourceManager.GetString("Generico_SecuenciaCajon", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_SecuenciaLogo() As String
            Get
                Return ResourceManager.GetString("Generico_SecuenciaLogo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_SMTPPuerto() As String
            Get
                Return ResourceManager.GetString("Generico_SMTPPuerto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_TestPrueba() As String
            Get
                Return ResourceManager.GetString("Generico_TestPrueba", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Tickets() As String
            Get
                Return ResourceManager.GetString("Generico_Tickets", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_UsuarioPwd() As String
            Get
                Return ResourceManager.GetString("Generico_UsuarioPwd", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Velocidad() As String
            Get
                Return ResourceManager.GetString("Generico_Velocidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Visor() As String
            Get
                Return ResourceManager.GetString("Generico_Visor", resourceCulture)
            End Get
        End Property
    End Class
    
    '''<summary>
    '''  Clase de recurso fuertemente tipado, para buscar cadenas traducidas, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Class FRA
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode()")> _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Devuelve la instancia de ResourceManager almacenada en caché utilizada por esta clase.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SolnoVik.FRA", GetType(FRA).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Reemplaza la propiedad CurrentUICulture del subproceso actual para todas las
        '''  búsquedas de recursos mediante esta clase de recurso fuertemente tipado.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property frmPerifericos_FormText() As String
            Get
                Return ResourceManager.GetString("frmPerifericos_FormText", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Activar() As String
            Get
                Return ResourceManager.GetString("Generico_Activar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Aviso() As String
            Get
                Return ResourceManager.GetString("Generico_Aviso", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Balanza() As String
            Get
                Return ResourceManager.GetString("Generico_Balanza", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_BitsDatos() As String
            Get
                Return ResourceManager.GetString("Generico_BitsDatos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_BitsParada() As String
            Get
                Return ResourceManager.GetString("Generico_BitsParada", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Cajon() As String
            Get
                Return ResourceManager.GetString("Generico_Cajon", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_CharsetCC() As String
            Get
                Return ResourceManager.GetString("Generico_CharsetCC", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Configurar() As String
            Get
                Return ResourceManager.GetString("Generico_Configurar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ConfigurarAutomatico() As String
            Get
                Return ResourceManager.GetString("Generico_ConfigurarAutomatico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ConfigurarManual() As String
            Get
                Return ResourceManager.GetString("Generico_ConfigurarManual", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ControlFlujo() As String
            Get
                Return ResourceManager.GetString("Generico_ControlFlujo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Dispositivos() As String
            Get
                Return ResourceManager.GetString("Generico_Dispositivos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Documentos() As String
            Get
                Return ResourceManager.GetString("Generico_Documentos", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Efectivo() As String
            Get
                Return ResourceManager.GetString("Generico_Efectivo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_eticket() As String
            Get
                Return ResourceManager.GetString("Generico_eticket", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Etiquetas() As String
            Get
                Return ResourceManager.GetString("Generico_Etiquetas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Formato() As String
            Get
                Return ResourceManager.GetString("Generico_Formato", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_GrabacionKO() As String
            Get
                Return ResourceManager.GetString("Generico_GrabacionKO", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_GrabacionOK() As String
            Get
                Return ResourceManager.GetString("Generico_GrabacionOK", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Grabar() As String
            Get
                Return ResourceManager.GetString("Generico_Grabar", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_GuardarConfCajon() As String
            Get
                Return ResourceManager.GetString("Generico_GuardarConfCajon", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_GuardarConfImpr() As String
            Get
                Return ResourceManager.GetString("Generico_GuardarConfImpr", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_GuardarConfVisor() As String
            Get
                Return ResourceManager.GetString("Generico_GuardarConfVisor", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Impresora() As String
            Get
                Return ResourceManager.GetString("Generico_Impresora", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Impresora4() As String
            Get
                Return ResourceManager.GetString("Generico_Impresora4", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Impresora5() As String
            Get
                Return ResourceManager.GetString("Generico_Impresora5", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ImpresoraCocina1() As String
            Get
                Return ResourceManager.GetString("Generico_ImpresoraCocina1", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ImpresoraCocina2() As String
            Get
                Return ResourceManager.GetString("Generico_ImpresoraCocina2", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ImpresoraDoc() As String
            Get
                Return ResourceManager.GetString("Generico_ImpresoraDoc", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ImpresoraEtiquetas() As String
            Get
                Return ResourceManager.GetString("Generico_ImpresoraEtiquetas", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_ImpresoraTickets() As String
            Get
                Return ResourceManager.GetString("Generico_ImpresoraTickets", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_InfAuto() As String
            Get
                Return ResourceManager.GetString("Generico_InfAuto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Modelo() As String
            Get
                Return ResourceManager.GetString("Generico_Modelo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_NoCaja() As String
            Get
                Return ResourceManager.GetString("Generico_NoCaja", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Nombre() As String
            Get
                Return ResourceManager.GetString("Generico_Nombre", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_NumPeriferico() As String
            Get
                Return ResourceManager.GetString("Generico_NumPeriferico", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Paridad() As String
            Get
                Return ResourceManager.GetString("Generico_Paridad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Salir() As String
            Get
                Return ResourceManager.GetString("Generico_Salir", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Scanner() As String
            Get
                Return ResourceManager.GetString("Generico_Scanner", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_SecuenciaCajon() As String
            Get
                Return ResourceManager.GetString("Generico_SecuenciaCajon", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_SecuenciaLogo() As String
            Get
                Return ResourceManager.GetString("Generico_SecuenciaLogo", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_SMTPPuerto() As String
            Get
                Return ResourceManager.GetString("Generico_SMTPPuerto", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_TestPrueba() As String
            Get
                Return ResourceManager.GetString("Generico_TestPrueba", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Tickets() As String
            Get
                Return ResourceManager.GetString("Generico_Tickets", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_UsuarioPwd() As String
            Get
                Return ResourceManager.GetString("Generico_UsuarioPwd", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Velocidad() As String
            Get
                Return ResourceManager.GetString("Generico_Velocidad", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property Generico_Visor() As String
            Get
                Return ResourceManager.GetString("Generico_Visor", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
