// Stand-in for the DevExpress 7.3 web controls (DevExpress.Web.ASPxEditors), written from the callers
// in the web parts. The editors render plain HTML (span, a, input, textarea, select), keep their values
// in view state, read them back from the posted form, raise the events the pages handle, and validate
// RequiredField and RegularExpression on the server as page validators; the browser checks
// RequiredField before a button that causes validation posts.
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web.ASPxClasses;

namespace DevExpress.Web.ASPxEditors
{
    /// <summary>
    /// Imitates the editors around ASPxEdit: each subclass converts what it is given in its Value
    /// setter, parses its posted form field in LoadPostValue and supplies the text validation looks
    /// at, while ASPxEdit adds itself to Page.Validators in OnInit, asks for post data in PreRender
    /// and writes any error after the control. ASPxComboBox keeps a wanted value apart from a
    /// selected index until its items exist, binding them from the data source the first time they
    /// are needed.
    /// </summary>
    public enum ErrorDisplayMode { ImageWithText, ImageWithTooltip, Text }
    public enum EditFormat { Date, DateTime, Custom }
    public enum SpinEditNumberType { Float }

    public class ASPxEditBase : ASPxWebControl
    {
        public ASPxEditBase() { }
        protected ASPxEditBase(HtmlTextWriterTag tag) : base(tag) { }

        public bool EncodeHtml
        {
            get { return (bool?)ViewState["EncodeHtml"] ?? true; }
            set { ViewState["EncodeHtml"] = value; }
        }

        protected string Encode(string s) { return EncodeHtml ? HttpUtility.HtmlEncode(s) : s; }
    }

    public class ASPxLabel : ASPxEditBase
    {
        // The client object's text is HTML, as the pages' scripts pass it encoded.
        protected override string ClientKind { get { return "label"; } }
        public string Text { get { return ViewStateText("Text"); } set { ViewState["Text"] = value; } }

        protected override void RenderContents(HtmlTextWriter writer) { writer.Write(Encode(Text)); }
    }

    public class ASPxHyperLink : ASPxEditBase
    {
        public ASPxHyperLink() : base(HtmlTextWriterTag.A) { }
        public string Text { get { return ViewStateText("Text"); } set { ViewState["Text"] = value; } }
        public string NavigateUrl { get { return ViewStateText("NavigateUrl"); } set { ViewState["NavigateUrl"] = value; } }
        public string Target { get; set; }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            if (NavigateUrl.Length > 0 && Enabled) writer.AddAttribute(HtmlTextWriterAttribute.Href, ResolveClientUrl(NavigateUrl));
            if (!string.IsNullOrEmpty(Target)) writer.AddAttribute(HtmlTextWriterAttribute.Target, Target);
            base.AddAttributesToRender(writer);
        }

