// Stand-in for the DevExpress 7.3 web controls (DevExpress.Web.ASPxGridView, DevExpress.XtraGrid),
// written from the callers in the web parts. The grid renders an HTML table of its data source's rows
// (DataSourceID or DataSource) with its columns, DataItemTemplate cells, a title, a pager and command
// links; the links post back to the grid, which edits rows in an edit form (Templates.EditForm or
// editors made from the columns) and inserts, updates and deletes through the data source view,
// raising the row events with the values the pages read.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.Web.ASPxClasses;
using DevExpress.Web.ASPxEditors;
using DevExpress.Web.ASPxPager;
using DevExpress.Web.Data;

namespace DevExpress.Web.ASPxGridView
{
    public enum GridViewEditingMode { EditForm }
    public enum GridViewStatusBarMode { Hidden }
    public enum GridViewTemplateReplacementType { EditFormUpdateButton, EditFormCancelButton }

    public class GridViewStyleBase : AppearanceStyleBase { }
    public class GridViewHeaderStyle : GridViewStyleBase { public Unit SortingImageSpacing { get; set; } }
    public class GridViewCellStyle : GridViewStyleBase { }

    public class GridViewStyles : StylesBase
    {
        readonly GridViewHeaderStyle header = new GridViewHeaderStyle();
        readonly GridViewCellStyle cell = new GridViewCellStyle();
        public GridViewHeaderStyle Header { get { return header; } }
        public GridViewCellStyle Cell { get { return cell; } }
    }

    public class GridViewPagerStyles
    {
        readonly PagerTextStyle pageNumber = new PagerTextStyle(), currentPageNumber = new PagerTextStyle();
        readonly PagerButtonStyle button = new PagerButtonStyle(), disabledButton = new PagerButtonStyle();
        public PagerTextStyle PageNumber { get { return pageNumber; } }
        public PagerTextStyle CurrentPageNumber { get { return currentPageNumber; } }
        public PagerButtonStyle Button { get { return button; } }
        public PagerButtonStyle DisabledButton { get { return disabledButton; } }
    }

    public class GridViewImages : ImagesBase { }

    public class ASPxGridViewSettings
    {
        public ASPxGridViewSettings() { ShowColumnHeaders = true; }
        public bool ShowTitlePanel { get; set; }
        public bool ShowColumnHeaders { get; set; }
        public bool ShowGroupButtons { get; set; }
        public bool ShowPreview { get; set; }
        public GridViewStatusBarMode ShowStatusBar { get; set; }
    }

    public class ASPxGridViewTextSettings
    {
        public string Title { get; set; }
    }

    public class ASPxGridViewPagerSettings
    {
        public ASPxGridViewPagerSettings() { Visible = true; PageSize = 10; PageNumberFormat = "{0}"; }
        public bool Visible { get; set; }
        public int PageSize { get; set; }
        public bool AlwaysShowPager { get; set; }
        public bool ShowSeparators { get; set; }
        public bool ShowDefaultImages { get; set; }
        public string PageNumberFormat { get; set; }
    }

    public class ASPxGridViewEditingSettings
    {
        public int EditFormColumnCount { get; set; }
        public GridViewEditingMode Mode { get; set; }
    }

    /// <summary>
    /// AllowGroup, like ShowGroupButtons and ShowStatusBar, is never read in this stub, so nothing
    /// is grouped and no group panel or status bar is drawn, unlike the real grid.
    /// </summary>
    public class ASPxGridViewBehaviorSettings { public bool AllowGroup { get; set; } }
    public class ASPxGridViewCookiesSettings { public bool Enabled { get; set; } }

    public class GridViewTemplates
    {
        [TemplateContainer(typeof(GridViewEditFormTemplateContainer), BindingDirection.TwoWay)]
        public ITemplate EditForm { get; set; }

        [TemplateContainer(typeof(GridViewDataItemTemplateContainer))]
        public ITemplate PreviewRow { get; set; }
    }

    public class GridViewColumn
    {
        readonly GridViewHeaderStyle headerStyle = new GridViewHeaderStyle();
        public GridViewColumn() { Visible = true; }
        public string Caption { get; set; }
        public string Name { get; set; }
        public Unit Width { get; set; }
        public bool Visible { get; set; }
        public int VisibleIndex { get; set; }
        public GridViewHeaderStyle HeaderStyle { get { return headerStyle; } }
        internal virtual string HeaderText { get { return Caption; } }
    }

    public class GridViewColumnCollection : Collection<GridViewColumn> { }

