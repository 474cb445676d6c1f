// Stands in for DevExpress.XtraGrid.Localization: the grid's caption ids and the active localizer.
namespace DevExpress.XtraGrid.Localization
{
    public enum GridStringId
    {
        CardViewNewCard, CardViewQuickCustomizationButton, CardViewQuickCustomizationButtonFilter, CardViewQuickCustomizationButtonSort,
        ColumnViewExceptionMessage, CustomFilterDialog2FieldCheck, CustomFilterDialogCancelButton, CustomFilterDialogCaption,
        CustomFilterDialogClearFilter, CustomFilterDialogConditionBlanks, CustomFilterDialogConditionEQU, CustomFilterDialogConditionGT,
        CustomFilterDialogConditionGTE, CustomFilterDialogConditionLT, CustomFilterDialogConditionLTE, CustomFilterDialogConditionLike,
        CustomFilterDialogConditionNEQ, CustomFilterDialogConditionNonBlanks, CustomFilterDialogConditionNotLike, CustomFilterDialogFormCaption,
        CustomFilterDialogOkButton, CustomFilterDialogRadioAnd, CustomFilterDialogRadioOr, CustomizationBands, CustomizationCaption,
        CustomizationColumns, FileIsNotFoundError, FilterBuilderApplyButton, FilterBuilderCancelButton, FilterBuilderCaption,
        FilterBuilderOkButton, FilterPanelCustomizeButton, GridGroupPanelText, GridNewRowText, GridOutlookIntervals, MenuColumnBestFit,
        MenuColumnBestFitAllColumns, MenuColumnClearFilter, MenuColumnClearSorting, MenuColumnColumnCustomization, MenuColumnFilter,
        MenuColumnFilterEditor, MenuColumnGroup, MenuColumnGroupBox, MenuColumnRemoveColumn, MenuColumnSortAscending, MenuColumnSortDescending,
        MenuColumnUnGroup, MenuFooterAverage, MenuFooterAverageFormat, MenuFooterCount, MenuFooterCountFormat, MenuFooterMax, MenuFooterMaxFormat,
        MenuFooterMin, MenuFooterMinFormat, MenuFooterNone, MenuFooterSum, MenuFooterSumFormat, MenuGroupPanelClearGrouping,
        MenuGroupPanelFullCollapse, MenuGroupPanelFullExpand, MenuGroupPanelHide, MenuGroupPanelShow, PopupFilterAll, PopupFilterBlanks,
        PopupFilterCustom, PopupFilterNonBlanks, PrintDesignerBandHeader, PrintDesignerBandedView, PrintDesignerCardView,
        PrintDesignerDescription, PrintDesignerGridView, WindowErrorCaption
    }

    public partial class GridLocalizer
    {
        static GridLocalizer active;
        public static GridLocalizer Active { get => active ??= new GridResLocalizer(); set => active = value; }
        public virtual string Language => "English";
        public virtual string GetLocalizedString(GridStringId id)
        {
            switch (id)
            {
                case GridStringId.GridGroupPanelText: return "Drag a column header here to group by that column";
                case GridStringId.GridNewRowText: return "Click here to add a new row";
                // Any other id gives its enum name here, unlike DevExpress, whose localizer
                // returns an English caption for each id.
                default: return id.ToString();
            }
        }
    }
    public partial class GridResLocalizer : GridLocalizer { }
}
