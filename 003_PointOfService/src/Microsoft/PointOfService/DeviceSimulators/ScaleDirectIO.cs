/*
 * Gives each scale DirectIO command a readable name by taking its value from a ScaleConst
 * CMD_SCALE_DIO_* constant. The enum holds no numbers of its own, so changing a constant in
 * ScaleConst changes the command number of the member that uses it.
 */
namespace Microsoft.PointOfService.DeviceSimulators
{
    /// <summary>
    /// DirectIO command numbers of the scale service object: the CMD_SCALE_DIO_* codes of ScaleConst.
    /// </summary>
    public enum ScaleDirectIO
    {
        SetZeroValid = ScaleConst.CMD_SCALE_DIO_FIJAR_ARTICULO,
        FixTare = ScaleConst.CMD_SCALE_DIO_FIJAR_TARA,
        /// <summary>
        /// The nine tare-type members each take the ENVIO_TIPO_TARA constant with the same suffix:
        /// T1 to T5, then NV, NP, TPP and TPA.
        /// </summary>
        AssignTareT1 = ScaleConst.CMD_SCALE_DIO_ENVIO_TIPO_TARA_T1,
        AssignTareT2 = ScaleConst.CMD_SCALE_DIO_ENVIO_TIPO_TARA_T2,
        AssignTareT3 = ScaleConst.CMD_SCALE_DIO_ENVIO_TIPO_TARA_T3,
        AssignTareT4 = ScaleConst.CMD_SCALE_DIO_ENVIO_TIPO_TARA_T4,
        AssignTareT5 = ScaleConst.CMD_SCALE_DIO_ENVIO_TIPO_TARA_T5,
        AssignTareNormalValue = ScaleConst.CMD_SCALE_DIO_ENVIO_TIPO_TARA_NV,
        AssignTareNormalWeight = ScaleConst.CMD_SCALE_DIO_ENVIO_TIPO_TARA_NP,
        AssignTarePercentage = ScaleConst.CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPP,
        AssignTareAbsoluteWeight = ScaleConst.CMD_SCALE_DIO_ENVIO_TIPO_TARA_TPA,
        /// <summary>
        /// The currency and decimal commands come in set and get forms. Only the unit price and
        /// price decimals have both; tare and weight decimals can only be read.
        /// </summary>
        SetCurrency = ScaleConst.CMD_SCALE_DIO_ESTABLECE_MONEDA,
        SetCurrencyString = ScaleConst.CMD_SCALE_DIO_ESTABLECE_SIMBOLO_MONEDA,
        SetUnitPriceDecimals = ScaleConst.CMD_SCALE_DIO_ESTABLECE_NUMERO_DECIMALES_PRECIO,
        SetPriceDecimals = ScaleConst.CMD_SCALE_DIO_ESTABLECE_NUMERO_DECIMALES_IMPORTE,
        GetTareDecimals = ScaleConst.CMD_SCALE_DIO_OBTENER_NUMERO_DECIMALES_TARA,
        GetWeightDecimals = ScaleConst.CMD_SCALE_DIO_OBTENER_NUMERO_DECIMALES_PESO,
        GetUnitPriceDecimals = ScaleConst.CMD_SCALE_DIO_OBTENER_NUMERO_DECIMALES_PRECIO,
        GetPriceDecimals = ScaleConst.CMD_SCALE_DIO_OBTENER_NUMERO_DECIMALES_IMPORTE,
        /// <summary>
        /// The six members from here to DisplayMessageBlockWeAndDay, and DisplayMessageBlockBMP
        /// below, all take constants that name a blocking message (BLOQUEANTE).
        /// </summary>
        MessageBlockComplete = ScaleConst.CMD_SCALE_DIO_MENSAJE_DISPLAY_BLOQUEANTE,
        MessageBlock = ScaleConst.CMD_SCALE_DIO_MODO_BLOQUEANTE,
        MessageBlockWindowSettings = ScaleConst.CMD_SCALE_DIO_PARAMETROS_MENSAJE_BLOQUEANTE,
        MessageBlockWindowVisible = ScaleConst.CMD_SCALE_DIO_MENSAJE_BLOQUEANTE_VENTANA_PC_VISIBLE,
        MessageBlockMessagePC = ScaleConst.CMD_SCALE_DIO_MENSAJE_BLOQUEANTE_VENTANA_PC_MENSAJE,
        DisplayMessageBlockWeAndDay = ScaleConst.CMD_SCALE_DIO_MENSAJE_BLOQUEANTE_BORRAR_DISPLAY_AZUL,
        DisplayMessageBlockSoundDIP1 = ScaleConst.CMD_SCALE_DIO_MEMORIZADO_INFERIOR_PESO_MINIMO,
        /// <summary>
        /// UnitSales maps to the unit-sale mode constant, and UnitSalesUnits to the constant for
        /// its number of units.
        /// </summary>
        UnitSales = ScaleConst.CMD_SCALE_DIO_VENTA_UNITARIOS_MODO,
        UnitSalesUnits = ScaleConst.CMD_SCALE_DIO_VENTA_UNITARIOS_NUM_UNIDADES,
        PlayAdvertisement = ScaleConst.CMD_SCALE_DIO_PUBLICIDAD,
        DisplayMessageBlockBMP = ScaleConst.CMD_SCALE_DIO_MENSAJE_BLOQUEANTE_BMP_DISPLAY_AZUL,
        GetFrozenTare = ScaleConst.CMD_SCALE_DIO_OBTENER_TARAPREPROGAMADA,
        EnableMemorizePTWeighing = ScaleConst.CMD_SCALE_DIO_EVENTO_PERMISO_MEMORIZAR,
        GetWeightUnitText = ScaleConst.CMD_SCALE_DIO_OBTENER_UNIDAD_PESAJE
    }
}