        protected override void RenderContents(HtmlTextWriter writer) { writer.Write(Encode(Text)); }
    }

    public class ButtonClientSideEvents
    {
        public string Click { get; set; }
    }

    // A submit button: raises Click, then bubbles CommandName/CommandArgument. DetailsView reads
    // CausesValidation/ValidationGroup through IButtonControl to validate before Update/Insert.
    public class ASPxButton : ASPxWebControl, IPostBackEventHandler, IButtonControl
    {
        readonly ButtonClientSideEvents clientSideEvents = new ButtonClientSideEvents();
        static readonly object EventClick = new object();

        public ASPxButton() : base(HtmlTextWriterTag.Input) { AutoPostBack = true; CausesValidation = true; }

        public string Text { get { return ViewStateText("Text"); } set { ViewState["Text"] = value; } }
        public string CommandName { get { return ViewStateText("CommandName"); } set { ViewState["CommandName"] = value; } }
        public string CommandArgument { get { return ViewStateText("CommandArgument"); } set { ViewState["CommandArgument"] = value; } }
        public string PostBackUrl { get { return ViewStateText("PostBackUrl"); } set { ViewState["PostBackUrl"] = value; } }
        public bool CausesValidation { get; set; }
        public string ValidationGroup { get; set; }
        public bool AutoPostBack { get; set; }
        public DefaultBoolean Wrap { get; set; }
        public ButtonClientSideEvents ClientSideEvents { get { return clientSideEvents; } }
        protected override string ClientEvents { get { return ClientEvent("click", ClientSideEvents.Click); } }

        public event EventHandler Click { add { Events.AddHandler(EventClick, value); } remove { Events.RemoveHandler(EventClick, value); } }
        event CommandEventHandler IButtonControl.Command { add { } remove { } }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, AutoPostBack ? "submit" : "button");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            writer.AddAttribute(HtmlTextWriterAttribute.Value, Text);
            if (AutoPostBack && PostBackUrl.Length > 0) writer.AddAttribute("formaction", ResolveClientUrl(PostBackUrl));
            if (!CausesValidation) writer.AddAttribute("formnovalidate", "formnovalidate");
            base.AddAttributesToRender(writer);
        }

        void IPostBackEventHandler.RaisePostBackEvent(string eventArgument)
        {
            if (CausesValidation) Page.Validate(ValidationGroup);
            var click = (EventHandler)Events[EventClick];
            if (click != null) click(this, EventArgs.Empty);
            RaiseBubbleEvent(this, new CommandEventArgs(CommandName, CommandArgument));
        }
    }

    public class ErrorFrameStyle : AppearanceStyleBase
    {
        readonly Paddings errorTextPaddings = new Paddings();
        public Paddings ErrorTextPaddings { get { return errorTextPaddings; } }
    }

    public class ValidationPattern
    {
        public string ErrorText { get; set; }
    }

    public class RequiredFieldValidationPattern : ValidationPattern
    {
        public bool IsRequired { get; set; }
    }

    public class RegularExpressionValidationPattern : ValidationPattern
    {
        public string ValidationExpression { get; set; }
    }

    public class ValidationSettings
    {
        readonly RequiredFieldValidationPattern requiredField = new RequiredFieldValidationPattern();
        readonly RegularExpressionValidationPattern regularExpression = new RegularExpressionValidationPattern();
        readonly ErrorFrameStyle errorFrameStyle = new ErrorFrameStyle();
        readonly ImageProperties errorImage = new ImageProperties();
        public RequiredFieldValidationPattern RequiredField { get { return requiredField; } }
        public RegularExpressionValidationPattern RegularExpression { get { return regularExpression; } }
        public ErrorFrameStyle ErrorFrameStyle { get { return errorFrameStyle; } }
        public ImageProperties ErrorImage { get { return errorImage; } }
        public string ErrorText { get; set; }
        public ErrorDisplayMode ErrorDisplayMode { get; set; }
        public bool CausesValidation { get; set; }
        public bool EnableCustomValidation { get; set; }
    }

    public class EditButtonStyle : AppearanceStyleBase { }

    // Base of the input editors: Value in view state, posted value handling and server validation.
    public abstract class ASPxEdit : ASPxEditBase, IPostBackDataHandler, IValidator
    {
        readonly ValidationSettings validationSettings = new ValidationSettings();
        static readonly object EventValueChanged = new object();

        protected ASPxEdit(HtmlTextWriterTag tag) : base(tag) { }

        public ValidationSettings ValidationSettings { get { return validationSettings; } }
        public bool ReadOnly { get; set; }
        public event EventHandler ValueChanged { add { Events.AddHandler(EventValueChanged, value); } remove { Events.RemoveHandler(EventValueChanged, value); } }

        public virtual object Value
        {
            get { return ViewState["Value"]; }
            set { ViewState["Value"] = value is DBNull ? null : value; }
        }

        bool isValid = true;
        public bool IsValid { get { return isValid; } set { isValid = value; } }
        public string ErrorText { get; set; }
        string IValidator.ErrorMessage { get { return ErrorText; } set { ErrorText = value; } }

        // The text the validation rules look at.
        protected virtual string ValidationText { get { return Convert.ToString(Value, CultureInfo.CurrentCulture); } }

        public void Validate()
        {
            IsValid = true;
            if (!Visible || !IsEnabled) return;
            string text = ValidationText ?? "";
            var required = ValidationSettings.RequiredField;
            var regex = ValidationSettings.RegularExpression;
            if (required.IsRequired && text.Trim().Length == 0)
                Fail(required.ErrorText);
            else if (!string.IsNullOrEmpty(regex.ValidationExpression) && text.Length > 0)
            {
                Match m = Regex.Match(text, regex.ValidationExpression);
                if (!(m.Success && m.Index == 0 && m.Length == text.Length)) Fail(regex.ErrorText);
            }
        }

        void Fail(string text)
        {
            IsValid = false;
            ErrorText = string.IsNullOrEmpty(text) ? ValidationSettings.ErrorText : text;
        }

        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            if (Page != null) Page.Validators.Add(this);
        }

        protected override void OnUnload(EventArgs e)
        {
            if (Page != null) Page.Validators.Remove(this);
            base.OnUnload(e);
        }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            if (Page != null) Page.RegisterRequiresPostBack(this);
        }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            if (ValidationSettings.RequiredField.IsRequired) writer.AddAttribute("required", "required");
            base.AddAttributesToRender(writer);
        }

        public override void RenderControl(HtmlTextWriter writer)
        {
            base.RenderControl(writer);
            // This stub ignores ErrorDisplayMode, ErrorImage and ErrorFrameStyle and always writes
            // ErrorText as a red span after the editor, whereas DevExpress draws the error as
            // ErrorDisplayMode says, by default an image with the text.
            if (Visible && !IsValid)
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Class, "dxeError");
                writer.AddAttribute(HtmlTextWriterAttribute.Title, ErrorText);
                writer.AddStyleAttribute(HtmlTextWriterStyle.Color, "Red");
                writer.RenderBeginTag(HtmlTextWriterTag.Span);
                writer.Write(HttpUtility.HtmlEncode(ErrorText));
                writer.RenderEndTag();
            }
        }

        // Reads the posted form value; returns true when the value changed.
        protected abstract bool LoadPostValue(string posted);

        bool IPostBackDataHandler.LoadPostData(string postDataKey, NameValueCollection postCollection)
        {
            if (ReadOnly || !IsEnabled) return false;
            return LoadPostValue(postCollection[postDataKey]);
        }

        void IPostBackDataHandler.RaisePostDataChangedEvent()
        {
            if (ValidationSettings.CausesValidation) Page.Validate();
            OnValueChanged(EventArgs.Empty);
        }

        protected virtual void OnValueChanged(EventArgs e)
        {
            var handler = (EventHandler)Events[EventValueChanged];
            if (handler != null) handler(this, e);
        }
    }

    public class TextEditClientSideEvents
    {
        public string KeyPress { get; set; }
    }

    // Text editors: Value is the text, or Nothing when it is empty.
    public abstract class ASPxTextEdit : ASPxEdit
    {
        readonly TextEditClientSideEvents clientSideEvents = new TextEditClientSideEvents();
        protected ASPxTextEdit(HtmlTextWriterTag tag) : base(tag) { }
        public TextEditClientSideEvents ClientSideEvents { get { return clientSideEvents; } }
        protected override string ClientKind { get { return "edit"; } }
        protected override string ClientEvents { get { return ClientEvent("keypress", ClientSideEvents.KeyPress); } }
        public int MaxLength { get; set; }

        public string Text
        {
            get { return Convert.ToString(Value, CultureInfo.CurrentCulture); }
            set { Value = value; }
        }

        public override object Value
        {
            get { return base.Value; }
            set { base.Value = value == null || value is DBNull || (value as string) == "" ? null : value; }
        }

        protected override bool LoadPostValue(string posted)
        {
            if (posted == null) return false;
            string old = Text;
            Text = posted;
            return old != Text;
        }
    }

    public class TextBoxProperties
    {
        public bool EncodeHtml { get; set; }
        public bool Password { get; set; }
        public string DisplayFormatString { get; set; }
    }

    public class DateEditProperties
    {
        public string DisplayFormatString { get; set; }
        public EditFormat EditFormat { get; set; }
    }

    public class ASPxTextBox : ASPxTextEdit
    {
        public ASPxTextBox() : base(HtmlTextWriterTag.Input) { }
        public bool Password { get; set; }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, Password ? "password" : "text");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            // A password editor keeps its value too (AdminUsers compares the unchanged stored Pass).
            writer.AddAttribute(HtmlTextWriterAttribute.Value, Text);
            if (MaxLength > 0) writer.AddAttribute(HtmlTextWriterAttribute.Maxlength, MaxLength.ToString(CultureInfo.InvariantCulture));
            if (ReadOnly) writer.AddAttribute(HtmlTextWriterAttribute.ReadOnly, "readonly");
            base.AddAttributesToRender(writer);
        }

        // A browser drops CR and LF from a password box's value and reads NUL as U+FFFD: the rendered
        // value posted back so changed is the value unchanged.
        protected override bool LoadPostValue(string posted)
        {
            if (Password && posted == Text.Replace("\r", "").Replace("\n", "").Replace('\0', '\uFFFD')) return false;
            return base.LoadPostValue(posted);
        }
    }

    public class ASPxMemo : ASPxTextEdit
    {
        public ASPxMemo() : base(HtmlTextWriterTag.Textarea) { }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            if (MaxLength > 0) writer.AddAttribute(HtmlTextWriterAttribute.Maxlength, MaxLength.ToString(CultureInfo.InvariantCulture));
            if (ReadOnly) writer.AddAttribute(HtmlTextWriterAttribute.ReadOnly, "readonly");
            base.AddAttributesToRender(writer);
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            writer.Write("\r\n" + HttpUtility.HtmlEncode(Text));
        }
    }

    public class ASPxCheckBox : ASPxEdit
    {
        public ASPxCheckBox() : base(HtmlTextWriterTag.Input) { }
        public string Text { get; set; }
        public bool Checked { get { return Value is bool && (bool)Value; } set { Value = value; } }

        public override object Value
        {
            get { return base.Value ?? false; }
            set { base.Value = value == null || value is DBNull ? false : Convert.ToBoolean(value, CultureInfo.InvariantCulture); }
        }

        protected override string ValidationText { get { return Checked ? "True" : ""; } }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "checkbox");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            writer.AddAttribute(HtmlTextWriterAttribute.Value, "on");
            if (Checked) writer.AddAttribute(HtmlTextWriterAttribute.Checked, "checked");
            if (ReadOnly) writer.AddAttribute(HtmlTextWriterAttribute.Disabled, "disabled");
            base.AddAttributesToRender(writer);
        }

        public override void RenderEndTag(HtmlTextWriter writer)
        {
            base.RenderEndTag(writer);
            if (!string.IsNullOrEmpty(Text))
            {
                writer.AddAttribute(HtmlTextWriterAttribute.For, ClientID);
                writer.RenderBeginTag(HtmlTextWriterTag.Label);
                writer.Write(Encode(Text));
                writer.RenderEndTag();
            }
        }

        protected override bool LoadPostValue(string posted)
        {
            bool old = Checked;
            Checked = posted != null;
            return old != Checked;
        }
    }

    public class CalendarHeaderFooterStyle : AppearanceStyleBase { public Unit Spacing { get; set; } }

    public class DateEditCalendarProperties
    {
        readonly CalendarHeaderFooterStyle headerStyle = new CalendarHeaderFooterStyle();
        readonly CalendarHeaderFooterStyle footerStyle = new CalendarHeaderFooterStyle();
        public FirstDayOfWeek FirstDayOfWeek { get; set; }
        public CalendarHeaderFooterStyle HeaderStyle { get { return headerStyle; } }
        public CalendarHeaderFooterStyle FooterStyle { get { return footerStyle; } }
    }

    // A text input holding a date; EditFormatString (EditFormat Custom) is the format shown and read.
    public class ASPxDateEdit : ASPxEdit
    {
        readonly EditButtonStyle buttonStyle = new EditButtonStyle();
        /// <summary>
        /// The button style and calendar settings are held but never read: this stub renders a
        /// plain text input, where DevExpress shows a drop-down button that opens a calendar.
        /// </summary>
        readonly DateEditCalendarProperties calendarProperties = new DateEditCalendarProperties();
        public ASPxDateEdit() : base(HtmlTextWriterTag.Input) { }
        public EditFormat EditFormat { get; set; }
        public string EditFormatString { get; set; }
        public EditButtonStyle ButtonStyle { get { return buttonStyle; } }
        public DateEditCalendarProperties CalendarProperties { get { return calendarProperties; } }
        protected override string ClientKind { get { return "edit"; } }

        public DateTime Date
        {
            get { return Value == null ? DateTime.MinValue : (DateTime)Value; }
            set { Value = value; }
        }

        public override object Value
        {
            get { return base.Value; }
            set { base.Value = value == null || value is DBNull || (value as string) == "" ? null : (object)Convert.ToDateTime(value, CultureInfo.CurrentCulture); }
        }

        string Format { get { return EditFormat == EditFormat.Custom && !string.IsNullOrEmpty(EditFormatString) ? EditFormatString : "d"; } }

        protected override string ValidationText { get { return Value == null ? "" : Date.ToString(Format, CultureInfo.CurrentCulture); } }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "text");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            writer.AddAttribute(HtmlTextWriterAttribute.Value, ValidationText);
            if (ReadOnly) writer.AddAttribute(HtmlTextWriterAttribute.ReadOnly, "readonly");
            base.AddAttributesToRender(writer);
        }

        protected override bool LoadPostValue(string posted)
        {
            if (posted == null) return false;
            object old = Value;
            DateTime d;
            posted = posted.Trim();
            if (posted.Length == 0) Value = null;
            else if (DateTime.TryParseExact(posted, Format, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out d)
                || DateTime.TryParse(posted, CultureInfo.CurrentCulture, DateTimeStyles.AllowWhiteSpaces, out d))
                Value = d;
            return !Equals(old, Value);
        }
    }

    // A number input clamped to MinValue..MaxValue; Value and Number are Decimal.
    public class ASPxSpinEdit : ASPxEdit
    {
        public ASPxSpinEdit() : base(HtmlTextWriterTag.Input) { }
        public decimal MinValue { get; set; }
        public decimal MaxValue { get; set; }
        public SpinEditNumberType NumberType { get; set; }
        public decimal Increment { get; set; }
        public decimal LargeIncrement { get; set; }

        public decimal Number
        {
            get { return Value == null ? 0m : (decimal)Value; }
            set { Value = value; }
        }

        public override object Value
        {
            get { return base.Value; }
            set
            {
                if (value == null || value is DBNull || (value as string) == "") { base.Value = null; return; }
                decimal n = Convert.ToDecimal(value, CultureInfo.CurrentCulture);
                if (MaxValue > MinValue) n = Math.Min(MaxValue, Math.Max(MinValue, n));
                base.Value = n;
            }
        }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Type, "number");
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            writer.AddAttribute(HtmlTextWriterAttribute.Value, Value == null ? "" : Number.ToString(CultureInfo.InvariantCulture));
            if (MaxValue > MinValue)
            {
                writer.AddAttribute("min", MinValue.ToString(CultureInfo.InvariantCulture));
                writer.AddAttribute("max", MaxValue.ToString(CultureInfo.InvariantCulture));
            }
            // Increment is the spin buttons' step only: any value in range is valid.
            writer.AddAttribute("step", "any");
            base.AddAttributesToRender(writer);
        }

        protected override bool LoadPostValue(string posted)
        {
            if (posted == null) return false;
            object old = Value;
            decimal n;
            posted = posted.Trim();
            if (posted.Length == 0) Value = null;
            else if (decimal.TryParse(posted, NumberStyles.Number, CultureInfo.InvariantCulture, out n)
                || decimal.TryParse(posted, NumberStyles.Number, CultureInfo.CurrentCulture, out n))
                Value = n;
            return !Equals(old, Value);
        }
    }

    public class ListEditItem
    {
        public ListEditItem() { }
        public ListEditItem(string text, object value) { Text = text; Value = value; }
        public string Text { get; set; }
        public object Value { get; set; }
        public string ValueString
        {
            get { return Convert.ToString(Value, CultureInfo.InvariantCulture); }
            set { Value = value; }
        }
    }

    public class ListEditItemCollection : CollectionBase
    {
        public ListEditItem this[int index] { get { return (ListEditItem)List[index]; } }
        public void Add(ListEditItem item) { List.Add(item); }
        public int IndexOf(ListEditItem item) { return List.IndexOf(item); }
        public void Move(int oldIndex, int newIndex) { object item = List[oldIndex]; List.RemoveAt(oldIndex); List.Insert(newIndex, item); }

        // Value match as text, so Integer 5 finds the item bound from the number 5 or the text "5".
        internal int IndexOfValue(object value)
        {
            if (value == null || value is DBNull) return -1;
            string s = Convert.ToString(value, CultureInfo.InvariantCulture);
            for (int i = 0; i < Count; i++)
                if (string.Equals(this[i].ValueString, s, StringComparison.OrdinalIgnoreCase)) return i;
            return -1;
        }

        public ListEditItem FindByValue(object value)
        {
            int i = IndexOfValue(value);
            return i < 0 ? null : this[i];
        }
    }

    public class ComboBoxClientSideEvents
    {
        public string SelectedIndexChanged { get; set; }
    }

    // Shared by ASPxComboBox and the grid's combo box column.
    public class ComboBoxProperties
    {
        public string DataSourceID { get; set; }
        public string TextField { get; set; }
        public string ValueField { get; set; }
        public Type ValueType { get; set; }
    }

    // A select element. Items come from Items or from DataSourceID/DataSource (TextField, ValueField);
    // bound items are kept in view state. Value is the selected item's value converted to ValueType.
    public class ASPxComboBox : ASPxEdit
    {
        readonly ListEditItemCollection items = new ListEditItemCollection();
        readonly EditButtonStyle buttonStyle = new EditButtonStyle();
        readonly ComboBoxClientSideEvents clientSideEvents = new ComboBoxClientSideEvents();
        static readonly object EventSelectedIndexChanged = new object();
        static readonly object EventDataBound = new object();
        bool bound, binding;

        public ASPxComboBox() : base(HtmlTextWriterTag.Select) { }

        public string DataSourceID { get; set; }
        public string TextField { get; set; }
        public string ValueField { get; set; }
        /// <summary>
        /// Null unless set in this stub, so Value gives the item's value as it was bound or added;
        /// DevExpress defaults ValueType to String and converts the value to it.
        /// </summary>
        public Type ValueType { get; set; }
        public bool AutoPostBack { get; set; }
        /// <summary>
        /// Ignored in this stub, which writes every item into the select at once; in DevExpress
        /// this mode loads the list in portions through callbacks as it is scrolled.
        /// </summary>
        public bool EnableCallbackMode { get; set; }
        public EditButtonStyle ButtonStyle { get { return buttonStyle; } }
        public ImageProperties LoadingPanelImage { get; } = new ImageProperties();
        public ComboBoxClientSideEvents ClientSideEvents { get { return clientSideEvents; } }
        protected override string ClientKind { get { return "combo"; } }
        protected override string ClientEvents { get { return ClientEvent("change", ClientSideEvents.SelectedIndexChanged); } }
        public event EventHandler SelectedIndexChanged { add { Events.AddHandler(EventSelectedIndexChanged, value); } remove { Events.RemoveHandler(EventSelectedIndexChanged, value); } }
        public event EventHandler DataBound { add { Events.AddHandler(EventDataBound, value); } remove { Events.RemoveHandler(EventDataBound, value); } }

        public ListEditItemCollection Items { get { EnsureItems(); return items; } }

        // A value set before the items are there is matched once they are.
        bool HasValue { get { return ViewState["V"] != null; } }

        public int SelectedIndex
        {
            get
            {
                EnsureItems();
                if (HasValue) return items.IndexOfValue(ViewState["V"]);
                int i = (int?)ViewState["SI"] ?? -1;
                return i < items.Count ? i : -1;
            }
            set { ViewState["SI"] = value; ViewState["V"] = null; }
        }

        public ListEditItem SelectedItem
        {
            get { int i = SelectedIndex; return i < 0 ? null : items[i]; }
            set { SelectedIndex = value == null ? -1 : Items.IndexOf(value); }
        }

        public override object Value
        {
            get
            {
                ListEditItem item = SelectedItem;
                if (item == null) return null;
                if (ValueType == null || item.Value == null || ValueType.IsInstanceOfType(item.Value)) return item.Value;
                return Convert.ChangeType(item.Value, ValueType, CultureInfo.InvariantCulture);
            }
            set
            {
                if (value == null || value is DBNull) SelectedIndex = -1;
                else { ViewState["V"] = value; ViewState["SI"] = null; }
            }
        }

        public string Text { get { ListEditItem item = SelectedItem; return item == null ? "" : item.Text; } }

        protected override string ValidationText { get { return Text; } }

        public override void DataBind()
        {
            base.DataBind();
            BindItems();
        }

        void EnsureItems()
        {
            if (!bound && !binding && !string.IsNullOrEmpty(DataSourceID) && Page != null) BindItems();
        }

        void BindItems()
        {
            if (string.IsNullOrEmpty(DataSourceID)) return;
            binding = true;
            try
            {
                items.Clear();
                foreach (object row in SelectData(this, DataSourceID, null))
                {
                    object value = string.IsNullOrEmpty(ValueField) ? row : DataBinder.GetPropertyValue(row, ValueField);
                    object text = string.IsNullOrEmpty(TextField) ? value : DataBinder.GetPropertyValue(row, TextField);
                    items.Add(new ListEditItem(Convert.ToString(text, CultureInfo.CurrentCulture), value is DBNull ? null : value));
                }
                bound = true;
            }
            finally { binding = false; }
            var dataBound = (EventHandler)Events[EventDataBound];
            if (dataBound != null) dataBound(this, EventArgs.Empty);
        }

        // View state: the base state and, for bound items, their texts and values.
        protected override void LoadViewState(object savedState)
        {
            var pair = (Pair)savedState;
            base.LoadViewState(pair.First);
            var saved = pair.Second as object[];
            if (saved == null) return;
            items.Clear();
            for (int i = 0; i + 1 < saved.Length; i += 2) items.Add(new ListEditItem((string)saved[i], saved[i + 1]));
            bound = true;
        }

        protected override object SaveViewState()
        {
            object state = base.SaveViewState();
            object[] saved = null;
            if (bound)
            {
                saved = new object[items.Count * 2];
                for (int i = 0; i < items.Count; i++) { saved[2 * i] = items[i].Text; saved[2 * i + 1] = items[i].Value; }
            }
            return state == null && saved == null ? null : new Pair(state, saved);
        }

        protected override void OnPreRender(EventArgs e)
        {
            EnsureItems();
            base.OnPreRender(e);
            if (AutoPostBack && Page != null) Page.ClientScript.GetPostBackEventReference(this, "");
        }

        protected override void AddAttributesToRender(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID);
            if (ReadOnly) writer.AddAttribute(HtmlTextWriterAttribute.Disabled, "disabled");
            if (AutoPostBack) writer.AddAttribute(HtmlTextWriterAttribute.Onchange, Page.ClientScript.GetPostBackEventReference(this, ""));
            base.AddAttributesToRender(writer);
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            int selected = SelectedIndex;
            if (selected < 0) RenderOption(writer, "", "", false);
            for (int i = 0; i < items.Count; i++) RenderOption(writer, items[i].ValueString, items[i].Text, i == selected);
        }

        static void RenderOption(HtmlTextWriter writer, string value, string text, bool selected)
        {
            writer.WriteBeginTag("option");
            writer.WriteAttribute("value", value, true);
            if (selected) writer.WriteAttribute("selected", "selected");
            writer.Write(HtmlTextWriter.TagRightChar);
            writer.Write(HttpUtility.HtmlEncode(text));
            writer.WriteEndTag("option");
        }

        protected override bool LoadPostValue(string posted)
        {
            if (posted == null) return false;
            int old = SelectedIndex;
            SelectedIndex = items.IndexOfValue(posted);
            return old != SelectedIndex;
        }

        protected override void OnValueChanged(EventArgs e)
        {
            var handler = (EventHandler)Events[EventSelectedIndexChanged];
            if (handler != null) handler(this, e);
            base.OnValueChanged(e);
        }
    }
}
