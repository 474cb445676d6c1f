// Stands in for the DevExpress XtraEditors core: BaseEdit, repository items, editor registration,
// view info / painter / designer placeholders, mask properties and the editor localizer.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraEditors.Registrator;
using DevExpress.XtraEditors.ViewInfo;

namespace DevExpress.XtraEditors.Controls
{
    public partial class ChangingEventArgs : CancelEventArgs
    {
        public ChangingEventArgs(object oldValue, object newValue) { OldValue = oldValue; NewValue = newValue; }
        public object OldValue { get; }
        public object NewValue { get; set; }
    }
    public delegate void ChangingEventHandler(object sender, ChangingEventArgs e);

    public partial class BaseContainerValidateEditorEventArgs : EventArgs
    {
        public BaseContainerValidateEditorEventArgs(object value) { Value = value; }
        public object Value { get; set; }
        public bool Valid { get; set; } = true;
        public string ErrorText { get; set; } = "";
    }
    public delegate void BaseContainerValidateEditorEventHandler(object sender, BaseContainerValidateEditorEventArgs e);

    public enum ExceptionMode { Default, DisplayError, ThrowException, NoAction, Ignore }
    public partial class InvalidValueExceptionEventArgs : EventArgs
    {
        public InvalidValueExceptionEventArgs(string errorText, Exception ex, object value) { ErrorText = errorText; Exception = ex; Value = value; }
        public string ErrorText { get; set; }
        public Exception Exception { get; }
        public object Value { get; }
        public ExceptionMode ExceptionMode { get; set; }
        public string WindowCaption { get; set; } = "";
        public string WindowText { get; set; } = "";
    }
    public delegate void InvalidValueExceptionEventHandler(object sender, InvalidValueExceptionEventArgs e);

    public partial class OpenLinkEventArgs : EventArgs
    {
        public OpenLinkEventArgs(object value) { EditValue = value; }
        public object EditValue { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void OpenLinkEventHandler(object sender, OpenLinkEventArgs e);

    public enum PopupCloseMode { Normal, Cancel, Immediate, ButtonClick, CloseUpKey }
    public partial class CloseUpEventArgs : EventArgs
    {
        public CloseUpEventArgs(object value, bool accept, PopupCloseMode mode) { Value = value; AcceptValue = accept; CloseMode = mode; }
        public CloseUpEventArgs(object value) : this(value, true, PopupCloseMode.Normal) { }
        public object Value { get; set; }
        public bool AcceptValue { get; set; }
        public PopupCloseMode CloseMode { get; }
    }
    public delegate void CloseUpEventHandler(object sender, CloseUpEventArgs e);

    public partial class ItemCheckEventArgs : EventArgs
    {
        public ItemCheckEventArgs(int index, CheckState state) { Index = index; State = state; }
        public int Index { get; }
        public CheckState State { get; }
    }
    public delegate void ItemCheckEventHandler(object sender, ItemCheckEventArgs e);

    public partial class ConvertEditValueEventArgs : EventArgs
    {
        public ConvertEditValueEventArgs(object value) { Value = value; }
        public object Value { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void ConvertEditValueEventHandler(object sender, ConvertEditValueEventArgs e);

    public partial class CustomDisplayTextEventArgs : EventArgs
    {
        public CustomDisplayTextEventArgs(object value, string text) { Value = value; DisplayText = text; }
        public object Value { get; }
        public string DisplayText { get; set; }
    }
    public delegate void CustomDisplayTextEventHandler(object sender, CustomDisplayTextEventArgs e);