    public class GridViewCommandColumnButton
    {
        internal GridViewCommandColumnButton(string text) { Text = text; }
        public bool Visible { get; set; }
        public string Text { get; set; }
    }

    public class GridViewCommandColumn : GridViewColumn
    {
        readonly GridViewCommandColumnButton editButton = new GridViewCommandColumnButton("Edit");
        readonly GridViewCommandColumnButton deleteButton = new GridViewCommandColumnButton("Delete");
        readonly GridViewCommandColumnButton newButton = new GridViewCommandColumnButton("New");
        readonly GridViewCommandColumnButton clearFilterButton = new GridViewCommandColumnButton("Clear");
        public GridViewCommandColumnButton EditButton { get { return editButton; } }
        public GridViewCommandColumnButton DeleteButton { get { return deleteButton; } }
        public GridViewCommandColumnButton NewButton { get { return newButton; } }
        public GridViewCommandColumnButton ClearFilterButton { get { return clearFilterButton; } }
    }

    public class GridColumnEditFormSettings
    {
        public DefaultBoolean Visible { get; set; }
    }

    public class GridViewDataColumnSettings
    {
        public DevExpress.XtraGrid.ColumnSortMode SortMode { get; set; }
    }

    public class GridViewDataColumn : GridViewColumn
    {
        readonly GridColumnEditFormSettings editFormSettings = new GridColumnEditFormSettings();
        readonly GridViewDataColumnSettings settings = new GridViewDataColumnSettings();
        public string FieldName { get; set; }
        public bool ReadOnly { get; set; }
        public GridColumnEditFormSettings EditFormSettings { get { return editFormSettings; } }
        public GridViewDataColumnSettings Settings { get { return settings; } }

        [TemplateContainer(typeof(GridViewDataItemTemplateContainer))]
        public ITemplate DataItemTemplate { get; set; }

        internal override string HeaderText { get { return string.IsNullOrEmpty(Caption) ? FieldName : Caption; } }

        internal bool ShownInEditForm
        {
            get { return EditFormSettings.Visible == DefaultBoolean.True || (EditFormSettings.Visible == DefaultBoolean.Default && Visible); }
        }

        internal virtual string DisplayText(object value)
        {
            return value == null || value is DBNull ? "" : Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        internal virtual ASPxEdit CreateEditor() { return new ASPxTextBox(); }
    }

    public class GridViewDataTextColumn : GridViewDataColumn
    {
        readonly TextBoxProperties propertiesTextEdit = new TextBoxProperties();
        public TextBoxProperties PropertiesTextEdit { get { return propertiesTextEdit; } }
        internal override ASPxEdit CreateEditor() { return new ASPxTextBox { Password = PropertiesTextEdit.Password }; }

        internal override string DisplayText(object value)
        {
            string format = PropertiesTextEdit.DisplayFormatString;
            if (string.IsNullOrEmpty(format) || value == null || value is DBNull) return base.DisplayText(value);
            return string.Format(CultureInfo.CurrentCulture, format.Contains("{0") ? format : "{0:" + format + "}", value);
        }
    }

    public class GridViewDataCheckColumn : GridViewDataColumn
    {
        internal override ASPxEdit CreateEditor() { return new ASPxCheckBox(); }
    }

    public class GridViewDataDateColumn : GridViewDataColumn
    {
        readonly DateEditProperties propertiesDateEdit = new DateEditProperties();
        public DateEditProperties PropertiesDateEdit { get { return propertiesDateEdit; } }

        internal override string DisplayText(object value)
        {
            string format = PropertiesDateEdit.DisplayFormatString;
            if (!string.IsNullOrEmpty(format) && value is DateTime)
                return string.Format(CultureInfo.CurrentCulture, format.Contains("{0") ? format : "{0:" + format + "}", value);
            return value is DateTime ? ((DateTime)value).ToString("d", CultureInfo.CurrentCulture) : base.DisplayText(value);
        }
        internal override ASPxEdit CreateEditor() { return new ASPxDateEdit(); }
    }

    public class GridViewDataComboBoxColumn : GridViewDataColumn
    {
        readonly ComboBoxProperties propertiesComboBox = new ComboBoxProperties();
        internal ListEditItemCollection Items;
        public ComboBoxProperties PropertiesComboBox { get { return propertiesComboBox; } }

        // The text of the item whose value is the cell's value; the value itself when none is.
        internal override string DisplayText(object value)
        {
            ListEditItem item = Items == null ? null : Items.FindByValue(value);
            return item != null ? item.Text : base.DisplayText(value);
        }

