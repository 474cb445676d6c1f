' Wraps the designer's FolderNameEditor.FolderBrowser dialog in a component that can be dropped
' onto a form and configured in the designer. Each style option is a Boolean property kept in its
' own field. ConvertStyle folds the set options into one flag integer, and both ShowDialog
' overloads copy it to the dialog's Style just before opening. Description and StartLocation pass
' straight through to the wrapped dialog. After a call returns, DirectoryPath reads the chosen
' folder from the same dialog. IComponent is implemented by storing the Site in a field and
' raising Disposed from Dispose.
Namespace Controls

<System.ComponentModel.DesignTimeVisible(True), _
System.ComponentModel.ToolboxItem(True)> _
Public Class WiCBrowseFolders
    Inherits System.Windows.Forms.Design.FolderNameEditor
    Implements System.ComponentModel.IComponent

    ''' <summary>
    ''' Every value is a distinct single bit, so ConvertStyle can add them with += and get the same
    ''' result as a bitwise Or.
    ''' </summary>
    Public Enum FolderNameStyles As Integer
        BrowseForComputer = &H1000
        BrowseForEverything = &H4000
        BrowseForPrinter = &H2000
        DontTranslateTarget = &H400
        NewUI = &H40
        NoNewFolderButton = &H200
        RestrictToDomain = &H2
        RestrictToFilesystem = &H1
        RestrictToSubfolders = &H8
        ShowHint = &H100
        ShowShareable = &H8000
        ShowStatusText = &H4
        ShowTextBox = &H10
        ValidResultsOnly = &H20
    End Enum

    ''' <summary>
    ''' StartLocation converts these values by number to and from the framework's
    ''' FolderBrowserFolder, so each value here has to equal the matching member's number there.
    ''' </summary>
    Public Enum FolderNameFolder As Integer
        Desktop = 0
        Favorites = 6
        MyComputer = 17
        MyDocuments = 5
        MyPictures = &H27
        NetAndDialUpConnections = &H31
        NetworkNeighborhood = 18
        Printers = 4
        Recent = 8
        SendTo = 9
        StartMenu = 11
        Templates = 21
    End Enum

