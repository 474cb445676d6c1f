Imports CynoRex.TPV.Net.Parametros
Imports CynoRex.Entidades
Imports CynoRex.Comun.Tipos
Imports CynoRex.TPV.Net.Enumerados
Imports CynoRex.TPV.Net.Datos
Imports CynoRex.Comun
Imports CynoRex.Comun.Conversores

Partial Public Class Venta
#Region "Propiedades"

    'Detalle de la venta

    Public Property MostrarMsgRuptura() As Boolean
        Get
            Return blnMostrarMsgRuptura
        End Get
        Set(ByVal value As Boolean)
            blnMostrarMsgRuptura = value
        End Set
    End Property

    'Indica si se ha aplicado la promoción ArticuloXUnidadesPrecioUnico en este ticket
    Public Property PromocionGlobalAPU() As Boolean
        Get
            Return blnPromocionGlobalAPU
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalAPU = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción AUnidadesRegaloBUnidades en este ticket
    Public Property PromocionGlobalAxB() As Boolean
        Get
            Return blnPromocionGlobalAxB
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalAxB = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción ArticulosDescuentosBasicos
    Public Property PromocionGlobalADB() As Boolean
        Get
            Return blnPromocionGlobalADB
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalADB = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción CantidadDescuento en este ticket
    Public Property PromocionGlobalCD() As Boolean
        Get
            Return blnPromocionGlobalCD
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalCD = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción CantidadDescuento diferido en este ticket
    Public Property PromocionGlobalCDD() As Boolean
        Get
            Return blnPromocionGlobalCDD
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalCDD = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción CantidadPrecio en este ticket
    Public Property PromocionGlobalCP() As Boolean
        Get
            Return blnPromocionGlobalCP
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalCP = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción ClienteReciclado en este ticket
    Public Property PromocionGlobalCR() As Boolean
        Get
            Return blnPromocionGlobalCR
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalCR = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción ImporteDiferido en este ticket
    Public Property PromocionGlobalID() As Boolean
        Get
            Return blnPromocionGlobalID
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalID = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción IncrementoPrecio en este ticket
    Public Property PromocionGlobalIP() As Boolean
        Get
            Return blnPromocionGlobalIP
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalIP = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción TotalDescuento en este ticket
    Public Property PromocionGlobalTD() As Boolean
        Get
            Return blnPromocionGlobalTD
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalTD = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción FamiliaReciclado en este ticket
    Public Property PromocionGlobalFR() As Boolean
        Get
            Return blnPromocionGlobalFR
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalFR = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción CantidadPrecioFR en este ticket
    Public Property PromocionGlobalCPX() As Boolean
        Get
            Return blnPromocionGlobalCPX
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalCPX = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción CantidadDescuentoFR en este ticket
    Public Property PromocionGlobalCDX() As Boolean
        Get
            Return blnPromocionGlobalCDX
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalCDX = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción ClienteRecicladoFR en este ticket
    Public Property PromocionGlobalCRX() As Boolean
        Get
            Return blnPromocionGlobalCRX
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalCRX = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción RegaloBonificacionesFR en este ticket
    Public Property PromocionGlobalRBX() As Boolean
        Get
            Return blnPromocionGlobalRBX
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalRBX = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción ArticulosBasicosPorXFR en este ticket
    Public Property PromocionGlobalABPX() As Boolean
        Get
            Return blnPromocionGlobalABPX
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalABPX = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción RegaloBonificacionesRenting en este ticket
    Public Property PromocionGlobalRBXn() As Boolean
        Get
            Return blnPromocionGlobalRBXn
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalRBXn = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción ClientePrecio en este ticket
    Public Property PromocionGlobalCPN() As Boolean
        Get
            Return blnPromocionGlobalCPN
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalCPN = value
        End Set
    End Property
    'Indica si se ha aplicado la promoción ClientePrecioNX en este ticket
    Public Property PromocionGlobalCPNX() As Boolean
        Get
            Return blnPromocionGlobalCPNX
        End Get
        Set(ByVal value As Boolean)
            blnPromocionGlobalCPNX = value
        End Set
    End Property

    Public ReadOnly Property TotalLineas() As Integer
        Get
            Dim i As Integer
            For intCont As Integer = 0 To Lineas.Rows.Count - 1
                ' With rounding off, every row counts. With rounding on, a row counts only if it
                ' has an article code other than the rounding article, so rows with a null
                ' CodigoDeArticulo are skipped as well.
                If (Not Configuracion.blnPermitirRedondeo) OrElse _
                   (Lineas.Rows(intCont)("CodigoDeArticulo") IsNot DBNull.Value AndAlso _
                    Configuracion.strArticuloRedondeo <> Lineas.Rows(intCont)("CodigoDeArticulo")) Then
                    i += 1
                End If
            Next
            Return i
        End Get
    End Property
    Public ReadOnly Property TotalUnidades() As Double
        Get
            Dim dblUnidades As Double = 0
            For intCont As Integer = 0 To Lineas.Rows.Count - 1
                ' Same row filter as TotalLineas. Keep all four Total properties in step or their
                ' figures will disagree.
                If (Not Configuracion.blnPermitirRedondeo) OrElse _
                   (Lineas.Rows(intCont)("CodigoDeArticulo") IsNot DBNull.Value AndAlso _
                    Configuracion.strArticuloRedondeo <> Lineas.Rows(intCont)("CodigoDeArticulo")) Then
                    ' If reading or adding CantidadFacturada throws, the row's CantidadPteServir
                    ' is used instead. If that also throws, the exception leaves the property.
                    Try
                        dblUnidades += Lineas.Rows(intCont)("CantidadFacturada")
                    Catch
                        ' Returned lines carry negative quantities, so this total is net. For
                        ' example, lines of 3, -2 and 1 give 2.
                        dblUnidades += Lineas.Rows(intCont)("CantidadPteServir")
                    End Try
                End If
            Next
            Return dblUnidades
        End Get
    End Property
    Public ReadOnly Property TotalUnidadesCompradas() As Double
        Get
            Dim dblUnidades As Double = 0
            For intCont As Integer = 0 To Lineas.Rows.Count - 1
                If (Not Configuracion.blnPermitirRedondeo) OrElse _
                   (Lineas.Rows(intCont)("CodigoDeArticulo") IsNot DBNull.Value AndAlso _
                    Configuracion.strArticuloRedondeo <> Lineas.Rows(intCont)("CodigoDeArticulo")) Then
                    Try
                        ' Only positive quantities are added. The sign test sits inside the Try,
                        ' so a failure reading CantidadFacturada falls back to testing
                        ' CantidadPteServir.
                        If Lineas.Rows(intCont)("CantidadFacturada") > 0 Then
                            dblUnidades += Lineas.Rows(intCont)("CantidadFacturada")
                        End If
                    Catch
                        If Lineas.Rows(intCont)("CantidadPteServir") > 0 Then
                            dblUnidades += Lineas.Rows(intCont)("CantidadPteServir")
                        End If
                    End Try
                End If
            Next
            Return dblUnidades
        End Get
    End Property
    Public ReadOnly Property TotalUnidadesDevueltas() As Double
        Get
            Dim dblUnidades As Double = 0
            For intCont As Integer = 0 To Lineas.Rows.Count - 1
                If (Not Configuracion.blnPermitirRedondeo) OrElse _
                   (Lineas.Rows(intCont)("CodigoDeArticulo") IsNot DBNull.Value AndAlso _
                    Configuracion.strArticuloRedondeo <> Lineas.Rows(intCont)("CodigoDeArticulo")) Then
                    Try
                        ' Only negative quantities are added, with the same fallback as
                        ' TotalUnidadesCompradas.
                        If Lineas.Rows(intCont)("CantidadFacturada") < 0 Then
                            dblUnidades += Lineas.Rows(intCont)("CantidadFacturada")
                        End If
                    Catch
                        If Lineas.Rows(intCont)("CantidadPteServir") < 0 Then
                            dblUnidades += Lineas.Rows(intCont)("CantidadPteServir")
                        End If
                    End Try
                End If
            Next
            ' Returned as a positive count. For example, lines of 3, -2 and -1 give 3 here, 3
            ' bought and 0 net.
            Return Math.Abs(dblUnidades)
        End Get
    End Property

    'Indica el importe de descuento diferido que hay que aplicar en el siguiente ticket
    ''' <summary>
    ''' Cleared to 0 by InicializarPromociones, so it must be read before the promotions are reset
    ''' for the next ticket.
    ''' </summary>
    Public Property PromocionDiferidaImporte() As Double
        Get
            Return dblPromocionDiferidaImporte
        End Get
        Set(ByVal value As Double)
            dblPromocionDiferidaImporte = value
        End Set
    End Property