        internal override ASPxEdit CreateEditor()
        {
            var p = PropertiesComboBox;
            return new ASPxComboBox { DataSourceID = p.DataSourceID, TextField = p.TextField, ValueField = p.ValueField, ValueType = p.ValueType };
        }
    }

    public class GridViewDataItemTemplateContainer : Control, INamingContainer, IDataItemContainer
    {
        internal GridViewDataItemTemplateContainer(object dataItem, int index) { DataItem = dataItem; DataItemIndex = index; }
        public object DataItem { get; private set; }
        public int DataItemIndex { get; private set; }
        public int DisplayIndex { get { return DataItemIndex; } }
    }

    public class GridViewEditFormTemplateContainer : Control, INamingContainer, IDataItemContainer
    {
        public object DataItem { get; internal set; }
        public int DataItemIndex { get { return 0; } }
        public int DisplayIndex { get { return 0; } }
    }

    // Stands in an edit form template for the grid's Update or Cancel link.
    public class ASPxGridViewTemplateReplacement : Control
    {
        public GridViewTemplateReplacementType ReplacementType { get; set; }

        protected override void Render(HtmlTextWriter writer)
        {
            Control c = Parent;
            while (c != null && !(c is ASPxGridView)) c = c.Parent;
            if (c == null) return;
            if (ReplacementType == GridViewTemplateReplacementType.EditFormUpdateButton)
                ((ASPxGridView)c).RenderCommandLink(writer, "UPDATE", "Update");
            else
                ((ASPxGridView)c).RenderCommandLink(writer, "CANCEL", "Cancel");
        }
    }

    public class ASPxGridViewCustomErrorTextEventArgs : EventArgs
    {
        internal ASPxGridViewCustomErrorTextEventArgs(Exception exception, string errorText) { Exception = exception; ErrorText = errorText; }
        public Exception Exception { get; private set; }
        public string ErrorText { get; set; }
    }

    public class ASPxGridView : ASPxWebControl, IPostBackEventHandler, INamingContainer
    {
        readonly GridViewColumnCollection columns = new GridViewColumnCollection();
        readonly ASPxGridViewSettings settings = new ASPxGridViewSettings();
        readonly ASPxGridViewTextSettings settingsText = new ASPxGridViewTextSettings();
        readonly ASPxGridViewPagerSettings settingsPager = new ASPxGridViewPagerSettings();
        readonly ASPxGridViewEditingSettings settingsEditing = new ASPxGridViewEditingSettings();
        readonly ASPxGridViewBehaviorSettings settingsBehavior = new ASPxGridViewBehaviorSettings();
        readonly ASPxGridViewCookiesSettings settingsCookies = new ASPxGridViewCookiesSettings();
        readonly GridViewImages images = new GridViewImages();
        readonly GridViewStyles styles = new GridViewStyles();
        readonly GridViewPagerStyles stylesPager = new GridViewPagerStyles();
        readonly GridViewTemplates templates = new GridViewTemplates();

        Control rowsHolder;
        GridViewEditFormTemplateContainer editForm;
        List<object> rows;                      // rows of the current page, when bound this request
        readonly Dictionary<int, GridViewDataItemTemplateContainer> cells = new Dictionary<int, GridViewDataItemTemplateContainer>();
        readonly Dictionary<int, GridViewDataItemTemplateContainer> previews = new Dictionary<int, GridViewDataItemTemplateContainer>();
        bool requiresDataBinding, bindEditForm;
        OrderedDictionary newRowValues;
        string errorText;

        public ASPxGridView() : base(HtmlTextWriterTag.Table) { EncodeHtml = true; }

