Namespace Helpers
    ''' <summary>
    ''' Texts of the sales screen's customer, seller, sale and collect buttons, built from the
    ''' language resources and the rows (or codes) they show.
    ''' </summary>
    Public Class Literales

        Private Shared Function Fila(ByVal oDato As Object, ByVal strTabla As String, ByVal strClave As String) As DataRow
            If TypeOf oDato Is DataTable Then
                If CType(oDato, DataTable).Rows.Count > 0 Then Return CType(oDato, DataTable).Rows(0)
                Return Nothing
            End If
            If oDato Is Nothing OrElse IsDBNull(oDato) OrElse Val(oDato) = 0 AndAlso CStr(oDato) <> "0" Then Return Nothing
            Dim dtt As DataTable = VGSQL.ExecuteSQL2DT("SELECT * FROM " & strTabla & " WHERE " & strClave & "=" & CLng(Val(oDato)), False, True)
            If dtt Is Nothing OrElse dtt.Rows.Count = 0 Then Return Nothing
            Return dtt.Rows(0)
        End Function

        ''' <summary>
        ''' "N. cliente" and the customer's code and name (a Clientes row or its code).
        ''' </summary>
        Public Shared Function BotonCliente(ByVal oCliente As Object) As String
            Dim drw As DataRow = Fila(oCliente, "Clientes", "CodigoDeCliente")
            Dim strTexto As String = CadenaTraducida("Generico", "NCliente", False)
            If drw Is Nothing Then Return strTexto
            Return strTexto & Environment.NewLine & drw("CodigoDeCliente") & " " & ("" & drw("Nombre"))
        End Function

        ''' <summary>
        ''' The seller word of the shop's sector and the seller's code and name.
        ''' </summary>
        Public Shared Function BotonVendedor(ByVal oVendedor As Object) As String
            Dim drw As DataRow = Fila(oVendedor, "Vendedores", "Vendedor")
            Dim strTexto As String = CadenaTraducida("Generico", "Vendedor", True)
            If drw Is Nothing Then Return strTexto
            Return strTexto & Environment.NewLine & drw("Vendedor") & " " & ("" & drw("Nombre"))
        End Function

        ''' <summary>
        ''' The sale (ticket, table or note) and how many lines it has.
        ''' </summary>
        Public Shared Function BotonVenta(ByVal oVenta As Object, ByVal intLineas As Integer) As String
            Return CadenaTraducida("Generico", "Ticket", False) & " " & oVenta & Environment.NewLine & CadenaTraducida("Generico", "NLineas", False) & " " & intLineas
        End Function

        ''' <summary>
        ''' The collect action, with the invoice word when the sale is invoiced on collecting.
        ''' </summary>
        Public Shared Function BotonCobrar(ByVal blnFacturar As Boolean) As String
            If blnFacturar Then Return CadenaTraducida("Accion", "OcultoFacturarYCobrar", False)
            Return CadenaTraducida("Accion", "OcultoCobrar", False)
        End Function

    End Class
End Namespace
