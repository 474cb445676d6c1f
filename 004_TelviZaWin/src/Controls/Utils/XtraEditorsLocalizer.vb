' Supplies the captions, prompts, hints and file-dialog filters that the editor suite requests, by
' overriding GetLocalizedString of the base Localizer. A constructor fixes a culture name once,
' either given directly or read from a CultureInfo. GetLocalizedString then switches first on that
' name and then on the requested StringId. Ten exact culture names each own a table of literal
' texts. A listed culture answers an unlisted id with the id's name in brackets, while any other
' culture passes every id to the base localizer. Nothing changes after construction, so repeated
' calls for the same id return equal text.
Imports DevExpress.XtraEditors.Controls
Imports System.Globalization

Namespace Controls.Utils
 
    ''' <summary>
    ''' Localizer for the editor suite that answers each StringId with a fixed caption for one
    ''' culture, chosen once at construction. Each culture block is a self-contained table: a
    ''' culture listed here never borrows text from another block or from the base class.
    ''' </summary>
    Public Class XtraEditorsLocalizer

        Inherits Localizer

        ''' <summary>
        ''' Culture name that decides which table answers every lookup. It is set only in the
        ''' constructors and never changes afterwards.
        ''' </summary>
        Private mCulture As String
        ''' <summary>
        ''' Only the CultureInfo constructor sets this field, and the string constructor leaves it
        ''' as Nothing. The lookup below switches on mCulture alone.
        ''' </summary>
        Private mCultureInfo As CultureInfo

        ''' <summary>
        ''' The name is stored exactly as passed and only compared later; nothing checks it here. A
        ''' Nothing or empty name matches no Case below, because Visual Basic compares a Nothing
        ''' string as empty, so it yields the default texts.
        ''' </summary>
        Public Sub New(ByVal Culture As String)
            ' Nothing here trims or normalises the name. A leading space, as in " es-ES", or an
            ' underscore, as in "es_ES", therefore matches no block, and every caption comes from
            ' the base localizer. Under Option Compare Binary, the Visual Basic default, letter
            ' case also counts, so "es-es" falls through the same way.
            mCulture = Culture
        End Sub

        ''' <summary>
        ''' Culture must not be Nothing, since its Name is read at once and a Nothing reference
        ''' throws here. Only the culture's Name takes part in matching, so InvariantCulture, whose
        ''' Name is empty, gets the default texts.
        ''' </summary>
        Public Sub New(ByVal Culture As CultureInfo)
            ' Keeping the object does not affect matching. Only its Name, copied on the next line,
            ' is compared later.
            mCultureInfo = Culture
            ' A CultureInfo built from "de-DE" reports that same name here and selects the German
            ' block. The name is copied once as a string, so if CurrentUICulture is passed in, a
            ' later change to the thread's culture does not change the texts this instance
            ' returns.
            mCulture = mCultureInfo.Name
        End Sub

        ''' <summary>
        ''' Called by the suite for each caption it needs. The result depends only on the culture
        ''' name fixed at construction and on id, so the same id always gives the same text for one
        ''' instance.
        ''' </summary>
        Public Overrides Function GetLocalizedString(ByVal id As StringId) As String
            ' The culture is matched on its full name, region included, so "es-MX" or a bare "es"
            ' gets no translation here and falls through to the default texts. The names below are
            ' used exactly as written, regional part included.
            Select Case mCulture
                ' Every inner Case, including each block's own Case Else, returns at once. Once a
                ' culture name matches, the lookup can neither run into a later block nor reach
                ' the base localizer. A new culture needs one more outer Case that holds its own
                ' complete inner Select.
                Case "es-ES"
                    ' The inner Select compares id's enum value with each listed member. Entries
                    ' run roughly in alphabetical order of member name, which makes a missing id
                    ' easier to spot when blocks are compared side by side. The order itself
                    ' changes no result.
                    Select Case id
                        ' Of the calculator keys, only this back key and the square-root key have
                        ' text that varies by culture. C, CE, MC, MR, MS and M+ return the same
                        ' symbols in all ten blocks.
                        Case StringId.CalcButtonBack : Return "Atrás"
                        Case StringId.CalcButtonC : Return "C"
                        Case StringId.CalcButtonCE : Return "CE"
                        Case StringId.CalcButtonMC : Return "MC"
                        Case StringId.CalcButtonMR : Return "MR"
                        Case StringId.CalcButtonMS : Return "MS"
                        Case StringId.CalcButtonMx : Return "M+"
                        ' The square-root key returns the lowercase "sqrt" in every block except
                        ' the Catalan one, which returns a word of its own.
                        Case StringId.CalcButtonSqrt : Return "sqrt"
                        Case StringId.CalcError : Return "Error de Cálculo"
                        ' One Case covers both ids, so editing this text changes both the plain
                        ' Cancel button and the message box Cancel button. Select Case takes the
                        ' first Case that matches, so adding either id again further down would
                        ' have no effect.
                        Case StringId.Cancel, StringId.XtraMessageBoxCancelButtonText : Return "&Cancelar"
                        ' Spanish, Catalan and English all return "Error" for CaptionError, but
                        ' each block has its own line, so editing one leaves the others as they
                        ' are.
                        Case StringId.CaptionError : Return "Error"
                        ' In every block the three check ids, checked, indeterminate and
                        ' unchecked, return three different texts. No two of them ever share a
                        ' caption within one culture.
                        Case StringId.CheckChecked : Return "Seleccionado"
                        Case StringId.CheckIndeterminate : Return "Indeterminado"
                        Case StringId.CheckUnchecked : Return "No seleccionado"
                        ' The three color tab ids are independent. "Web" comes back unchanged in
                        ' every block except the Bulgarian and Chinese ones.
                        Case StringId.ColorTabCustom : Return "Personalizar"
                        Case StringId.ColorTabSystem : Return "Sistema"
                        Case StringId.ColorTabWeb : Return "Web"
                        Case StringId.DataEmpty : Return "Sin datos"
                        ' Here the clear text, "Vaciar", differs from the ImagePopupEmpty text
                        ' further down, "(Vacío)". Most other blocks reuse one word for both ids,
                        ' adding only parentheses for the popup.
                        Case StringId.DateEditClear : Return "Vaciar"
                        Case StringId.DateEditToday : Return "Hoy"
                        ' The parentheses belong to the returned text and are shown as written.
                        ' They are not placeholders like the braces in the navigator format
                        ' string.
                        Case StringId.ImagePopupEmpty : Return "(Vacío)"
                        Case StringId.ImagePopupPicture : Return "(Imagen)"
                        Case StringId.InvalidValueText : Return "Valor no válido"
                        Case StringId.LookUpColumnDefaultName : Return "Nombre"
                        ' These square brackets are literal text. The caption looks like the
                        ' bracketed fallback from Case Else below but is an ordinary entry. A "["
                        ' on screen therefore does not by itself show that a translation is
                        ' missing.
                        Case StringId.LookUpEditValueIsNull : Return "[Valor de edición nulo]"
                        ' The words LookUpEdit and EditValue are kept unchanged inside this
                        ' message in every block. Only the surrounding words differ between
                        ' cultures.
                        Case StringId.LookUpInvalidEditValueType : Return "Tipo LookUpEdit EditValue no válido."
                        ' Chr(13) & Chr(10) is a carriage return plus line feed, so the prompt
                        ' shows as four lines: the question, then one line each for Yes, No and
                        ' Cancel in that order. Keep the breaks between the parts if the wording
                        ' changes.
                        Case StringId.MaskBoxValidateError : Return "El valor entrado es incompleto. ¿ Desea Corregirlo ?" & Chr(13) & Chr(10) & "Si - retorna al editor y corrige el valor." & Chr(13) & Chr(10) & "No - Deja el valor tal como esta." & Chr(13) & Chr(10) & "Cancelar - Recupera el valor anterior."
                        ' No navigator hint in any block contains "&". The button captions further
                        ' down, such as OK and the message box buttons, do mark an access key that
                        ' way.
                        Case StringId.NavigatorAppendButtonHint : Return "Añadir"
                        Case StringId.NavigatorCancelEditButtonHint : Return "Cancelar edición"
                        Case StringId.NavigatorEditButtonHint : Return "Editar"
                        Case StringId.NavigatorEndEditButtonHint : Return "Finalizar Edición"
                        Case StringId.NavigatorFirstButtonHint : Return "Primero"
                        Case StringId.NavigatorLastButtonHint : Return "Último"
                        ' The navigator Next hint and the tab header Next button share this text.
                        ' In this block the tab header Previous button keeps its own line further
                        ' down.
                        Case StringId.NavigatorNextButtonHint, StringId.TabHeaderButtonNext : Return "Siguiente"
                        ' The page hints are separate ids from the single-step Next and Previous
                        ' hints, so each pair can be worded without touching the other.
                        Case StringId.NavigatorNextPageButtonHint : Return "Página Siguiente"
                        ' This block does not share the Previous hint with TabHeaderButtonPrev.
                        ' That id returns a different word, "Previo", further down.
                        Case StringId.NavigatorPreviousButtonHint : Return "Anterior"
                        Case StringId.NavigatorPreviousPageButtonHint : Return "Página Anterior"
                        Case StringId.NavigatorRemoveButtonHint : Return "Suprimir"
                        ' This is a composite format string, so both {0} and {1} must stay. With 3
                        ' and 10 it reads "Registro 3 de 10". A literal brace would have to be
                        ' doubled or the formatting fails.
                        Case StringId.NavigatorTextStringFormat : Return "Registro {0} de {1}"
                        ' StringId.None is matched like any other member, so it gets "Nada" rather
                        ' than the "[None]" that Case Else would build from the member name.
                        Case StringId.None : Return "Nada"
                        Case StringId.NotValidArrayLength : Return "Longitud de array no válida"
                        ' In the button captions, "&" marks the next letter as the keyboard access
                        ' key and is not shown itself.
                        Case StringId.OK : Return "&OK"
                        ' Each of these four lines answers both the picture-edit and the text-edit
                        ' menu id. Load and Save stay picture-only, and Select All and Undo stay
                        ' text-only on lines of their own.
                        Case StringId.PictureEditMenuCopy, StringId.TextEditMenuCopy : Return "Copiar"
                        Case StringId.PictureEditMenuCut, StringId.TextEditMenuCut : Return "Cortar"
                        Case StringId.PictureEditMenuDelete, StringId.TextEditMenuDelete : Return "Eliminar"
                        Case StringId.PictureEditMenuLoad : Return "Cargar"
                        Case StringId.PictureEditMenuPaste, StringId.TextEditMenuPaste : Return "Pegar"
                        ' The Save menu text "Guardar" and the save dialog title "Guardar como"
                        ' further down come from separate ids, so either can change without the
                        ' other.
                        Case StringId.PictureEditMenuSave : Return "Guardar"
                        ' PictureEditOpenFileError and UnknownPictureFormat are distinct ids with
                        ' distinct texts here, "incorrecto" versus "desconocido".
                        Case StringId.PictureEditOpenFileError : Return "Formato de imagen incorrecto"
                        ' This caption id is independent of CaptionError above, so its text need
                        ' not match the general "Error".
                        Case StringId.PictureEditOpenFileErrorCaption : Return "Error al abrir"
                        ' This uses the file dialog filter format: each entry is a description and
                        ' a pattern joined by "|", and entries are also joined by "|". That makes
                        ' six pairs here, so the number of segments must stay even. Several
                        ' patterns inside one entry are separated by ";". The all-images entry
                        ' also takes *.png and *.tif, which have no entry of their own.
                        Case StringId.PictureEditOpenFileFilter : Return "Archivos Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|Archivos JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg|Archivos de iconos (*.ico)|*.ico|Todos los Archivos de imagen |*.bmp;*.gif;*.jpg;*.jpeg;*.ico;*.png;*.tif|Todos los Archivos |*.*"
                        ' The open dialog title "Abrir" is a separate id from the Load menu text
                        ' "Cargar" above, so the menu item and the dialog title read differently
                        ' in this culture.
                        Case StringId.PictureEditOpenFileTitle : Return "Abrir"
                        ' The save filter has three description and pattern pairs (bitmap, GIF,
                        ' JPEG), fewer than the open filter. Keep the "|" count odd, five
                        ' separators for three pairs, so the segments pair up.
                        Case StringId.PictureEditSaveFileFilter : Return "Archivos Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|Archivos JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg"
                        Case StringId.PictureEditSaveFileTitle : Return "Guardar como"
                        ' Like the other tab header texts in this block, the close caption has no
                        ' "&" and therefore no access key.
                        Case StringId.TabHeaderButtonClose : Return "Cerrar"
                        Case StringId.TabHeaderButtonPrev : Return "Previo"
                        Case StringId.TextEditMenuSelectAll : Return "Seleccionar todo"
                        Case StringId.TextEditMenuUndo : Return "Deshacer"
                        Case StringId.UnknownPictureFormat : Return "Formato de imagen desconocido"
                        ' The letter after "&" becomes the access key. "&Reintentar" gives R, and
                        ' "&Ignorar" gives I. Changing the wording can change which key is bound.
                        Case StringId.XtraMessageBoxAbortButtonText : Return "&Abortar"
                        Case StringId.XtraMessageBoxIgnoreButtonText : Return "&Ignorar"
                        Case StringId.XtraMessageBoxNoButtonText : Return "&No"
                        ' The message box OK id returns "&Aceptar", while the plain OK id above
                        ' keeps "&OK". The two ids are independent and need not agree.
                        Case StringId.XtraMessageBoxOkButtonText : Return "&Aceptar"
                        Case StringId.XtraMessageBoxRetryButtonText : Return "&Reintentar"
                        Case StringId.XtraMessageBoxYesButtonText : Return "&Si"
                        ' An id with no entry in this culture never reaches the base localizer. It
                        ' comes back as its enum name in square brackets, so an id named Foo shows
                        ' as "[Foo]". Any StringId the suite adds later shows this way in every
                        ' listed culture until each block gets its own line.
                        Case Else : Return "[" + id.ToString + "]"
                    End Select
                'Catalan locale.
                Case "ca-ES"
                    ' Unlike the Spanish block, this one lists every id on its own line, with no
                    ' shared Case entries. Cancel and XtraMessageBoxCancelButtonText therefore
                    ' have separate texts that must be edited together to stay the same.
                    Select Case id
                        Case StringId.CalcButtonBack : Return "Enrera"
                        Case StringId.CalcButtonC : Return "C"
                        Case StringId.CalcButtonCE : Return "CE"
                        Case StringId.CalcButtonMC : Return "MC"
                        Case StringId.CalcButtonMR : Return "MR"
                        Case StringId.CalcButtonMS : Return "MS"
                        Case StringId.CalcButtonMx : Return "M+"
                        ' Unlike every other block, the square-root key here is a word rather than
                        ' "sqrt".
                        Case StringId.CalcButtonSqrt : Return "Arrel"
                        Case StringId.CalcError : Return "Error de càlcul"
                        ' Only the plain Cancel button uses this text. The message box Cancel
                        ' button has its own line further down.
                        Case StringId.Cancel : Return "&Cancel·lar"
                        Case StringId.CaptionError : Return "Error"
                        ' Catalan texts use the middle dot in "l·l". It is a non-ASCII character,
                        ' like the accents elsewhere, and must survive the file's encoding for
                        ' these captions to come out intact.
                        Case StringId.CheckChecked : Return "Sel·leccionat"
                        Case StringId.CheckIndeterminate : Return "Indeterminat"
                        Case StringId.CheckUnchecked : Return "No sel·leccionat"
                        Case StringId.ColorTabCustom : Return "Personalizat"
                        Case StringId.ColorTabSystem : Return "Sistema"
                        Case StringId.ColorTabWeb : Return "Web"
                        Case StringId.DataEmpty : Return "Valor buit"
                        Case StringId.DateEditClear : Return "Esborrar"
                        Case StringId.DateEditToday : Return "Avui"
                        Case StringId.ImagePopupEmpty : Return "(Buit)"
                        Case StringId.ImagePopupPicture : Return "(Imatge)"
                        Case StringId.InvalidValueText : Return "Valor no vàlid"
                        Case StringId.LookUpColumnDefaultName : Return "Nom"
                        Case StringId.LookUpEditValueIsNull : Return "[EditValue és nul]"
                        Case StringId.LookUpInvalidEditValueType : Return "Tipus LookUpEdit EditValue no vàlid."
                        ' The apostrophe in "l'editor" sits inside an ordinary double-quoted
                        ' Visual Basic string and needs no escaping there. Only a double quote
                        ' would have to be doubled.
                        Case StringId.MaskBoxValidateError : Return "El valor entrat es incomplert. ¿ Desitja Corregir-lo ?" & Chr(13) & Chr(10) & "Si - retorna a l'editor i corretgeix el valor." & Chr(13) & Chr(10) & "No - Deixa el valor tal com està." & Chr(13) & Chr(10) & "Cancel·lar - Recupera el valor anterior."
                        Case StringId.NavigatorAppendButtonHint : Return "Afegir"
                        Case StringId.NavigatorCancelEditButtonHint : Return "Cancel·lar edició"
                        Case StringId.NavigatorEditButtonHint : Return "Editar"
                        Case StringId.NavigatorEndEditButtonHint : Return "Finalitzar Edició"
                        Case StringId.NavigatorFirstButtonHint : Return "Primer"
                        Case StringId.NavigatorLastButtonHint : Return "Darrer"
                        ' The Next hint here and TabHeaderButtonNext further down both return
                        ' "Següent", but from two lines. Changing one leaves the other unchanged.
                        Case StringId.NavigatorNextButtonHint : Return "Següent"
                        Case StringId.NavigatorNextPageButtonHint : Return "Pàgina Següent"
                        Case StringId.NavigatorPreviousButtonHint : Return "Anterior"
                        Case StringId.NavigatorPreviousPageButtonHint : Return "Pàgina Anterior"
                        Case StringId.NavigatorRemoveButtonHint : Return "Suprimir"
                        ' This follows the same placeholder rule as the other blocks. With 3 and
                        ' 10 it gives "Registre 3 de 10".
                        Case StringId.NavigatorTextStringFormat : Return "Registre {0} de {1}"
                        Case StringId.None : Return "Red"
                        Case StringId.NotValidArrayLength : Return "Longitut de array no vàlida"
                        Case StringId.OK : Return "&OK"
                        ' This block lists the Copy, Cut, Delete and Paste ids of both menus
                        ' apart. Delete differs between the two: "Suprimir" for the picture menu
                        ' and "Eliminar" for the text menu.
                        Case StringId.PictureEditMenuCopy : Return "Copiar"
                        Case StringId.PictureEditMenuCut : Return "Tallar"
                        Case StringId.PictureEditMenuDelete : Return "Suprimir"
                        Case StringId.PictureEditMenuLoad : Return "Obrir"
                        Case StringId.PictureEditMenuPaste : Return "Enganxar"
                        Case StringId.PictureEditMenuSave : Return "Guardar"
                        Case StringId.PictureEditOpenFileError : Return "Format de imatge incorrecte"
                        Case StringId.PictureEditOpenFileErrorCaption : Return "Error a l'obrir"
                        ' The Catalan open filter keeps the same patterns, in the same order, as
                        ' the Spanish one. Only the descriptions before each "|" are translated.
                        Case StringId.PictureEditOpenFileFilter : Return "Arxius Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|Arxius JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg|Arxius de icones (*.ico)|*.ico|Tots els Arxius de imatge |*.bmp;*.gif;*.jpg;*.jpeg;*.ico;*.png;*.tif|Tots els Arxius |*.*"
                        Case StringId.PictureEditOpenFileTitle : Return "Obrir"
                        Case StringId.PictureEditSaveFileFilter : Return "Arxius Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|Arxius JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg"
                        Case StringId.PictureEditSaveFileTitle : Return "Guardar com"
                        Case StringId.TabHeaderButtonClose : Return "Cerrar"
                        Case StringId.TabHeaderButtonNext : Return "Següent"
                        Case StringId.TabHeaderButtonPrev : Return "Prèvi"
                        Case StringId.TextEditMenuCopy : Return "Copiar"
                        Case StringId.TextEditMenuCut : Return "Tallar"
                        Case StringId.TextEditMenuDelete : Return "Eliminar"
                        Case StringId.TextEditMenuPaste : Return "Enganxar"
                        Case StringId.TextEditMenuSelectAll : Return "Seleccionar tot"
                        Case StringId.TextEditMenuUndo : Return "Desfer"
                        Case StringId.UnknownPictureFormat : Return "Format de imatge desconegut"
                        Case StringId.XtraMessageBoxAbortButtonText : Return "&Abortar"
                        ' This is separate from the StringId.Cancel line above, even though the
                        ' text is the same.
                        Case StringId.XtraMessageBoxCancelButtonText : Return "&Cancel·lar"
                        Case StringId.XtraMessageBoxIgnoreButtonText : Return "&Ignorar"
                        Case StringId.XtraMessageBoxNoButtonText : Return "&No"
                        ' The message box OK id returns "&Acceptar", while the plain OK id above
                        ' stays "&OK".
                        Case StringId.XtraMessageBoxOkButtonText : Return "&Acceptar"
                        Case StringId.XtraMessageBoxRetryButtonText : Return "&Reintentar"
                        Case StringId.XtraMessageBoxYesButtonText : Return "&Si"
                        ' This works the same as the Spanish fallback: an unlisted id comes back
                        ' as "[" plus its enum name plus "]".
                        Case Else : Return "[" + id.ToString + "]"
                    End Select
                ' Only the exact name "en-ES" picks these English texts. Other English cultures
                ' such as "en-US" or "en-GB" get the default texts instead.
                Case "en-ES"
                    ' Like the Catalan block, every id here has its own line. Equal texts, such as
                    ' "&Cancel" for both Cancel ids or "Next" for the navigator hint and the tab
                    ' header, must be kept in step by hand.
                    Select Case id
                        Case StringId.CalcButtonBack : Return "Back"
                        Case StringId.CalcButtonC : Return "C"
                        Case StringId.CalcButtonCE : Return "CE"
                        Case StringId.CalcButtonMC : Return "MC"
                        Case StringId.CalcButtonMR : Return "MR"
                        Case StringId.CalcButtonMS : Return "MS"
                        Case StringId.CalcButtonMx : Return "M+"
                        Case StringId.CalcButtonSqrt : Return "sqrt"
                        Case StringId.CalcError : Return "Miscalculation"
                        Case StringId.Cancel : Return "&Cancel"
                        Case StringId.CaptionError : Return "Error"
                        Case StringId.CheckChecked : Return "Selectedo"
                        Case StringId.CheckIndeterminate : Return "Indeterminate"
                        Case StringId.CheckUnchecked : Return "No selecto"
                        Case StringId.ColorTabCustom : Return "Customizer"
                        Case StringId.ColorTabSystem : Return "System"
                        Case StringId.ColorTabWeb : Return "Web"
                        Case StringId.DataEmpty : Return "No data"
                        Case StringId.DateEditClear : Return "Empty"
                        Case StringId.DateEditToday : Return "Today"
                        Case StringId.ImagePopupEmpty : Return "(Empty)"
                        Case StringId.ImagePopupPicture : Return "(Image)"
                        Case StringId.InvalidValueText : Return "Invalid value"
                        Case StringId.LookUpColumnDefaultName : Return "Name"
                        Case StringId.LookUpEditValueIsNull : Return "[Null value edition]"
                        Case StringId.LookUpInvalidEditValueType : Return "Type LookUpEdit EditValue invalid."
                        ' The three option lines begin with Yes, No and Cancel, the same words the
                        ' message box buttons further down return without their "&".
                        Case StringId.MaskBoxValidateError : Return "The value inserted is incomplete. Do you want to fix it?" & Chr(13) & Chr(10) & "Yes - return to editor and fix value." & Chr(13) & Chr(10) & "No - value is alright." & Chr(13) & Chr(10) & "Cancel - Retrieves the previous value."
                        Case StringId.NavigatorAppendButtonHint : Return "Add"
                        Case StringId.NavigatorCancelEditButtonHint : Return "Cancel edition"
                        Case StringId.NavigatorEditButtonHint : Return "Edit"
                        Case StringId.NavigatorEndEditButtonHint : Return "End edition"
                        Case StringId.NavigatorFirstButtonHint : Return "First"
                        Case StringId.NavigatorLastButtonHint : Return "Last"
                        Case StringId.NavigatorNextButtonHint : Return "Next"
                        Case StringId.NavigatorNextPageButtonHint : Return "Next page"
                        Case StringId.NavigatorPreviousButtonHint : Return "Previous"
                        Case StringId.NavigatorPreviousPageButtonHint : Return "Previuos page"
                        Case StringId.NavigatorRemoveButtonHint : Return "Delete"
                        ' Both placeholders are needed here too. With 3 and 10 this reads
                        ' "Register 3 to 10".
                        Case StringId.NavigatorTextStringFormat : Return "Register {0} to {1}"
                        Case StringId.None : Return "Nothing"
                        Case StringId.NotValidArrayLength : Return "Invalid length array"
                        ' The plain OK id returns "&OK", while the message box OK id further down
                        ' returns "&Ok". They are separate ids, so even their letter case can
                        ' differ.
                        Case StringId.OK : Return "&OK"
                        Case StringId.PictureEditMenuCopy : Return "Copy"
                        Case StringId.PictureEditMenuCut : Return "Cut"
                        Case StringId.PictureEditMenuDelete : Return "Delete"
                        Case StringId.PictureEditMenuLoad : Return "Load"
                        Case StringId.PictureEditMenuPaste : Return "Paste"
                        Case StringId.PictureEditMenuSave : Return "Save"
                        Case StringId.PictureEditOpenFileError : Return "Incorrect image format"
                        Case StringId.PictureEditOpenFileErrorCaption : Return "Error when opening"
                        ' Six description and pattern pairs, in the same order as the other
                        ' cultures' open filters.
                        Case StringId.PictureEditOpenFileFilter : Return "Bitmap Files (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|JPEG files (*.jpg;*.jpeg)|*.jpg;*.jpeg|Icon files (*.ico)|*.ico|All image files |*.bmp;*.gif;*.jpg;*.jpeg;*.ico;*.png;*.tif|All files |*.*"
                        Case StringId.PictureEditOpenFileTitle : Return "Open"
                        ' The save filter lists only bitmap, GIF and JPEG pairs. A save dialog
                        ' given this filter offers no icon, PNG or TIFF entry, unlike the open
                        ' filter.
                        Case StringId.PictureEditSaveFileFilter : Return "Bitmap files (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|JPEG files (*.jpg;*.jpeg)|*.jpg;*.jpeg"
                        Case StringId.PictureEditSaveFileTitle : Return "Save as"
                        Case StringId.TabHeaderButtonClose : Return "Close"
                        Case StringId.TabHeaderButtonNext : Return "Next"
                        Case StringId.TabHeaderButtonPrev : Return "Previous"
                        Case StringId.TextEditMenuCopy : Return "Copy"
                        Case StringId.TextEditMenuCut : Return "Cut"
                        Case StringId.TextEditMenuDelete : Return "Delete"
                        Case StringId.TextEditMenuPaste : Return "Paste"
                        Case StringId.TextEditMenuSelectAll : Return "Select all"
                        Case StringId.TextEditMenuUndo : Return "Undo"
                        Case StringId.UnknownPictureFormat : Return "Unknown image format"
                        Case StringId.XtraMessageBoxAbortButtonText : Return "&Abort"
                        Case StringId.XtraMessageBoxCancelButtonText : Return "&Cancel"
                        Case StringId.XtraMessageBoxIgnoreButtonText : Return "&Ignore"
                        Case StringId.XtraMessageBoxNoButtonText : Return "&No"
                        Case StringId.XtraMessageBoxOkButtonText : Return "&Ok"
                        Case StringId.XtraMessageBoxRetryButtonText : Return "&Retry"
                        Case StringId.XtraMessageBoxYesButtonText : Return "&Yes"
                        ' If the value passed has no member in the enum, ToString returns its
                        ' number. A cast of 999 therefore comes back as "[999]" rather than a
                        ' name.
                        Case Else : Return "[" + id.ToString + "]"
                    End Select
                    'French locale.
                Case "fr-ES"
                    ' This block is matched only by the exact name "fr-ES". A French culture with
                    ' any other region gets the default texts.
                    Select Case id
                        Case StringId.CalcButtonBack : Return "Il ya"
                        Case StringId.CalcButtonC : Return "C"
                        Case StringId.CalcButtonCE : Return "CE"
                        Case StringId.CalcButtonMC : Return "MC"
                        Case StringId.CalcButtonMR : Return "MR"
                        Case StringId.CalcButtonMS : Return "MS"
                        Case StringId.CalcButtonMx : Return "M+"
                        Case StringId.CalcButtonSqrt : Return "sqrt"
                        Case StringId.CalcError : Return "Erreur de calcul"
                        ' The message box Cancel line further down returns the same "&Annuler",
                        ' with the same A access key, but the two lines are independent.
                        Case StringId.Cancel : Return "&Annuler"
                        Case StringId.CaptionError : Return "Échec"
                        Case StringId.CheckChecked : Return "Sélectionnés"
                        Case StringId.CheckIndeterminate : Return "Indéterminé"
                        Case StringId.CheckUnchecked : Return "Non-sélectionné"
                        Case StringId.ColorTabCustom : Return "Personnaliser"
                        Case StringId.ColorTabSystem : Return "Système"
                        Case StringId.ColorTabWeb : Return "Web"
                        Case StringId.DataEmpty : Return "Pas de données"
                        Case StringId.DateEditClear : Return "Vide"
                        Case StringId.DateEditToday : Return "Aujourd'hui"
                        Case StringId.ImagePopupEmpty : Return "(Vide)"
                        Case StringId.ImagePopupPicture : Return "(Image)"
                        Case StringId.InvalidValueText : Return "Naleur incorrecte"
                        Case StringId.LookUpColumnDefaultName : Return "Nom"
                        Case StringId.LookUpEditValueIsNull : Return "[Valeur de zéro édition]"
                        Case StringId.LookUpInvalidEditValueType : Return "Type LookUpEdit EditValue non valide."
                        ' The option lines open with "Oui", "No" and "Annuler". These are the
                        ' texts the Yes, No and Cancel message box ids return, without their "&".
                        Case StringId.MaskBoxValidateError : Return "La valeur saisie est incorrecte. Voulez-vous résoudre ce problème?" & Chr(13) & Chr(10) & "Oui - renvoyé à l'éditeur et corriger la valeur." & Chr(13) & Chr(10) & "No - Laissez la valeur de cette." & Chr(13) & Chr(10) & "Annuler - Rappel de la valeur précédente."
                        Case StringId.NavigatorAppendButtonHint : Return "Ajouter"
                        Case StringId.NavigatorCancelEditButtonHint : Return "Annuler l'édition"
                        Case StringId.NavigatorEditButtonHint : Return "Modifier"
                        Case StringId.NavigatorEndEditButtonHint : Return "Fin Édition"
                        Case StringId.NavigatorFirstButtonHint : Return "Première"
                        Case StringId.NavigatorLastButtonHint : Return "Dernier"
                        Case StringId.NavigatorNextButtonHint : Return "Suivant"
                        Case StringId.NavigatorNextPageButtonHint : Return "Page suivante"
                        Case StringId.NavigatorPreviousButtonHint : Return "Précédent"
                        Case StringId.NavigatorPreviousPageButtonHint : Return "Page Précédent"
                        Case StringId.NavigatorRemoveButtonHint : Return "Supprimer"
                        ' With 3 and 10 this reads "Inscription 3 de 1" followed by "0", that is,
                        ' "Inscription 3 de 10". Keep both placeholders.
                        Case StringId.NavigatorTextStringFormat : Return "Inscription {0} de {1}"
                        Case StringId.None : Return "Rien"
                        Case StringId.NotValidArrayLength : Return "La longueur tableau"
                        Case StringId.OK : Return "&OK"
                        ' "Copie" is returned for both menus, but from two separate lines, so
                        ' changing it takes two edits.
                        Case StringId.PictureEditMenuCopy : Return "Copie"
                        Case StringId.PictureEditMenuCut : Return "Couper"
                        Case StringId.PictureEditMenuDelete : Return "Supprimer"
                        Case StringId.PictureEditMenuLoad : Return "Charger"
                        Case StringId.PictureEditMenuPaste : Return "Coller"
                        Case StringId.PictureEditMenuSave : Return "Garder"
                        Case StringId.PictureEditOpenFileError : Return "Format d'image incorrecte"
                        Case StringId.PictureEditOpenFileErrorCaption : Return "Erreur lors de l'ouverture"
                        ' The same six pairs as the other open filters. Only the descriptions are
                        ' translated, and the patterns after each "|" must stay as they are.
                        Case StringId.PictureEditOpenFileFilter : Return "Archives Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|Archives JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg|Archives ICO (*.ico)|*.ico|Tous les archives image |*.bmp;*.gif;*.jpg;*.jpeg;*.ico;*.png;*.tif|Tous les archives |*.*"
                        Case StringId.PictureEditOpenFileTitle : Return "Ouvert"
                        Case StringId.PictureEditSaveFileFilter : Return "Archives Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|Archives JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg"
                        Case StringId.PictureEditSaveFileTitle : Return "Enregistrer sous"
                        Case StringId.TabHeaderButtonClose : Return "Fermer"
                        Case StringId.TabHeaderButtonNext : Return "Suivant"
                        Case StringId.TabHeaderButtonPrev : Return "Précédent"
                        Case StringId.TextEditMenuCopy : Return "Copie"
                        Case StringId.TextEditMenuCut : Return "Couper"
                        Case StringId.TextEditMenuDelete : Return "Supprimer"
                        Case StringId.TextEditMenuPaste : Return "Coller"
                        Case StringId.TextEditMenuSelectAll : Return "Sélectionner tous"
                        ' Undo returns "Annuler", the same word as both Cancel ids without their
                        ' "&". These are three independent entries.
                        Case StringId.TextEditMenuUndo : Return "Annuler"
                        Case StringId.UnknownPictureFormat : Return "Format d'image inconnu"
                        Case StringId.XtraMessageBoxAbortButtonText : Return "&Avorter"
                        Case StringId.XtraMessageBoxCancelButtonText : Return "&Annuler"
                        Case StringId.XtraMessageBoxIgnoreButtonText : Return "&Ignorer"
                        Case StringId.XtraMessageBoxNoButtonText : Return "&No"
                        Case StringId.XtraMessageBoxOkButtonText : Return "&Accepter"
                        Case StringId.XtraMessageBoxRetryButtonText : Return "&Réessayer"
                        Case StringId.XtraMessageBoxYesButtonText : Return "&Oui"
                        ' The "+" operator joins strings here because both operands are String.
                        ' id.ToString returns the member's name, so no numeric addition can take
                        ' place.
                        Case Else : Return "[" + id.ToString + "]"
                    End Select
                    'Portuguese locale.
                Case "pt-ES"
                    ' This block is matched only by the exact name "pt-ES". Other Portuguese
                    ' cultures get the default texts.
                    Select Case id
                        Case StringId.CalcButtonBack : Return "Costas"
                        Case StringId.CalcButtonC : Return "C"
                        Case StringId.CalcButtonCE : Return "CE"
                        Case StringId.CalcButtonMC : Return "MC"
                        Case StringId.CalcButtonMR : Return "MR"
                        Case StringId.CalcButtonMS : Return "MS"
                        Case StringId.CalcButtonMx : Return "M+"
                        Case StringId.CalcButtonSqrt : Return "sqrt"
                        Case StringId.CalcError : Return "Falha Cálculo"
                        Case StringId.Cancel : Return "&Cancelar"
                        Case StringId.CaptionError : Return "Falha"
                        Case StringId.CheckChecked : Return "Seleccionados"
                        Case StringId.CheckIndeterminate : Return "Indeterminado"
                        Case StringId.CheckUnchecked : Return "Não seleccionado"
                        Case StringId.ColorTabCustom : Return "Personalizar"
                        Case StringId.ColorTabSystem : Return "Sistema"
                        Case StringId.ColorTabWeb : Return "Web"
                        Case StringId.DataEmpty : Return "Sem dados"
                        Case StringId.DateEditClear : Return "Vazio"
                        Case StringId.DateEditToday : Return "Hoje"
                        Case StringId.ImagePopupEmpty : Return "(Vazio)"
                        Case StringId.ImagePopupPicture : Return "(Imagem)"
                        Case StringId.InvalidValueText : Return "Valor inválido"
                        Case StringId.LookUpColumnDefaultName : Return "Nome"
                        Case StringId.LookUpEditValueIsNull : Return "[Valor edição zero]"
                        Case StringId.LookUpInvalidEditValueType : Return "Tipo LookUpEdit EditValue inválido."
                        Case StringId.MaskBoxValidateError : Return "O valor digitado está incompleto. Pretende corrigir isso?" & Chr(13) & Chr(10) & "Se - Voltando ao editor e corrigir o valor." & Chr(13) & Chr(10) & "Não - Deixe o valor como este." & Chr(13) & Chr(10) & "Cancelar - Recupera el valor anterior."
                        Case StringId.NavigatorAppendButtonHint : Return "Adicionar"
                        Case StringId.NavigatorCancelEditButtonHint : Return "Cancelar edição"
                        Case StringId.NavigatorEditButtonHint : Return "Editar"
                        Case StringId.NavigatorEndEditButtonHint : Return "Fim Edition"
                        Case StringId.NavigatorFirstButtonHint : Return "Primeiro"
                        Case StringId.NavigatorLastButtonHint : Return "Último"
                        Case StringId.NavigatorNextButtonHint : Return "Próximo"
                        Case StringId.NavigatorNextPageButtonHint : Return "Próxima página"
                        Case StringId.NavigatorPreviousButtonHint : Return "Anterior"
                        Case StringId.NavigatorPreviousPageButtonHint : Return "Página Anterior"
                        Case StringId.NavigatorRemoveButtonHint : Return "Excluir"
                        ' Both placeholders must stay. With 3 and 10 this reads "Register 3 de
                        ' 10".
                        Case StringId.NavigatorTextStringFormat : Return "Register {0} de {1}"
                        Case StringId.None : Return "Nada"
                        Case StringId.NotValidArrayLength : Return "Comprimento inválido array"
                        Case StringId.OK : Return "&OK"
                        ' The picture menu Copy id and the text menu Copy id return different
                        ' texts in this block, "Cópiar" and "Cópia", because each has its own
                        ' line.
                        Case StringId.PictureEditMenuCopy : Return "Cópiar"
                        Case StringId.PictureEditMenuCut : Return "Cortar"
                        ' Delete also differs between the menus here: "Remover" for the picture
                        ' menu and "Excluir" for the text menu. "Excluir" is also the text of the
                        ' navigator remove hint above.
                        Case StringId.PictureEditMenuDelete : Return "Remover"
                        Case StringId.PictureEditMenuLoad : Return "Carga"
                        ' Paste returns "Bastão" for both menus, from separate lines, so both must
                        ' be edited together to change it.
                        Case StringId.PictureEditMenuPaste : Return "Bastão"
                        Case StringId.PictureEditMenuSave : Return "Manter"
                        Case StringId.PictureEditOpenFileError : Return "Formato de imagem incorreto"
                        Case StringId.PictureEditOpenFileErrorCaption : Return "Error de abertura"
                        ' This follows the same filter format as the other cultures. Each
                        ' description is followed by "|" and its pattern.
                        Case StringId.PictureEditOpenFileFilter : Return "Arquivos Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|Arquivos JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg|Arquivos de iconos (*.ico)|*.ico|Todos los Arquivos de imagem |*.bmp;*.gif;*.jpg;*.jpeg;*.ico;*.png;*.tif|Todos los Arquivos |*.*"
                        Case StringId.PictureEditOpenFileTitle : Return "Abertura"
                        Case StringId.PictureEditSaveFileFilter : Return "Arquivos Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|Arquivos JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg"
                        Case StringId.PictureEditSaveFileTitle : Return "Salvar como"
                        Case StringId.TabHeaderButtonClose : Return "Fechar"
                        Case StringId.TabHeaderButtonNext : Return "Próximo"
                        Case StringId.TabHeaderButtonPrev : Return "Anterior"
                        Case StringId.TextEditMenuCopy : Return "Cópia"
                        Case StringId.TextEditMenuCut : Return "Cortar"
                        Case StringId.TextEditMenuDelete : Return "Excluir"
                        Case StringId.TextEditMenuPaste : Return "Bastão"
                        Case StringId.TextEditMenuSelectAll : Return "Escolha todos"
                        Case StringId.TextEditMenuUndo : Return "Desfazer"
                        Case StringId.UnknownPictureFormat : Return "Imagem formato desconhecido"
                        Case StringId.XtraMessageBoxAbortButtonText : Return "&Abortar"
                        Case StringId.XtraMessageBoxCancelButtonText : Return "&Cancelar"
                        Case StringId.XtraMessageBoxIgnoreButtonText : Return "&Ignorar"
                        Case StringId.XtraMessageBoxNoButtonText : Return "&Não"
                        ' The message box OK id returns "&Aceitar", not the "&OK" that the plain
                        ' OK id returns above.
                        Case StringId.XtraMessageBoxOkButtonText : Return "&Aceitar"
                        Case StringId.XtraMessageBoxRetryButtonText : Return "&Repetir"
                        Case StringId.XtraMessageBoxYesButtonText : Return "&Se"
                        ' Because Case Else returns a built string, the caller gets a String
                        ' either way. Only the bracket form shows that this culture had no entry
                        ' for the id.
                        Case Else : Return "[" + id.ToString + "]"
                    End Select
                    'Romanian locale.
                Case "ro-RO"
                    ' This block is matched only by "ro-RO".
                    Select Case id
                        ' The back key, the navigator Previous hint and the tab header Previous
                        ' button all return "Înapoi" here, each from its own line, so they must be
                        ' edited separately.
                        Case StringId.CalcButtonBack : Return "Înapoi"
                        Case StringId.CalcButtonC : Return "C"
                        Case StringId.CalcButtonCE : Return "CE"
                        Case StringId.CalcButtonMC : Return "MC"
                        Case StringId.CalcButtonMR : Return "MR"
                        Case StringId.CalcButtonMS : Return "MS"
                        Case StringId.CalcButtonMx : Return "M+"
                        Case StringId.CalcButtonSqrt : Return "sqrt"
                        Case StringId.CalcError : Return "Eroare de calcul"
                        Case StringId.Cancel : Return "&Anulare"
                        ' The closing quote comes after a space, so the returned caption ends with
                        ' that trailing space.
                        Case StringId.CaptionError : Return "Eşec "
                        Case StringId.CheckChecked : Return "Selectate"
                        Case StringId.CheckIndeterminate : Return "Nedeterminată"
                        Case StringId.CheckUnchecked : Return "Deselectate"
                        Case StringId.ColorTabCustom : Return "Customize"
                        Case StringId.ColorTabSystem : Return "Sistemul de"
                        Case StringId.ColorTabWeb : Return "Web"
                        Case StringId.DataEmpty : Return "Nu există date"
                        Case StringId.DateEditClear : Return "Gol"
                        Case StringId.DateEditToday : Return "Azi"
                        Case StringId.ImagePopupEmpty : Return "(Gol)"
                        Case StringId.ImagePopupPicture : Return "(Image)"
                        Case StringId.InvalidValueText : Return "Valoare invalidă"
                        Case StringId.LookUpColumnDefaultName : Return "Nume"
                        Case StringId.LookUpEditValueIsNull : Return "[Nu are valoare de editare]"
                        Case StringId.LookUpInvalidEditValueType : Return "Tip LookUpEdit EditValue nevalid."
                        Case StringId.MaskBoxValidateError : Return "Valoarea introdusă este incomplet. Vrei corectate?" & Chr(13) & Chr(10) & "Da - sa întors în editorul şi de a corecta valoarea." & Chr(13) & Chr(10) & "Nu - Lasă-se ca valoare." & Chr(13) & Chr(10) & "Anulare - reactualizat în valoare de precedent."
                        Case StringId.NavigatorAppendButtonHint : Return "Adăuga"
                        Case StringId.NavigatorCancelEditButtonHint : Return "Anulare editare"
                        Case StringId.NavigatorEditButtonHint : Return "Editare"
                        Case StringId.NavigatorEndEditButtonHint : Return "Terminare Edition"
                        Case StringId.NavigatorFirstButtonHint : Return "Primul"
                        Case StringId.NavigatorLastButtonHint : Return "Ultimul"
                        Case StringId.NavigatorNextButtonHint : Return "Următorul"
                        Case StringId.NavigatorNextPageButtonHint : Return "Next Page"
                        Case StringId.NavigatorPreviousButtonHint : Return "Înapoi"
                        Case StringId.NavigatorPreviousPageButtonHint : Return "Previous Page"
                        Case StringId.NavigatorRemoveButtonHint : Return "Şterge"
                        ' Both placeholders must stay. With 3 and 10 this reads "Inregistrare 3 al
                        ' 10".
                        Case StringId.NavigatorTextStringFormat : Return "Inregistrare {0} al {1}"
                        Case StringId.None : Return "Nimic"
                        Case StringId.NotValidArrayLength : Return "Invalid array lungime"
                        Case StringId.OK : Return "&OK"
                        Case StringId.PictureEditMenuCopy : Return "Copiere"
                        Case StringId.PictureEditMenuCut : Return "Tăia"
                        Case StringId.PictureEditMenuDelete : Return "Elimina"
                        Case StringId.PictureEditMenuLoad : Return "Încărca"
                        Case StringId.PictureEditMenuPaste : Return "Împunge"
                        Case StringId.PictureEditMenuSave : Return "Ţine"
                        Case StringId.PictureEditOpenFileError : Return "Incorectă a imaginii în format"
                        Case StringId.PictureEditOpenFileErrorCaption : Return "Eroare la deschiderea"
                        ' The filter structure is the same as the Spanish one: six pairs, with the
                        ' patterns left as they are.
                        Case StringId.PictureEditOpenFileFilter : Return "Archives Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|Archivos JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg|Archivos de iconos (*.ico)|*.ico|Todos los Archivos de imagen |*.bmp;*.gif;*.jpg;*.jpeg;*.ico;*.png;*.tif|Todos los Archivos |*.*"
                        Case StringId.PictureEditOpenFileTitle : Return "Deschide"
                        Case StringId.PictureEditSaveFileFilter : Return "Archives Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|Archivos JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg"
                        Case StringId.PictureEditSaveFileTitle : Return "Salvare ca"
                        Case StringId.TabHeaderButtonClose : Return "Închide"
                        Case StringId.TabHeaderButtonNext : Return "Următorul"
                        Case StringId.TabHeaderButtonPrev : Return "Înapoi"
                        Case StringId.TextEditMenuCopy : Return "Copiere"
                        Case StringId.TextEditMenuCut : Return "Tăia"
                        Case StringId.TextEditMenuDelete : Return "Elimina"
                        Case StringId.TextEditMenuPaste : Return "Împunge"
                        Case StringId.TextEditMenuSelectAll : Return "Selectaţi Toate"
                        Case StringId.TextEditMenuUndo : Return "Undo"
                        Case StringId.UnknownPictureFormat : Return "Imagine format necunoscut"
                        Case StringId.XtraMessageBoxAbortButtonText : Return "&Abort"
                        Case StringId.XtraMessageBoxCancelButtonText : Return "&Anulare"
                        Case StringId.XtraMessageBoxIgnoreButtonText : Return "&Ignoraţi"
                        Case StringId.XtraMessageBoxNoButtonText : Return "&Nu"
                        Case StringId.XtraMessageBoxOkButtonText : Return "&Da"
                        Case StringId.XtraMessageBoxRetryButtonText : Return "&Reîncercaţi"
                        Case StringId.XtraMessageBoxYesButtonText : Return "&Dacă"
                        ' The bracketed fallback uses the enum member name, which is never
                        ' translated. An unlisted id therefore shows the same identifier in every
                        ' culture.
                        Case Else : Return "[" + id.ToString + "]"
                    End Select
                    'Bulgarian locale.
                Case "bg-BG"
                    ' This block is matched only by "bg-BG". Its captions contain Cyrillic text,
                    ' so the file must stay saved in an encoding that keeps these characters.
                    Select Case id
                        Case StringId.CalcButtonBack : Return "обратно"
                        Case StringId.CalcButtonC : Return "C"
                        Case StringId.CalcButtonCE : Return "CE"
                        Case StringId.CalcButtonMC : Return "MC"
                        Case StringId.CalcButtonMR : Return "MR"
                        Case StringId.CalcButtonMS : Return "MS"
                        Case StringId.CalcButtonMx : Return "M+"
                        Case StringId.CalcButtonSqrt : Return "sqrt"
                        Case StringId.CalcError : Return "Погрешна сметка"
                        ' Both Cancel ids return "&Отказ", from separate lines. The "&" makes the
                        ' first Cyrillic letter the access key.
                        Case StringId.Cancel : Return "&Отказ"
                        Case StringId.CaptionError : Return "грешка"
                        Case StringId.CheckChecked : Return "подбран"
                        Case StringId.CheckIndeterminate : Return "неопределен"
                        Case StringId.CheckUnchecked : Return "Не е избрано"
                        Case StringId.ColorTabCustom : Return "Персонализирайте"
                        Case StringId.ColorTabSystem : Return "система"
                        Case StringId.ColorTabWeb : Return "мрежа"
                        Case StringId.DataEmpty : Return "Няма данни"
                        Case StringId.DateEditClear : Return "празен"
                        Case StringId.DateEditToday : Return "днес"
                        Case StringId.ImagePopupEmpty : Return "(празен)"
                        Case StringId.ImagePopupPicture : Return "(снимка)"
                        Case StringId.InvalidValueText : Return "Невалидна стойност"
                        Case StringId.LookUpColumnDefaultName : Return "име"
                        ' The Italian and German blocks return the same text. As in the Spanish
                        ' entry, the brackets are literal characters, not the fallback form.
                        Case StringId.LookUpEditValueIsNull : Return "[Null Value Edition]"
                        Case StringId.LookUpInvalidEditValueType : Return "Тип LookUpEdit EditValue е невалиден."
                        ' The Bulgarian prompt keeps the same three CR-LF breaks, so it still
                        ' shows as four lines.
                        Case StringId.MaskBoxValidateError : Return "El храбри entrado ове incompleto. ¿Искате ли да се определи?" & Chr(13) & Chr(10) & "да - връща до редактора и редактирате стойността." & Chr(13) & Chr(10) & "не - Оставете стойността, тъй като това." & Chr(13) & Chr(10) & "Отказ - Извлича предишната стойност."
                        Case StringId.NavigatorAppendButtonHint : Return "Добави в"
                        Case StringId.NavigatorCancelEditButtonHint : Return "Редактиране Отмени"
                        Case StringId.NavigatorEditButtonHint : Return "редактирам"
                        Case StringId.NavigatorEndEditButtonHint : Return "Приключване на редакцията"
                        Case StringId.NavigatorFirstButtonHint : Return "първи"
                        Case StringId.NavigatorLastButtonHint : Return "последно"
                        Case StringId.NavigatorNextButtonHint : Return "следващ"
                        Case StringId.NavigatorNextPageButtonHint : Return "Cледваща страница"
                        Case StringId.NavigatorPreviousButtonHint : Return "предишен"
                        Case StringId.NavigatorPreviousPageButtonHint : Return "предишна страница"
                        Case StringId.NavigatorRemoveButtonHint : Return "Потиснете"
                        ' Both placeholders must stay. With 3 and 10 this reads "Вход 3 от 10".
                        Case StringId.NavigatorTextStringFormat : Return "Вход {0} от {1}"
                        Case StringId.None : Return "нищо"
                        Case StringId.NotValidArrayLength : Return "Невалидна дължина масив"
                        ' The plain OK id stays "&OK" here, as in most blocks. The message box OK
                        ' id further down returns its own Cyrillic text.
                        Case StringId.OK : Return "&OK"
                        Case StringId.PictureEditMenuCopy : Return "копие"
                        Case StringId.PictureEditMenuCut : Return "отрязан"
                        Case StringId.PictureEditMenuDelete : Return "вадя"
                        Case StringId.PictureEditMenuLoad : Return "натоварване"
                        Case StringId.PictureEditMenuPaste : Return "паста"
                        Case StringId.PictureEditMenuSave : Return "спасяване"
                        Case StringId.PictureEditOpenFileError : Return "Формат на изображението неправилно"
                        Case StringId.PictureEditOpenFileErrorCaption : Return "Не може да се отвори"
                        ' The open filter keeps six pairs. Only the descriptions before each "|"
                        ' are translated.
                        Case StringId.PictureEditOpenFileFilter : Return "записи Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|записи JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg|икона файлове (*.ico)|*.ico|всички графични файлове |*.bmp;*.gif;*.jpg;*.jpeg;*.ico;*.png;*.tif|всички графични |*.*"
                        Case StringId.PictureEditOpenFileTitle : Return "отворено"
                        Case StringId.PictureEditSaveFileFilter : Return "записи Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|записи JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg"
                        Case StringId.PictureEditSaveFileTitle : Return "Запази като"
                        Case StringId.TabHeaderButtonClose : Return "близо"
                        Case StringId.TabHeaderButtonNext : Return "следващ"
                        Case StringId.TabHeaderButtonPrev : Return "предишен"
                        Case StringId.TextEditMenuCopy : Return "копие"
                        Case StringId.TextEditMenuCut : Return "отрязан"
                        Case StringId.TextEditMenuDelete : Return "вадя"
                        Case StringId.TextEditMenuPaste : Return "паста"
                        Case StringId.TextEditMenuSelectAll : Return "Избери всички"
                        Case StringId.TextEditMenuUndo : Return "премахвам"
                        Case StringId.UnknownPictureFormat : Return "Неизвестен формат на изображението"
                        Case StringId.XtraMessageBoxAbortButtonText : Return "&осуетявам"
                        Case StringId.XtraMessageBoxCancelButtonText : Return "&Отказ"
                        Case StringId.XtraMessageBoxIgnoreButtonText : Return "&незачитане"
                        Case StringId.XtraMessageBoxNoButtonText : Return "&не"
                        Case StringId.XtraMessageBoxOkButtonText : Return "&приемам"
                        Case StringId.XtraMessageBoxRetryButtonText : Return "&Опитайте отново"
                        Case StringId.XtraMessageBoxYesButtonText : Return "&да"
                        Case Else : Return "[" + id.ToString + "]"
                    End Select
                    'Italian locale.
                Case "it-IT"
                    ' This block is matched only by "it-IT". Like the Spanish block, it merges
                    ' several ids into shared Case lines, so one edit changes every id on that
                    ' line.
                    Select Case id
                        Case StringId.CalcButtonBack : Return "Indietro"
                        Case StringId.CalcButtonC : Return "C"
                        Case StringId.CalcButtonCE : Return "CE"
                        Case StringId.CalcButtonMC : Return "MC"
                        Case StringId.CalcButtonMR : Return "MR"
                        Case StringId.CalcButtonMS : Return "MS"
                        Case StringId.CalcButtonMx : Return "M+"
                        Case StringId.CalcButtonSqrt : Return "sqrt"
                        Case StringId.CalcError : Return "Errore di calcolo"
                        ' The plain Cancel button and the message box Cancel button share this
                        ' text.
                        Case StringId.Cancel, StringId.XtraMessageBoxCancelButtonText : Return "&Annullare"
                        Case StringId.CaptionError : Return "Errore"
                        Case StringId.CheckChecked : Return "Selezionata"
                        Case StringId.CheckIndeterminate : Return "Indeterminato"
                        Case StringId.CheckUnchecked : Return "Non selezionato"
                        Case StringId.ColorTabCustom : Return "Personalizzare"
                        Case StringId.ColorTabSystem : Return "Sistema"
                        Case StringId.ColorTabWeb : Return "Web"
                        Case StringId.DataEmpty : Return "Nessun dato"
                        Case StringId.DateEditClear : Return "Vuoto"
                        Case StringId.DateEditToday : Return "Oggi"
                        Case StringId.ImagePopupEmpty : Return "(Vuoto)"
                        Case StringId.ImagePopupPicture : Return "(Immagine)"
                        Case StringId.InvalidValueText : Return "Valore non valido"
                        Case StringId.LookUpColumnDefaultName : Return "Nome"
                        Case StringId.LookUpEditValueIsNull : Return "[Null Value Edition]"
                        Case StringId.LookUpInvalidEditValueType : Return "Tipo non valido LookUpEdit EditValue."
                        Case StringId.MaskBoxValidateError : Return "Il valore inserito è incompleta. Vuoi risolvere il problema?" & Chr(13) & Chr(10) & "Sì - torna al direttore e correggere il valore." & Chr(13) & Chr(10) & "No - Lasciare il valore è." & Chr(13) & Chr(10) & "Annulla - Ripristina il valore precedente."
                        Case StringId.NavigatorAppendButtonHint : Return "Aggiungere a"
                        Case StringId.NavigatorCancelEditButtonHint : Return "Modifica Annulla"
                        Case StringId.NavigatorEditButtonHint : Return "Modifica"
                        Case StringId.NavigatorEndEditButtonHint : Return "Fine Edizione"
                        Case StringId.NavigatorFirstButtonHint : Return "Primo"
                        Case StringId.NavigatorLastButtonHint : Return "Ultimo"
                        ' The navigator Next hint and the tab header Next button share this text.
                        Case StringId.NavigatorNextButtonHint, StringId.TabHeaderButtonNext : Return "Seguente"
                        Case StringId.NavigatorNextPageButtonHint : Return "Pagina successiva"
                        ' Here, unlike the Spanish block, the tab header Previous button also
                        ' shares its text with the navigator Previous hint.
                        Case StringId.NavigatorPreviousButtonHint, StringId.TabHeaderButtonPrev : Return "Precedente"
                        Case StringId.NavigatorPreviousPageButtonHint : Return "Pagina Precedente"
                        Case StringId.NavigatorRemoveButtonHint : Return "Reprimere"
                        ' Both placeholders must stay. With 3 and 10 this reads "Dato 3 di 10".
                        Case StringId.NavigatorTextStringFormat : Return "Dato {0} di {1}"
                        Case StringId.None : Return "Niente"
                        Case StringId.NotValidArrayLength : Return "Lunghezza della matrice non valida"
                        Case StringId.OK : Return "&OK"
                        ' The picture menu and the text menu share the Copy, Cut, Delete and Paste
                        ' texts on this line and the next three. Load and Save belong to the
                        ' picture menu only.
                        Case StringId.PictureEditMenuCopy, StringId.TextEditMenuCopy : Return "Copia"
                        Case StringId.PictureEditMenuCut, StringId.TextEditMenuCut : Return "Tagliare"
                        Case StringId.PictureEditMenuDelete, StringId.TextEditMenuDelete : Return "Eliminare"
                        Case StringId.PictureEditMenuLoad : Return "Carico"
                        Case StringId.PictureEditMenuPaste, StringId.TextEditMenuPaste : Return "Pasta"
                        Case StringId.PictureEditMenuSave : Return "Salva"
                        Case StringId.PictureEditOpenFileError : Return "Formato immagine non corretta"
                        Case StringId.PictureEditOpenFileErrorCaption : Return "Impossibile aprire"
                        ' The last description here, "Tutti i file", has no space before its "|",
                        ' while most blocks have one. The space only changes the visible
                        ' description and does not change which files "*.*" matches.
                        Case StringId.PictureEditOpenFileFilter : Return "File Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|File JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg|I file di icona (*.ico)|*.ico|Tutti i file di immagine |*.bmp;*.gif;*.jpg;*.jpeg;*.ico;*.png;*.tif|Tutti i file|*.*"
                        Case StringId.PictureEditOpenFileTitle : Return "Aperto"
                        Case StringId.PictureEditSaveFileFilter : Return "File Bitmap (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|File JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg"
                        Case StringId.PictureEditSaveFileTitle : Return "Salva come"
                        Case StringId.TabHeaderButtonClose : Return "Vicino"
                        ' Select All and Undo are the only text menu ids that stand alone in this
                        ' block. Copy, Cut, Delete and Paste share lines with the picture menu ids
                        ' above.
                        Case StringId.TextEditMenuSelectAll : Return "Seleziona tutto"
                        Case StringId.TextEditMenuUndo : Return "Disfare"
                        Case StringId.UnknownPictureFormat : Return "Formato immagine sconosciuta"
                        Case StringId.XtraMessageBoxAbortButtonText : Return "&Abortire"
                        Case StringId.XtraMessageBoxIgnoreButtonText : Return "&Ignorare"
                        Case StringId.XtraMessageBoxNoButtonText : Return "&No"
                        Case StringId.XtraMessageBoxOkButtonText : Return "&Accettare"
                        Case StringId.XtraMessageBoxRetryButtonText : Return "&Riprova"
                        Case StringId.XtraMessageBoxYesButtonText : Return "&Si"
                        Case Else : Return "[" + id.ToString + "]"
                    End Select
                    'German locale.
                Case "de-DE"
                    ' This block is matched only by "de-DE".
                    Select Case id
                        Case StringId.CalcButtonBack : Return "Retour"
                        Case StringId.CalcButtonC : Return "C"
                        Case StringId.CalcButtonCE : Return "CE"
                        Case StringId.CalcButtonMC : Return "MC"
                        Case StringId.CalcButtonMR : Return "MR"
                        Case StringId.CalcButtonMS : Return "MS"
                        Case StringId.CalcButtonMx : Return "M+"
                        Case StringId.CalcButtonSqrt : Return "sqrt"
                        Case StringId.CalcError : Return "Berechnungsfehler"
                        ' The plain Cancel button and the message box Cancel button share this
                        ' text.
                        Case StringId.Cancel, StringId.XtraMessageBoxCancelButtonText : Return "&Stornieren"
                        Case StringId.CaptionError : Return "Fehler"
                        Case StringId.CheckChecked : Return "Ausgewählt"
                        Case StringId.CheckIndeterminate : Return "Unbestimmt"
                        Case StringId.CheckUnchecked : Return "Nicht gewählt"
                        Case StringId.ColorTabCustom : Return "Personifizieren"
                        Case StringId.ColorTabSystem : Return "System"
                        Case StringId.ColorTabWeb : Return "Web"
                        Case StringId.DataEmpty : Return "Keine Daten"
                        Case StringId.DateEditClear : Return "Ausschütten"
                        Case StringId.DateEditToday : Return "Heute"
                        Case StringId.ImagePopupEmpty : Return "(Ausschütten)"
                        Case StringId.ImagePopupPicture : Return "(Bild)"
                        Case StringId.InvalidValueText : Return "Ungültigen Wert"
                        Case StringId.LookUpColumnDefaultName : Return "Name"
                        Case StringId.LookUpEditValueIsNull : Return "[Null Value Edition]"
                        Case StringId.LookUpInvalidEditValueType : Return "Ungültiger Typ LookUpEdit EditValue."
                        ' The Yes and No lines begin with "Ja" and "Nein", the same words the Yes
                        ' and No message box ids return further down without their "&".
                        Case StringId.MaskBoxValidateError : Return "Der eingegebene Wert ist unvollständig. Willst du es beheben?" & Chr(13) & Chr(10) & "Ja - zurück in den Editor und korrigieren Sie den Wert." & Chr(13) & Chr(10) & "Nein - Lassen Sie den Wert, da dies." & Chr(13) & Chr(10) & "Abbrechen - Stellt den vorherigen Wert."
                        Case StringId.NavigatorAppendButtonHint : Return "Ergänzen"
                        Case StringId.NavigatorCancelEditButtonHint : Return "Bearbeiten Abbrechen"
                        Case StringId.NavigatorEditButtonHint : Return "Bearbeiten"
                        Case StringId.NavigatorEndEditButtonHint : Return "End Ausgabe"
                        Case StringId.NavigatorFirstButtonHint : Return "Erste"
                        Case StringId.NavigatorLastButtonHint : Return "Letzte"
                        ' The navigator Next hint and the tab header Next button share this text.
                        ' The tab header Previous button has its own line further down.
                        Case StringId.NavigatorNextButtonHint, StringId.TabHeaderButtonNext : Return "Folgende"
                        Case StringId.NavigatorNextPageButtonHint : Return "Nächste Seite"
                        ' The navigator Previous hint and TabHeaderButtonPrev both return
                        ' "Früher", but from separate lines, unlike the shared Next line above.
                        Case StringId.NavigatorPreviousButtonHint : Return "Früher"
                        Case StringId.NavigatorPreviousPageButtonHint : Return "Vorherige Seite"
                        Case StringId.NavigatorRemoveButtonHint : Return "Unterdrücken"
                        ' Both placeholders must stay. With 3 and 10 this reads "Anmelden 3 von
                        ' 10".
                        Case StringId.NavigatorTextStringFormat : Return "Anmelden {0} von {1}"
                        Case StringId.None : Return "Nichts"
                        Case StringId.NotValidArrayLength : Return "Ungültige Arraylänge"
                        Case StringId.OK : Return "&OK"
                        ' The picture menu and the text menu share the Copy, Cut, Delete and Paste
                        ' texts on this line and the next three.
                        Case StringId.PictureEditMenuCopy, StringId.TextEditMenuCopy : Return "Kopie"
                        Case StringId.PictureEditMenuCut, StringId.TextEditMenuCut : Return "Abschneiden"
                        Case StringId.PictureEditMenuDelete, StringId.TextEditMenuDelete : Return "Mitnahme"
                        Case StringId.PictureEditMenuLoad : Return "Last"
                        Case StringId.PictureEditMenuPaste, StringId.TextEditMenuPaste : Return "Paste"
                        Case StringId.PictureEditMenuSave : Return "Speichern"
                        Case StringId.PictureEditOpenFileError : Return "Bildformat nicht korrekt"
                        Case StringId.PictureEditOpenFileErrorCaption : Return "Fehler beim Öffnen"
                        ' The open filter keeps six pairs, and the save filter further down keeps
                        ' three.
                        Case StringId.PictureEditOpenFileFilter : Return "Bitmap-Dateien (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|Aufzeichnungen JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg|Icon-Dateien (*.ico)|*.ico|Alle Bilddateien |*.bmp;*.gif;*.jpg;*.jpeg;*.ico;*.png;*.tif|Alle Dateien |*.*"
                        Case StringId.PictureEditOpenFileTitle : Return "Offnet"
                        Case StringId.PictureEditSaveFileFilter : Return "Bitmap-Dateien (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|Aufzeichnungen JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg"
                        Case StringId.PictureEditSaveFileTitle : Return "Speichern unter"
                        Case StringId.TabHeaderButtonClose : Return "Schließen"
                        Case StringId.TabHeaderButtonPrev : Return "Früher"
                        Case StringId.TextEditMenuSelectAll : Return "Alle auswählen"
                        Case StringId.TextEditMenuUndo : Return "Rückgängig machen"
                        Case StringId.UnknownPictureFormat : Return "Unbekannt Bildformat"
                        ' The Abort text "&Abbrechen" and the Cancel text "&Stornieren" begin with
                        ' different letters, so their access keys are A and S.
                        Case StringId.XtraMessageBoxAbortButtonText : Return "&Abbrechen"
                        Case StringId.XtraMessageBoxIgnoreButtonText : Return "&Missachtung"
                        Case StringId.XtraMessageBoxNoButtonText : Return "&Nein"
                        Case StringId.XtraMessageBoxOkButtonText : Return "&Akzeptieren"
                        Case StringId.XtraMessageBoxRetryButtonText : Return "&Wiederholen"
                        Case StringId.XtraMessageBoxYesButtonText : Return "&Ja"
                        Case Else : Return "[" + id.ToString + "]"
                    End Select
                    'Chinese locale.
                Case "zh-CN"
                    ' This block is matched only by "zh-CN". Its captions contain Chinese
                    ' characters, so the file must stay saved in an encoding that keeps them.
                    Select Case id
                        Case StringId.CalcButtonBack : Return "后"
                        Case StringId.CalcButtonC : Return "C"
                        Case StringId.CalcButtonCE : Return "CE"
                        Case StringId.CalcButtonMC : Return "MC"
                        Case StringId.CalcButtonMR : Return "MR"
                        Case StringId.CalcButtonMS : Return "MS"
                        Case StringId.CalcButtonMx : Return "M+"
                        Case StringId.CalcButtonSqrt : Return "sqrt"
                        Case StringId.CalcError : Return "计算错误"
                        ' None of the button captions in this block contain "&", so these buttons
                        ' have no keyboard access key. The plain Cancel button and the message box
                        ' Cancel button share this text.
                        Case StringId.Cancel, StringId.XtraMessageBoxCancelButtonText : Return "取消"
                        Case StringId.CaptionError : Return "错误"
                        Case StringId.CheckChecked : Return "选"
                        Case StringId.CheckIndeterminate : Return "不定"
                        Case StringId.CheckUnchecked : Return "未选择"
                        Case StringId.ColorTabCustom : Return "个性化设置"
                        Case StringId.ColorTabSystem : Return "系统"
                        Case StringId.ColorTabWeb : Return "卷筒纸"
                        Case StringId.DataEmpty : Return "没有数据"
                        Case StringId.DateEditClear : Return "空"
                        Case StringId.DateEditToday : Return "今天"
                        Case StringId.ImagePopupEmpty : Return "(空)"
                        Case StringId.ImagePopupPicture : Return "(图片)"
                        Case StringId.InvalidValueText : Return "值无效"
                        Case StringId.LookUpColumnDefaultName : Return "名字"
                        Case StringId.LookUpEditValueIsNull : Return "[空超值版]"
                        Case StringId.LookUpInvalidEditValueType : Return "无效的类型LookUpEdit的EditValue."
                        ' The full-width punctuation in these texts is ordinary Unicode content
                        ' and passes through unchanged. Only the Chr(13) & Chr(10) pairs break the
                        ' prompt into lines.
                        Case StringId.MaskBoxValidateError : Return "输入的值是不完整的。要解决这个问题？" & Chr(13) & Chr(10) & "是 - 回到编辑器并纠正值。" & Chr(13) & Chr(10) & "否 - 保留值，因为这。" & Chr(13) & Chr(10) & "取消 - 恢复原来的值。"
                        Case StringId.NavigatorAppendButtonHint : Return "添加"
                        Case StringId.NavigatorCancelEditButtonHint : Return "编辑取消"
                        Case StringId.NavigatorEditButtonHint : Return "编辑"
                        Case StringId.NavigatorEndEditButtonHint : Return "完版"
                        Case StringId.NavigatorFirstButtonHint : Return "第一次"
                        Case StringId.NavigatorLastButtonHint : Return "最后"
                        ' The navigator Next hint and the tab header Next button share this text.
                        Case StringId.NavigatorNextButtonHint, StringId.TabHeaderButtonNext : Return "以下"
                        Case StringId.NavigatorNextPageButtonHint : Return "下一页"
                        ' The navigator Previous hint and TabHeaderButtonPrev further down both
                        ' return "前", from separate lines, unlike the shared Next line above.
                        Case StringId.NavigatorPreviousButtonHint : Return "前"
                        Case StringId.NavigatorPreviousPageButtonHint : Return "上一页"
                        Case StringId.NavigatorRemoveButtonHint : Return "压制"
                        ' A slash separates the placeholders, so with 3 and 10 this reads
                        ' "记录3/10". Both placeholders must stay.
                        Case StringId.NavigatorTextStringFormat : Return "记录{0}/{1}"
                        Case StringId.None : Return "无"
                        Case StringId.NotValidArrayLength : Return "无效的数组长度"
                        ' Unlike the other cultures, the OK caption here has no "&" either.
                        Case StringId.OK : Return "行"
                        ' The picture menu and the text menu share the Copy, Cut, Delete and Paste
                        ' texts on this line and the next three.
                        Case StringId.PictureEditMenuCopy, StringId.TextEditMenuCopy : Return "复制"
                        Case StringId.PictureEditMenuCut, StringId.TextEditMenuCut : Return "隔断"
                        Case StringId.PictureEditMenuDelete, StringId.TextEditMenuDelete : Return "取出"
                        Case StringId.PictureEditMenuLoad : Return "负载"
                        Case StringId.PictureEditMenuPaste, StringId.TextEditMenuPaste : Return "贴"
                        Case StringId.PictureEditMenuSave : Return "保存"
                        Case StringId.PictureEditOpenFileError : Return "图像格式不正确"
                        Case StringId.PictureEditOpenFileErrorCaption : Return "无法打开"
                        ' The same six description and pattern pairs as the other cultures. The
                        ' patterns after each "|" stay in ASCII.
                        Case StringId.PictureEditOpenFileFilter : Return "位图文件 (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|记录 JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg|图标文件 (*.ico)|*.ico|所有图像文件 |*.bmp;*.gif;*.jpg;*.jpeg;*.ico;*.png;*.tif|所有文件 |*.*"
                        Case StringId.PictureEditOpenFileTitle : Return "开放"
                        ' Here the save filter repeats the first three pairs of the open filter
                        ' text for text, so changing a shared description means editing both
                        ' lines.
                        Case StringId.PictureEditSaveFileFilter : Return "位图文件 (*.bmp)|*.bmp|Graphics Interchange Format (*.gif)|*.gif|记录 JPEG (*.jpg;*.jpeg)|*.jpg;*.jpeg"
                        Case StringId.PictureEditSaveFileTitle : Return "另存为"
                        Case StringId.TabHeaderButtonClose : Return "近"
                        Case StringId.TabHeaderButtonPrev : Return "前"
                        Case StringId.TextEditMenuSelectAll : Return "全选"
                        Case StringId.TextEditMenuUndo : Return "复原"
                        Case StringId.UnknownPictureFormat : Return "未知图像格式"
                        Case StringId.XtraMessageBoxAbortButtonText : Return "退出"
                        Case StringId.XtraMessageBoxIgnoreButtonText : Return "漠视"
                        Case StringId.XtraMessageBoxNoButtonText : Return "没有"
                        Case StringId.XtraMessageBoxOkButtonText : Return "接受"
                        Case StringId.XtraMessageBoxRetryButtonText : Return "重试"
                        Case StringId.XtraMessageBoxYesButtonText : Return "是的"
                        ' This works the same as the other blocks: an unlisted id comes back
                        ' bracketed and does not fall back to the default texts.
                        Case Else : Return "[" + id.ToString + "]"
                    End Select

                ' Any culture name not matched above, including an empty one, gets the suite's own
                ' default texts from the base localizer. Only here does a lookup reach the base
                ' class, so the default texts never mix with the bracketed fallback below.
                Case Else
                    ' The base localizer supplies the suite's built-in text for id. It is returned
                    ' unchanged, with no brackets added, which is the only path where those texts
                    ' appear.
                    Return MyBase.GetLocalizedString(id)
            End Select
        End Function

    End Class

End Namespace