        public string DataSourceID { get; set; }
        public object DataSource { get; set; }
        public string DataMember { get; set; }
        public string KeyFieldName { get; set; }
        public string PreviewFieldName { get; set; }
        /// <summary>
        /// AutoGenerateColumns is stored but never read here, so only the columns added to Columns
        /// are shown; the real grid, when it is true, builds columns from the data source's fields.
        /// </summary>
        public bool AutoGenerateColumns { get; set; }
        /// <summary>
        /// EnableCallBacks is stored but never read in this stub, so every command link makes a
        /// full postback; the real grid, when it is true, does its paging and editing through
        /// callbacks without reloading the page.
        /// </summary>
        public bool EnableCallBacks { get; set; }
        public bool EncodeHtml { get; set; }
        public GridViewColumnCollection Columns { get { return columns; } }
        public ASPxGridViewSettings Settings { get { return settings; } }
        public ASPxGridViewTextSettings SettingsText { get { return settingsText; } }
        public ASPxGridViewPagerSettings SettingsPager { get { return settingsPager; } }
        public ASPxGridViewEditingSettings SettingsEditing { get { return settingsEditing; } }
        public ASPxGridViewBehaviorSettings SettingsBehavior { get { return settingsBehavior; } }
        /// <summary>
        /// SettingsCookies is stored but never read here, so page and edit state live only in view
        /// state; the real grid, when it is enabled, keeps its layout state in a cookie.
        /// </summary>
        public ASPxGridViewCookiesSettings SettingsCookies { get { return settingsCookies; } }
        public GridViewImages Images { get { return images; } }
        /// <summary>
        /// Styles, StylesPager and Images are kept but never used when rendering, so the table
        /// comes out unstyled; the real grid applies them to its headers, cells and pager.
        /// </summary>
        public GridViewStyles Styles { get { return styles; } }
        public GridViewPagerStyles StylesPager { get { return stylesPager; } }
        public GridViewTemplates Templates { get { return templates; } }

        public event EventHandler<ASPxDataInitNewRowEventArgs> InitNewRow;
        public event EventHandler<ASPxDataInsertingEventArgs> RowInserting;
        public event EventHandler<ASPxDataInsertedEventArgs> RowInserted;
        public event EventHandler<ASPxDataUpdatingEventArgs> RowUpdating;
        public event EventHandler<ASPxDataUpdatedEventArgs> RowUpdated;
        public event EventHandler<ASPxDataDeletingEventArgs> RowDeleting;
        public event EventHandler<ASPxDataDeletedEventArgs> RowDeleted;
        public event EventHandler<ASPxGridViewCustomErrorTextEventArgs> CustomErrorText;

        // Rows in the data source at the last binding.
        public int VisibleRowCount { get { return (int?)ViewState["RowCount"] ?? 0; } }

        int PageIndex { get { return (int?)ViewState["PageIndex"] ?? 0; } set { ViewState["PageIndex"] = value; } }
        object EditKey { get { return ViewState["EditKey"]; } set { ViewState["EditKey"] = value; } }
        bool IsNewRowEditing { get { return (bool?)ViewState["IsNew"] ?? false; } set { ViewState["IsNew"] = value; } }
        bool IsEditing { get { return EditKey != null || IsNewRowEditing; } }
        int PageSize { get { return SettingsPager.PageSize > 0 ? SettingsPager.PageSize : int.MaxValue; } }

        List<GridViewColumn> VisibleColumns
        {
            get
            {
                var list = new List<GridViewColumn>();
                foreach (GridViewColumn c in columns) if (c.Visible) list.Add(c);
                // Stable order by VisibleIndex.
                var ordered = new List<GridViewColumn>(list);
                ordered.Sort((a, b) => a.VisibleIndex != b.VisibleIndex ? a.VisibleIndex.CompareTo(b.VisibleIndex) : list.IndexOf(a).CompareTo(list.IndexOf(b)));
                return ordered;
            }
        }

        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            requiresDataBinding = true;
        }

        protected override void CreateChildControls()
        {
            Controls.Clear();
            rowsHolder = new Control { ID = "r", EnableViewState = false };
            Controls.Add(rowsHolder);
            editForm = null;
            if (IsEditing) BuildEditForm(null);
        }

