#pragma warning disable 1591

/// <summary>
///    Provides strongly typed language-safe access to resources..
/// </summary>
// Esta clase ha sido generada automáticamente por StronglyTypedResourceBuilder
// una herramienta como ResGen o Visual Studio.
// Para agregar o quitar un miembro, edite el archivo .ResX y, luego, vuelva a ejecutar ResGen
// con la opción /str o recompile su proyecto de VS.
[global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0")]
[global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
[global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
internal class MensajesLog {
    
    private static global::System.Resources.ResourceManager resourceMan;
    
    private static global::System.Globalization.CultureInfo resourceCulture;
    
    [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
    internal MensajesLog() {
    }
    
    /// <summary>
    ///    Returns the cached ResourceManager instance used by this class.
    /// </summary>
    [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
    internal static global::System.Resources.ResourceManager ResourceManager {
        get {
            if (object.ReferenceEquals(resourceMan, null)) {
                global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("MensajesLog", typeof(MensajesLog).Assembly);
                resourceMan = temp;
            }
            return resourceMan;
        }
    }
    
    /// <summary>
    ///    Overrides the current thread's CurrentUICulture property for all
    ///    resource lookups using this strongly typed resource class.
    /// </summary>
    [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
    internal static global::System.Globalization.CultureInfo Culture {
        get {
            return resourceCulture;
        }
        set {
            resourceCulture = value;
        }
    }
    
    internal static string LogComandoDisplayBoolApagada {
        get {
            return ResourceManager.GetString("LogComandoDisplayBoolApagada", resourceCulture);
        }
    }
    
    internal static string LogComandoDisplaydsp {
        get {
            return ResourceManager.GetString("LogComandoDisplaydsp", resourceCulture);
        }
    }
    
    internal static string LogComandoDisplayTipo {
        get {
            return ResourceManager.GetString("LogComandoDisplayTipo", resourceCulture);
        }
    }
    
    internal static string LogErrorVersionDriverUSB {
        get {
            return ResourceManager.GetString("LogErrorVersionDriverUSB", resourceCulture);
        }
    }
    
    internal static string LogMandarComandoDisplay {
        get {
            return ResourceManager.GetString("LogMandarComandoDisplay", resourceCulture);
        }
    }
    
    internal static string LogPOSPrinterClose {
        get {
            return ResourceManager.GetString("LogPOSPrinterClose", resourceCulture);
        }
    }
    
    internal static string LogPOSPrinterDemonioClaveNotificacionCLAVE_ERROR_EP3 {
        get {
            return ResourceManager.GetString("LogPOSPrinterDemonioClaveNotificacionCLAVE_ERROR_EP3", resourceCulture);
        }
    }
    
    internal static string LogPOSPrinterDemonioClaveNotificacionFaltaPapel {
        get {
            return ResourceManager.GetString("LogPOSPrinterDemonioClaveNotificacionFaltaPapel", resourceCulture);
        }
    }
    
    internal static string LogPOSPrinterDemonioClaveNotificacionFaltaPapelTcket {
        get {
            return ResourceManager.GetString("LogPOSPrinterDemonioClaveNotificacionFaltaPapelTcket", resourceCulture);
        }
    }
    
    internal static string LogPOSPrinterDemonioClaveNotificacionRetornoPapel {
        get {
            return ResourceManager.GetString("LogPOSPrinterDemonioClaveNotificacionRetornoPapel", resourceCulture);
        }
    }
    
    internal static string LogPOSPrinterDemonioClaveNotificacionRetornoPapelTcket {
        get {
            return ResourceManager.GetString("LogPOSPrinterDemonioClaveNotificacionRetornoPapelTcket", resourceCulture);
        }
    }
    
    internal static string LogPOSPrinterDemonioClaveNotificacionTimeOut {
        get {
            return ResourceManager.GetString("LogPOSPrinterDemonioClaveNotificacionTimeOut", resourceCulture);
        }
    }
    
    internal static string LogPOSPrinterDemonioInvocado {
        get {
            return ResourceManager.GetString("LogPOSPrinterDemonioInvocado", resourceCulture);
        }
    }
    
    internal static string LogPOSPrintertimerForzarImpresion {
        get {
            return ResourceManager.GetString("LogPOSPrintertimerForzarImpresion", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapAntesPutBMP {
        get {
            return ResourceManager.GetString("LogPrintBitmapAntesPutBMP", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapAnular {
        get {
            return ResourceManager.GetString("LogPrintBitmapAnular", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapArranquecero {
        get {
            return ResourceManager.GetString("LogPrintBitmapArranquecero", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapContinuar {
        get {
            return ResourceManager.GetString("LogPrintBitmapContinuar", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapEstadoPapel {
        get {
            return ResourceManager.GetString("LogPrintBitmapEstadoPapel", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapEstadoPapel2 {
        get {
            return ResourceManager.GetString("LogPrintBitmapEstadoPapel2", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapEstadoPapel3 {
        get {
            return ResourceManager.GetString("LogPrintBitmapEstadoPapel3", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapEstadoPapelInicioBucle {
        get {
            return ResourceManager.GetString("LogPrintBitmapEstadoPapelInicioBucle", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapEstadoPapelInicioBucle2 {
        get {
            return ResourceManager.GetString("LogPrintBitmapEstadoPapelInicioBucle2", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapEstadoPapelInicioBucle3 {
        get {
            return ResourceManager.GetString("LogPrintBitmapEstadoPapelInicioBucle3", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapParada {
        get {
            return ResourceManager.GetString("LogPrintBitmapParada", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapPto1 {
        get {
            return ResourceManager.GetString("LogPrintBitmapPto1", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapPto2 {
        get {
            return ResourceManager.GetString("LogPrintBitmapPto2", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapPto2_2 {
        get {
            return ResourceManager.GetString("LogPrintBitmapPto2_2", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapPto3 {
        get {
            return ResourceManager.GetString("LogPrintBitmapPto3", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapRearranque {
        get {
            return ResourceManager.GetString("LogPrintBitmapRearranque", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapRepetir {
        get {
            return ResourceManager.GetString("LogPrintBitmapRepetir", resourceCulture);
        }
    }
    
    internal static string LogPrintBitmapTrasPutBMP {
        get {
            return ResourceManager.GetString("LogPrintBitmapTrasPutBMP", resourceCulture);
        }
    }
    
    internal static string LogScaleActivarEsperandoPesada {
        get {
            return ResourceManager.GetString("LogScaleActivarEsperandoPesada", resourceCulture);
        }
    }
    
    internal static string LogScaleActivarEsperandoPesada2 {
        get {
            return ResourceManager.GetString("LogScaleActivarEsperandoPesada2", resourceCulture);
        }
    }
    
    internal static string LogScaleAttr7IconDec {
        get {
            return ResourceManager.GetString("LogScaleAttr7IconDec", resourceCulture);
        }
    }
    
    internal static string LogScaleAttr7IconUni {
        get {
            return ResourceManager.GetString("LogScaleAttr7IconUni", resourceCulture);
        }
    }
    
    internal static string LogScaleAttr8IconDec {
        get {
            return ResourceManager.GetString("LogScaleAttr8IconDec", resourceCulture);
        }
    }
    
    internal static string LogScaleAttr8IconUni {
        get {
            return ResourceManager.GetString("LogScaleAttr8IconUni", resourceCulture);
        }
    }
    
    internal static string LogScaleBoolCambioRango {
        get {
            return ResourceManager.GetString("LogScaleBoolCambioRango", resourceCulture);
        }
    }
    
    internal static string LogScaleBoolMemorizadoTrucadoFalse {
        get {
            return ResourceManager.GetString("LogScaleBoolMemorizadoTrucadoFalse", resourceCulture);
        }
    }
    
    internal static string LogScaleBoolMemorizadoTrucadoTrue {
        get {
            return ResourceManager.GetString("LogScaleBoolMemorizadoTrucadoTrue", resourceCulture);
        }
    }
    
    internal static string LogScaleBucleEsperaRespuestaMnsPesaje5 {
        get {
            return ResourceManager.GetString("LogScaleBucleEsperaRespuestaMnsPesaje5", resourceCulture);
        }
    }
    
    internal static string LogScaleBucleEsperaRespuestaMnsPesaje5_2 {
        get {
            return ResourceManager.GetString("LogScaleBucleEsperaRespuestaMnsPesaje5_2", resourceCulture);
        }
    }
    
    internal static string LogScaleBucleNormalMnsPesaje5 {
        get {
            return ResourceManager.GetString("LogScaleBucleNormalMnsPesaje5", resourceCulture);
        }
    }
    
    internal static string LogScaleClave {
        get {
            return ResourceManager.GetString("LogScaleClave", resourceCulture);
        }
    }
    
    internal static string LogScaleClaveAutoTara {
        get {
            return ResourceManager.GetString("LogScaleClaveAutoTara", resourceCulture);
        }
    }
    
    internal static string LogScaleClaveEscrituraPasoPorCero {
        get {
            return ResourceManager.GetString("LogScaleClaveEscrituraPasoPorCero", resourceCulture);
        }
    }
    
    internal static string LogScaleClaveFijarTara {
        get {
            return ResourceManager.GetString("LogScaleClaveFijarTara", resourceCulture);
        }
    }
    
    internal static string LogScaleClaveModTrabajo {
        get {
            return ResourceManager.GetString("LogScaleClaveModTrabajo", resourceCulture);
        }
    }
    
    internal static string LogScaleClaveParamPesaje {
        get {
            return ResourceManager.GetString("LogScaleClaveParamPesaje", resourceCulture);
        }
    }
    
    internal static string LogScaleClavePasoReset {
        get {
            return ResourceManager.GetString("LogScaleClavePasoReset", resourceCulture);
        }
    }
    
    internal static string LogScaleClavePeticionPesada {
        get {
            return ResourceManager.GetString("LogScaleClavePeticionPesada", resourceCulture);
        }
    }
    
    internal static string LogScaleClaveTarar {
        get {
            return ResourceManager.GetString("LogScaleClaveTarar", resourceCulture);
        }
    }
    
    internal static string LogScaleClose11 {
        get {
            return ResourceManager.GetString("LogScaleClose11", resourceCulture);
        }
    }
    
    internal static string LogScaleClose12 {
        get {
            return ResourceManager.GetString("LogScaleClose12", resourceCulture);
        }
    }
    
    internal static string LogScaleClose13 {
        get {
            return ResourceManager.GetString("LogScaleClose13", resourceCulture);
        }
    }
    
    internal static string LogScaleClose15 {
        get {
            return ResourceManager.GetString("LogScaleClose15", resourceCulture);
        }
    }
    
    internal static string LogScaleClose16 {
        get {
            return ResourceManager.GetString("LogScaleClose16", resourceCulture);
        }
    }
    
    internal static string LogScaleClose166 {
        get {
            return ResourceManager.GetString("LogScaleClose166", resourceCulture);
        }
    }
    
    internal static string LogScaleClose17 {
        get {
            return ResourceManager.GetString("LogScaleClose17", resourceCulture);
        }
    }
    
    internal static string LogScaleClose18 {
        get {
            return ResourceManager.GetString("LogScaleClose18", resourceCulture);
        }
    }
    
    internal static string LogScaleClose19 {
        get {
            return ResourceManager.GetString("LogScaleClose19", resourceCulture);
        }
    }
    
    internal static string LogScaleClose20 {
        get {
            return ResourceManager.GetString("LogScaleClose20", resourceCulture);
        }
    }
    
    internal static string LogScaleClose200 {
        get {
            return ResourceManager.GetString("LogScaleClose200", resourceCulture);
        }
    }
    
    internal static string LogScaleClose21 {
        get {
            return ResourceManager.GetString("LogScaleClose21", resourceCulture);
        }
    }
    
    internal static string LogScaleClose22 {
        get {
            return ResourceManager.GetString("LogScaleClose22", resourceCulture);
        }
    }
    
    internal static string LogScaleClose23 {
        get {
            return ResourceManager.GetString("LogScaleClose23", resourceCulture);
        }
    }
    
    internal static string LogScaleClose24 {
        get {
            return ResourceManager.GetString("LogScaleClose24", resourceCulture);
        }
    }
    
    internal static string LogScaleClose25 {
        get {
            return ResourceManager.GetString("LogScaleClose25", resourceCulture);
        }
    }
    
    internal static string LogScaleClose26 {
        get {
            return ResourceManager.GetString("LogScaleClose26", resourceCulture);
        }
    }
    
    internal static string LogScaleClose27 {
        get {
            return ResourceManager.GetString("LogScaleClose27", resourceCulture);
        }
    }
    
    internal static string LogScaleClose28 {
        get {
            return ResourceManager.GetString("LogScaleClose28", resourceCulture);
        }
    }
    
    internal static string LogScaleClose29 {
        get {
            return ResourceManager.GetString("LogScaleClose29", resourceCulture);
        }
    }
    
    internal static string LogScaleClose3 {
        get {
            return ResourceManager.GetString("LogScaleClose3", resourceCulture);
        }
    }
    
    internal static string LogScaleClose30 {
        get {
            return ResourceManager.GetString("LogScaleClose30", resourceCulture);
        }
    }
    
    internal static string LogScaleClose31 {
        get {
            return ResourceManager.GetString("LogScaleClose31", resourceCulture);
        }
    }
    
    internal static string LogScaleClose32 {
        get {
            return ResourceManager.GetString("LogScaleClose32", resourceCulture);
        }
    }
    
    internal static string LogScaleClose32333 {
        get {
            return ResourceManager.GetString("LogScaleClose32333", resourceCulture);
        }
    }
    
    internal static string LogScaleClose33 {
        get {
            return ResourceManager.GetString("LogScaleClose33", resourceCulture);
        }
    }
    
    internal static string LogScaleClose34 {
        get {
            return ResourceManager.GetString("LogScaleClose34", resourceCulture);
        }
    }
    
    internal static string LogScaleClose341 {
        get {
            return ResourceManager.GetString("LogScaleClose341", resourceCulture);
        }
    }
    
    internal static string LogScaleClose35 {
        get {
            return ResourceManager.GetString("LogScaleClose35", resourceCulture);
        }
    }
    
    internal static string LogScaleClose36 {
        get {
            return ResourceManager.GetString("LogScaleClose36", resourceCulture);
        }
    }
    
    internal static string LogScaleClose37 {
        get {
            return ResourceManager.GetString("LogScaleClose37", resourceCulture);
        }
    }
    
    internal static string LogScaleClose39 {
        get {
            return ResourceManager.GetString("LogScaleClose39", resourceCulture);
        }
    }
    
    internal static string LogScaleClose40 {
        get {
            return ResourceManager.GetString("LogScaleClose40", resourceCulture);
        }
    }
    
    internal static string LogScaleClose42 {
        get {
            return ResourceManager.GetString("LogScaleClose42", resourceCulture);
        }
    }
    
    internal static string LogScaleClose43 {
        get {
            return ResourceManager.GetString("LogScaleClose43", resourceCulture);
        }
    }
    
    internal static string LogScaleClose5 {
        get {
            return ResourceManager.GetString("LogScaleClose5", resourceCulture);
        }
    }
    
    internal static string LogScaleClose6 {
        get {
            return ResourceManager.GetString("LogScaleClose6", resourceCulture);
        }
    }
    
    internal static string LogScaleClose7 {
        get {
            return ResourceManager.GetString("LogScaleClose7", resourceCulture);
        }
    }
    
    internal static string LogScaleClose9 {
        get {
            return ResourceManager.GetString("LogScaleClose9", resourceCulture);
        }
    }
    
    internal static string LogScaleCloseElemnto {
        get {
            return ResourceManager.GetString("LogScaleCloseElemnto", resourceCulture);
        }
    }
    
    internal static string LogScaleCmdIOenvioTipoTaraNP {
        get {
            return ResourceManager.GetString("LogScaleCmdIOenvioTipoTaraNP", resourceCulture);
        }
    }
    
    internal static string LogScaleCmdIOenvioTipoTaraNV {
        get {
            return ResourceManager.GetString("LogScaleCmdIOenvioTipoTaraNV", resourceCulture);
        }
    }
    
    internal static string LogScaleCmdIOenvioTipoTaraT1 {
        get {
            return ResourceManager.GetString("LogScaleCmdIOenvioTipoTaraT1", resourceCulture);
        }
    }
    
    internal static string LogScaleCmdIOenvioTipoTaraT2 {
        get {
            return ResourceManager.GetString("LogScaleCmdIOenvioTipoTaraT2", resourceCulture);
        }
    }
    
    internal static string LogScaleCmdIOenvioTipoTaraT3 {
        get {
            return ResourceManager.GetString("LogScaleCmdIOenvioTipoTaraT3", resourceCulture);
        }
    }
    
    internal static string LogScaleCmdIOenvioTipoTaraT4 {
        get {
            return ResourceManager.GetString("LogScaleCmdIOenvioTipoTaraT4", resourceCulture);
        }
    }
    
    internal static string LogScaleCmdIOenvioTipoTaraT5 {
        get {
            return ResourceManager.GetString("LogScaleCmdIOenvioTipoTaraT5", resourceCulture);
        }
    }
    
    internal static string LogScaleCmdIOenvioTipoTaraTPA {
        get {
            return ResourceManager.GetString("LogScaleCmdIOenvioTipoTaraTPA", resourceCulture);
        }
    }
    
    internal static string LogScaleCmdIOenvioTipoTaraTPP {
        get {
            return ResourceManager.GetString("LogScaleCmdIOenvioTipoTaraTPP", resourceCulture);
        }
    }
    
    internal static string LogScaleCmdIOMemorizadoInferiorPesoMin {
        get {
            return ResourceManager.GetString("LogScaleCmdIOMemorizadoInferiorPesoMin", resourceCulture);
        }
    }
    
    internal static string LogScaleConstructorDecimalShow {
        get {
            return ResourceManager.GetString("LogScaleConstructorDecimalShow", resourceCulture);
        }
    }
    
    internal static string LogScaleConstructormodoFuncpesoMin {
        get {
            return ResourceManager.GetString("LogScaleConstructormodoFuncpesoMin", resourceCulture);
        }
    }
    
    internal static string LogScaleConstructorunidadPeso {
        get {
            return ResourceManager.GetString("LogScaleConstructorunidadPeso", resourceCulture);
        }
    }
    
    internal static string LogScaleControlPesos {
        get {
            return ResourceManager.GetString("LogScaleControlPesos", resourceCulture);
        }
    }
    
    internal static string LogScaleControlPesos2 {
        get {
            return ResourceManager.GetString("LogScaleControlPesos2", resourceCulture);
        }
    }
    
    internal static string LogScaleDemonioDeteccionMnsjPesada {
        get {
            return ResourceManager.GetString("LogScaleDemonioDeteccionMnsjPesada", resourceCulture);
        }
    }
    
    internal static string LogScaleDemonioDeteccionMnsjPesaje {
        get {
            return ResourceManager.GetString("LogScaleDemonioDeteccionMnsjPesaje", resourceCulture);
        }
    }
    
    internal static string LogScaleDemonioInvocado {
        get {
            return ResourceManager.GetString("LogScaleDemonioInvocado", resourceCulture);
        }
    }
    
    internal static string LogScaleDIOInferiorPesoMin {
        get {
            return ResourceManager.GetString("LogScaleDIOInferiorPesoMin", resourceCulture);
        }
    }
    
    internal static string LogScaleDirectIOCmdFijarTara {
        get {
            return ResourceManager.GetString("LogScaleDirectIOCmdFijarTara", resourceCulture);
        }
    }
    
    internal static string LogScaleDisparoEvento {
        get {
            return ResourceManager.GetString("LogScaleDisparoEvento", resourceCulture);
        }
    }
    
    internal static string LogScaleDisparoEvento2 {
        get {
            return ResourceManager.GetString("LogScaleDisparoEvento2", resourceCulture);
        }
    }
    
    internal static string LogScaleEnviarComandoPesajeEsperandoRespuestaEspera {
        get {
            return ResourceManager.GetString("LogScaleEnviarComandoPesajeEsperandoRespuestaEspera", resourceCulture);
        }
    }
    
    internal static string LogScaleEnviarComandoPesajeEsperandoRespuestaEspera2 {
        get {
            return ResourceManager.GetString("LogScaleEnviarComandoPesajeEsperandoRespuestaEspera2", resourceCulture);
        }
    }
    
    internal static string LogScaleErrorLinea3898 {
        get {
            return ResourceManager.GetString("LogScaleErrorLinea3898", resourceCulture);
        }
    }
    
    internal static string LogScaleEsperandoPesadaActivarDifTiempo {
        get {
            return ResourceManager.GetString("LogScaleEsperandoPesadaActivarDifTiempo", resourceCulture);
        }
    }
    
    internal static string LogScaleEsperandoPesadaDesact {
        get {
            return ResourceManager.GetString("LogScaleEsperandoPesadaDesact", resourceCulture);
        }
    }
    
    internal static string LogScaleEsperandoPesadaDesact2 {
        get {
            return ResourceManager.GetString("LogScaleEsperandoPesadaDesact2", resourceCulture);
        }
    }
    
    internal static string LogScaleEsperandoPesadaDesact3 {
        get {
            return ResourceManager.GetString("LogScaleEsperandoPesadaDesact3", resourceCulture);
        }
    }
    
    internal static string LogScaleEstablecerModoNormal {
        get {
            return ResourceManager.GetString("LogScaleEstablecerModoNormal", resourceCulture);
        }
    }
    
    internal static string LogScaleEstablecerModoNormalClaveLecturapasoPorCero {
        get {
            return ResourceManager.GetString("LogScaleEstablecerModoNormalClaveLecturapasoPorCero", resourceCulture);
        }
    }
    
    internal static string LogScaleEstablecerModoNormalClavePeticionDiv {
        get {
            return ResourceManager.GetString("LogScaleEstablecerModoNormalClavePeticionDiv", resourceCulture);
        }
    }
    
    internal static string LogScaleEstablecerModoNormalClaveRDParamPesaje {
        get {
            return ResourceManager.GetString("LogScaleEstablecerModoNormalClaveRDParamPesaje", resourceCulture);
        }
    }
    
    internal static string LogScaleEstablecerModoNormalPto1 {
        get {
            return ResourceManager.GetString("LogScaleEstablecerModoNormalPto1", resourceCulture);
        }
    }
    
    internal static string LogScaleEstablecerModoNormalPto2 {
        get {
            return ResourceManager.GetString("LogScaleEstablecerModoNormalPto2", resourceCulture);
        }
    }
    
    internal static string LogScaleFinEsperaClaveAutoTara {
        get {
            return ResourceManager.GetString("LogScaleFinEsperaClaveAutoTara", resourceCulture);
        }
    }
    
    internal static string LogScaleFinEsperaClaveFijarTara {
        get {
            return ResourceManager.GetString("LogScaleFinEsperaClaveFijarTara", resourceCulture);
        }
    }
    
    internal static string LogScaleFinEsperaClaveLecturaPasoPorCeroActivar {
        get {
            return ResourceManager.GetString("LogScaleFinEsperaClaveLecturaPasoPorCeroActivar", resourceCulture);
        }
    }
    
    internal static string LogScaleFinEsperaClaveLecturaPasoPorCeroDesactivar {
        get {
            return ResourceManager.GetString("LogScaleFinEsperaClaveLecturaPasoPorCeroDesactivar", resourceCulture);
        }
    }
    
    internal static string LogScaleFinEsperaClaveModNormal {
        get {
            return ResourceManager.GetString("LogScaleFinEsperaClaveModNormal", resourceCulture);
        }
    }
    
    internal static string LogScaleFinEsperaClaveModTrabajoAjuste {
        get {
            return ResourceManager.GetString("LogScaleFinEsperaClaveModTrabajoAjuste", resourceCulture);
        }
    }
    
    internal static string LogScaleFinEsperaClavePeticionDiv {
        get {
            return ResourceManager.GetString("LogScaleFinEsperaClavePeticionDiv", resourceCulture);
        }
    }
    
    internal static string LogScaleFinesperaClavePeticionHashGrabado {
        get {
            return ResourceManager.GetString("LogScaleFinesperaClavePeticionHashGrabado", resourceCulture);
        }
    }
    
    internal static string LogScaleFinesperaClavePeticionPesada {
        get {
            return ResourceManager.GetString("LogScaleFinesperaClavePeticionPesada", resourceCulture);
        }
    }
    
    internal static string LogScaleFinEsperaClaveRDParamPesaje {
        get {
            return ResourceManager.GetString("LogScaleFinEsperaClaveRDParamPesaje", resourceCulture);
        }
    }
    
    internal static string LogScaleFinEsperaClaveTarar {
        get {
            return ResourceManager.GetString("LogScaleFinEsperaClaveTarar", resourceCulture);
        }
    }
    
    internal static string LogScaleFinEsperaMemorizarPeso {
        get {
            return ResourceManager.GetString("LogScaleFinEsperaMemorizarPeso", resourceCulture);
        }
    }
    
    internal static string LogScalefltPrecio {
        get {
            return ResourceManager.GetString("LogScalefltPrecio", resourceCulture);
        }
    }
    
    internal static string LogScalefltPrecio2 {
        get {
            return ResourceManager.GetString("LogScalefltPrecio2", resourceCulture);
        }
    }
    
    internal static string LogScalefltPrecio3 {
        get {
            return ResourceManager.GetString("LogScalefltPrecio3", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncBloqueante {
        get {
            return ResourceManager.GetString("LogScaleFuncBloqueante", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncionDemonioPesoDivisionesFlags {
        get {
            return ResourceManager.GetString("LogScaleFuncionDemonioPesoDivisionesFlags", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncionDemonioPesoDivisionesFlags2 {
        get {
            return ResourceManager.GetString("LogScaleFuncionDemonioPesoDivisionesFlags2", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncionDemonioPesoDivisionesFlags3 {
        get {
            return ResourceManager.GetString("LogScaleFuncionDemonioPesoDivisionesFlags3", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncionDemonioPesoDivisionesFlags4 {
        get {
            return ResourceManager.GetString("LogScaleFuncionDemonioPesoDivisionesFlags4", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncionDemonioPesoDivisionesFlags5 {
        get {
            return ResourceManager.GetString("LogScaleFuncionDemonioPesoDivisionesFlags5", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncionDemonioPesoGramosFlags {
        get {
            return ResourceManager.GetString("LogScaleFuncionDemonioPesoGramosFlags", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncionDemonioPesoGramosFlags2 {
        get {
            return ResourceManager.GetString("LogScaleFuncionDemonioPesoGramosFlags2", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncionDemonioPesoGramosFlags3 {
        get {
            return ResourceManager.GetString("LogScaleFuncionDemonioPesoGramosFlags3", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncionDemonioPesoGramosFlags4 {
        get {
            return ResourceManager.GetString("LogScaleFuncionDemonioPesoGramosFlags4", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncionDemonioPesoGramosFlags5 {
        get {
            return ResourceManager.GetString("LogScaleFuncionDemonioPesoGramosFlags5", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncionDemonioPesoGramosFlags6 {
        get {
            return ResourceManager.GetString("LogScaleFuncionDemonioPesoGramosFlags6", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncionDemonioPesoGramosFlags7 {
        get {
            return ResourceManager.GetString("LogScaleFuncionDemonioPesoGramosFlags7", resourceCulture);
        }
    }
    
    internal static string LogScaleFuncionDemonioPesoGramosFlags8 {
        get {
            return ResourceManager.GetString("LogScaleFuncionDemonioPesoGramosFlags8", resourceCulture);
        }
    }
    
    internal static string LogScaleMnsjBloqueanteBloqueo {
        get {
            return ResourceManager.GetString("LogScaleMnsjBloqueanteBloqueo", resourceCulture);
        }
    }
    
    internal static string LogScaleMnsjBloqueanteDesbloqueo {
        get {
            return ResourceManager.GetString("LogScaleMnsjBloqueanteDesbloqueo", resourceCulture);
        }
    }
    
    internal static string LogScaleModNormalAck {
        get {
            return ResourceManager.GetString("LogScaleModNormalAck", resourceCulture);
        }
    }
    
    internal static string LogScaleModNormalErrorCero {
        get {
            return ResourceManager.GetString("LogScaleModNormalErrorCero", resourceCulture);
        }
    }
    
    internal static string LogScaleModNormalErrorCheksumE2PORM {
        get {
            return ResourceManager.GetString("LogScaleModNormalErrorCheksumE2PORM", resourceCulture);
        }
    }
    
    internal static string LogScaleModNormalErrorDesconocido {
        get {
            return ResourceManager.GetString("LogScaleModNormalErrorDesconocido", resourceCulture);
        }
    }
    
    internal static string LogScaleModNormalErrorVerSWPesaje {
        get {
            return ResourceManager.GetString("LogScaleModNormalErrorVerSWPesaje", resourceCulture);
        }
    }
    
    internal static string LogScaleModNormalNAck {
        get {
            return ResourceManager.GetString("LogScaleModNormalNAck", resourceCulture);
        }
    }
    
    internal static string LogScaleNoPrimerPesaje {
        get {
            return ResourceManager.GetString("LogScaleNoPrimerPesaje", resourceCulture);
        }
    }
    
    internal static string LogScaleOpenAlcance {
        get {
            return ResourceManager.GetString("LogScaleOpenAlcance", resourceCulture);
        }
    }
    
    internal static string LogScaleOpenAlcanceEscalonMax {
        get {
            return ResourceManager.GetString("LogScaleOpenAlcanceEscalonMax", resourceCulture);
        }
    }
    
    internal static string LogScaleOpenAlcanceEscalonMin {
        get {
            return ResourceManager.GetString("LogScaleOpenAlcanceEscalonMin", resourceCulture);
        }
    }
    
    internal static string LogScalePrimerPesaje {
        get {
            return ResourceManager.GetString("LogScalePrimerPesaje", resourceCulture);
        }
    }
    
    internal static string LogScaleProcesamientoDisplayNecesidadCambioFlags {
        get {
            return ResourceManager.GetString("LogScaleProcesamientoDisplayNecesidadCambioFlags", resourceCulture);
        }
    }
    
    internal static string LogScaleProcesamientoDisplayNecesidadCambioFlags2 {
        get {
            return ResourceManager.GetString("LogScaleProcesamientoDisplayNecesidadCambioFlags2", resourceCulture);
        }
    }
    
    internal static string LogScaleProcesamientoDisplayPtoA {
        get {
            return ResourceManager.GetString("LogScaleProcesamientoDisplayPtoA", resourceCulture);
        }
    }
    
    internal static string LogScaleProcesamientoDisplayPtoA2 {
        get {
            return ResourceManager.GetString("LogScaleProcesamientoDisplayPtoA2", resourceCulture);
        }
    }
    
    internal static string LogScaleProcesamientoDisplayPtoA3 {
        get {
            return ResourceManager.GetString("LogScaleProcesamientoDisplayPtoA3", resourceCulture);
        }
    }
    
    internal static string LogScaleProcesamientoDisplayPtoATara {
        get {
            return ResourceManager.GetString("LogScaleProcesamientoDisplayPtoATara", resourceCulture);
        }
    }
    
    internal static string LogScaleProcesamientoDisplayPtoATara2 {
        get {
            return ResourceManager.GetString("LogScaleProcesamientoDisplayPtoATara2", resourceCulture);
        }
    }
    
    internal static string LogScaleProcesamientoDisplayPtoATara3 {
        get {
            return ResourceManager.GetString("LogScaleProcesamientoDisplayPtoATara3", resourceCulture);
        }
    }
    
    internal static string LogScaleRptaLecturaPasoPorCero {
        get {
            return ResourceManager.GetString("LogScaleRptaLecturaPasoPorCero", resourceCulture);
        }
    }
    
    internal static string LogScaleRptaPeticionDivEscalones {
        get {
            return ResourceManager.GetString("LogScaleRptaPeticionDivEscalones", resourceCulture);
        }
    }
    
    internal static string LogScaleRptaPeticionHashGrabado {
        get {
            return ResourceManager.GetString("LogScaleRptaPeticionHashGrabado", resourceCulture);
        }
    }
    
    internal static string LogScaleSalesPrice {
        get {
            return ResourceManager.GetString("LogScaleSalesPrice", resourceCulture);
        }
    }
    
    internal static string LogScaleThreadDisplayCeroEscrituraTextoArticulo {
        get {
            return ResourceManager.GetString("LogScaleThreadDisplayCeroEscrituraTextoArticulo", resourceCulture);
        }
    }
    
    internal static string LogScaleThreadDisplayEnvioDatos {
        get {
            return ResourceManager.GetString("LogScaleThreadDisplayEnvioDatos", resourceCulture);
        }
    }
    
    internal static string LogScaleThreadDisplayEnvioDatosDisplay {
        get {
            return ResourceManager.GetString("LogScaleThreadDisplayEnvioDatosDisplay", resourceCulture);
        }
    }
    
    internal static string LogScaleThreadDisplayEnvioDatosDisplaySinGuiones {
        get {
            return ResourceManager.GetString("LogScaleThreadDisplayEnvioDatosDisplaySinGuiones", resourceCulture);
        }
    }
    
    internal static string LogScaleThreadDisplayEnvioDatosDisplaySinGuionesVentanaImporte {
        get {
            return ResourceManager.GetString("LogScaleThreadDisplayEnvioDatosDisplaySinGuionesVentanaImporte", resourceCulture);
        }
    }
    
    internal static string LogScaleThreadDisplayEnvioDatosDisplaySinGuionesVentanaPeso {
        get {
            return ResourceManager.GetString("LogScaleThreadDisplayEnvioDatosDisplaySinGuionesVentanaPeso", resourceCulture);
        }
    }
    
    internal static string LogScaleThreadDisplayEnvioDatosDisplaySinGuionesVentanaPrecio {
        get {
            return ResourceManager.GetString("LogScaleThreadDisplayEnvioDatosDisplaySinGuionesVentanaPrecio", resourceCulture);
        }
    }
    
    internal static string LogScaleThreadDisplayMuestraGuionesEnvioDatosVentanaPrecio {
        get {
            return ResourceManager.GetString("LogScaleThreadDisplayMuestraGuionesEnvioDatosVentanaPrecio", resourceCulture);
        }
    }
    
    internal static string LogScaleThreadDisplaySinGuionesVarImporteEnvioDatosVentanaImporte {
        get {
            return ResourceManager.GetString("LogScaleThreadDisplaySinGuionesVarImporteEnvioDatosVentanaImporte", resourceCulture);
        }
    }
    
    internal static string LogScaleThreadDisplaySinGuionesVarPrecioEnvioDatosVentanaPrecio {
        get {
            return ResourceManager.GetString("LogScaleThreadDisplaySinGuionesVarPrecioEnvioDatosVentanaPrecio", resourceCulture);
        }
    }
    
    internal static string LogScaleThreadDisplaySinGuionesVarTaraEnvioDatosVentanaTara {
        get {
            return ResourceManager.GetString("LogScaleThreadDisplaySinGuionesVarTaraEnvioDatosVentanaTara", resourceCulture);
        }
    }
    
    internal static string LogScaleThreadTimerRecibePesada {
        get {
            return ResourceManager.GetString("LogScaleThreadTimerRecibePesada", resourceCulture);
        }
    }
    
    internal static string LogScaleThreadTimerTimeout {
        get {
            return ResourceManager.GetString("LogScaleThreadTimerTimeout", resourceCulture);
        }
    }
    
    internal static string LogScaleWindowFltPeso {
        get {
            return ResourceManager.GetString("LogScaleWindowFltPeso", resourceCulture);
        }
    }
    
    internal static string LogScaleWindowFltPrecio {
        get {
            return ResourceManager.GetString("LogScaleWindowFltPrecio", resourceCulture);
        }
    }
    
    internal static string LogScaleWindowFltPrecioUnitario {
        get {
            return ResourceManager.GetString("LogScaleWindowFltPrecioUnitario", resourceCulture);
        }
    }
    
    internal static string LogScaleWindowFltTara {
        get {
            return ResourceManager.GetString("LogScaleWindowFltTara", resourceCulture);
        }
    }
}

#pragma warning restore 1591
