' Declares the controls of a DevExpress XtraForm: an exit panel button, a tab control with four
' pages, a set of paired image combo boxes, and many label controls. It also holds two private
' fields, a Boolean flag and a list, and frees its component container when the form is disposed.
' The constructor must run InitializeComponent first, so that the WithEvents fields are populated
' before any later code uses them.
Imports DevExpress.XtraEditors.Controls

Partial Public Class frmConfTareas
    Inherits DevExpress.XtraEditors.XtraForm

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    Friend WithEvents BtSalir As TelviZa.Win.Controls.WiCPanelButton
    ''' <summary>
    ''' The tab control holds the four XtraTabPage fields declared next. WithEvents on every control
    ''' lets handlers elsewhere in the class attach with Handles clauses instead of AddHandler.
    ''' </summary>
    Friend WithEvents TabConf As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents BarraF As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BarraShift As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BarraCtrl As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents BarraAlt As DevExpress.XtraTab.XtraTabPage
    ''' <summary>
    ''' The combo fields follow a cbTecla and cbTarea pattern with two numeric suffixes. Only some
    ''' combinations are declared here, mainly suffixes _1 and _4, so code that builds these names
    ''' by index must stay within the declared set.
    ''' </summary>
    Friend WithEvents cbTecla1_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea1_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla8_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea8_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla7_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea7_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla6_1 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea5_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla4_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea4_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla3_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea3_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla2_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTarea2_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents cbTecla1_4 As DevExpress.XtraEditors.ImageComboBoxEdit
    ''' <summary>
    ''' The lbPos, lbTecla and lbTarea labels are numbered 1 to 4, matching the four tab pages by
    ''' count only. The shown code links no label to any page.
    ''' </summary>
    Friend WithEvents lbPos1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbTecla1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbTarea1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbTecla2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbTarea2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbPos2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbTecla3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbTarea3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbPos3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbTecla4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbTarea4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbPos4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl11 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl13 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl14 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl15 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl16 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl17 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl18 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl19 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl20 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl21 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl22 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl23 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl24 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl25 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl26 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl27 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl28 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl29 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl30 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl31 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl32 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cbTarea1_4 As DevExpress.XtraEditors.ImageComboBoxEdit

    ''' <summary>
    ''' This private flag starts as False, because a Boolean field defaults to False until code in
    ''' the class assigns it.
    ''' </summary>
    Private blnCargando As Boolean
#Region " Funciones Privadas "


    'Variables privadas
    Private disabledItems As New ArrayList


#End Region

    ''' <summary>
    ''' InitializeComponent must stay the first call. Code placed before it would find the designer
    ''' fields still Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' disposing is True when Dispose is called explicitly and False when called from the
    ''' finalizer. Managed components are released only in the first case.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components can be Nothing when no designer component needed a container. The check
        ' avoids a NullReferenceException in that case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Dispose runs in both cases, so the form's own handle and resources are always
        ' released.
        MyBase.Dispose(disposing)
    End Sub

End Class