        public override void DataBind()
        {
            requiresDataBinding = false;
            EnsureChildControls();
            OnDataBinding(EventArgs.Empty);
            var all = new List<object>();
            foreach (object row in SelectData(this, DataSourceID, DataSource)) all.Add(row);
            ViewState["RowCount"] = all.Count;
            int pageCount = Math.Max(1, (all.Count + PageSize - 1) / PageSize);
            if (PageIndex >= pageCount) PageIndex = pageCount - 1;
            int first = PageSize == int.MaxValue ? 0 : PageIndex * PageSize;
            rows = all.GetRange(first, Math.Min(all.Count - first, PageSize));

            var keys = new object[rows.Count];
            for (int i = 0; i < rows.Count; i++) keys[i] = KeyOf(rows[i], first + i);
            ViewState["Keys"] = keys;

            foreach (GridViewColumn c in columns)
            {
                var combo = c as GridViewDataComboBoxColumn;
                if (combo == null || string.IsNullOrEmpty(combo.PropertiesComboBox.DataSourceID)) continue;
                ComboBoxProperties p = combo.PropertiesComboBox;
                combo.Items = new ListEditItemCollection();
                foreach (object item in SelectData(this, p.DataSourceID, null))
                    combo.Items.Add(new ListEditItem(Convert.ToString(DataBinder.GetPropertyValue(item, p.TextField), CultureInfo.CurrentCulture),
                        DataBinder.GetPropertyValue(item, p.ValueField)));
            }

            rowsHolder.Controls.Clear();
            cells.Clear();
            List<GridViewColumn> visible = VisibleColumns;
            for (int r = 0; r < rows.Count; r++)
                for (int c = 0; c < visible.Count; c++)
                {
                    var column = visible[c] as GridViewDataColumn;
                    if (column == null || column.DataItemTemplate == null) continue;
                    var container = new GridViewDataItemTemplateContainer(rows[r], first + r) { ID = "c" + r + "_" + c };
                    column.DataItemTemplate.InstantiateIn(container);
                    rowsHolder.Controls.Add(container);
                    container.DataBind();
                    cells[r * visible.Count + c] = container;
                }
            previews.Clear();
            for (int r = 0; Settings.ShowPreview && Templates.PreviewRow != null && r < rows.Count; r++)
            {
                var container = new GridViewDataItemTemplateContainer(rows[r], first + r) { ID = "p" + r };
                Templates.PreviewRow.InstantiateIn(container);
                rowsHolder.Controls.Add(container);
                container.DataBind();
                previews[r] = container;
            }

            if (bindEditForm)
            {
                bindEditForm = false;
                object item = IsNewRowEditing ? NewRowItem() : FindRow(all, EditKey);
                if (item == null) { EditKey = null; IsNewRowEditing = false; if (editForm != null) Controls.Remove(editForm); editForm = null; }
                else BuildEditForm(item);
            }
        }

        object KeyOf(object row, int index)
        {
            return string.IsNullOrEmpty(KeyFieldName) ? index : DataBinder.GetPropertyValue(row, KeyFieldName);
        }

        object FindRow(IEnumerable all, object key)
        {
            int i = 0;
            string wanted = Convert.ToString(key, CultureInfo.InvariantCulture);
            foreach (object row in all)
            {
                if (Convert.ToString(KeyOf(row, i), CultureInfo.InvariantCulture) == wanted) return row;
                i++;
            }
            return null;
        }

        // A one-row item holding the InitNewRow values, so that the edit form binds as for a row.
        object NewRowItem()
        {
            var table = new DataTable();
            foreach (GridViewColumn c in columns)
            {
                var column = c as GridViewDataColumn;
                if (column != null && !string.IsNullOrEmpty(column.FieldName) && !table.Columns.Contains(column.FieldName))
                    table.Columns.Add(column.FieldName, typeof(object));
            }
            foreach (DictionaryEntry de in newRowValues ?? new OrderedDictionary())
                if (!table.Columns.Contains((string)de.Key)) table.Columns.Add((string)de.Key, typeof(object));
            DataRow row = table.NewRow();
            foreach (DictionaryEntry de in newRowValues ?? new OrderedDictionary()) row[(string)de.Key] = de.Value ?? DBNull.Value;
            table.Rows.Add(row);
            return table.DefaultView[0];
        }

        static OrderedDictionary ValuesOf(object row)
        {
            var values = new OrderedDictionary();
            if (row != null)
                foreach (PropertyDescriptor pd in TypeDescriptor.GetProperties(row)) values[pd.Name] = pd.GetValue(row);
            return values;
        }

