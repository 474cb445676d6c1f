' Replaces the captions, menu entries and footer formats of the DevExpress XtraGrid with
' hand-written texts for ten culture names, by deriving from GridResLocalizer and overriding
' GetLocalizedString. A constructor stores one culture name, taken either as a string or from a
' CultureInfo, and every later lookup reads only that name. GetLocalizedString first matches the
' name against ten literals to pick a language block, then matches the GridStringId inside that
' block. The result is a literal caption, a format string with a "{0}" placeholder, or a caption
' with an "&" access key. A block that lacks the id returns the enum name in brackets, and a name
' outside the ten hands every id to the base class.
Imports DevExpress.XtraGrid.Localization

Namespace Controls.Utils
    ''' <summary>
    ''' Supplies grid texts by overriding the one lookup of GridResLocalizer. A fixed set of culture
    ''' names gets a hand-written table each, and every other culture keeps the base texts.
    ''' </summary>
    Public Class XtraGridLocalizer
        Inherits GridResLocalizer

        ''' <summary>
        ''' This is the only field GetLocalizedString reads. Either constructor sets it, and nothing
        ''' in this class changes it afterwards, so switching language takes a new instance.
        ''' </summary>
        Private mCulture As String
        ''' <summary>
        ''' Holds the CultureInfo passed to the second constructor, and stays Nothing after the
        ''' string constructor. GetLocalizedString selects on mCulture alone, so the value of this
        ''' field has no effect on which texts are returned.
        ''' </summary>
        Private mCultureInfo As Globalization.CultureInfo

        ''' <summary>
        ''' The string is stored exactly as given, with no trimming and no change of case. It must
        ''' already be one of the names listed in GetLocalizedString to get a translation.
        ''' </summary>
        Public Sub New(ByVal Culture As String)
            ' Calls the GridResLocalizer constructor before the name is stored. If that
            ' constructor looks up any text through the overridden GetLocalizedString, the lookup
            ' finds mCulture still Nothing, matches none of the ten names, and takes the base text
            ' for that id, because the assignment below has not run yet.
            MyBase.New()
            ' This one string decides every later lookup. New XtraGridLocalizer("it-IT") makes
            ' each id resolve through the Italian block. New XtraGridLocalizer("it") stores "it",
            ' matches none of the ten names, and leaves all grid texts at the base values.
            mCulture = Culture
        End Sub

        ''' <summary>
        ''' Takes the name from a CultureInfo, for example one built with New CultureInfo("es-ES").
        ''' Passing Nothing fails with a NullReferenceException when Name is read on the next lines.
        ''' </summary>
        Public Sub New(ByVal Culture As Globalization.CultureInfo)
            ' Runs the same base-class setup as the string constructor, before either field is
            ' assigned, so a lookup made during base construction would also take the base texts.
            MyBase.New()
            ' The object is kept, but the lookup never reads it again. mCulture receives the Name
            ' string once, so the block chosen for this instance is fixed at this point and cannot
            ' change later.
            mCultureInfo = Culture
            ' Name is the full culture name, such as "es-ES" or "zh-CN", and it is what
            ' GetLocalizedString compares against. A CultureInfo for plain "es" gives "es" and
            ' gets the base texts.
            mCulture = mCultureInfo.Name
        End Sub

        ''' <summary>
        ''' Returns the text for one grid string id. The lookup has two levels: the culture name
        ''' picks a language block, and the id picks the text inside it. A listed culture uses only
        ''' its own table and never falls back to the base text for a single id. Each call evaluates
        ''' the selection again, and no result is cached.
        ''' </summary>
        Public Overrides Function GetLocalizedString(ByVal id As GridStringId) As String
            ' Matching is on the whole culture name as stored. A neutral name such as "es", a
            ' regional one such as "es-MX", or a name with surrounding spaces matches none of
            ' these cases and falls to the base texts. A Nothing name also matches none of them
            ' and gets the base texts.
            Select Case mCulture
                ' The ten outer literals all differ, so at most one of them can match a given
                ' name, and reordering these Case lines changes no result. The name is tried
                ' against them from the top. A "zh-CN" instance therefore goes through nine failed
                ' string comparisons on every call before it reaches its own block.
                Case "es-ES" 'Español
                    ' The first matching Case wins. An id listed twice in a block only ever
                    ' returns its first text, and the later line is never reached. Apart from
                    ' that, the order of the Case lines does not matter.
                    Select Case id
                        ' The Spanish block answers 74 different ids with 73 Case lines, because
                        ' one Case further down lists two ids. The blank lines only group related
                        ' texts for reading, and matching goes by the enum value alone. Each Case
                        ' returns at once, and Visual Basic never falls through from one Case to
                        ' the next, so exactly one text comes back per call.
                        Case GridStringId.CardViewNewCard : Return "Nueva Ficha"
                        Case GridStringId.CardViewQuickCustomizationButton : Return "Personalizar"
                        Case GridStringId.CardViewQuickCustomizationButtonFilter : Return "Filtro"
                        Case GridStringId.CardViewQuickCustomizationButtonSort : Return "Ordenación"

                        Case GridStringId.ColumnViewExceptionMessage : Return "¿Desea corregir el valor?"
                        Case GridStringId.CustomFilterDialog2FieldCheck : Return "Campo"
                        ' The character after "&" is the access key. It is drawn underlined, and
                        ' Alt plus that letter (Alt+C here) triggers the button. The "&" itself is
                        ' not displayed, so a literal ampersand in a caption has to be written
                        ' "&&".
                        Case GridStringId.CustomFilterDialogCancelButton : Return "&Cancelar"
                        Case GridStringId.CustomFilterDialogCaption : Return "Mostrar filas donde:"
                        Case GridStringId.CustomFilterDialogClearFilter : Return "Eliminar filtro"
                        Case GridStringId.CustomFilterDialogConditionBlanks : Return "nulos"
                        Case GridStringId.CustomFilterDialogConditionEQU : Return "igual"
                        Case GridStringId.CustomFilterDialogConditionGT : Return "es mayor que"
                        Case GridStringId.CustomFilterDialogConditionGTE : Return "es mayor o igual que"
                        Case GridStringId.CustomFilterDialogConditionLike : Return "como"
                        Case GridStringId.CustomFilterDialogConditionLT : Return "es menor que"
                        Case GridStringId.CustomFilterDialogConditionLTE : Return "es menor o igual que"
                        Case GridStringId.CustomFilterDialogConditionNEQ : Return "no es igual"
                        Case GridStringId.CustomFilterDialogConditionNonBlanks : Return "no nulos"
                        Case GridStringId.CustomFilterDialogConditionNotLike : Return "distinto"
                        Case GridStringId.CustomFilterDialogFormCaption : Return "Filtro Personalizado"
                        ' The "&" makes O the access key of the OK button. The Or option below
                        ' also uses "&O", so for this culture two controls of the same dialog
                        ' share the access letter O.
                        Case GridStringId.CustomFilterDialogOkButton : Return "&OK"
                        ' "&Y" and "&O" make Alt+Y and Alt+O pick the And or Or option of the
                        ' dialog.
                        Case GridStringId.CustomFilterDialogRadioAnd : Return "&Y"
                        Case GridStringId.CustomFilterDialogRadioOr : Return "&O"


                        Case GridStringId.CustomizationBands : Return "Cabeceras"
                        Case GridStringId.CustomizationCaption : Return "Personalización"
                        Case GridStringId.CustomizationColumns : Return "Columnas"

                        ' The grid fills "{0}" with the file name, so the placeholder must stay in
                        ' every translation. Because this is a composite format string, a literal
                        ' brace in the text has to be doubled as "{{" or "}}".
                        Case GridStringId.FileIsNotFoundError : Return "Fichero {0} no encontrado"
                        Case GridStringId.GridGroupPanelText : Return "Panel agrupaciones"
                        Case GridStringId.GridNewRowText : Return "Nuevo Registro"
                        Case GridStringId.GridOutlookIntervals : Return "Intervalos"
                        ' The plain best-fit entry and the all-columns entry are separate ids. The
                        ' second repeats the first's words and adds a parenthesis, but neither
                        ' text is built from the other, so a change to one has to be copied to the
                        ' other by hand.
                        Case GridStringId.MenuColumnBestFit : Return "Ajuste mejor"
                        Case GridStringId.MenuColumnBestFitAllColumns : Return "Ajuste mejor (todas las columnas)"
                        Case GridStringId.MenuColumnClearFilter : Return "Quitar Filtro"
                        Case GridStringId.MenuColumnColumnCustomization : Return "Personalización de Columnas"
                        Case GridStringId.MenuColumnFilter : Return "Se puede filtrar"
                        Case GridStringId.MenuColumnGroup : Return "Agrupar por este campo"
                        Case GridStringId.MenuColumnGroupBox : Return "Agrupar para"
                        Case GridStringId.MenuColumnSortAscending : Return "Ordenación Ascendente"
                        Case GridStringId.MenuColumnSortDescending : Return "Ordenación Descendente"
                        Case GridStringId.MenuColumnUnGroup : Return "Desagrupar"
                        ' MenuFooterAverage is the name of the summary choice, while
                        ' MenuFooterAverageFormat is the text placed in the footer cell. They are
                        ' separate ids, so renaming "Media" here leaves the "MEDIA=" prefix of the
                        ' footer unchanged, and changing that prefix leaves this label unchanged.
                        Case GridStringId.MenuFooterAverage : Return "Media"
                        ' "#.##" prints at most two decimals, rounded, with no forced zeros and no
                        ' group separator. For example, 1234.567 gives "MEDIA=1234.57", 2.5 gives
                        ' "MEDIA=2.5", 0.5 gives "MEDIA=.5", and 0 gives "MEDIA=" with nothing
                        ' after the equals sign. The decimal mark comes from the culture used to
                        ' format the value.
                        Case GridStringId.MenuFooterAverageFormat : Return "MEDIA={0:#.##}"
                        ' The count's label and its footer format are again two ids. The count
                        ' format has no prefix, so the word "Recuento" appears only as the name of
                        ' the choice and never in the footer value.
                        Case GridStringId.MenuFooterCount : Return "Recuento"
                        ' The count is shown bare, with no label, so 42 rows give just "42".
                        Case GridStringId.MenuFooterCountFormat : Return "{0}"
                        Case GridStringId.MenuFooterMax : Return "Máximo"
                        ' MAX and MIN use the value's default text form with no fixed decimals.
                        ' For example, 12.5 shows as "MAX=12.5" and 3 shows as "MAX=3".
                        Case GridStringId.MenuFooterMaxFormat : Return "MAX={0}"
                        Case GridStringId.MenuFooterMin : Return "Mínimo"
                        ' MIN uses the same plain "{0}" as MAX, with no format specifier. A
                        ' negative minimum keeps its sign, so -4 gives "MIN=-4". A Decimal keeps
                        ' its stored scale, so a Decimal stored as 2.50 gives "MIN=2.50" rather
                        ' than "MIN=2.5".
                        Case GridStringId.MenuFooterMinFormat : Return "MIN={0}"
                        Case GridStringId.MenuFooterNone : Return "Ninguno"
                        Case GridStringId.MenuFooterSum : Return "Suma"
                        ' This follows the same two-decimal rule as the average: 10.005 gives
                        ' "SUMA=10.01", 7 gives "SUMA=7", and a sum of 0 leaves the text after
                        ' "SUMA=" empty.
                        Case GridStringId.MenuFooterSumFormat : Return "SUMA={0:#.##}"

                        Case GridStringId.MenuGroupPanelClearGrouping : Return "Quitar Agrupación"
                        Case GridStringId.MenuGroupPanelFullCollapse : Return "Contraer todo"
                        Case GridStringId.MenuGroupPanelFullExpand : Return "Expandir todo"
                        Case GridStringId.PopupFilterAll : Return "(Todos)"
                        Case GridStringId.PopupFilterBlanks : Return "(Nulos)"
                        Case GridStringId.PopupFilterCustom : Return "(Personalizado)"
                        Case GridStringId.PopupFilterNonBlanks : Return "(No nulos)"


                        Case GridStringId.PrintDesignerBandedView : Return "Diseñar informe (Vista Cabecera)"
                        Case GridStringId.PrintDesignerBandHeader : Return "Banda Cabecera"

                        Case GridStringId.PrintDesignerCardView : Return "Diseñar informe (Vista Ficha)"
                        Case GridStringId.PrintDesignerDescription : Return "Diseñar informe (Descripción)"
                        Case GridStringId.PrintDesignerGridView : Return "Diseñar informe (Vista Grid)"
                        ' The Spanish, Catalan and English blocks all return the same word,
                        ' "Error", for this id, yet each block needs its own line. A block never
                        ' reads another block's text, so the word has to be written out once per
                        ' language.
                        Case GridStringId.WindowErrorCaption : Return "Error"
                        Case GridStringId.MenuColumnClearSorting : Return "Eliminar ordenación"

                        ' One text serves both the filter panel's customize button and the column
                        ' menu's filter editor entry. Changing it here changes both places for
                        ' this culture.
                        Case GridStringId.FilterPanelCustomizeButton, GridStringId.MenuColumnFilterEditor
                            Return "Editar filtro"

                        ' None of the three filter builder buttons has an "&", unlike "&Cancelar"
                        ' and "&OK" in the custom filter dialog. In this culture, the filter
                        ' builder's Cancel, Apply and OK buttons therefore have no access key.
                        Case GridStringId.FilterBuilderCaption : Return "Crear filtro"
                        Case GridStringId.FilterBuilderCancelButton : Return "Cancelar"
                        Case GridStringId.FilterBuilderApplyButton : Return "Refrescar"
                        Case GridStringId.FilterBuilderOkButton : Return "Aceptar"

                        ' Showing and hiding the group panel are separate ids with separate
                        ' literals. Neither text is derived from the other, so rewording one
                        ' leaves the other unchanged.
                        Case GridStringId.MenuGroupPanelShow : Return "Mostrar panel agrupación"
                        Case GridStringId.MenuColumnRemoveColumn : Return "Eliminar columna"
                        Case GridStringId.MenuGroupPanelHide : Return "Ocultar panel agrupación"

                        ' Any id not listed in this block is shown as its enum name in square
                        ' brackets, not as the base text. For example, if the
                        ' MenuColumnClearSorting line were taken out, the menu would read
                        ' "[MenuColumnClearSorting]". A GridStringId that should be translated
                        ' therefore has to be added to every language block, or it shows bracketed
                        ' for the cultures that lack it.
                        Case Else : Return "[" & id.ToString & "]"
                    End Select

                ' Catalan texts are used for the name "ca-ES" only. Keep this block's ids in step
                ' with the other blocks, since a missing id shows bracketed here.
                Case "ca-ES" 'Catalan
                    ' The Catalan texts follow the same rules as the Spanish block. The first Case
                    ' that lists the id returns, a comma list gives two ids one shared text, and
                    ' Case Else turns an unlisted id into its bracketed name. Every Case returns,
                    ' so control never reaches the End Select of this inner statement and never
                    ' moves on to another language.
                    Select Case id
                        Case GridStringId.CardViewNewCard : Return "Nova Fitxa"
                        Case GridStringId.CardViewQuickCustomizationButton : Return "Personalitzar"
                        Case GridStringId.CardViewQuickCustomizationButtonFilter : Return "Filtre"
                        Case GridStringId.CardViewQuickCustomizationButtonSort : Return "Ordenació"
                        ' The literal begins with a space and has a space inside each question
                        ' mark, and all three are displayed as part of the message. The lookup
                        ' returns the literal unchanged, so editing it here is the only way to
                        ' alter that spacing.
                        Case GridStringId.ColumnViewExceptionMessage : Return " ¿ Desitjeu corretgir el valor ?"
                        Case GridStringId.CustomFilterDialog2FieldCheck : Return "Camp"
                        ' The access key is C, reached with Alt+C. The "·" inside the word is an
                        ' ordinary character and is shown as typed, whereas the "&" before it is
                        ' consumed and only underlines the next letter.
                        Case GridStringId.CustomFilterDialogCancelButton : Return "&Cancel·lar"
                        Case GridStringId.CustomFilterDialogCaption : Return "Mostrar files quan:"
                        Case GridStringId.CustomFilterDialogClearFilter : Return "Eliminar filtre"
                        Case GridStringId.CustomFilterDialogConditionBlanks : Return "nuls"
                        Case GridStringId.CustomFilterDialogConditionEQU : Return "igual"
                        Case GridStringId.CustomFilterDialogConditionGT : Return "és major que"
                        Case GridStringId.CustomFilterDialogConditionGTE : Return "és major o igual que"
                        Case GridStringId.CustomFilterDialogConditionLike : Return "com"
                        Case GridStringId.CustomFilterDialogConditionLT : Return "és menor que"
                        Case GridStringId.CustomFilterDialogConditionLTE : Return "és menor o igual que"
                        Case GridStringId.CustomFilterDialogConditionNEQ : Return "no és igual"
                        Case GridStringId.CustomFilterDialogConditionNonBlanks : Return "no nuls"
                        Case GridStringId.CustomFilterDialogConditionNotLike : Return "distint"
                        Case GridStringId.CustomFilterDialogFormCaption : Return "Filtre Personalitzat"
                        Case GridStringId.CustomFilterDialogOkButton : Return "&OK"
                        Case GridStringId.CustomFilterDialogRadioAnd : Return "&I"
                        Case GridStringId.CustomFilterDialogRadioOr : Return "&O"
                        Case GridStringId.CustomizationBands : Return "Bandes"
                        Case GridStringId.CustomizationCaption : Return "Personalització"
                        Case GridStringId.CustomizationColumns : Return "Columnes"
                        ' Keep "{0}" for the file name when editing this text.
                        Case GridStringId.FileIsNotFoundError : Return "Arxiu {0} no trobat"
                        Case GridStringId.GridGroupPanelText : Return "Panell agrupacions"
                        Case GridStringId.GridNewRowText : Return "Nou Registre"
                        Case GridStringId.GridOutlookIntervals : Return "Intervals"
                        Case GridStringId.MenuColumnBestFit : Return "Ajust"
                        Case GridStringId.MenuColumnBestFitAllColumns : Return "Ajust (totes les columnes)"
                        Case GridStringId.MenuColumnClearFilter : Return "Esborrar Filtre"
                        Case GridStringId.MenuColumnColumnCustomization : Return "Personalització de Columnes"
                        Case GridStringId.MenuColumnFilter : Return "Es pot filtrar"
                        Case GridStringId.MenuColumnGroup : Return "Agrupar per aquest camp"
                        Case GridStringId.MenuColumnGroupBox : Return "Agrupar per"
                        Case GridStringId.MenuColumnSortAscending : Return "Ordenació Ascendent"
                        Case GridStringId.MenuColumnSortDescending : Return "Ordenació Descendent"
                        Case GridStringId.MenuColumnUnGroup : Return "Desagrupar"
                        Case GridStringId.MenuFooterAverage : Return "Mitja"
                        ' This uses the same two-decimal rule as the other averages: 3.14159 gives
                        ' "MITJA=3.14".
                        Case GridStringId.MenuFooterAverageFormat : Return "MITJA={0:#.##}"
                        Case GridStringId.MenuFooterCount : Return "Compte"
                        ' A bare "{0}" writes the count with the default number conversion, which
                        ' always produces at least one digit, so zero rows show "0". The "#.##"
                        ' footer formats of this block behave differently and show nothing after
                        ' the equals sign for zero.
                        Case GridStringId.MenuFooterCountFormat : Return "{0}"
                        Case GridStringId.MenuFooterMax : Return "Màxim"
                        ' The prefixes "MAX=" and "MIN=" are literals of this block, not words
                        ' supplied by the grid, so editing them here changes only the Catalan
                        ' footer. A value such as 1234567 is written "MAX=1234567" with no group
                        ' separators, because "{0}" carries no format.
                        Case GridStringId.MenuFooterMaxFormat : Return "MAX={0}"
                        Case GridStringId.MenuFooterMin : Return "Mínim"
                        Case GridStringId.MenuFooterMinFormat : Return "MIN={0}"
                        Case GridStringId.MenuFooterNone : Return "Res"
                        Case GridStringId.MenuFooterSum : Return "Suma"
                        ' Two decimals at most: 99.999 rounds to "SUMA=100".
                        Case GridStringId.MenuFooterSumFormat : Return "SUMA={0:#.##}"
                        Case GridStringId.MenuGroupPanelClearGrouping : Return "Esborrar Agrupació"
                        Case GridStringId.MenuGroupPanelFullCollapse : Return "Contraure tot"
                        Case GridStringId.MenuGroupPanelFullExpand : Return "Expandir tot"
                        Case GridStringId.PopupFilterAll : Return "(Tots)"
                        Case GridStringId.PopupFilterBlanks : Return "(Nuls)"
                        Case GridStringId.PopupFilterCustom : Return "(Personalitzat)"
                        Case GridStringId.PopupFilterNonBlanks : Return "(No Nuls)"
                        Case GridStringId.PrintDesignerBandedView : Return "Disenyar informe (Vista Capçalera)"
                        Case GridStringId.PrintDesignerBandHeader : Return "Banda Capçalera"
                        Case GridStringId.PrintDesignerCardView : Return "Disenyar informe (Vista Fitxa)"
                        Case GridStringId.PrintDesignerDescription : Return "Disenyar informe (Descripció)"
                        Case GridStringId.PrintDesignerGridView : Return "Disenyar informe (Vista Grid)"
                        Case GridStringId.WindowErrorCaption : Return "Error"
                        Case GridStringId.MenuColumnClearSorting : Return "Eliminar ordenació"
                        Case GridStringId.FilterPanelCustomizeButton, GridStringId.MenuColumnFilterEditor
                            Return "Editar filtre"
                        Case GridStringId.FilterBuilderCaption : Return "Crear filtre"
                        ' This caption has no "&", so the filter builder's Cancel button has no
                        ' access key in Catalan, and the period is displayed as typed. It is a
                        ' different literal from the custom filter dialog's "&Cancel·lar", so
                        ' editing one leaves the other unchanged.
                        Case GridStringId.FilterBuilderCancelButton : Return "Cancel.lar"
                        Case GridStringId.FilterBuilderApplyButton : Return "Refrescar"
                        Case GridStringId.FilterBuilderOkButton : Return "Acceptar"
                        Case GridStringId.MenuGroupPanelShow : Return "Mostrar panel agrupació"
                        Case GridStringId.MenuColumnRemoveColumn : Return "Eliminar columna"
                        Case GridStringId.MenuGroupPanelHide : Return "Ocultar panel agrupació"
                        ' Ids missing from the Catalan block show as "[" plus the enum name plus
                        ' "]".
                        Case Else : Return "[" & id.ToString & "]"
                    End Select
                ' Only the exact name "en-ES" reaches these English texts. Names such as "en-US",
                ' "en-GB" or plain "en" match no block and get the base texts.
                Case "en-ES" 'Anglés
                    ' The English block is chosen by exact match, and once it is chosen it gives
                    ' no id back to the base class. An id the base class could word in English
                    ' still shows bracketed for "en-ES" unless this block lists it, so adding Case
                    ' lines here is the way to extend these texts.
                    Select Case id
                        Case GridStringId.CardViewNewCard : Return "New Tab"
                        Case GridStringId.CardViewQuickCustomizationButton : Return "Custom"
                        Case GridStringId.CardViewQuickCustomizationButtonFilter : Return "Filter"
                        Case GridStringId.CardViewQuickCustomizationButtonSort : Return "Ordenation"
                        Case GridStringId.ColumnViewExceptionMessage : Return "Do you want to correct the value ?"
                        Case GridStringId.CustomFilterDialog2FieldCheck : Return "Field"
                        ' "&Cancel" gives the custom filter dialog's Cancel button the access key
                        ' C. The filter builder's "Cancel", "Refresh" and "Ok" further down have
                        ' no "&", and therefore no access key.
                        Case GridStringId.CustomFilterDialogCancelButton : Return "&Cancel"
                        Case GridStringId.CustomFilterDialogCaption : Return "Show files where:"
                        Case GridStringId.CustomFilterDialogClearFilter : Return "Delete filter"
                        Case GridStringId.CustomFilterDialogConditionBlanks : Return "nuls"
                        Case GridStringId.CustomFilterDialogConditionEQU : Return "is equal"
                        Case GridStringId.CustomFilterDialogConditionGT : Return "greater than"
                        Case GridStringId.CustomFilterDialogConditionGTE : Return "greater or equal than"
                        Case GridStringId.CustomFilterDialogConditionLike : Return "as"
                        Case GridStringId.CustomFilterDialogConditionLT : Return "minor than"
                        Case GridStringId.CustomFilterDialogConditionLTE : Return "minor or equal than"
                        Case GridStringId.CustomFilterDialogConditionNEQ : Return "is not equal"
                        Case GridStringId.CustomFilterDialogConditionNonBlanks : Return "no nuls"
                        Case GridStringId.CustomFilterDialogConditionNotLike : Return "different"
                        Case GridStringId.CustomFilterDialogFormCaption : Return "Custom Filter"
                        ' "&OK" makes O the OK button's access key. "&OR" gives the Or option the
                        ' same letter, so both controls of the dialog use O for "en-ES".
                        Case GridStringId.CustomFilterDialogOkButton : Return "&OK"
                        ' "&AND" and "&OR" make Alt+A and Alt+O the access keys for the two
                        ' options.
                        Case GridStringId.CustomFilterDialogRadioAnd : Return "&AND"
                        Case GridStringId.CustomFilterDialogRadioOr : Return "&OR"
                        Case GridStringId.CustomizationBands : Return "Headers"
                        Case GridStringId.CustomizationCaption : Return "Customize"
                        Case GridStringId.CustomizationColumns : Return "Columns"
                        ' "{0}" receives the file name, so keep it when rewording.
                        Case GridStringId.FileIsNotFoundError : Return "File {0} not found"
                        Case GridStringId.GridGroupPanelText : Return "Panel groups"
                        Case GridStringId.GridNewRowText : Return "New record"
                        Case GridStringId.GridOutlookIntervals : Return "Intervals"
                        Case GridStringId.MenuColumnBestFit : Return "Best adjust"
                        Case GridStringId.MenuColumnBestFitAllColumns : Return "Best adjust (all columns)"
                        Case GridStringId.MenuColumnClearFilter : Return "Remove filter"
                        Case GridStringId.MenuColumnColumnCustomization : Return "Customizing Columns"
                        Case GridStringId.MenuColumnFilter : Return "Can filter"
                        Case GridStringId.MenuColumnGroup : Return "Group by this field"
                        Case GridStringId.MenuColumnGroupBox : Return "Grouping for"
                        Case GridStringId.MenuColumnSortAscending : Return "Ascending order"
                        Case GridStringId.MenuColumnSortDescending : Return "Descending order"
                        Case GridStringId.MenuColumnUnGroup : Return "Ungroup"
                        Case GridStringId.MenuFooterAverage : Return "Media"
                        ' Two decimals at most, so 2.345 gives "MEDIA=2.35" under rounding away
                        ' from zero.
                        Case GridStringId.MenuFooterAverageFormat : Return "MEDIA={0:#.##}"
                        Case GridStringId.MenuFooterCount : Return "Recount"
                        ' The count appears as the bare number, so 250 rows give "250". The
                        ' English label "Recount" is used only as the name of the summary choice,
                        ' never inside the footer value.
                        Case GridStringId.MenuFooterCountFormat : Return "{0}"
                        Case GridStringId.MenuFooterMax : Return "Maximum"
                        ' With a plain "{0}", the maximum is written by its default conversion.
                        ' 1234567 gives "MAX=1234567" without separators, and -3 gives "MAX=-3".
                        ' Unlike the sum and average formats, a maximum of 0 shows "MAX=0" rather
                        ' than an empty value.
                        Case GridStringId.MenuFooterMaxFormat : Return "MAX={0}"
                        Case GridStringId.MenuFooterMin : Return "Minimum"
                        Case GridStringId.MenuFooterMinFormat : Return "MIN={0}"
                        Case GridStringId.MenuFooterNone : Return "None"
                        ' The sum's label is "Sum" and its footer prefix is "SUM=", while the
                        ' average's prefix stays "MEDIA=". Each format is its own literal, so the
                        ' prefixes are chosen separately.
                        Case GridStringId.MenuFooterSum : Return "Sum"
                        ' A sum of 1500.5 shows as "SUM=1500.5", with no thousands separator
                        ' because the format has none.
                        Case GridStringId.MenuFooterSumFormat : Return "SUM={0:#.##}"
                        Case GridStringId.MenuGroupPanelClearGrouping : Return "Remove group"
                        Case GridStringId.MenuGroupPanelFullCollapse : Return "Collapse all"
                        Case GridStringId.MenuGroupPanelFullExpand : Return "Expand all"
                        Case GridStringId.PopupFilterAll : Return "(All)"
                        Case GridStringId.PopupFilterBlanks : Return "(Nuls)"
                        Case GridStringId.PopupFilterCustom : Return "(Customize)"
                        Case GridStringId.PopupFilterNonBlanks : Return "(No nuls)"
                        Case GridStringId.PrintDesignerBandedView : Return "Design report (Header view)"
                        Case GridStringId.PrintDesignerBandHeader : Return "Space Header"
                        Case GridStringId.PrintDesignerCardView : Return "Design report (Tab view)"
                        Case GridStringId.PrintDesignerDescription : Return "Design report (Description)"
                        Case GridStringId.PrintDesignerGridView : Return "Design report (Grid view)"
                        Case GridStringId.WindowErrorCaption : Return "Error"
                        Case GridStringId.MenuColumnClearSorting : Return "Clear order"
                        Case GridStringId.FilterPanelCustomizeButton, GridStringId.MenuColumnFilterEditor
                            Return "Edit filter"
                        Case GridStringId.FilterBuilderCaption : Return "New filter"
                        Case GridStringId.FilterBuilderCancelButton : Return "Cancel"
                        Case GridStringId.FilterBuilderApplyButton : Return "Refresh"
                        Case GridStringId.FilterBuilderOkButton : Return "Ok"
                        Case GridStringId.MenuGroupPanelShow : Return "Show group panel"
                        Case GridStringId.MenuColumnRemoveColumn : Return "Remove column"
                        Case GridStringId.MenuGroupPanelHide : Return "Hide group panel"
                        ' Ids not listed for "en-ES" show bracketed rather than in the library's
                        ' own English.
                        Case Else : Return "[" & id.ToString & "]"
                    End Select
                ' Only "fr-ES" selects this block. "fr-FR" and other French names are not listed
                ' and get the base texts.
                Case "fr-ES" 'Francés
                    ' The French texts apply to "fr-ES" only and have the same shape as the other
                    ' blocks: literal captions, footer formats with one "{0}" each, and a
                    ' bracketed result for any id not listed. Accented capitals such as the "É" in
                    ' "Étendre tous" and "Échec" are ordinary characters in a Visual Basic string
                    ' and need no escaping.
                    Select Case id
                        Case GridStringId.CardViewNewCard : Return "Nouvel onglet"
                        Case GridStringId.CardViewQuickCustomizationButton : Return "Personnaliser"
                        Case GridStringId.CardViewQuickCustomizationButtonFilter : Return "Filtre"
                        Case GridStringId.CardViewQuickCustomizationButtonSort : Return "Ordination"
                        Case GridStringId.ColumnViewExceptionMessage : Return "Voulez-vous corriger la valeur?"
                        Case GridStringId.CustomFilterDialog2FieldCheck : Return "Champ"
                        ' "&Annuler" gives A as the access key of the custom filter dialog's
                        ' Cancel button for "fr-ES".
                        Case GridStringId.CustomFilterDialogCancelButton : Return "&Annuler"
                        Case GridStringId.CustomFilterDialogCaption : Return "Afficher les lignes où:"
                        Case GridStringId.CustomFilterDialogClearFilter : Return "Effacer le filtre"
                        Case GridStringId.CustomFilterDialogConditionBlanks : Return "null"
                        ' The equality condition and the Like condition both return "comme" in
                        ' this block. For "fr-ES", those two entries of the dialog's condition
                        ' list therefore show the same word, although each is still matched by its
                        ' own id here.
                        Case GridStringId.CustomFilterDialogConditionEQU : Return "comme"
                        Case GridStringId.CustomFilterDialogConditionGT : Return "est supérieure à"
                        Case GridStringId.CustomFilterDialogConditionGTE : Return "est supérieure ou égale à"
                        Case GridStringId.CustomFilterDialogConditionLike : Return "comme"
                        Case GridStringId.CustomFilterDialogConditionLT : Return "est inférieur"
                        Case GridStringId.CustomFilterDialogConditionLTE : Return "est inférieur ou égale à"
                        Case GridStringId.CustomFilterDialogConditionNEQ : Return "n'est pas égal"
                        Case GridStringId.CustomFilterDialogConditionNonBlanks : Return "no nulls"
                        Case GridStringId.CustomFilterDialogConditionNotLike : Return "différents"
                        Case GridStringId.CustomFilterDialogFormCaption : Return "Filtre personnalisé"
                        ' "&OK" and "&OU" both put O after the "&", so OK and the Or option share
                        ' the access letter O in this culture.
                        Case GridStringId.CustomFilterDialogOkButton : Return "&OK"
                        ' "&ET" and "&OU" give Alt+E and Alt+O.
                        Case GridStringId.CustomFilterDialogRadioAnd : Return "&ET"
                        Case GridStringId.CustomFilterDialogRadioOr : Return "&OU"
                        Case GridStringId.CustomizationBands : Return "Têtes"
                        Case GridStringId.CustomizationCaption : Return "Personnalisation"
                        Case GridStringId.CustomizationColumns : Return "Colonnes"
                        ' The "{0}" slot takes the file name.
                        Case GridStringId.FileIsNotFoundError : Return "Fichier {0} no rechercher"
                        Case GridStringId.GridGroupPanelText : Return "Panneau de groupes"
                        Case GridStringId.GridNewRowText : Return "Nouveau Record"
                        Case GridStringId.GridOutlookIntervals : Return "Intervalles"
                        Case GridStringId.MenuColumnBestFit : Return "Répond"
                        Case GridStringId.MenuColumnBestFitAllColumns : Return "Répond (toutes les colonnes)"
                        Case GridStringId.MenuColumnClearFilter : Return "Supprimer le filtre"
                        Case GridStringId.MenuColumnColumnCustomization : Return "Personnaliser les colonnes"
                        Case GridStringId.MenuColumnFilter : Return "Vous pouvez filtrer"
                        Case GridStringId.MenuColumnGroup : Return "Grouper par ce champ"
                        Case GridStringId.MenuColumnGroupBox : Return "Groupe par ce domaine"
                        Case GridStringId.MenuColumnSortAscending : Return "Oordre croissant"
                        Case GridStringId.MenuColumnSortDescending : Return "ordre décroissant"
                        Case GridStringId.MenuColumnUnGroup : Return "Dégrouper"
                        Case GridStringId.MenuFooterAverage : Return "Moitié"
                        ' The label before "=" is free text, but the "{0:#.##}" part controls the
                        ' digits, so 0.125 gives "MOITIÉ=.13".
                        Case GridStringId.MenuFooterAverageFormat : Return "MOITIÉ={0:#.##}"
                        Case GridStringId.MenuFooterCount : Return "Raconter"
                        ' The count shows as the bare number with no French label, so 1000 rows
                        ' give "1000" and zero rows give "0". Only the menu label "Raconter"
                        ' carries a word.
                        Case GridStringId.MenuFooterCountFormat : Return "{0}"
                        Case GridStringId.MenuFooterMax : Return "Maximum"
                        Case GridStringId.MenuFooterMaxFormat : Return "MAX={0}"
                        Case GridStringId.MenuFooterMin : Return "Minimum"
                        Case GridStringId.MenuFooterMinFormat : Return "MIN={0}"
                        Case GridStringId.MenuFooterNone : Return "Aucun"
                        Case GridStringId.MenuFooterSum : Return "Somme"
                        ' This keeps the two-decimal format, so 4 shows as "SOMME=4".
                        Case GridStringId.MenuFooterSumFormat : Return "SOMME={0:#.##}"
                        Case GridStringId.MenuGroupPanelClearGrouping : Return "Supprimer groupement"
                        Case GridStringId.MenuGroupPanelFullCollapse : Return "Entrer tous"
                        Case GridStringId.MenuGroupPanelFullExpand : Return "Étendre tous"
                        Case GridStringId.PopupFilterAll : Return "(Tous)"
                        Case GridStringId.PopupFilterBlanks : Return "(Nulls)"
                        Case GridStringId.PopupFilterCustom : Return "(Personnalisé)"
                        Case GridStringId.PopupFilterNonBlanks : Return "(No nulls)"
                        Case GridStringId.PrintDesignerBandedView : Return "Conception rapport (Compte tenu tête)"
                        Case GridStringId.PrintDesignerBandHeader : Return "Partie de tête"
                        Case GridStringId.PrintDesignerCardView : Return "Conception rapport (Vue onglet)"
                        Case GridStringId.PrintDesignerDescription : Return "Conception rapport (Description)"
                        Case GridStringId.PrintDesignerGridView : Return "Conception rapport (Vue Grid)"
                        Case GridStringId.WindowErrorCaption : Return "Échec"
                        Case GridStringId.MenuColumnClearSorting : Return "Éliminer la gestion"
                        Case GridStringId.FilterPanelCustomizeButton, GridStringId.MenuColumnFilterEditor
                            Return "Modifier le filtre"
                        Case GridStringId.FilterBuilderCaption : Return "Créer un filtre"
                        ' The three filter builder buttons in this block have no "&", so none of
                        ' them gets an access key, unlike "&Annuler" and "&OK" in the custom
                        ' filter dialog.
                        Case GridStringId.FilterBuilderCancelButton : Return "Annuler"
                        Case GridStringId.FilterBuilderApplyButton : Return "Refresh"
                        Case GridStringId.FilterBuilderOkButton : Return "Accepter"
                        Case GridStringId.MenuGroupPanelShow : Return "Afficher groupe de panneaux"
                        Case GridStringId.MenuColumnRemoveColumn : Return "Retirer la colonne"
                        Case GridStringId.MenuGroupPanelHide : Return "Hide groupe de panneaux"
                        ' Ids missing from this block show as the enum name in brackets.
                        Case Else : Return "[" & id.ToString & "]"
                    End Select
                ' Only "pt-ES" selects these texts. "pt-PT", "pt-BR" and plain "pt" get the base
                ' texts.
                Case "pt-ES" 'Portugués
                    ' The Portuguese texts use the same structure as the other blocks. One comma
                    ' list near the end gives the filter panel button and the column menu's filter
                    ' editor entry the single text "Editar filtro", the same literal the Spanish
                    ' block uses. Changing it in one block does not change it in the other.
                    Select Case id
                        Case GridStringId.CardViewNewCard : Return "Nova guia"
                        Case GridStringId.CardViewQuickCustomizationButton : Return "Personalizar"
                        Case GridStringId.CardViewQuickCustomizationButtonFilter : Return "Filtro"
                        Case GridStringId.CardViewQuickCustomizationButtonSort : Return "Gerenciamento"
                        Case GridStringId.ColumnViewExceptionMessage : Return "Você quer o valor correto?"
                        Case GridStringId.CustomFilterDialog2FieldCheck : Return "Campo"
                        ' "&Cancelar" gives C as the access key of the custom filter dialog's
                        ' Cancel button for "pt-ES".
                        Case GridStringId.CustomFilterDialogCancelButton : Return "&Cancelar"
                        Case GridStringId.CustomFilterDialogCaption : Return "Mostrar linhas em que:"
                        Case GridStringId.CustomFilterDialogClearFilter : Return "Remover filtro"
                        Case GridStringId.CustomFilterDialogConditionBlanks : Return "null"
                        Case GridStringId.CustomFilterDialogConditionEQU : Return "igual"
                        Case GridStringId.CustomFilterDialogConditionGT : Return "é maior do que"
                        Case GridStringId.CustomFilterDialogConditionGTE : Return "é maior ou igual a"
                        Case GridStringId.CustomFilterDialogConditionLike : Return "como"
                        Case GridStringId.CustomFilterDialogConditionLT : Return "é inferior"
                        Case GridStringId.CustomFilterDialogConditionLTE : Return "é inferior ou igual a"
                        Case GridStringId.CustomFilterDialogConditionNEQ : Return "não é igual"
                        Case GridStringId.CustomFilterDialogConditionNonBlanks : Return "no nulls"
                        Case GridStringId.CustomFilterDialogConditionNotLike : Return "diferente"
                        Case GridStringId.CustomFilterDialogFormCaption : Return "Filtro Personalizado"
                        ' "&OK" makes O the OK button's access key, the same letter that "&OU"
                        ' gives the Or option.
                        Case GridStringId.CustomFilterDialogOkButton : Return "&OK"
                        ' "&E" and "&OU" give Alt+E for And and Alt+O for Or.
                        Case GridStringId.CustomFilterDialogRadioAnd : Return "&E"
                        Case GridStringId.CustomFilterDialogRadioOr : Return "&OU"
                        Case GridStringId.CustomizationBands : Return "Cabeçalhos"
                        Case GridStringId.CustomizationCaption : Return "Personalização"
                        Case GridStringId.CustomizationColumns : Return "Colunas"
                        ' Keep "{0}" for the file name.
                        Case GridStringId.FileIsNotFoundError : Return "Arquivo {0} no encontrado"
                        Case GridStringId.GridGroupPanelText : Return "Painel grupos"
                        Case GridStringId.GridNewRowText : Return "Novo Recorde"
                        Case GridStringId.GridOutlookIntervals : Return "Intervalos"
                        Case GridStringId.MenuColumnBestFit : Return "Ajustamento melhor"
                        Case GridStringId.MenuColumnBestFitAllColumns : Return "Ajustamento melhor (todas as colunas)"
                        Case GridStringId.MenuColumnClearFilter : Return "Remover Filtro"
                        Case GridStringId.MenuColumnColumnCustomization : Return "Personalizando Colunas"
                        Case GridStringId.MenuColumnFilter : Return "É possível filtrar"
                        Case GridStringId.MenuColumnGroup : Return "Grupo por este campo"
                        Case GridStringId.MenuColumnGroupBox : Return "Agrupamento de"
                        Case GridStringId.MenuColumnSortAscending : Return "Ascendente gestão"
                        Case GridStringId.MenuColumnSortDescending : Return "Gestão descendente"
                        Case GridStringId.MenuColumnUnGroup : Return "Desagrupar"
                        Case GridStringId.MenuFooterAverage : Return "Meia"
                        ' Two decimals at most, so 10 gives "MEIA=10" and 0.333 gives "MEIA=.33".
                        Case GridStringId.MenuFooterAverageFormat : Return "MEIA={0:#.##}"
                        Case GridStringId.MenuFooterCount : Return "Recontagem"
                        ' The count is shown bare, so 40 rows give "40" and zero rows give "0",
                        ' while the "#.##" formats of this block print nothing after "=" for zero.
                        Case GridStringId.MenuFooterCountFormat : Return "{0}"
                        Case GridStringId.MenuFooterMax : Return "Máxima"
                        ' A plain "{0}" keeps the value's own default text, so 7 gives "MAX=7". A
                        ' Decimal stored as 7.00 gives "MAX=7.00", because a Decimal keeps its
                        ' scale when converted without a format.
                        Case GridStringId.MenuFooterMaxFormat : Return "MAX={0}"
                        Case GridStringId.MenuFooterMin : Return "Mínimo"
                        Case GridStringId.MenuFooterMinFormat : Return "MIN={0}"
                        Case GridStringId.MenuFooterNone : Return "Nenhum"
                        Case GridStringId.MenuFooterSum : Return "Soma"
                        ' This uses the same rounding as the average: 5.555 gives "SOMA=5.56".
                        Case GridStringId.MenuFooterSumFormat : Return "SOMA={0:#.##}"
                        Case GridStringId.MenuGroupPanelClearGrouping : Return "Remover agrupamento"
                        Case GridStringId.MenuGroupPanelFullCollapse : Return "Recolhe todas as"
                        Case GridStringId.MenuGroupPanelFullExpand : Return "Expandir todas"
                        Case GridStringId.PopupFilterAll : Return "(Todas)"
                        Case GridStringId.PopupFilterBlanks : Return "(Nulls)"
                        Case GridStringId.PopupFilterCustom : Return "(Personalizado)"
                        Case GridStringId.PopupFilterNonBlanks : Return "(Não nulls)"
                        Case GridStringId.PrintDesignerBandedView : Return "Concepção relatório (Dada cabeçalho)"
                        Case GridStringId.PrintDesignerBandHeader : Return "Parte cabeçalho"
                        Case GridStringId.PrintDesignerCardView : Return "Concepção relatório (Dada guia)"
                        Case GridStringId.PrintDesignerDescription : Return "Concepção relatório (Descrição)"
                        Case GridStringId.PrintDesignerGridView : Return "Concepção relatório (Dada Grid)"
                        Case GridStringId.WindowErrorCaption : Return "Falha"
                        Case GridStringId.MenuColumnClearSorting : Return "Apagar organização"
                        Case GridStringId.FilterPanelCustomizeButton, GridStringId.MenuColumnFilterEditor
                            Return "Editar filtro"
                        Case GridStringId.FilterBuilderCaption : Return "Criar filtro"
                        Case GridStringId.FilterBuilderCancelButton : Return "Cancelar"
                        Case GridStringId.FilterBuilderApplyButton : Return "Actualizar"
                        ' "Ok" has no "&", so the filter builder's OK button has no access key
                        ' here. Neither do "Cancelar" and "Actualizar" just above.
                        Case GridStringId.FilterBuilderOkButton : Return "Ok"
                        Case GridStringId.MenuGroupPanelShow : Return "Mostrar painel de grupo"
                        Case GridStringId.MenuColumnRemoveColumn : Return "Remover coluna"
                        Case GridStringId.MenuGroupPanelHide : Return "Ocultar painel de grupo"
                        ' Ids not listed here show bracketed for "pt-ES".
                        Case Else : Return "[" & id.ToString & "]"
                    End Select
                ' Romanian texts are used for "ro-RO" only. Plain "ro" or other regional names get
                ' the base texts.
                Case "ro-RO" 'Rumano
                    ' Letters such as "ş", "ţ" and "ă" are written directly in these literals and
                    ' returned unchanged. Some ids in this block return English words, for example
                    ' "Custom Filter" and "Remove Filter". They are returned exactly like the
                    ' other literals and are not taken from the base class.
                    Select Case id
                        Case GridStringId.CardViewNewCard : Return "Filă nouă"
                        Case GridStringId.CardViewQuickCustomizationButton : Return "Customize"
                        Case GridStringId.CardViewQuickCustomizationButtonFilter : Return "Filtru"
                        Case GridStringId.CardViewQuickCustomizationButtonSort : Return "Management"
                        Case GridStringId.ColumnViewExceptionMessage : Return "Vrei să corecteze valoare?"
                        Case GridStringId.CustomFilterDialog2FieldCheck : Return "Câmp"
                        ' "&Anulare" gives A as the access key of the custom filter dialog's
                        ' Cancel button for "ro-RO".
                        Case GridStringId.CustomFilterDialogCancelButton : Return "&Anulare"
                        Case GridStringId.CustomFilterDialogCaption : Return "Arată rânduri în cazul în care:"
                        Case GridStringId.CustomFilterDialogClearFilter : Return "Scoateţi filtrul"
                        Case GridStringId.CustomFilterDialogConditionBlanks : Return "null"
                        Case GridStringId.CustomFilterDialogConditionEQU : Return "Plăcea"
                        Case GridStringId.CustomFilterDialogConditionGT : Return "este mai mare decât"
                        Case GridStringId.CustomFilterDialogConditionGTE : Return "este mai mare sau egală cu"
                        Case GridStringId.CustomFilterDialogConditionLike : Return "la fel de"
                        Case GridStringId.CustomFilterDialogConditionLT : Return "este mai mică decât"
                        Case GridStringId.CustomFilterDialogConditionLTE : Return "este mai mică sau egală cu"
                        Case GridStringId.CustomFilterDialogConditionNEQ : Return "nu este egal"
                        Case GridStringId.CustomFilterDialogConditionNonBlanks : Return "non-zero"
                        Case GridStringId.CustomFilterDialogConditionNotLike : Return "diferit"
                        Case GridStringId.CustomFilterDialogFormCaption : Return "Custom Filter"
                        Case GridStringId.CustomFilterDialogOkButton : Return "&OK"
                        ' The access character for And is "Ş", the letter with cedilla, not plain
                        ' "S". Plain "S" is the access character that "&Sau" gives the Or option
                        ' on the next line.
                        Case GridStringId.CustomFilterDialogRadioAnd : Return "&Şi"
                        Case GridStringId.CustomFilterDialogRadioOr : Return "&Sau"
                        Case GridStringId.CustomizationBands : Return "Anteturi"
                        Case GridStringId.CustomizationCaption : Return "Personalizare"
                        Case GridStringId.CustomizationColumns : Return "Coloane"
                        ' "{0}" is the file name slot.
                        Case GridStringId.FileIsNotFoundError : Return "Fişierul {0} nu a fost găsit"
                        Case GridStringId.GridGroupPanelText : Return "Panoul de grupuri"
                        Case GridStringId.GridNewRowText : Return "Nou record"
                        Case GridStringId.GridOutlookIntervals : Return "Intervale"
                        Case GridStringId.MenuColumnBestFit : Return "Îndeplineşte"
                        Case GridStringId.MenuColumnBestFitAllColumns : Return "Îndeplineşte (toate coloanele)"
                        Case GridStringId.MenuColumnClearFilter : Return "Remove Filter"
                        Case GridStringId.MenuColumnColumnCustomization : Return "Personalizarea Coloane"
                        Case GridStringId.MenuColumnFilter : Return "Pot fi filtrate"
                        Case GridStringId.MenuColumnGroup : Return "Grupul de către acest domeniu"
                        Case GridStringId.MenuColumnGroupBox : Return "Gruparea pentru"
                        Case GridStringId.MenuColumnSortAscending : Return "Crescator Management"
                        Case GridStringId.MenuColumnSortDescending : Return "Management Descrescator"
                        Case GridStringId.MenuColumnUnGroup : Return "Ungroup"
                        Case GridStringId.MenuFooterAverage : Return "Mass-Media"
                        ' The label may contain a hyphen without affecting the format, so 7.5
                        ' gives "Mass-Media=7.5".
                        Case GridStringId.MenuFooterAverageFormat : Return "Mass-Media={0:#.##}"
                        Case GridStringId.MenuFooterCount : Return "Numărare"
                        ' The count is written bare, so 9 rows show "9". The Romanian word
                        ' "Numărare" is only the label of the summary choice.
                        Case GridStringId.MenuFooterCountFormat : Return "{0}"
                        Case GridStringId.MenuFooterMax : Return "Maximă"
                        ' A plain "{0}" gives the value's default text, so 250 shows as "MAX=250".
                        ' Unlike the "#.##" formats of this block, a zero maximum shows "MAX=0".
                        Case GridStringId.MenuFooterMaxFormat : Return "MAX={0}"
                        Case GridStringId.MenuFooterMin : Return "Cel mai puţin"
                        Case GridStringId.MenuFooterMinFormat : Return "MIN={0}"
                        Case GridStringId.MenuFooterNone : Return "Niciunul"
                        Case GridStringId.MenuFooterSum : Return "Suma"
                        ' Two decimals at most, so 1.004 gives "SUMA=1".
                        Case GridStringId.MenuFooterSumFormat : Return "SUMA={0:#.##}"
                        Case GridStringId.MenuGroupPanelClearGrouping : Return "Eliminaţi Gruparea"
                        Case GridStringId.MenuGroupPanelFullCollapse : Return "Restrângere Toate"
                        Case GridStringId.MenuGroupPanelFullExpand : Return "Expand Toate"
                        Case GridStringId.PopupFilterAll : Return "(Fiecare)"
                        Case GridStringId.PopupFilterBlanks : Return "(Null)"
                        Case GridStringId.PopupFilterCustom : Return "(Obicei)"
                        Case GridStringId.PopupFilterNonBlanks : Return "(Non-zero)"
                        Case GridStringId.PrintDesignerBandedView : Return "Design de raport (vedere de sus)"
                        Case GridStringId.PrintDesignerBandHeader : Return "Banda Cabecera"
                        Case GridStringId.PrintDesignerCardView : Return "Design Report (fila Vizualizare)"
                        Case GridStringId.PrintDesignerDescription : Return "Design de raport (de ansamblu)"
                        Case GridStringId.PrintDesignerGridView : Return "Design de raport (Grilă Vizualizare)"
                        Case GridStringId.WindowErrorCaption : Return "Eşec"
                        Case GridStringId.MenuColumnClearSorting : Return "Ştergere organizarea"
                        Case GridStringId.FilterPanelCustomizeButton, GridStringId.MenuColumnFilterEditor
                            Return "Editare Filtru"
                        Case GridStringId.FilterBuilderCaption : Return "Creaţi filtru"
                        Case GridStringId.FilterBuilderCancelButton : Return "Anulare"
                        Case GridStringId.FilterBuilderApplyButton : Return "Actualizează"
                        ' This "OK" has no "&", so the filter builder's OK button has no access
                        ' key, while "&OK" in the custom filter dialog keeps O as its key.
                        Case GridStringId.FilterBuilderOkButton : Return "OK"
                        Case GridStringId.MenuGroupPanelShow : Return "Arată panoul de grup"
                        Case GridStringId.MenuColumnRemoveColumn : Return "Coloana Eliminare"
                        Case GridStringId.MenuGroupPanelHide : Return "Ascunde panoul de grup"
                        ' Ids missing from the Romanian block show bracketed.
                        Case Else : Return "[" & id.ToString & "]"
                    End Select
                ' Bulgarian texts are used for "bg-BG" only.
                Case "bg-BG" 'Bulgaro
                    ' The Bulgarian block mixes scripts. Most captions are Cyrillic, while the
                    ' footer prefixes "MEDIA=", "SUMA=", "MAX=" and "MIN=" are in Latin letters.
                    ' Each string is returned as written, so a "bg-BG" grid shows those Latin
                    ' prefixes in its footers next to Cyrillic menu labels.
                    Select Case id
                        Case GridStringId.CardViewNewCard : Return "Нова Обява"
                        Case GridStringId.CardViewQuickCustomizationButton : Return "Персонализирайте"
                        Case GridStringId.CardViewQuickCustomizationButtonFilter : Return "филтър"
                        Case GridStringId.CardViewQuickCustomizationButtonSort : Return "ръкополагане"
                        Case GridStringId.ColumnViewExceptionMessage : Return "Искате ли да се коригира стойността?"
                        Case GridStringId.CustomFilterDialog2FieldCheck : Return "област"
                        ' There is no "&" here, so in this culture the dialog's Cancel button has
                        ' no access key.
                        Case GridStringId.CustomFilterDialogCancelButton : Return "Отказ"
                        Case GridStringId.CustomFilterDialogCaption : Return "Показване на реда, където:"
                        Case GridStringId.CustomFilterDialogClearFilter : Return "Отказ Филтър"
                        Case GridStringId.CustomFilterDialogConditionBlanks : Return "нула"
                        Case GridStringId.CustomFilterDialogConditionEQU : Return "равен"
                        Case GridStringId.CustomFilterDialogConditionGT : Return "е по-голяма от"
                        Case GridStringId.CustomFilterDialogConditionGTE : Return "е по-голяма от или равна на"
                        Case GridStringId.CustomFilterDialogConditionLike : Return "като"
                        Case GridStringId.CustomFilterDialogConditionLT : Return "е по-малко от"
                        Case GridStringId.CustomFilterDialogConditionLTE : Return "е по-малко от или равно на"
                        Case GridStringId.CustomFilterDialogConditionNEQ : Return "не е равно"
                        Case GridStringId.CustomFilterDialogConditionNonBlanks : Return "ненулева"
                        Case GridStringId.CustomFilterDialogConditionNotLike : Return "различен"
                        Case GridStringId.CustomFilterDialogFormCaption : Return "потребителски филтър"
                        ' The Cyrillic letter after "&" is the access character for the OK button.
                        Case GridStringId.CustomFilterDialogOkButton : Return "&добре"
                        ' "&и" and "&или" both place the letter "и" after the "&", so the And and
                        ' Or options share one access character for "bg-BG".
                        Case GridStringId.CustomFilterDialogRadioAnd : Return "&и"
                        Case GridStringId.CustomFilterDialogRadioOr : Return "&или"
                        Case GridStringId.CustomizationBands : Return "заглавия"
                        Case GridStringId.CustomizationCaption : Return "Персонализация"
                        Case GridStringId.CustomizationColumns : Return "колони"
                        ' "{0}" takes the file name, so keep it in place.
                        Case GridStringId.FileIsNotFoundError : Return "досие {0} Не е намерено"
                        Case GridStringId.GridGroupPanelText : Return "панел групи"
                        Case GridStringId.GridNewRowText : Return "нов рекорд"
                        Case GridStringId.GridOutlookIntervals : Return "Интервалите"
                        Case GridStringId.MenuColumnBestFit : Return "Най-добре"
                        Case GridStringId.MenuColumnBestFitAllColumns : Return "Задайте по-добър (всички колони)"
                        Case GridStringId.MenuColumnClearFilter : Return "Премахване Филтри"
                        Case GridStringId.MenuColumnColumnCustomization : Return "Персонализиране Колони"
                        Case GridStringId.MenuColumnFilter : Return "Можете да филтрирате"
                        Case GridStringId.MenuColumnGroup : Return "Група от тази област"
                        Case GridStringId.MenuColumnGroupBox : Return "Групирането за"
                        Case GridStringId.MenuColumnSortAscending : Return "Сортиране Възходящ"
                        Case GridStringId.MenuColumnSortDescending : Return "Сортиране Низходящ"
                        Case GridStringId.MenuColumnUnGroup : Return "разгрупирате"
                        Case GridStringId.MenuFooterAverage : Return "среден"
                        ' The label stays in Latin letters here, and the number follows the same
                        ' "#.##" rule: 3.14159 gives "MEDIA=3.14".
                        Case GridStringId.MenuFooterAverageFormat : Return "MEDIA={0:#.##}"
                        Case GridStringId.MenuFooterCount : Return "броене"
                        ' The count is written bare, so 0 rows give "0" and 1500 rows give "1500".
                        ' The label "броене" appears only as the name of the summary choice.
                        Case GridStringId.MenuFooterCountFormat : Return "{0}"
                        Case GridStringId.MenuFooterMax : Return "максимум"
                        Case GridStringId.MenuFooterMaxFormat : Return "MAX={0}"
                        Case GridStringId.MenuFooterMin : Return "минимум"
                        Case GridStringId.MenuFooterMinFormat : Return "MIN={0}"
                        Case GridStringId.MenuFooterNone : Return "никой"
                        Case GridStringId.MenuFooterSum : Return "сума"
                        ' Two decimals at most, and a zero sum leaves "SUMA=" with nothing after
                        ' it.
                        Case GridStringId.MenuFooterSumFormat : Return "SUMA={0:#.##}"
                        Case GridStringId.MenuGroupPanelClearGrouping : Return "Махни обединение"
                        Case GridStringId.MenuGroupPanelFullCollapse : Return "Свиване на всички"
                        Case GridStringId.MenuGroupPanelFullExpand : Return "Разгъване на всички"
                        Case GridStringId.PopupFilterAll : Return "(всички)"
                        Case GridStringId.PopupFilterBlanks : Return "(нула)"
                        Case GridStringId.PopupFilterCustom : Return "(Индивидуално)"
                        Case GridStringId.PopupFilterNonBlanks : Return "(ненулева)"
                        Case GridStringId.PrintDesignerBandedView : Return "Доклад Design (View Header)"
                        Case GridStringId.PrintDesignerBandHeader : Return "заглавна лента"
                        Case GridStringId.PrintDesignerCardView : Return "Доклад Design (виж профила)"
                        Case GridStringId.PrintDesignerDescription : Return "Доклад Design (описание)"
                        Case GridStringId.PrintDesignerGridView : Return "Доклад Design (Grid View)"
                        Case GridStringId.WindowErrorCaption : Return "грешка"
                        Case GridStringId.MenuColumnClearSorting : Return "Премахване сортиране"
                        Case GridStringId.FilterPanelCustomizeButton, GridStringId.MenuColumnFilterEditor
                            Return "редактиране филтър"
                        Case GridStringId.FilterBuilderCaption : Return "Създаване на филтър"
                        ' This is the same word as the custom filter dialog's Cancel caption, and
                        ' neither has an "&". In Bulgarian, the Cancel buttons of these two
                        ' dialogs therefore have no access key.
                        Case GridStringId.FilterBuilderCancelButton : Return "Отказ"
                        Case GridStringId.FilterBuilderApplyButton : Return "Обновяване"
                        Case GridStringId.FilterBuilderOkButton : Return "приемам"
                        Case GridStringId.MenuGroupPanelShow : Return "дисплей клъстер"
                        Case GridStringId.MenuColumnRemoveColumn : Return "изтриете колона"
                        Case GridStringId.MenuGroupPanelHide : Return "скрий панел клъстер"
                        ' Ids not listed for "bg-BG" show as the bracketed enum name.
                        Case Else : Return "[" & id.ToString & "]"
                    End Select
                ' Italian texts are used for "it-IT" only. "it-CH" and plain "it" get the base
                ' texts.
                Case "it-IT" 'Italiano
                    ' The Italian block uses the same ids and rules as the other blocks. Its two
                    ' Cancel captions differ only by the "&": "&Annullare" in the custom filter
                    ' dialog has the access key A, and "Annullare" in the filter builder has none.
                    Select Case id
                        Case GridStringId.CardViewNewCard : Return "Nuova scheda"
                        Case GridStringId.CardViewQuickCustomizationButton : Return "Personalizzare"
                        Case GridStringId.CardViewQuickCustomizationButtonFilter : Return "Filtro"
                        Case GridStringId.CardViewQuickCustomizationButtonSort : Return "Ordinazione"
                        Case GridStringId.ColumnViewExceptionMessage : Return "Vuoi correggere il valore?"
                        Case GridStringId.CustomFilterDialog2FieldCheck : Return "Campo"
                        Case GridStringId.CustomFilterDialogCancelButton : Return "&Annullare"
                        Case GridStringId.CustomFilterDialogCaption : Return "Mostra righe dove:"
                        Case GridStringId.CustomFilterDialogClearFilter : Return "Rimuovi Filtro"
                        Case GridStringId.CustomFilterDialogConditionBlanks : Return "nullo"
                        Case GridStringId.CustomFilterDialogConditionEQU : Return "uguale"
                        Case GridStringId.CustomFilterDialogConditionGT : Return "è maggiore di"
                        Case GridStringId.CustomFilterDialogConditionGTE : Return "è maggiore o uguale a"
                        Case GridStringId.CustomFilterDialogConditionLike : Return "come"
                        Case GridStringId.CustomFilterDialogConditionLT : Return "è inferiore"
                        Case GridStringId.CustomFilterDialogConditionLTE : Return "è inferiore o uguale a"
                        Case GridStringId.CustomFilterDialogConditionNEQ : Return "è diverso"
                        Case GridStringId.CustomFilterDialogConditionNonBlanks : Return "diverso da zero"
                        Case GridStringId.CustomFilterDialogConditionNotLike : Return "diverso"
                        Case GridStringId.CustomFilterDialogFormCaption : Return "Filtro personalizzato"
                        ' "&OK" makes O the OK button's access key, the same letter that "&O"
                        ' gives the Or option just below.
                        Case GridStringId.CustomFilterDialogOkButton : Return "&OK"
                        ' "&E" and "&O" give Alt+E and Alt+O for the two options.
                        Case GridStringId.CustomFilterDialogRadioAnd : Return "&E"
                        Case GridStringId.CustomFilterDialogRadioOr : Return "&O"
                        Case GridStringId.CustomizationBands : Return "Intestazioni"
                        Case GridStringId.CustomizationCaption : Return "Personalizzazione"
                        Case GridStringId.CustomizationColumns : Return "Colonne"
                        ' Keep "{0}" for the file name.
                        Case GridStringId.FileIsNotFoundError : Return "File {0} non trovato"
                        Case GridStringId.GridGroupPanelText : Return "Gruppi di pannelli"
                        Case GridStringId.GridNewRowText : Return "Nuovo record"
                        Case GridStringId.GridOutlookIntervals : Return "Intervalli"
                        Case GridStringId.MenuColumnBestFit : Return "Scelta migliore"
                        Case GridStringId.MenuColumnBestFitAllColumns : Return "Impostare migliori (tutte le colonne)"
                        Case GridStringId.MenuColumnClearFilter : Return "Rimuovi Filtro"
                        Case GridStringId.MenuColumnColumnCustomization : Return "Personalizzazione delle colonne"
                        Case GridStringId.MenuColumnFilter : Return "È possibile filtrare"
                        Case GridStringId.MenuColumnGroup : Return "Raggruppa per questo campo"
                        Case GridStringId.MenuColumnGroupBox : Return "Raggruppamento per"
                        Case GridStringId.MenuColumnSortAscending : Return "Ordinamento Ascendente"
                        Case GridStringId.MenuColumnSortDescending : Return "Ordinamento Discendente"
                        Case GridStringId.MenuColumnUnGroup : Return "Separa"
                        Case GridStringId.MenuFooterAverage : Return "Dire"
                        ' The number part is formatted by "#.##", so 0.5 gives "MEDIA=.5".
                        Case GridStringId.MenuFooterAverageFormat : Return "MEDIA={0:#.##}"
                        Case GridStringId.MenuFooterCount : Return "Contare"
                        ' The count is shown bare, so 3 rows give "3". The word "Contare" appears
                        ' only in the list of summary choices.
                        Case GridStringId.MenuFooterCountFormat : Return "{0}"
                        Case GridStringId.MenuFooterMax : Return "Massimo"
                        Case GridStringId.MenuFooterMaxFormat : Return "MAX={0}"
                        Case GridStringId.MenuFooterMin : Return "Minimo"
                        Case GridStringId.MenuFooterMinFormat : Return "MIN={0}"
                        Case GridStringId.MenuFooterNone : Return "Nessuno"
                        Case GridStringId.MenuFooterSum : Return "Somma"
                        ' The same two-decimal rule applies: 12.345 gives "SOMMA=12.35".
                        Case GridStringId.MenuFooterSumFormat : Return "SOMMA={0:#.##}"
                        Case GridStringId.MenuGroupPanelClearGrouping : Return "Rimuovere Raggruppamento"
                        Case GridStringId.MenuGroupPanelFullCollapse : Return "Chiudi tutto"
                        Case GridStringId.MenuGroupPanelFullExpand : Return "Espandi tutto"
                        Case GridStringId.PopupFilterAll : Return "(Tutti)"
                        Case GridStringId.PopupFilterBlanks : Return "(Nullo)"
                        Case GridStringId.PopupFilterCustom : Return "(Su misura)"
                        Case GridStringId.PopupFilterNonBlanks : Return "(Diverso da zero)"
                        Case GridStringId.PrintDesignerBandedView : Return "Design Report (Visualizza Intestazione)"
                        Case GridStringId.PrintDesignerBandHeader : Return "Banda Intestazione"
                        Case GridStringId.PrintDesignerCardView : Return "Design Report (Visualizza il Link)"
                        Case GridStringId.PrintDesignerDescription : Return "Report Design (Descrizione)"
                        Case GridStringId.PrintDesignerGridView : Return "Design Report (griglia)"
                        Case GridStringId.WindowErrorCaption : Return "Errore"
                        Case GridStringId.MenuColumnClearSorting : Return "Rimuovere Ordina"
                        Case GridStringId.FilterPanelCustomizeButton, GridStringId.MenuColumnFilterEditor
                            Return "Modifica filtro"
                        Case GridStringId.FilterBuilderCaption : Return "Crea filtro"
                        ' The filter builder's "Annullare", "Rinfrescare" and "Accettare" have no
                        ' "&", so none of these three buttons has an access key for "it-IT".
                        Case GridStringId.FilterBuilderCancelButton : Return "Annullare"
                        Case GridStringId.FilterBuilderApplyButton : Return "Rinfrescare"
                        Case GridStringId.FilterBuilderOkButton : Return "Accettare"
                        Case GridStringId.MenuGroupPanelShow : Return "Vedi gruppo del pannello"
                        Case GridStringId.MenuColumnRemoveColumn : Return "Rimuovi colonna"
                        Case GridStringId.MenuGroupPanelHide : Return "Nascondi pannello di gruppo"
                        ' Ids missing from the Italian block show bracketed.
                        Case Else : Return "[" & id.ToString & "]"
                    End Select
                ' German texts are used for "de-DE" only. "de-AT", "de-CH" and plain "de" get the
                ' base texts.
                Case "de-DE" 'Alemán
                    ' The German texts apply to "de-DE" only. The footer prefixes are mixed:
                    ' "SUMME=" is German while the average keeps "MEDIA=". Each format string is a
                    ' separate literal, and none is derived from another.
                    Select Case id
                        Case GridStringId.CardViewNewCard : Return "Neue Registerkarte"
                        Case GridStringId.CardViewQuickCustomizationButton : Return "Personifizieren"
                        Case GridStringId.CardViewQuickCustomizationButtonFilter : Return "Filter"
                        Case GridStringId.CardViewQuickCustomizationButtonSort : Return "Ordination"
                        Case GridStringId.ColumnViewExceptionMessage : Return "Wollen Sie den Wert korrekt?"
                        Case GridStringId.CustomFilterDialog2FieldCheck : Return "Feld"
                        ' "&Stornieren" gives S as the access key of the custom filter dialog's
                        ' Cancel button for "de-DE".
                        Case GridStringId.CustomFilterDialogCancelButton : Return "&Stornieren"
                        Case GridStringId.CustomFilterDialogCaption : Return "Zeilen anzeigen, wo:"
                        Case GridStringId.CustomFilterDialogClearFilter : Return "Entfernen Filter"
                        Case GridStringId.CustomFilterDialogConditionBlanks : Return "nichtig"
                        Case GridStringId.CustomFilterDialogConditionEQU : Return "gleich"
                        Case GridStringId.CustomFilterDialogConditionGT : Return "größer als"
                        Case GridStringId.CustomFilterDialogConditionGTE : Return "größer oder gleich"
                        Case GridStringId.CustomFilterDialogConditionLike : Return "wie"
                        Case GridStringId.CustomFilterDialogConditionLT : Return "weniger als"
                        Case GridStringId.CustomFilterDialogConditionLTE : Return "kleiner oder gleich"
                        Case GridStringId.CustomFilterDialogConditionNEQ : Return "ungleich"
                        Case GridStringId.CustomFilterDialogConditionNonBlanks : Return "ungleich Null"
                        Case GridStringId.CustomFilterDialogConditionNotLike : Return "unterschiedlich"
                        Case GridStringId.CustomFilterDialogFormCaption : Return "benutzerdefinierte Filter"
                        ' "&OK" and "&oder" both give the letter O, so OK and the Or option share
                        ' an access key for "de-DE". A lowercase letter after "&" is reached with
                        ' the same Alt key as its capital.
                        Case GridStringId.CustomFilterDialogOkButton : Return "&OK"
                        ' "&und" and "&oder" give Alt+U and Alt+O.
                        Case GridStringId.CustomFilterDialogRadioAnd : Return "&und"
                        Case GridStringId.CustomFilterDialogRadioOr : Return "&oder"
                        Case GridStringId.CustomizationBands : Return "Headers"
                        Case GridStringId.CustomizationCaption : Return "Personalisierung"
                        Case GridStringId.CustomizationColumns : Return "Spalten"
                        ' "{0}" is the file name slot.
                        Case GridStringId.FileIsNotFoundError : Return "Datei {0} wurde nicht gefunden"
                        Case GridStringId.GridGroupPanelText : Return "Bedienfeldgruppen"
                        Case GridStringId.GridNewRowText : Return "Neuer Rekord"
                        Case GridStringId.GridOutlookIntervals : Return "Intervalle"
                        Case GridStringId.MenuColumnBestFit : Return "Beste Passform"
                        Case GridStringId.MenuColumnBestFitAllColumns : Return "Stellen besser (alle Spalten)"
                        Case GridStringId.MenuColumnClearFilter : Return "entfernen Filter"
                        Case GridStringId.MenuColumnColumnCustomization : Return "Customizing Spalten"
                        Case GridStringId.MenuColumnFilter : Return "Sie können auswählen"
                        Case GridStringId.MenuColumnGroup : Return "Gruppe durch dieses Feld"
                        Case GridStringId.MenuColumnGroupBox : Return "Gruppierung für"
                        Case GridStringId.MenuColumnSortAscending : Return "Sortierung aufsteigend"
                        Case GridStringId.MenuColumnSortDescending : Return "Sortierung absteigend"
                        Case GridStringId.MenuColumnUnGroup : Return "Gruppierung aufheben"
                        Case GridStringId.MenuFooterAverage : Return "Bedeuten"
                        ' Only the digits are bound by "#.##": 2.999 gives "MEDIA=3".
                        Case GridStringId.MenuFooterAverageFormat : Return "MEDIA={0:#.##}"
                        Case GridStringId.MenuFooterCount : Return "Zählen"
                        ' A bare "{0}" shows the count alone, so 12 rows give "12" and zero rows
                        ' give "0". "Zählen" is used only as the label of the choice.
                        Case GridStringId.MenuFooterCountFormat : Return "{0}"
                        Case GridStringId.MenuFooterMax : Return "Maximum"
                        ' A plain "{0}" keeps the sign and the default digits, so -12 gives
                        ' "MAX=-12". A maximum of 0 gives "MAX=0", unlike the "#.##" formats,
                        ' which leave zero empty.
                        Case GridStringId.MenuFooterMaxFormat : Return "MAX={0}"
                        Case GridStringId.MenuFooterMin : Return "Minimum"
                        Case GridStringId.MenuFooterMinFormat : Return "MIN={0}"
                        Case GridStringId.MenuFooterNone : Return "Keiner"
                        Case GridStringId.MenuFooterSum : Return "Summe"
                        ' Two decimals at most, so 0.25 gives "SUMME=.25".
                        Case GridStringId.MenuFooterSumFormat : Return "SUMME={0:#.##}"
                        Case GridStringId.MenuGroupPanelClearGrouping : Return "Entfernen Gruppierung"
                        Case GridStringId.MenuGroupPanelFullCollapse : Return "Einklappen"
                        Case GridStringId.MenuGroupPanelFullExpand : Return "Alles erweitern"
                        Case GridStringId.PopupFilterAll : Return "(Jeder)"
                        Case GridStringId.PopupFilterBlanks : Return "(Nichtig)"
                        Case GridStringId.PopupFilterCustom : Return "(Kundenspezifische)"
                        Case GridStringId.PopupFilterNonBlanks : Return "(Nonzero)"
                        Case GridStringId.PrintDesignerBandedView : Return "Design Report (Blick Header)"
                        Case GridStringId.PrintDesignerBandHeader : Return "Titel-Band"
                        Case GridStringId.PrintDesignerCardView : Return "Design Report (Einträge anzeigen)"
                        Case GridStringId.PrintDesignerDescription : Return "Design report (Beschreibung)"
                        Case GridStringId.PrintDesignerGridView : Return "Design Report (Rasteransicht)"
                        Case GridStringId.WindowErrorCaption : Return "Fehler"
                        Case GridStringId.MenuColumnClearSorting : Return "Entfernen Sortieren"
                        Case GridStringId.FilterPanelCustomizeButton, GridStringId.MenuColumnFilterEditor
                            Return "Filter bearbeiten"
                        Case GridStringId.FilterBuilderCaption : Return "Filter erstellen"
                        ' The three filter builder buttons have no "&" here, so "Stornieren",
                        ' "Erfrischen" and "Akzeptieren" have no access key, while the custom
                        ' filter dialog's "&Stornieren" keeps S.
                        Case GridStringId.FilterBuilderCancelButton : Return "Stornieren"
                        Case GridStringId.FilterBuilderApplyButton : Return "Erfrischen"
                        Case GridStringId.FilterBuilderOkButton : Return "Akzeptieren"
                        Case GridStringId.MenuGroupPanelShow : Return "Anzeigetafel-Cluster"
                        Case GridStringId.MenuColumnRemoveColumn : Return "Spalte entfernen"
                        Case GridStringId.MenuGroupPanelHide : Return "Ausblenden Kombi"
                        ' Ids not listed for "de-DE" show bracketed.
                        Case Else : Return "[" & id.ToString & "]"
                    End Select
                ' Chinese texts are used for "zh-CN" only. "zh-TW", "zh-HK" and plain "zh" get the
                ' base texts.
                Case "zh-CN" 'Chino simplificado
                    ' The Chinese block answers only "zh-CN". Its print designer texts use
                    ' full-width parentheses "（" and "）", while the popup filter entries use ASCII
                    ' "(" and ")". Both kinds are ordinary characters in the literals and are
                    ' returned unchanged.
                    Select Case id
                        Case GridStringId.CardViewNewCard : Return "新品上市"
                        Case GridStringId.CardViewQuickCustomizationButton : Return "个性化设置"
                        Case GridStringId.CardViewQuickCustomizationButtonFilter : Return "过滤器"
                        Case GridStringId.CardViewQuickCustomizationButtonSort : Return "排序"
                        Case GridStringId.ColumnViewExceptionMessage : Return "你想纠正的价值？"
                        Case GridStringId.CustomFilterDialog2FieldCheck : Return "场"
                        ' There is no "&" here, so in this culture the dialog's Cancel button has
                        ' no access key.
                        Case GridStringId.CustomFilterDialogCancelButton : Return "取消"
                        Case GridStringId.CustomFilterDialogCaption : Return "显示的行："
                        Case GridStringId.CustomFilterDialogClearFilter : Return "删除过滤器"
                        Case GridStringId.CustomFilterDialogConditionBlanks : Return "零"
                        Case GridStringId.CustomFilterDialogConditionEQU : Return "平等"
                        Case GridStringId.CustomFilterDialogConditionGT : Return "大于"
                        Case GridStringId.CustomFilterDialogConditionGTE : Return "大于或等于"
                        Case GridStringId.CustomFilterDialogConditionLike : Return "如"
                        Case GridStringId.CustomFilterDialogConditionLT : Return "小于"
                        Case GridStringId.CustomFilterDialogConditionLTE : Return "小于或等于"
                        Case GridStringId.CustomFilterDialogConditionNEQ : Return "不等于"
                        Case GridStringId.CustomFilterDialogConditionNonBlanks : Return "非零"
                        Case GridStringId.CustomFilterDialogConditionNotLike : Return "不同"
                        Case GridStringId.CustomFilterDialogFormCaption : Return "自定义过滤器"
                        ' The Chinese character after "&" is the access character, drawn
                        ' underlined like a Latin letter.
                        Case GridStringId.CustomFilterDialogOkButton : Return "&行"
                        Case GridStringId.CustomFilterDialogRadioAnd : Return "&和"
                        Case GridStringId.CustomFilterDialogRadioOr : Return "&或"
                        Case GridStringId.CustomizationBands : Return "头"
                        Case GridStringId.CustomizationCaption : Return "个性化"
                        Case GridStringId.CustomizationColumns : Return "列"
                        ' "{0}" sits between characters with no spaces around it, and the file
                        ' name is inserted as is.
                        Case GridStringId.FileIsNotFoundError : Return "文件{0}未找到"
                        Case GridStringId.GridGroupPanelText : Return "面板组"
                        Case GridStringId.GridNewRowText : Return "新纪录"
                        Case GridStringId.GridOutlookIntervals : Return "间隔"
                        Case GridStringId.MenuColumnBestFit : Return "最适合"
                        Case GridStringId.MenuColumnBestFitAllColumns : Return "设置好（所有列）"
                        Case GridStringId.MenuColumnClearFilter : Return "删除过滤器"
                        Case GridStringId.MenuColumnColumnCustomization : Return "自定义列"
                        Case GridStringId.MenuColumnFilter : Return "您可以过滤"
                        Case GridStringId.MenuColumnGroup : Return "集团通过本场"
                        Case GridStringId.MenuColumnGroupBox : Return "对于分组"
                        Case GridStringId.MenuColumnSortAscending : Return "升序排序"
                        Case GridStringId.MenuColumnSortDescending : Return "排序降序"
                        Case GridStringId.MenuColumnUnGroup : Return "取消组合"
                        Case GridStringId.MenuFooterAverage : Return "意味着"
                        ' Chinese labels elsewhere do not change this format: 3.14159 gives
                        ' "MEDIA=3.14".
                        Case GridStringId.MenuFooterAverageFormat : Return "MEDIA={0:#.##}"
                        Case GridStringId.MenuFooterCount : Return "算"
                        ' The count is the bare number, so 12 rows give "12". "算" is used only as
                        ' the label of the summary choice.
                        Case GridStringId.MenuFooterCountFormat : Return "{0}"
                        Case GridStringId.MenuFooterMax : Return "最大"
                        ' MAX and MIN keep Latin prefixes in this block too, and "{0}" writes the
                        ' value's default text, so 8 gives "MAX=8" and 0 gives "MAX=0".
                        Case GridStringId.MenuFooterMaxFormat : Return "MAX={0}"
                        Case GridStringId.MenuFooterMin : Return "最低限度"
                        Case GridStringId.MenuFooterMinFormat : Return "MIN={0}"
                        Case GridStringId.MenuFooterNone : Return "无"
                        Case GridStringId.MenuFooterSum : Return "总和"
                        ' The same rule applies: 100.126 gives "SUMA=100.13".
                        Case GridStringId.MenuFooterSumFormat : Return "SUMA={0:#.##}"
                        Case GridStringId.MenuGroupPanelClearGrouping : Return "删除分组"
                        Case GridStringId.MenuGroupPanelFullCollapse : Return "关闭全部"
                        Case GridStringId.MenuGroupPanelFullExpand : Return "全部展开"
                        Case GridStringId.PopupFilterAll : Return "(大家)"
                        Case GridStringId.PopupFilterBlanks : Return "(零)"
                        Case GridStringId.PopupFilterCustom : Return "(定制)"
                        Case GridStringId.PopupFilterNonBlanks : Return "(非零)"
                        Case GridStringId.PrintDesignerBandedView : Return "设计报告（查看页眉）"
                        Case GridStringId.PrintDesignerBandHeader : Return "头乐队"
                        Case GridStringId.PrintDesignerCardView : Return "设计报告（查看列表）"
                        Case GridStringId.PrintDesignerDescription : Return "设计报告（介绍）"
                        Case GridStringId.PrintDesignerGridView : Return "设计报告（网格视图）"
                        Case GridStringId.WindowErrorCaption : Return "错误"
                        Case GridStringId.MenuColumnClearSorting : Return "删除排序"
                        Case GridStringId.FilterPanelCustomizeButton, GridStringId.MenuColumnFilterEditor
                            Return "编辑过滤器"
                        Case GridStringId.FilterBuilderCaption : Return "创建过滤器"
                        ' This "取消" and the custom filter dialog's "取消" are separate literals,
                        ' both without "&", so for "zh-CN" neither Cancel button has an access
                        ' key, and editing one leaves the other unchanged.
                        Case GridStringId.FilterBuilderCancelButton : Return "取消"
                        Case GridStringId.FilterBuilderApplyButton : Return "刷新"
                        Case GridStringId.FilterBuilderOkButton : Return "接受"
                        Case GridStringId.MenuGroupPanelShow : Return "显示面板集群"
                        Case GridStringId.MenuColumnRemoveColumn : Return "删除列"
                        Case GridStringId.MenuGroupPanelHide : Return "隐藏面板集群"

                        ' Ids missing from the Chinese block show as the bracketed enum name.
                        Case Else : Return "[" & id.ToString & "]"
                    End Select

                Case Else
                    ' Cultures outside the list get the texts of GridResLocalizer unchanged. This
                    ' is the only path where the library's own texts appear, and it applies to
                    ' every id at once.
                    Return MyBase.GetLocalizedString(id)
            End Select
        End Function

    End Class
End Namespace
