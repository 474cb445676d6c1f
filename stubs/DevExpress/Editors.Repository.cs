// Stands in for DevExpress.XtraEditors.Repository: the settings objects (repository items) that editors
// and grid columns read; the editor applies them whenever they change.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Mask;

namespace DevExpress.XtraEditors.Repository
{
    public partial class RepositoryItem : Component, ISupportInitialize
    {
        int lockUpdate;
        bool readOnly, enabled = true;
        public RepositoryItem()
        {
            Appearance.Changed += (s, e) => OnPropertiesChanged();
            AppearanceDisabled.Changed += (s, e) => OnPropertiesChanged();
            AppearanceFocused.Changed += (s, e) => OnPropertiesChanged();
        }
        public event EventHandler PropertiesChanged;
        public event ChangingEventHandler EditValueChanging;
        public event EventHandler EditValueChanged;
        public event EventHandler Enter, Leave, Click, Validating;
        public event KeyPressEventHandler KeyPress;
        public event KeyEventHandler KeyDown, KeyUp;
        public event ConvertEditValueEventHandler ParseEditValue, FormatEditValue;
        public event CustomDisplayTextEventHandler CustomDisplayText;

        public virtual string EditorTypeName => "";
        public BaseEdit OwnerEdit { get; internal set; }
        public string Name { get; set; } = "";
        public object Tag { get; set; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDisabled { get; } = new AppearanceObject();
        public AppearanceObject AppearanceFocused { get; } = new AppearanceObject();
        public AppearanceObject AppearanceReadOnly { get; } = new AppearanceObject();
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public FormatInfo EditFormat { get; } = new FormatInfo();
        public virtual bool ReadOnly { get => readOnly; set { readOnly = value; OnPropertiesChanged(); } }
        public bool Enabled { get => enabled; set { enabled = value; OnPropertiesChanged(); } }
        /// <summary>
        /// AutoHeight and the plain properties after it raise no PropertiesChanged when set here,
        /// so an owning editor only sees them at its next refresh. DevExpress raises the
        /// notification when such a setting changes.
        /// </summary>
        public bool AutoHeight { get; set; } = true;
        public BorderStyles BorderStyle { get; set; }
        public string NullText { get; set; } = "";
        public bool AllowFocused { get; set; } = true;
        public EditValueChangedFiringMode EditValueChangedFiringMode { get; set; }
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new DevExpress.LookAndFeel.UserLookAndFeel(null);
        /// <summary>
        /// IsLoading here is true inside any BeginUpdate block, including those opened by Assign.
        /// DevExpress reports only BeginInit/EndInit initialization through it.
        /// </summary>
        public bool IsLoading => lockUpdate > 0;
        public bool IsLockUpdate => lockUpdate > 0;

        public virtual void BeginUpdate() => lockUpdate++;
        public virtual void EndUpdate() { if (lockUpdate > 0) lockUpdate--; if (lockUpdate == 0) OnPropertiesChanged(); }
        public void CancelUpdate() { if (lockUpdate > 0) lockUpdate--; }
        public virtual void BeginInit() => BeginUpdate();
        public virtual void EndInit() => EndUpdate();