        // The edit form: the EditForm template, or a label and an editor for each column shown in it.
        void BuildEditForm(object dataItem)
        {
            if (editForm != null) Controls.Remove(editForm);
            editForm = new GridViewEditFormTemplateContainer { ID = "ef", DataItem = dataItem };
            Controls.Add(editForm);
            if (Templates.EditForm != null)
            {
                Templates.EditForm.InstantiateIn(editForm);
                if (dataItem != null) editForm.DataBind();
                return;
            }
            editForm.Controls.Add(new LiteralControl("<table>"));
            // EditFormColumnCount is not read; each column's label and editor take a table row of
            // their own, whereas the real edit form spreads its editors over that many columns.
            for (int i = 0; i < columns.Count; i++)
            {
                var column = columns[i] as GridViewDataColumn;
                if (column == null || !column.ShownInEditForm) continue;
                editForm.Controls.Add(new LiteralControl("<tr><td>" + HttpUtility.HtmlEncode(column.HeaderText) + ":</td><td>"));
                ASPxEdit editor = column.CreateEditor();
                editor.ID = "e" + i;
                editor.ReadOnly = column.ReadOnly;
                editForm.Controls.Add(editor);
                if (dataItem != null)
                {
                    editor.DataBind();
                    editor.Value = DataBinder.GetPropertyValue(dataItem, column.FieldName);
                }
                editForm.Controls.Add(new LiteralControl("</td></tr>"));
            }
            editForm.Controls.Add(new LiteralControl("<tr><td colspan=\"2\">"));
            editForm.Controls.Add(new ASPxGridViewTemplateReplacement { ReplacementType = GridViewTemplateReplacementType.EditFormUpdateButton });
            editForm.Controls.Add(new LiteralControl(" "));
            editForm.Controls.Add(new ASPxGridViewTemplateReplacement { ReplacementType = GridViewTemplateReplacementType.EditFormCancelButton });
            editForm.Controls.Add(new LiteralControl("</td></tr></table>"));
        }

        OrderedDictionary EditFormValues()
        {
            var bindable = Templates.EditForm as IBindableTemplate;
            if (bindable != null)
            {
                var values = new OrderedDictionary();
                foreach (DictionaryEntry de in bindable.ExtractValues(editForm)) values[de.Key] = de.Value;
                return values;
            }
            var result = new OrderedDictionary();
            for (int i = 0; i < columns.Count; i++)
            {
                var column = columns[i] as GridViewDataColumn;
                var editor = column == null ? null : editForm.FindControl("e" + i) as ASPxEdit;
                if (editor != null && !column.ReadOnly) result[column.FieldName] = editor.Value;
            }
            return result;
        }

        static bool ValidateEditors(Control container)
        {
            bool valid = true;
            foreach (Control c in container.Controls)
            {
                var edit = c as ASPxEdit;
                if (edit != null) { edit.Validate(); valid &= edit.IsValid; }
                valid &= ValidateEditors(c);
            }
            return valid;
        }

        void EndEdit()
        {
            EditKey = null;
            IsNewRowEditing = false;
            if (editForm != null) Controls.Remove(editForm);
            editForm = null;
        }

        void IPostBackEventHandler.RaisePostBackEvent(string eventArgument)
        {
            EnsureChildControls();
            string[] parts = (eventArgument ?? "").Split('|');
            object[] keys = (object[])ViewState["Keys"] ?? new object[0];
            int index;
            int.TryParse(parts.Length > 1 ? parts[1] : "", NumberStyles.Integer, CultureInfo.InvariantCulture, out index);
            requiresDataBinding = true;
            try
            {
                switch (parts[0])
                {
                    case "PAGE": PageIndex = index; break;
                    case "STARTEDIT":
                        if (index < keys.Length) { IsNewRowEditing = false; EditKey = keys[index]; bindEditForm = true; }
                        break;
                    case "ADDNEW":
                        var init = new ASPxDataInitNewRowEventArgs();
                        if (InitNewRow != null) InitNewRow(this, init);
                        newRowValues = init.NewValues;
                        EditKey = null; IsNewRowEditing = true; bindEditForm = true;
                        break;
                    case "CANCEL": EndEdit(); break;
                    case "UPDATE": if (editForm != null && ValidateEditors(editForm)) { if (IsNewRowEditing) Insert(); else Update(); } break;
                    case "DELETE": if (index < keys.Length) Delete(keys[index]); break;
                }
            }
            catch (Exception ex)
            {
                var args = new ASPxGridViewCustomErrorTextEventArgs(ex, ex.Message);
                if (CustomErrorText != null) CustomErrorText(this, args);
                errorText = args.ErrorText;
            }
        }

        DataSourceView View
        {
            get
            {
                IDataSource ds = FindDataSource(this, DataSourceID);
                if (ds == null) throw new InvalidOperationException("The grid '" + ID + "' has no data source to change.");
                return ds.GetView("");
            }
        }

        OrderedDictionary KeysOf(object key)
        {
            var keys = new OrderedDictionary();
            keys[string.IsNullOrEmpty(KeyFieldName) ? "ID" : KeyFieldName] = key;
            return keys;
        }

