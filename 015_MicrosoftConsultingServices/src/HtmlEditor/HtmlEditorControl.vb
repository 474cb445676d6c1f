' A toolbar switches one body between text editing and a browser preview, and saves it to a
' database row. The body lives only in txtHtml; the preview is rebuilt from it on demand through
' DocumentHtml. The connection, table, column and key properties must be set before Guardar runs.
' Preview and save failures are never thrown to the caller; they are raised as HtmlException with
' the step's name. Links followed in the preview are raised as HtmlNavigation first, and
' NavigateAction then decides where they open.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Namespace HtmlEditor

    ''' <summary>
    ''' Only NewWindow changes behaviour in the Navigating handler. Default and SameWindow both let
    ''' the link open inside the preview.
    ''' </summary>
    Public Enum NavigateActionOption
        [Default]
        NewWindow
        SameWindow
    End Enum

    ''' <summary>
    ''' Yes gives the text box both bars, No gives it none, and Auto gives vertical only. The
    ''' preview keeps its bars for everything but No.
    ''' </summary>
    Public Enum DisplayScrollBarOption
        Yes
        No
        Auto
    End Enum

    ''' <summary>
    ''' Carries the failed step's name, "Vista previa" or "Guardar" in this control, together with
    ''' the exception.
    ''' </summary>
    Public Class HtmlExceptionEventArgs
        Inherits EventArgs

        Private sOperation As String
        Private oException As Exception

        Public Sub New(ByVal Operation As String, ByVal ExceptionObject As Exception)
            sOperation = Operation
            oException = ExceptionObject
        End Sub

        Public ReadOnly Property Operation() As String
            Get
                Return sOperation
            End Get
        End Property

        Public ReadOnly Property ExceptionObject() As Exception
            Get
                Return oException
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A handler sets Cancel to keep the preview from following Url.
    ''' </summary>
    Public Class HtmlNavigationEventArgs
        Inherits System.ComponentModel.CancelEventArgs

        Private sUrl As String

        Public Sub New(ByVal Url As String)
            sUrl = Url
        End Sub

        Public ReadOnly Property Url() As String
            Get
                Return sUrl
            End Get
        End Property
    End Class

    ''' <summary>
    ''' HTML editor of one text column: the HTML is edited as text (TextBox) and previewed in a
    ''' WebBrowser; Guardar writes it back to [Tablas].[CamposTexto] of the row whose key fields
    ''' (Campos, comma list) have the values of Clave (" - " list), on the server the form gave.
    ''' </summary>
    Public Class HtmlEditorControl
        Inherits System.Windows.Forms.UserControl

        Public Event HtmlException(ByVal sender As Object, ByVal args As HtmlExceptionEventArgs)
        Public Event HtmlNavigation(ByVal sender As Object, ByVal e As HtmlNavigationEventArgs)

        Private WithEvents tsBarra As New ToolStrip
        Private WithEvents btGuardar As New ToolStripButton("Guardar")
        Private WithEvents btEditar As New ToolStripButton("HTML")
        Private WithEvents btVista As New ToolStripButton("Vista previa")
        Private WithEvents txtHtml As New TextBox
        ''' <summary>
        ''' Left without New because creating it may fail. It then stays Nothing, and each use
        ''' checks for that, except btVista_Click, whose button is disabled in that case.
        ''' </summary>
        Private WithEvents wbVista As WebBrowser

        Private sHtml As String = ""
        ''' <summary>
        ''' Backs ScrollBars. Auto matches the vertical bars the text box is given in the
        ''' constructor.
        ''' </summary>
        Private eScrollBars As DisplayScrollBarOption = DisplayScrollBarOption.Auto

        Public Property LlamadaExterna As Boolean
        Public Property Clave As String
        Public Property Campos As String
        Public Property CamposTexto As String
        Public Property BaseDatos As String
        Public Property Servidor As String
        Public Property Usuario As String
        Public Property Pwd As String
        Public Property Tablas As String
        Public Property NavigateAction As NavigateActionOption = NavigateActionOption.Default

        Public Sub New()
            txtHtml.Multiline = True
            txtHtml.AcceptsReturn = True
            txtHtml.AcceptsTab = True
            txtHtml.WordWrap = True
            txtHtml.Dock = DockStyle.Fill
            txtHtml.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
            Me.Controls.Add(txtHtml)
            ' If the WebBrowser cannot be created, the control still edits text, with the preview
            ' button disabled.
            Try
                wbVista = New WebBrowser
                wbVista.Dock = DockStyle.Fill
                wbVista.Visible = False
                Me.Controls.Add(wbVista)
            Catch ex As Exception
                wbVista = Nothing
                btVista.Enabled = False
            End Try
            ' The toolbar is added after the Fill controls, so docking gives it its edge first and
            ' the text and preview fill the space that remains.
            tsBarra.Items.AddRange(New ToolStripItem() {btGuardar, btEditar, btVista})
            tsBarra.Dock = DockStyle.Top
            Me.Controls.Add(tsBarra)
        End Sub

        ''' <summary>The body of the document.</summary>
        Public Property InnerHtml() As String
            Get
                Return txtHtml.Text
            End Get
            Set(ByVal value As String)
                ' "" & value turns Nothing into an empty body. The preview is reloaded immediately
                ' so that it matches a body set from code.
                txtHtml.Text = "" & value
                MostrarVista()
            End Set
        End Property

        ''' <summary>The body as plain text; set, it replaces the body by that text.</summary>
        Public Property InnerText() As String
            Get
                ' Breaks are converted before tags are stripped, so <br>, <br/> and </p> survive
                ' as CRLF. Entities are decoded last. For example, "a<br>b &amp; c" becomes "a",
                ' CRLF, "b & c".
                Dim sTexto As String = Regex.Replace(txtHtml.Text, "<br\s*/?>|</p>", vbCrLf, RegexOptions.IgnoreCase)
                Return System.Net.WebUtility.HtmlDecode(Regex.Replace(sTexto, "<[^>]*>", ""))
            End Get
            Set(ByVal value As String)
                ' Encoding before the CRLF replacement keeps the inserted <br> from being escaped:
                ' "1 < 2" + CRLF + "x" becomes "1 &lt; 2<br>x". Only CRLF pairs become <br>.
                InnerHtml = Replace(System.Net.WebUtility.HtmlEncode("" & value), vbCrLf, "<br>")
            End Set
        End Property

        Public ReadOnly Property DocumentHtml() As String
            Get
                Return "<html>" & vbCrLf & "<head></head>" & vbCrLf & "<body>" & txtHtml.Text & "</body>" & vbCrLf & "</html>"
            End Get
        End Property

        Public Property ToolbarDock() As DockStyle
            Get
                Return tsBarra.Dock
            End Get
            Set(ByVal value As DockStyle)
                tsBarra.Dock = value
            End Set
        End Property

        Public Property ToolbarVisible() As Boolean
            Get
                Return tsBarra.Visible
            End Get
            Set(ByVal value As Boolean)
                tsBarra.Visible = value
            End Set
        End Property

        Public Property ScrollBars() As DisplayScrollBarOption
            Get
                Return eScrollBars
            End Get
            Set(ByVal value As DisplayScrollBarOption)
                eScrollBars = value
                Select Case value
                    Case DisplayScrollBarOption.Yes : txtHtml.ScrollBars = System.Windows.Forms.ScrollBars.Both
                    Case DisplayScrollBarOption.No : txtHtml.ScrollBars = System.Windows.Forms.ScrollBars.None
                    Case Else : txtHtml.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
                End Select
                ' Scrolling in the preview is turned off only for No.
                If Not wbVista Is Nothing Then wbVista.ScrollBarsEnabled = (value <> DisplayScrollBarOption.No)
            End Set
        End Property

        ''' <summary>Shows the HTML of the body for editing.</summary>
        Public Sub HtmlContentsEdit()
            If Not wbVista Is Nothing Then wbVista.Visible = False
            txtHtml.Visible = True
            txtHtml.Focus()
        End Sub

        ''' <summary>
        ''' Does nothing without a browser. A failure to load the document is reported as
        ''' HtmlException "Vista previa" rather than thrown.
        ''' </summary>
        Private Sub MostrarVista()
            If wbVista Is Nothing Then Exit Sub
            Try
                wbVista.DocumentText = DocumentHtml
            Catch ex As Exception
                RaiseEvent HtmlException(Me, New HtmlExceptionEventArgs("Vista previa", ex))
            End Try
        End Sub

        ''' <summary>Writes the body back to its column; False (and HtmlException) when it cannot.</summary>
        Public Function Guardar() As Boolean
            Dim aCampos() As String = Split("" & Campos, ",")
            ' The limit keeps the key parts to the field count, and the last part keeps any
            ' further hyphens. With Campos "Tienda,Codigo" and Clave "3 - A-7", the parts are "3 "
            ' and " A-7", trimmed later to "3" and "A-7".
            Dim aValores() As String = Split("" & Clave, "-", aCampos.Length)
            Dim sSQL As String
            Dim iCnt As Integer

            Try
                ' Missing names, or fewer key parts than fields, throw here, so the failure goes
                ' through the same HtmlException path as a database error.
                If "" & Tablas = "" OrElse "" & CamposTexto = "" OrElse "" & Campos = "" OrElse aValores.Length < aCampos.Length Then
                    Throw New ApplicationException("No hay ningún registro seleccionado")
                End If
                ' Names go through NombreSql and values become parameters. With Campos
                ' "Tienda,Codigo" the statement is "UPDATE [T] SET [C]=@Texto WHERE [Tienda]=@p0
                ' AND [Codigo]=@p1".
                sSQL = "UPDATE " & NombreSql(Tablas) & " SET " & NombreSql(CamposTexto) & "=@Texto WHERE "
                For iCnt = 0 To aCampos.Length - 1
                    If iCnt > 0 Then sSQL = sSQL & " AND "
                    sSQL = sSQL & NombreSql(aCampos(iCnt)) & "=@p" & iCnt
                Next
                ' Using closes the connection after the update or when an exception leaves the
                ' block.
                Using Conn As New SqlConnection("Initial Catalog=" & BaseDatos & ";Data Source=" & Servidor & ";User Id=" & Usuario & ";Pwd=" & Pwd)
                    Dim Cmd As New SqlCommand(sSQL, Conn)
                    Cmd.Parameters.AddWithValue("@Texto", txtHtml.Text)
                    For iCnt = 0 To aCampos.Length - 1
                        ' Each key value is bound as a trimmed string, so any conversion to the
                        ' column's type happens on the server.
                        Cmd.Parameters.AddWithValue("@p" & iCnt, Trim(aValores(iCnt)))
                    Next
                    Conn.Open()
                    ' A key that matches no row counts as a failure, so Guardar returns False
                    ' instead of reporting success.
                    If Cmd.ExecuteNonQuery() = 0 Then Throw New ApplicationException("No existe el registro " & Clave)
                End Using
                Return True
            Catch ex As Exception
                RaiseEvent HtmlException(Me, New HtmlExceptionEventArgs("Guardar", ex))
                Return False
            End Try
        End Function

        Private Shared Function NombreSql(ByVal sNombre As String) As String
            ' Trims the name, doubles any "]" and brackets the result: " Mi]Tabla " becomes
            ' "[Mi]]Tabla]".
            Return "[" & Trim(sNombre).Replace("]", "]]") & "]"
        End Function

        Private Sub btGuardar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btGuardar.Click
            If Guardar() Then MessageBox.Show(Me, "Guardado", "HTML", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

        Private Sub btEditar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btEditar.Click
            HtmlContentsEdit()
        End Sub

        Private Sub btVista_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btVista.Click
            ' The preview is rebuilt first, so it shows the text as it is at that moment.
            MostrarVista()
            txtHtml.Visible = False
            wbVista.Visible = True
        End Sub

        Private Sub wbVista_Navigating(ByVal sender As Object, ByVal e As WebBrowserNavigatingEventArgs) Handles wbVista.Navigating
            ' about:blank is skipped so that loading the preview's own document is not raised as
            ' HtmlNavigation.
            If e.Url Is Nothing OrElse e.Url.ToString = "about:blank" Then Exit Sub
            Dim args As New HtmlNavigationEventArgs(e.Url.ToString)
            RaiseEvent HtmlNavigation(Me, args)
            ' A handler's Cancel takes precedence over NavigateAction.
            If args.Cancel Then
                e.Cancel = True
            ElseIf NavigateAction = NavigateActionOption.NewWindow Then
                e.Cancel = True
                ' The URL is handed to the system's default handler, and the preview stays on its
                ' current document.
                Process.Start(e.Url.ToString)
            End If
        End Sub

    End Class

End Namespace