        /// <summary>Tells the owner editor (and listeners) that a setting changed, unless inside Begin/EndUpdate.</summary>
        protected internal virtual void OnPropertiesChanged()
        {
            if (lockUpdate > 0) return;
            OwnerEdit?.OnPropertiesChangedCore();
            PropertiesChanged?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>
        /// The base Assign leaves Name, Tag, AllowFocused, AppearanceReadOnly,
        /// EditValueChangedFiringMode and the Validating handlers uncopied. DevExpress's Assign
        /// carries these over to the target item as well.
        /// </summary>
        public virtual void Assign(RepositoryItem item)
        {
            if (item == null) return;
            BeginUpdate();
            try
            {
                readOnly = item.readOnly; enabled = item.enabled; NullText = item.NullText; AutoHeight = item.AutoHeight; BorderStyle = item.BorderStyle;
                Appearance.Assign(item.Appearance); AppearanceDisabled.Assign(item.AppearanceDisabled); AppearanceFocused.Assign(item.AppearanceFocused);
                DisplayFormat.FormatString = item.DisplayFormat.FormatString; DisplayFormat.FormatType = item.DisplayFormat.FormatType;
                EditFormat.FormatString = item.EditFormat.FormatString; EditFormat.FormatType = item.EditFormat.FormatType;
                EditValueChanging += item.EditValueChanging; EditValueChanged += item.EditValueChanged;
                KeyPress += item.KeyPress; KeyDown += item.KeyDown; KeyUp += item.KeyUp; Enter += item.Enter; Leave += item.Leave; Click += item.Click;
                ParseEditValue += item.ParseEditValue; FormatEditValue += item.FormatEditValue; CustomDisplayText += item.CustomDisplayText;
            }
            finally { EndUpdate(); }
        }

        /// <summary>Builds the editor registered under this item's name, carrying a copy of these settings.</summary>
        public virtual BaseEdit CreateEditor()
        {
            var info = Registrator.EditorRegistrationInfo.Default.Editors[EditorTypeName];
            BaseEdit edit = info != null ? (BaseEdit)Activator.CreateInstance(info.EditorType) : CreateDefaultEditor();
            edit.Properties.Assign(this);
            return edit;
        }
        protected virtual BaseEdit CreateDefaultEditor() => new TextEdit();

        /// <summary>The text this item shows for a value (display format, then CustomDisplayText).</summary>
        public virtual string GetDisplayText(object value)
        {
            string text = value == null || value == DBNull.Value ? NullText : DisplayFormat.GetDisplayText(value);
            var e = new CustomDisplayTextEventArgs(value, text);
            CustomDisplayText?.Invoke(this, e);
            return e.DisplayText;
        }

        internal void RaiseEditValueChanging(object sender, ChangingEventArgs e) => EditValueChanging?.Invoke(sender, e);
        internal void RaiseEditValueChanged(object sender, EventArgs e) => EditValueChanged?.Invoke(sender, e);
        internal void RaiseKeyPress(object sender, KeyPressEventArgs e) => KeyPress?.Invoke(sender, e);
        internal void RaiseKeyDown(object sender, KeyEventArgs e) => KeyDown?.Invoke(sender, e);
        internal void RaiseKeyUp(object sender, KeyEventArgs e) => KeyUp?.Invoke(sender, e);
        internal void RaiseEnter(object sender, EventArgs e) => Enter?.Invoke(sender, e);
        internal void RaiseLeave(object sender, EventArgs e) => Leave?.Invoke(sender, e);
        internal void RaiseClick(object sender, EventArgs e) => Click?.Invoke(sender, e);
        internal object RaiseParse(object sender, object value)
        {
            if (ParseEditValue == null) return value;
            var e = new ConvertEditValueEventArgs(value); ParseEditValue(sender, e); return e.Value;
        }
        internal object RaiseFormat(object sender, object value)
        {
            if (FormatEditValue == null) return value;
            var e = new ConvertEditValueEventArgs(value); FormatEditValue(sender, e); return e.Value;
        }
    }

    public partial class RepositoryItemTextEdit : RepositoryItem
    {
        int maxLength; CharacterCasing casing; char passwordChar;
        public override string EditorTypeName => "TextEdit";
        public virtual int MaxLength { get => maxLength; set { maxLength = value; OnPropertiesChanged(); } }
        public virtual CharacterCasing CharacterCasing { get => casing; set { casing = value; OnPropertiesChanged(); } }
        public virtual char PasswordChar { get => passwordChar; set { passwordChar = value; OnPropertiesChanged(); } }
        public MaskProperties Mask { get; } = new MaskProperties();
        public bool UseSystemPasswordChar { get; set; }
        public bool HideSelection { get; set; } = true;
        public TextEditStyles TextEditStyle { get; set; }
        public bool ValidateOnEnterKey { get; set; }
        public bool AllowNullInput { get; set; } = true;
        protected override BaseEdit CreateDefaultEditor() => new TextEdit();
        /// <summary>
        /// MaxLength, CharacterCasing, PasswordChar, Mask, TextEditStyle and HideSelection are
        /// copied. UseSystemPasswordChar, ValidateOnEnterKey and AllowNullInput are not, whereas
        /// DevExpress copies them too.
        /// </summary>
        public override void Assign(RepositoryItem item)
        {
            BeginUpdate();
            try
            {
                base.Assign(item);
                if (item is RepositoryItemTextEdit t)
                {
                    maxLength = t.maxLength; casing = t.casing; passwordChar = t.passwordChar; Mask.Assign(t.Mask);
                    TextEditStyle = t.TextEditStyle; HideSelection = t.HideSelection;
                }
            }
            finally { EndUpdate(); }
        }
    }