#Region "Vars"

    ''' <summary>
    ''' Holds whatever site the designer container assigns; nothing else in the class reads it.
    ''' </summary>
    Dim CurSite As System.ComponentModel.ISite
    ''' <summary>
    ''' One dialog instance serves the component for its whole life, so Description, StartLocation
    ''' and the last selected path persist between ShowDialog calls.
    ''' </summary>
    Private dlg As New System.Windows.Forms.Design.FolderNameEditor.FolderBrowser
    ''' <summary>
    ''' The F-prefixed flags are only read when ConvertStyle runs. Changing one after the dialog has
    ''' been shown affects only the next ShowDialog call.
    ''' </summary>
    Private FBrowseForComputer As Boolean
    Private FBrowseForEverything As Boolean
    Private FBrowseForPrinter As Boolean
    Private FDontTranslateTarget As Boolean
    Private FNewUI As Boolean
    Private FNoNewFolderButton As Boolean
    Private FRestrictToDomain As Boolean
    Private FRestrictToFilesystem As Boolean
    Private FRestrictToSubfolders As Boolean
    Private FShowHint As Boolean
    Private FShowShareable As Boolean
    Private FShowStatusText As Boolean
    Private FShowTextBox As Boolean
    Private FValidResultsOnly As Boolean

#End Region

    'Implement IComponent
    Public Event Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Implements System.ComponentModel.IComponent.Disposed

    Property Site() As System.ComponentModel.ISite Implements System.ComponentModel.IComponent.Site
        Get
            Return CurSite
        End Get

        Set(ByVal Value As System.ComponentModel.ISite)
            CurSite = Value
        End Set
    End Property

    ''' <summary>
    ''' Only raises Disposed so a hosting container can drop the component; the wrapped dialog is
    ''' not released here.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        RaiseEvent Disposed(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Description is assigned through the Shadows property below, so the text lands in the wrapped
    ''' dialog. Of the defaults, only NewUI is True, so with no further changes ConvertStyle returns
    ''' &amp;H40 (64).
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Description = "Escoger Carpeta"

        'Booleans
        FBrowseForComputer = False
        FBrowseForEverything = False
        FBrowseForPrinter = False
        FDontTranslateTarget = False
        FNewUI = True
        FNoNewFolderButton = False
        FRestrictToDomain = False
        FRestrictToFilesystem = False
        FRestrictToSubfolders = False
        FShowHint = False
        FShowShareable = False
        FShowTextBox = False
        FValidResultsOnly = False
    End Sub

#Region "Showing the Dialog"

    ''' <summary>
    ''' Style is recomputed on every call, so property changes made since the last show take effect.
    ''' The returned DialogResult tells the caller whether DirectoryPath holds a new choice.
    ''' </summary>
    Public Shadows Function ShowDialog() As System.Windows.Forms.DialogResult
        dlg.Style = ConvertStyle()
        Return dlg.ShowDialog()
    End Function

    ''' <summary>
    ''' Same as the parameterless overload, but the dialog is shown modal to the given owner window.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal owner As System.Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult
        dlg.Style = ConvertStyle()
        Return dlg.ShowDialog(owner)
    End Function

    ''' <summary>
    ''' Has no backing field of its own; the text lives only in the wrapped dialog.
    ''' </summary>
    Public Shadows Property Description() As String
        Get
            Return dlg.Description
        End Get

        Set(ByVal Value As String)
            dlg.Description = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only here because the value comes from the user's choice in the dialog; read it after
    ''' ShowDialog returns.
    ''' </summary>
    Public ReadOnly Property DirectoryPath() As String
        Get
            Return dlg.DirectoryPath
        End Get
    End Property

    ''' <summary>
    ''' This and the following Boolean properties only store a flag under the "Misc" category; none
    ''' of them touches the dialog until ConvertStyle runs inside ShowDialog.
    ''' </summary>
    <System.ComponentModel.Category("Misc")> _
    Public Property BrowseForComputer() As Boolean
        Get
            Return FBrowseForComputer
        End Get

        Set(ByVal Value As Boolean)
            FBrowseForComputer = Value
        End Set
    End Property

    <System.ComponentModel.Category("Misc")> _
    Public Property BrowseForEverything() As Boolean
        Get
            Return FBrowseForEverything
        End Get

        Set(ByVal Value As Boolean)
            FBrowseForEverything = Value
        End Set
    End Property

    <System.ComponentModel.Category("Misc")> _
    Public Property BrowseForPrinter() As Boolean
        Get
            Return FBrowseForPrinter
        End Get

        Set(ByVal Value As Boolean)
            FBrowseForPrinter = Value
        End Set
    End Property
    <System.ComponentModel.Category("Misc")> _
    Public Property DontTranslateTarget() As Boolean
        Get
            Return FDontTranslateTarget
        End Get

        Set(ByVal Value As Boolean)
            FDontTranslateTarget = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to True in the constructor, unlike every other flag.
    ''' </summary>
    <System.ComponentModel.Category("Misc")> _
    Public Property NewUI() As Boolean
        Get
            Return FNewUI
        End Get

        Set(ByVal Value As Boolean)
            FNewUI = Value
        End Set
    End Property

    <System.ComponentModel.Category("Misc")> _
    Public Property NoNewFolderButton() As Boolean
        Get
            Return FNoNewFolderButton
        End Get

        Set(ByVal Value As Boolean)
            FNoNewFolderButton = Value
        End Set
    End Property

    <System.ComponentModel.Category("Misc")> _
    Public Property RestrictToDomain() As Boolean
        Get
            Return FRestrictToDomain
        End Get

        Set(ByVal Value As Boolean)
            FRestrictToDomain = Value
        End Set
    End Property

    <System.ComponentModel.Category("Misc")> _
    Public Property RestrictToFilesystem() As Boolean
        Get
            Return FRestrictToFilesystem
        End Get

        Set(ByVal Value As Boolean)
            FRestrictToFilesystem = Value
        End Set
    End Property

    <System.ComponentModel.Category("Misc")> _
    Public Property RestrictToSubfolders() As Boolean
        Get
            Return FRestrictToSubfolders
        End Get

        Set(ByVal Value As Boolean)
            FRestrictToSubfolders = Value
        End Set
    End Property

    <System.ComponentModel.Category("Misc")> _
    Public Property ShowHint() As Boolean
        Get
            Return FShowHint
        End Get

        Set(ByVal Value As Boolean)
            FShowHint = Value
        End Set
    End Property

    <System.ComponentModel.Category("Misc")> _
    Public Property ShowShareable() As Boolean
        Get
            Return FShowShareable
        End Get

        Set(ByVal Value As Boolean)
            FShowShareable = Value
        End Set
    End Property

    <System.ComponentModel.Category("Misc")> _
    Public Property ShowStatusText() As Boolean
        Get
            Return FShowStatusText
        End Get

        Set(ByVal Value As Boolean)
            FShowStatusText = Value
        End Set
    End Property

    <System.ComponentModel.Category("Misc")> _
    Public Property ShowTextBox() As Boolean
        Get
            Return FShowTextBox
        End Get

        Set(ByVal Value As Boolean)
            FShowTextBox = Value
        End Set
    End Property

    <System.ComponentModel.Category("Misc")> _
    Public Property ValidResultsOnly() As Boolean
        Get
            Return FValidResultsOnly
        End Get

        Set(ByVal Value As Boolean)
            FValidResultsOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts from 0 and adds the bit of each property that is True. Because the bits never
    ''' overlap, no addition carries into another flag. Example: NewUI, RestrictToFilesystem and
    ''' ShowTextBox give &amp;H40 + &amp;H1 + &amp;H10 = &amp;H51 (81). It is Public, so callers can
    ''' inspect the value that will be sent.
    ''' </summary>
    Public Function ConvertStyle() As Integer
        Dim Ret As Integer = 0
        If BrowseForComputer Then Ret += FolderNameStyles.BrowseForComputer
        If BrowseForEverything Then Ret += FolderNameStyles.BrowseForEverything
        If BrowseForPrinter Then Ret += FolderNameStyles.BrowseForPrinter
        If DontTranslateTarget Then Ret += FolderNameStyles.DontTranslateTarget
        If NewUI Then Ret += FolderNameStyles.NewUI
        If NoNewFolderButton Then Ret += FolderNameStyles.NoNewFolderButton
        If RestrictToDomain Then Ret += FolderNameStyles.RestrictToDomain
        If RestrictToFilesystem Then Ret += FolderNameStyles.RestrictToFilesystem
        If RestrictToSubfolders Then Ret += FolderNameStyles.RestrictToSubfolders
        If ShowHint Then Ret += FolderNameStyles.ShowHint
        If ShowShareable Then Ret += FolderNameStyles.ShowShareable
        If ShowStatusText Then Ret += FolderNameStyles.ShowStatusText
        If ShowTextBox Then Ret += FolderNameStyles.ShowTextBox
        If ValidResultsOnly Then Ret += FolderNameStyles.ValidResultsOnly

        Return Ret
    End Function

#End Region

    ''' <summary>
    ''' The getter and setter cast between the two enums by numeric value only, so a number with no
    ''' named member passes through unchanged.
    ''' </summary>
    Property StartLocation() As WiCBrowseFolders.FolderNameFolder
        Get
            Return CType(dlg.StartLocation, WiCBrowseFolders.FolderNameFolder)
        End Get

        Set(ByVal Value As WiCBrowseFolders.FolderNameFolder)
            dlg.StartLocation = CType(Value, System.Windows.Forms.Design.FolderNameEditor.FolderBrowserFolder)
        End Set
    End Property


End Class
End Namespace