        void Insert()
        {
            var e = new ASPxDataInsertingEventArgs(EditFormValues());
            if (RowInserting != null) RowInserting(this, e);
            // Here a cancelled insert also closes the edit form; the real grid stays in edit mode
            // after RowInserting is cancelled, which is why pages there call CancelEdit
            // themselves.
            if (e.Cancel) { EndEdit(); return; }
            View.Insert(e.NewValues, (n, ex) => false);
            EndEdit();
            if (RowInserted != null) RowInserted(this, new ASPxDataInsertedEventArgs());
        }

        void Update()
        {
            OrderedDictionary keys = KeysOf(EditKey);
            OrderedDictionary oldValues = ValuesOf(FindRow(SelectData(this, DataSourceID, DataSource), EditKey));
            // Columns not in the edit form keep their values; the editors' values replace the rest.
            var newValues = new OrderedDictionary();
            foreach (GridViewColumn c in columns)
            {
                var column = c as GridViewDataColumn;
                if (column != null && oldValues.Contains(column.FieldName ?? "")) newValues[column.FieldName] = oldValues[column.FieldName];
            }
            foreach (DictionaryEntry de in EditFormValues()) newValues[de.Key] = de.Value;
            var e = new ASPxDataUpdatingEventArgs(keys, newValues, oldValues);
            if (RowUpdating != null) RowUpdating(this, e);
            // Here a cancelled update also closes the edit form; the real grid stays in edit mode
            // after RowUpdating is cancelled, unless the page calls CancelEdit.
            if (e.Cancel) { EndEdit(); return; }
            View.Update(e.Keys, e.NewValues, e.OldValues, (n, ex) => false);
            EndEdit();
            if (RowUpdated != null) RowUpdated(this, new ASPxDataUpdatedEventArgs());
        }

        void Delete(object key)
        {
            var e = new ASPxDataDeletingEventArgs(KeysOf(key), ValuesOf(FindRow(SelectData(this, DataSourceID, DataSource), key)));
            if (RowDeleting != null) RowDeleting(this, e);
            if (e.Cancel) return;
            View.Delete(e.Keys, e.Values, (n, ex) => false);
            if (RowDeleted != null) RowDeleted(this, new ASPxDataDeletedEventArgs(e.Values));
        }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            if (requiresDataBinding && (!string.IsNullOrEmpty(DataSourceID) || DataSource != null)) DataBind();
            if (Page != null) Page.ClientScript.GetPostBackEventReference(this, "");
        }

