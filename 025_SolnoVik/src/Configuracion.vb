' Loads the settings of the serial printers, cash drawer and embedded printer from an XML file in
' the application startup folder each time an instance is created. The constructor finds the file
' and passes it to levantarConfiguracion. That method reads the charset and drawer sequence, then
' builds one Impresora value per printer element through obtenerImpresora. Each kitchen printer
' also gets an active flag in ImpresorasActivas, indexed by IndexImpresora. Impresora is a value
' type, so the properties and GetImpresoraCocina hand out copies; changes persist only when a
' whole value is assigned back through a setter or SetImpresoraCocina.
Imports System.IO
Imports System.Xml.Serialization

#Region "Impresora"

Public Structure Impresora

#Region "Atributos"

    Public Modelo As String
    Public PuertoCOM As String
    Public Velocidad As Integer
    Public BitsDatos As Integer
    Public BitsParada As Integer
    Public Paridad As String
    Public ControlFlujo As Boolean

#End Region

End Structure

#End Region

#Region "IndexImpresora"

Public Enum IndexImpresora
    Impresora1
    Impresora2
    Impresora3
    Impresora4
End Enum

#End Region

#Region "Configuración"

Partial Public Class Configuracion

#Region "Atributos"

    Private m_impresoraErrores As Boolean
    Dim m_path As String
    Private _PuertoEstacion As String
    Public ImpresoraCocina1 As New Impresora
    Public ImpresoraCocina2 As New Impresora
    ''' <summary>
    ''' Holds two entries indexed by IndexImpresora, where Impresora1 is 0 and Impresora2 is 1. Both
    ''' start False and are set by levantarConfiguracion; Impresora3 or Impresora4 would fall
    ''' outside the array and throw IndexOutOfRangeException.
    ''' </summary>
    Public ImpresorasActivas() As Boolean = {False, False}
    Dim m_impresoraPrincipal As New Impresora
    Dim impresoradocs As New Impresora
    Dim m_impresoraEtiquetas As New Impresora
    Public CharSetCC As Integer

    ''' <summary>
    ''' These objects are created by the field initializers before the constructor body runs, so
    ''' levantarConfiguracion can write Cajon.SecuenciaCajon without hitting a Nothing reference.
    ''' </summary>
    Public Cajon As New TypeCajon
    Public Visor As New TypeVisor
    Public ImpresoraEmbebida As New TypeImpresoraEmbebida
    Public Scanner As New TypeScanner


#End Region

#Region "Constructor por defecto"

    ''' <summary>
    ''' Constructor por defecto, para levantar las propiedades de 
    ''' configuracion de elementos perifericos
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' This is a fixed default; the XML loading below does not change it.
        PuertoEstacion = "COM3"
        ' The file is looked up only in the startup folder, under this fixed name.
        Me.m_path = Application.StartupPath() + "\ConfigurarPerifericos.xml"

        Dim fichero As FileInfo = New FileInfo(Me.m_path)

        ' The file is checked here and again in levantarConfiguracion; either way a missing file
        ' ends construction with ArgumentException.
        If Not fichero.Exists Then

            Throw New ArgumentException("No existe el fichero de la ruta" + Me.m_path)

        Else

            levantarConfiguracion(Me.m_path, Me)

        End If

    End Sub

#End Region

#Region "Propiedades"

#Region "PuertoEstacion"

    ''' <summary>
    ''' Obtiene el puerto COM en el que hay conectado un dispositivo (Impresora, TPV Display, Caja etc...). Para la impresora
    ''' se usará un nombre descriptivo que será el nombre de la impresora tal y como este puesto en el fichero 
    ''' [impresora].ini suministrado con el administrador de perifericos de VGE
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PuertoEstacion As String
        Get
            Return _PuertoEstacion
        End Get
        Set(ByVal value As String)
            _PuertoEstacion = value
        End Set
    End Property
#End Region