    public partial class RepositoryItemMemoEdit : RepositoryItemTextEdit
    {
        /// <summary>
        /// The memo item has no Assign of its own here, so ScrollBars, WordWrap, AcceptsReturn,
        /// AcceptsTab and LinesCount stay at their defaults in an editor built by CreateEditor.
        /// DevExpress copies them.
        /// </summary>
        public override string EditorTypeName => "MemoEdit";
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Vertical;
        public bool WordWrap { get; set; } = true;
        public bool AcceptsReturn { get; set; } = true;
        public bool AcceptsTab { get; set; }
        public int LinesCount { get; set; }
        protected override BaseEdit CreateDefaultEditor() => new MemoEdit();
    }

    public partial class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        public RepositoryItemButtonEdit() { Buttons.CollectionChanged += (s, e) => OnPropertiesChanged(); }
        public override string EditorTypeName => "ButtonEdit";
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
        public event ButtonPressedEventHandler ButtonClick, ButtonPressed;
        protected override BaseEdit CreateDefaultEditor() => new ButtonEdit();
        internal void RaiseButtonClick(object sender, ButtonPressedEventArgs e) { ButtonPressed?.Invoke(sender, e); ButtonClick?.Invoke(sender, e); }
        public override void Assign(RepositoryItem item)
        {
            BeginUpdate();
            try
            {
                base.Assign(item);
                if (item is RepositoryItemButtonEdit b && b != this)
                {
                    Buttons.Assign(b.Buttons);
                    ButtonClick += b.ButtonClick; ButtonPressed += b.ButtonPressed;
                }
            }
            finally { EndUpdate(); }
        }
    }

    public partial class RepositoryItemPopupBase : RepositoryItemButtonEdit
    {
        /// <summary>
        /// The popup, calc and date items add no Assign here, so settings such as ShowDropDown,
        /// Precision, MinValue, MaxValue and NullDate are not copied by Assign or CreateEditor.
        /// They are copied in DevExpress.
        /// </summary>
        public ShowDropDown ShowDropDown { get; set; }
        public PopupBorderStyles PopupBorderStyle { get; set; }
        public bool CloseOnOuterMouseClick { get; set; } = true;
        public event EventHandler Popup, QueryPopUp, Closed;
        public event CloseUpEventHandler CloseUp;
        public DevExpress.Utils.AppearanceObject AppearanceDropDown { get; } = new DevExpress.Utils.AppearanceObject();
        internal void RaiseCloseUp(object sender, CloseUpEventArgs e) => CloseUp?.Invoke(sender, e);
    }

    public partial class RepositoryItemCalcEdit : RepositoryItemPopupBase
    {
        public RepositoryItemCalcEdit() { Buttons.Add(new EditorButton(ButtonPredefines.Combo)); }
        public override string EditorTypeName => "CalcEdit";
        public int Precision { get; set; } = 6;
        public bool ShowCloseButton { get; set; }
        protected override BaseEdit CreateDefaultEditor() => new CalcEdit();
    }

    public partial class RepositoryItemDateEdit : RepositoryItemPopupBase
    {
        public RepositoryItemDateEdit()
        {
            Buttons.Add(new EditorButton(ButtonPredefines.Combo));
            DisplayFormat.FormatType = FormatType.DateTime; DisplayFormat.FormatString = "d";
            EditFormat.FormatType = FormatType.DateTime; EditFormat.FormatString = "d";
        }
        public override string EditorTypeName => "DateEdit";
        public DateTime MinValue { get; set; } = DateTime.MinValue;
        public DateTime MaxValue { get; set; } = DateTime.MaxValue;
        public object NullDate { get; set; }
        public bool ShowToday { get; set; } = true;
        public bool ShowClear { get; set; } = true;
        public RepositoryItemTimeEdit VistaTimeProperties { get; } = new RepositoryItemTimeEdit();
        public bool VistaDisplayMode2 { get; set; }
        public DevExpress.Utils.DefaultBoolean VistaDisplayMode { get; set; }
        public DevExpress.Utils.DefaultBoolean VistaEditTime { get; set; }
        protected override BaseEdit CreateDefaultEditor() => new DateEdit();
    }
}