        internal void RenderCommandLink(HtmlTextWriter writer, string argument, string text)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Href, Page.ClientScript.GetPostBackClientHyperlink(this, argument));
            writer.RenderBeginTag(HtmlTextWriterTag.A);
            writer.Write(HttpUtility.HtmlEncode(text));
            writer.RenderEndTag();
            writer.Write(" ");
        }

        void RenderCell(HtmlTextWriter writer, Action content)
        {
            writer.RenderBeginTag(HtmlTextWriterTag.Td);
            content();
            writer.RenderEndTag();
        }

        void RenderFullRow(HtmlTextWriter writer, int span, Action content)
        {
            writer.RenderBeginTag(HtmlTextWriterTag.Tr);
            writer.AddAttribute(HtmlTextWriterAttribute.Colspan, span.ToString(CultureInfo.InvariantCulture));
            RenderCell(writer, content);
            writer.RenderEndTag();
        }

        protected override void RenderContents(HtmlTextWriter writer)
        {
            List<GridViewColumn> visible = VisibleColumns;
            int span = Math.Max(1, visible.Count);
            if (Settings.ShowTitlePanel)
                RenderFullRow(writer, span, () => writer.Write(HttpUtility.HtmlEncode(SettingsText.Title)));
            if (Settings.ShowColumnHeaders)
            {
                // Headers render as plain encoded text, and no column's sort setting is read, so
                // clicking a header does nothing here; in the real grid, a header click sorts by
                // that column.
                writer.RenderBeginTag(HtmlTextWriterTag.Tr);
                foreach (GridViewColumn column in visible)
                {
                    writer.RenderBeginTag(HtmlTextWriterTag.Th);
                    writer.Write(HttpUtility.HtmlEncode(column.HeaderText));
                    writer.RenderEndTag();
                }
                writer.RenderEndTag();
            }
            if (!string.IsNullOrEmpty(errorText))
                RenderFullRow(writer, span, () => { writer.AddStyleAttribute(HtmlTextWriterStyle.Color, "Red"); writer.RenderBeginTag(HtmlTextWriterTag.Span); writer.Write(HttpUtility.HtmlEncode(errorText)); writer.RenderEndTag(); });
            if (editForm != null && IsNewRowEditing) RenderFullRow(writer, span, () => editForm.RenderControl(writer));
            IList<object> shown = rows ?? new List<object>();
            string editKey = Convert.ToString(EditKey, CultureInfo.InvariantCulture);
            object[] keys = (object[])ViewState["Keys"] ?? new object[0];
            for (int r = 0; r < shown.Count; r++)
            {
                if (editForm != null && EditKey != null && r < keys.Length && Convert.ToString(keys[r], CultureInfo.InvariantCulture) == editKey)
                {
                    RenderFullRow(writer, span, () => editForm.RenderControl(writer));
                    continue;
                }
                writer.RenderBeginTag(HtmlTextWriterTag.Tr);
                for (int c = 0; c < visible.Count; c++)
                {
                    int row = r, col = c;
                    RenderCell(writer, () => RenderDataCell(writer, visible[col], shown[row], row, row * visible.Count + col));
                }
                writer.RenderEndTag();
                // The preview row under each row: the PreviewRow template, or the PreviewFieldName text.
                GridViewDataItemTemplateContainer preview;
                int shownRow = r;
                if (previews.TryGetValue(r, out preview)) RenderFullRow(writer, span, () => preview.RenderControl(writer));
                else if (Settings.ShowPreview && !string.IsNullOrEmpty(PreviewFieldName))
                    RenderFullRow(writer, span, () => writer.Write(HttpUtility.HtmlEncode(Convert.ToString(DataBinder.GetPropertyValue(shown[shownRow], PreviewFieldName), CultureInfo.CurrentCulture))));
            }
            if (shown.Count == 0 && !(editForm != null && IsNewRowEditing))
                RenderFullRow(writer, span, () =>
                {
                    foreach (GridViewColumn column in visible)
                    {
                        var command = column as GridViewCommandColumn;
                        if (command != null && command.NewButton.Visible) RenderCommandLink(writer, "ADDNEW", command.NewButton.Text);
                    }
                    writer.Write("No data to display");
                });
            int pageCount = (VisibleRowCount + PageSize - 1) / PageSize;
            if (SettingsPager.Visible && (pageCount > 1 || SettingsPager.AlwaysShowPager))
                RenderFullRow(writer, span, () =>
                {
                    // Only page numbers are written, and ShowSeparators and ShowDefaultImages are
                    // ignored; the real pager also draws previous and next buttons and can show
                    // separators between page numbers.
                    for (int p = 0; p < Math.Max(1, pageCount); p++)
                    {
                        string text = string.Format(CultureInfo.CurrentCulture, SettingsPager.PageNumberFormat ?? "{0}", p + 1);
                        if (p == PageIndex) { writer.Write(HttpUtility.HtmlEncode(text)); writer.Write(" "); }
                        else RenderCommandLink(writer, "PAGE|" + p, text);
                    }
                });
        }

        void RenderDataCell(HtmlTextWriter writer, GridViewColumn column, object row, int rowIndex, int cellIndex)
        {
            var command = column as GridViewCommandColumn;
            if (command != null)
            {
                if (command.NewButton.Visible) RenderCommandLink(writer, "ADDNEW", command.NewButton.Text);
                if (command.EditButton.Visible) RenderCommandLink(writer, "STARTEDIT|" + rowIndex, command.EditButton.Text);
                if (command.DeleteButton.Visible) RenderCommandLink(writer, "DELETE|" + rowIndex, command.DeleteButton.Text);
                return;
            }
            GridViewDataItemTemplateContainer container;
            if (cells.TryGetValue(cellIndex, out container)) { container.RenderControl(writer); return; }
            var data = column as GridViewDataColumn;
            if (data == null || string.IsNullOrEmpty(data.FieldName)) return;
            object value = DataBinder.GetPropertyValue(row, data.FieldName);
            if (data is GridViewDataCheckColumn)
            {
                writer.AddAttribute(HtmlTextWriterAttribute.Type, "checkbox");
                writer.AddAttribute(HtmlTextWriterAttribute.Disabled, "disabled");
                if (value is bool && (bool)value) writer.AddAttribute(HtmlTextWriterAttribute.Checked, "checked");
                writer.RenderBeginTag(HtmlTextWriterTag.Input);
                writer.RenderEndTag();
                return;
            }
            string text = data.DisplayText(value);
            writer.Write(EncodeHtml ? HttpUtility.HtmlEncode(text) : text);
        }
    }
}

namespace DevExpress.XtraGrid
{
    public enum ColumnSortMode { Default, Value }
}