#Region "impresoraPrincipal"
    ''' <summary>
    ''' Impresora is a Structure, so this getter returns a copy: changing a field of the result
    ''' leaves the stored printer unchanged, and the whole value must be assigned back through the
    ''' setter.
    ''' </summary>
    Property impresoraPrincipal() As Impresora
        Get
            Return m_impresoraPrincipal
        End Get
        Set(ByVal value As Impresora)
            Me.m_impresoraPrincipal = value
        End Set
    End Property
#End Region

#Region "impresoradocs"
    Property impresoraDocumentos() As Impresora
        Get
            Return impresoradocs
        End Get
        Set(ByVal value As Impresora)
            Me.impresoradocs = value
        End Set

    End Property
#End Region

#Region "Impresoras Cocinas"
    ''' <summary>
    ''' Takes 1 or 2, not IndexImpresora values (where Impresora1 is 0), and silently ignores any
    ''' other number. The matching ImpresorasActivas flag is not updated.
    ''' </summary>
    Public Sub SetImpresoraCocina(ByVal index As Integer, ByVal impresoracocina As Impresora)
        Select Case index
            Case 1
                Me.ImpresoraCocina1 = impresoracocina
            Case 2
                Me.ImpresoraCocina2 = impresoracocina
        End Select
    End Sub

    ''' <summary>
    ''' The index here is the enum, so GetImpresoraCocina(IndexImpresora.Impresora1) reads what
    ''' SetImpresoraCocina(1, value) stored.
    ''' </summary>
    Public Function GetImpresoraCocina(ByVal index As IndexImpresora) As Impresora
        Dim impresora As New Impresora
        Select Case index
            ' Impresora1 gives kitchen printer 1 and Impresora2 kitchen printer 2; any other
            ' value returns an empty Impresora (Nothing strings, zero numbers).
            Case IndexImpresora.Impresora1
                impresora = Me.ImpresoraCocina1

            Case IndexImpresora.Impresora2
                impresora = Me.ImpresoraCocina2

        End Select
        Return impresora
    End Function
#End Region

#Region "impresoraetiquetas"

    Property impresoraEtiquetas() As Impresora
        Get
            Return m_impresoraEtiquetas
        End Get
        Set(ByVal value As Impresora)
            Me.m_impresoraEtiquetas = value
        End Set

    End Property

#End Region

#End Region

#Region "Métodos privados"

#Region "levantarConfiguracion"
    ''' <summary>
    ''' Every element read here must exist with all the child nodes asked for. XmlNodeList.Item(0)
    ''' on an empty list and SelectSingleNode on a missing child both return Nothing, so a gap in
    ''' the file raises NullReferenceException partway through, with the earlier fields already
    ''' assigned.
    ''' </summary>
    Private Sub levantarConfiguracion(ByVal strPath As String, ByVal conf As Configuracion)

        Dim fichero As FileInfo = New FileInfo(strPath)

        If fichero.Exists Then


            Dim doc As New Xml.XmlDocument

            doc.Load(strPath)

            ' InnerText is a string put into an Integer by implicit conversion, so non-numeric
            ' text throws InvalidCastException.
            CharSetCC = obtenerElementos(doc, "ImpresoraEmbebida").Item(0).SelectSingleNode("CharsetCC").InnerText
            Cajon.SecuenciaCajon = obtenerElementos(doc, "Cajon").Item(0).SelectSingleNode("SecuenciaCajon").InnerText
            Me.impresoraPrincipal = obtenerImpresora(doc, "Generico_Impresora")
            Me.impresoradocs = obtenerImpresora(doc, "Generico_ImpresoraDoc")
            ' A kitchen printer counts as active unless its Modelo is exactly "NO". For example,
            ' Modelo NO gives ImpresorasActivas(0) = False. The same element is parsed twice, once
            ' for the flag and once for the stored value.
            ImpresorasActivas(IndexImpresora.Impresora1) = Not obtenerImpresora(doc, "Generico_ImpresoraCocina1").Modelo = "NO"
            Me.ImpresoraCocina1 = obtenerImpresora(doc, "Generico_ImpresoraCocina1")
            ImpresorasActivas(IndexImpresora.Impresora2) = Not obtenerImpresora(doc, "Generico_ImpresoraCocina2").Modelo = "NO"
            Me.ImpresoraCocina2 = obtenerImpresora(doc, "Generico_ImpresoraCocina2")
            Me.impresoraEtiquetas = obtenerImpresora(doc, "Generico_ImpresoraEtiquetas")

        Else

            Throw New ArgumentException("No existe el fichero de la ruta" + strPath)

        End If

    End Sub
#End Region

#Region "obtenerImpresora"

    ''' <summary>
    ''' Obtiene el elemento Impresora del Fichero xml de Propiedades del TPV 
    ''' </summary>
    ''' <param name="doc">Documento xml donde está  el elemento Impresora</param>
    ''' <param name="sNombreImpresora">Nombre del elemento Impresora a poner en el objeto devuelto</param>
    ''' <returns>Impresora</returns>
    ''' <remarks></remarks>
    Private Function obtenerImpresora(ByVal doc As Xml.XmlDocument, _
                                      ByVal sNombreImpresora As String) As Impresora

        Dim impresora As New Impresora

        Dim coleccionNodos As Xml.XmlNodeList = obtenerElementos(doc, sNombreImpresora)

        ' Only the first node of the list is read; any further ones are ignored.
        Dim nodo As Xml.XmlNode = coleccionNodos.Item(0)

        With impresora

            .Modelo = nodo.SelectSingleNode("Modelo").InnerText
            ' The XML child that supplies PuertoCOM is named Puerto.
            .PuertoCOM = nodo.SelectSingleNode("Puerto").InnerText
            ' Velocidad, BitsDatos, BitsParada and ControlFlujo are converted implicitly from
            ' text. Numbers must be integer strings and ControlFlujo text such as True or False;
            ' other text throws InvalidCastException.
            .Velocidad = nodo.SelectSingleNode("Velocidad").InnerText
            .BitsDatos = nodo.SelectSingleNode("BitsDatos").InnerText
            .BitsParada = nodo.SelectSingleNode("BitsParada").InnerText
            .Paridad = nodo.SelectSingleNode("Paridad").InnerText
            .ControlFlujo = nodo.SelectSingleNode("ControlFlujo").InnerText

        End With

        Return impresora

    End Function
#End Region

#End Region

#Region "Métodos Publicos"

#End Region


End Class


#End Region