    public enum ButtonPredefines { Glyph, Ellipsis, Combo, DropDown, Down, Up, Left, Right, OK, Close, Delete, Plus, Minus, Redo, Undo, SpinUp, SpinDown, SpinLeft, SpinRight, Search, Clear }
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }
    public enum BorderStyles { Default, NoBorder, Simple, Flat, HotFlat, UltraFlat, Style3D, Office2003 }
    public enum EditValueChangedFiringMode { Default, Buffered }
    public enum CheckStyles { Standard, Radio, UserDefined }
    public enum ShowDropDown { SingleClick, DoubleClick, Never }
    public enum PopupBorderStyles { Default, NoBorder, Simple, Flat, Style3D }
    public enum PictureStoreMode { Default, Image, ByteArray }
    public enum PictureSizeMode { Clip, Stretch, Zoom, Squeeze, StretchHorizontal, StretchVertical }

    public partial class EditorButton
    {
        public event EventHandler Changed;
        ButtonPredefines kind = ButtonPredefines.Ellipsis; string caption = ""; bool visible = true, enabled = true;
        public EditorButton() { }
        public EditorButton(ButtonPredefines kind) { this.kind = kind; }
        public EditorButton(ButtonPredefines kind, string caption, int width, bool enabled, bool visible, bool isLeft,
            ImageLocation imageLocation, Image image, KeyShortcut shortcut, AppearanceObject appearance, string toolTip,
            object tag, object superTip, bool enableImageTransparency)
        {
            this.kind = kind; this.caption = caption ?? ""; Width = width; this.enabled = enabled; this.visible = visible;
            IsLeft = isLeft; Image = image; Shortcut = shortcut; ToolTip = toolTip; Tag = tag;
            if (appearance != null) Appearance.Assign(appearance);
        }
        public EditorButton(ButtonPredefines kind, string caption, int width, bool enabled, bool visible, bool isLeft,
            ImageLocation imageLocation, Image image, KeyShortcut shortcut, AppearanceObject appearance, string toolTip, object tag)
            : this(kind, caption, width, enabled, visible, isLeft, imageLocation, image, shortcut, appearance, toolTip, tag, null, true) { }
        public ButtonPredefines Kind { get => kind; set { kind = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public string Caption { get => caption; set { caption = value ?? ""; Changed?.Invoke(this, EventArgs.Empty); } }
        public bool Visible { get => visible; set { visible = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public bool Enabled { get => enabled; set { enabled = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public int Width { get; set; } = -1;
        public bool IsLeft { get; set; }
        public Image Image { get; set; }
        public KeyShortcut Shortcut { get; set; }
        public string ToolTip { get; set; }
        public object Tag { get; set; }
        public int Index { get; internal set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        /// <summary>The text its button shows: the caption, or the sign of its kind.</summary>
        public string DisplayCaption
        {
            get
            {
                if (caption.Length > 0) return caption;
                switch (kind)
                {
                    case ButtonPredefines.Combo: case ButtonPredefines.DropDown: case ButtonPredefines.Down: case ButtonPredefines.SpinDown: return "\u25BC";
                    case ButtonPredefines.Up: case ButtonPredefines.SpinUp: return "\u25B2";
                    case ButtonPredefines.Left: case ButtonPredefines.SpinLeft: return "<";
                    case ButtonPredefines.Right: case ButtonPredefines.SpinRight: return ">";
                    case ButtonPredefines.OK: return "OK";
                    case ButtonPredefines.Close: case ButtonPredefines.Delete: case ButtonPredefines.Clear: return "X";
                    case ButtonPredefines.Plus: return "+";
                    case ButtonPredefines.Minus: return "-";
                    case ButtonPredefines.Search: return "?";
                    case ButtonPredefines.Glyph: return "";
                    default: return "...";
                }
            }
        }
    }

    public partial class EditorButtonCollection : CollectionBase
    {
        public event EventHandler CollectionChanged;
        public EditorButton this[int index] => (EditorButton)List[index];
        public int Add(EditorButton b) { b.Changed += Fire; return List.Add(b); }
        public void AddRange(EditorButton[] bs) { foreach (var b in bs) Add(b); }
        public void Insert(int index, EditorButton b) { b.Changed += Fire; List.Insert(index, b); }
        public void Remove(EditorButton b) => List.Remove(b);
        public int IndexOf(EditorButton b) => List.IndexOf(b);
        public int VisibleCount { get { int n = 0; foreach (EditorButton b in List) if (b.Visible) n++; return n; } }
        void Fire(object s, EventArgs e) => CollectionChanged?.Invoke(this, EventArgs.Empty);
        protected override void OnInsertComplete(int index, object value) { Reindex(); Fire(this, EventArgs.Empty); }
        protected override void OnRemoveComplete(int index, object value) { Reindex(); Fire(this, EventArgs.Empty); }
        protected override void OnClearComplete() => Fire(this, EventArgs.Empty);
        void Reindex() { for (int i = 0; i < List.Count; i++) ((EditorButton)List[i]).Index = i; }
        public void Assign(EditorButtonCollection o)
        {
            Clear();
            foreach (EditorButton b in o) Add(new EditorButton(b.Kind, b.Caption, b.Width, b.Enabled, b.Visible, b.IsLeft, ImageLocation.Default, b.Image, b.Shortcut, b.Appearance, b.ToolTip, b.Tag));
        }
    }

    public partial class ButtonPressedEventArgs : EventArgs
    {
        public ButtonPressedEventArgs(EditorButton button) { Button = button; }
        public EditorButton Button { get; }
    }
    public delegate void ButtonPressedEventHandler(object sender, ButtonPressedEventArgs e);

    public enum StringId
    {
        None, CalcButtonBack, CalcButtonC, CalcButtonCE, CalcButtonMC, CalcButtonMR, CalcButtonMS, CalcButtonMx, CalcButtonSqrt, CalcError, Cancel,
        CaptionError, CheckChecked, CheckIndeterminate, CheckUnchecked, ColorTabCustom, ColorTabSystem, ColorTabWeb, DataEmpty, DateEditClear,
        DateEditToday, ImagePopupEmpty, ImagePopupPicture, InvalidValueText, LookUpColumnDefaultName, LookUpEditValueIsNull,
        LookUpInvalidEditValueType, MaskBoxValidateError, NavigatorAppendButtonHint, NavigatorCancelEditButtonHint, NavigatorEditButtonHint,
        NavigatorEndEditButtonHint, NavigatorFirstButtonHint, NavigatorLastButtonHint, NavigatorNextButtonHint, NavigatorNextPageButtonHint,
        NavigatorPreviousButtonHint, NavigatorPreviousPageButtonHint, NavigatorRemoveButtonHint, NavigatorTextStringFormat, NotValidArrayLength,
        OK, PictureEditMenuCopy, PictureEditMenuCut, PictureEditMenuDelete, PictureEditMenuLoad, PictureEditMenuPaste, PictureEditMenuSave,
        PictureEditOpenFileError, PictureEditOpenFileErrorCaption, PictureEditOpenFileFilter, PictureEditOpenFileTitle, PictureEditSaveFileFilter,
        PictureEditSaveFileTitle, TabHeaderButtonClose, TabHeaderButtonNext, TabHeaderButtonPrev, TextEditMenuCopy, TextEditMenuCut,
        TextEditMenuDelete, TextEditMenuPaste, TextEditMenuSelectAll, TextEditMenuUndo, UnknownPictureFormat, XtraMessageBoxAbortButtonText,
        XtraMessageBoxCancelButtonText, XtraMessageBoxIgnoreButtonText, XtraMessageBoxNoButtonText, XtraMessageBoxOkButtonText,
        XtraMessageBoxRetryButtonText, XtraMessageBoxYesButtonText
    }

    /// <summary>Captions of the editors; the active one answers XtraMessageBox and editor texts.</summary>
    public partial class Localizer
    {
        static Localizer active;
        public static Localizer Active { get => active ??= new Localizer(); set => active = value; }
        public virtual string Language => "English";
        public virtual string GetLocalizedString(StringId id)
        {
            switch (id)
            {
                case StringId.OK: case StringId.XtraMessageBoxOkButtonText: return "&OK";
                case StringId.Cancel: case StringId.XtraMessageBoxCancelButtonText: return "&Cancel";
                case StringId.XtraMessageBoxYesButtonText: return "&Yes";
                case StringId.XtraMessageBoxNoButtonText: return "&No";
                case StringId.XtraMessageBoxAbortButtonText: return "&Abort";
                case StringId.XtraMessageBoxRetryButtonText: return "&Retry";
                case StringId.XtraMessageBoxIgnoreButtonText: return "&Ignore";
                case StringId.InvalidValueText: return "Invalid Value";
                case StringId.CaptionError: return "Error";
                default: return id.ToString();
            }
        }
    }
}

namespace DevExpress.XtraEditors
{
    public enum ImageLocation { Default, TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight }
}

namespace DevExpress.XtraEditors.Mask
{
    public enum MaskType { None, DateTime, DateTimeAdvancingCaret, Numeric, RegEx, Regular, Simple, Custom }
    public enum AutoCompleteType { Default, None, Strong, Optimistic }

    public partial class MaskProperties
    {
        public MaskType MaskType { get; set; }
        public string EditMask { get; set; } = "";
        public CultureInfo Culture { get; set; }
        public bool IgnoreMaskBlank { get; set; } = true;
        public char PlaceHolder { get; set; } = '_';
        public bool SaveLiteral { get; set; } = true;
        public bool ShowPlaceHolders { get; set; } = true;
        public bool UseMaskAsDisplayFormat { get; set; }
        public AutoCompleteType AutoComplete { get; set; }
        public bool BeepOnError { get; set; }
        public void Assign(MaskProperties o)
        {
            MaskType = o.MaskType; EditMask = o.EditMask; Culture = o.Culture; IgnoreMaskBlank = o.IgnoreMaskBlank; PlaceHolder = o.PlaceHolder;
            SaveLiteral = o.SaveLiteral; ShowPlaceHolders = o.ShowPlaceHolders; UseMaskAsDisplayFormat = o.UseMaskAsDisplayFormat;
            AutoComplete = o.AutoComplete; BeepOnError = o.BeepOnError;
        }
    }
}

namespace DevExpress.XtraEditors.Registrator
{
    public enum EditImageIndexes { TextEdit, ButtonEdit, CalcEdit, DateEdit, MemoEdit, ComboBoxEdit, CheckEdit, SpinEdit, LookUpEdit, PictureEdit }

    /// <summary>One registered editor: its name, the editor and repository item types that go with it.</summary>
    public partial class EditorClassInfo
    {
        public EditorClassInfo(string name, Type editorType, Type propertiesType, Type viewInfoType,
            DevExpress.XtraEditors.Drawing.BaseEditPainter painter, bool designTimeVisible, EditImageIndexes imageIndex)
        {
            Name = name; EditorType = editorType; PropertiesType = propertiesType; ViewInfoType = viewInfoType;
            Painter = painter; DesignTimeVisible = designTimeVisible; ImageIndex = imageIndex;
        }
        public EditorClassInfo(string name, Type editorType, Type propertiesType, Type viewInfoType,
            DevExpress.XtraEditors.Drawing.BaseEditPainter painter, bool designTimeVisible)
            : this(name, editorType, propertiesType, viewInfoType, painter, designTimeVisible, EditImageIndexes.TextEdit) { }
        public string Name { get; }
        public Type EditorType { get; }
        public Type PropertiesType { get; }
        public Type ViewInfoType { get; }
        public DevExpress.XtraEditors.Drawing.BaseEditPainter Painter { get; }
        public bool DesignTimeVisible { get; }
        public EditImageIndexes ImageIndex { get; }
        public RepositoryItem CreateRepositoryItem() => (RepositoryItem)Activator.CreateInstance(PropertiesType);
    }

    public partial class EditorClassInfoCollection : CollectionBase
    {
        public EditorClassInfo this[int index] => (EditorClassInfo)List[index];
        public EditorClassInfo this[string name]
        {
            get { foreach (EditorClassInfo i in List) if (i.Name == name) return i; return null; }
        }
        public int Add(EditorClassInfo info) => List.Add(info);
        public void Remove(EditorClassInfo info) => List.Remove(info);
    }

    public partial class EditorRegistrationInfo
    {
        public static EditorRegistrationInfo Default { get; } = new EditorRegistrationInfo();
        public EditorClassInfoCollection Editors { get; } = new EditorClassInfoCollection();
    }
}

namespace DevExpress.XtraEditors.Drawing
{
    public partial class BaseEditPainter { }
    public partial class TextEditPainter : BaseEditPainter { }
    public partial class ButtonEditPainter : TextEditPainter { }
    public partial class MemoEditPainter : TextEditPainter { }
}

namespace DevExpress.XtraEditors.ViewInfo
{
    public enum EditHitTest { None, Button, MaskBox, Image, Text }

    public partial class EditHitInfo
    {
        public EditHitInfo(Point pt, EditHitTest hit, object obj) { HitPoint = pt; HitTest = hit; HitObject = obj; }
        public Point HitPoint { get; }
        public EditHitTest HitTest { get; }
        public object HitObject { get; }
        public bool IsValid => HitTest != EditHitTest.None;
    }

    /// <summary>Where an editor's parts lie: tells which part a point hits.</summary>
    public partial class BaseEditViewInfo
    {
        public BaseEditViewInfo() { }
        public BaseEditViewInfo(RepositoryItem item) { Item = item; }
        public RepositoryItem Item { get; internal set; }
        public BaseEdit OwnerEdit { get; internal set; }
        public virtual EditHitInfo CalcHitInfo(Point p)
        {
            if (OwnerEdit != null)
            {
                foreach (Control c in OwnerEdit.Controls)
                    if (c.Visible && c.Bounds.Contains(p))
                        return c.Tag is EditorButton b ? new EditHitInfo(p, EditHitTest.Button, b) : new EditHitInfo(p, EditHitTest.MaskBox, null);
                if (OwnerEdit.ClientRectangle.Contains(p)) return new EditHitInfo(p, EditHitTest.Text, null);
            }
            return new EditHitInfo(p, EditHitTest.None, null);
        }
    }
    public partial class TextEditViewInfo : BaseEditViewInfo { public TextEditViewInfo() { } public TextEditViewInfo(RepositoryItem i) : base(i) { } }
    public partial class ButtonEditViewInfo : TextEditViewInfo { public ButtonEditViewInfo() { } public ButtonEditViewInfo(RepositoryItem i) : base(i) { } }
    public partial class PopupBaseEditViewInfo : ButtonEditViewInfo { public PopupBaseEditViewInfo() { } public PopupBaseEditViewInfo(RepositoryItem i) : base(i) { } }
    public partial class CalcEditViewInfo : PopupBaseEditViewInfo { public CalcEditViewInfo() { } public CalcEditViewInfo(RepositoryItem i) : base(i) { } }
    public partial class DateEditViewInfo : PopupBaseEditViewInfo { public DateEditViewInfo() { } public DateEditViewInfo(RepositoryItem i) : base(i) { } }
    public partial class MemoEditViewInfo : TextEditViewInfo { public MemoEditViewInfo() { } public MemoEditViewInfo(RepositoryItem i) : base(i) { } }
}

namespace DevExpress.XtraEditors.Design
{
    /// <summary>Design-time defaults of an editor: run only from a designer, never at run time.</summary>
    public partial class BaseEditDesigner
    {
        public IComponent Component { get; private set; }
        public virtual void Initialize(IComponent component) { Component = component; }
        public virtual void OnSetComponentDefaults() { }
    }
    public partial class ButtonEditDesigner : BaseEditDesigner { }
}