#End Region

#Region "Funciones Privadas"

    ''' <summary>
    ''' Only these ten flags make this True. FR, CPX, CDX, CRX, RBX, ABPX, RBXn, CPN and CPNX do not
    ''' count here.
    ''' </summary>
    Public Function AplicarPromociones() As Boolean
        Return (Me.PromocionGlobalAPU OrElse Me.PromocionGlobalAxB OrElse Me.PromocionGlobalCD OrElse Me.PromocionGlobalCP _
                OrElse Me.PromocionGlobalCR OrElse Me.PromocionGlobalID OrElse Me.PromocionGlobalIP OrElse _
                Me.PromocionGlobalTD OrElse Me.PromocionGlobalADB OrElse Me.PromocionGlobalCDD)
    End Function

    ''' <summary>
    ''' Clears twelve flags and the deferred amount. CPX, CDX, CRX, RBX, RBXn, CPN and CPNX are not
    ''' reset and keep the value from the previous ticket.
    ''' </summary>
    Private Sub InicializarPromociones()
        PromocionGlobalAPU = False
        PromocionGlobalAxB = False
        PromocionGlobalCD = False
        PromocionGlobalCP = False
        PromocionGlobalCR = False
        PromocionGlobalID = False
        PromocionGlobalIP = False
        PromocionGlobalTD = False
        PromocionGlobalFR = False
        PromocionGlobalADB = False
        PromocionGlobalCDD = False
        PromocionGlobalABPX = False

        ' Resetting this drops any discount still carried over to the next ticket.
        PromocionDiferidaImporte = 0
    End Sub

#End Region

End Class
