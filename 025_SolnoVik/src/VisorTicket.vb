' Shows a ticket's lines in a list box and lets the user reprint it or close the form. Periferico
' and Ticket must be set before the form loads, because Load builds the print helper from the
' peripheral table and gets the screen text from it. Both buttons close the form with Cancel.
Imports TelviZa.Win.Controls
Imports DevExpress.XtraEditors
Imports TelviZa.Win.Helpers
Imports TelviZa.Helpers


Public Class VisorTicket
    Dim alTicket As New ArrayList
    Dim oPrinter As DirectPrintHelper
    Dim dttTPVPeriferico As System.Data.DataTable

    Public Property Periferico() As System.Data.DataTable
        Get
            Return dttTPVPeriferico
        End Get
        Set(ByVal value As System.Data.DataTable)
            ' Stores a copy, so later edits to the caller's table are not seen here.
            dttTPVPeriferico = value.Copy
        End Set
    End Property

    Public Property Ticket() As ArrayList
        Get
            Return alTicket
        End Get
        Set(ByVal value As ArrayList)
            ' Unlike Periferico, the caller's list is kept by reference.
            alTicket = value
        End Set
    End Property

    Private Sub VisorTicket_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        oPrinter = New DirectPrintHelper(dttTPVPeriferico)
        pnbSalir.Text = Aplicacion.CadenaTraducida("Generico", "Salir")
        pnbReimprimir.Text = Aplicacion.CadenaTraducida("Generico", "TestPrueba")

        If alTicket IsNot Nothing Then
            oPrinter.ArrayListTexto = alTicket
            ' Screen text is split on CRLF so each line becomes one list item; a trailing CRLF
            ' adds an empty last item.
            Dim sTexto() As String = Split(oPrinter.TextoPantalla(), vbCrLf)
            For Each sLinea As String In sTexto
                ListBoxControl1.Items.Add(sLinea)
            Next
        End If

        Me.TopMost = True

    End Sub

    Private Sub pnbSalir_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pnbSalir.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub pnbReimprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnbReimprimir.Click
        oPrinter.ArrayListTexto = alTicket
        oPrinter.Imprimir()
        ' Reprinting also closes the form, returning Cancel just like Salir.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
