// Stand-in for FarPoint Spread (FarPoint.Win.Spread.SheetView): the sheet model behind an FpSpread.
// Bound rows come live from the form's CurrencyManager; sorting and hiding only change the sheet's own
// view order, so model row i stays item i of the bound list. When the data changes, rows keep their view order
// (new rows at the end) until the next sort, and the selection follows its rows.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;
using FarPoint.Win.Spread.CellType;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    public class SheetView : ISupportInitialize
    {
        internal FpSpread Owner;
        internal readonly List<Column> ColumnList = new List<Column>();
        internal readonly Column RowHeaderColumn;
        readonly List<int> view = new List<int>();      // view row -> model row
        readonly List<bool> hidden = new List<bool>();  // per model row, from Rows(i).Visible
        readonly List<object> records = new List<object>(); // per model row, the record it showed at the last change
        object dataSource;
        string dataMember;
        BindingContext ownContext;
        CurrencyManager manager;
        IList list;
        PropertyDescriptorCollection fields;
        int rowCount, activeRow = -1, activeColumn;
        bool settingPosition;
        DefaultSheetSelectionModel selection;
        OperationMode operationMode;
        Color grayAreaBackColor, gridLineColor;
        bool flatHeaders;

        public SheetView()
        {
            Columns = new ColumnCollection(this);
            Rows = new RowCollection(this);
            Cells = new CellCollection(this);
            RowHeaderColumn = new Column(this, ColumnRole.RowHeader) { width = 40 };
            ColumnHeader = new SheetHeader(this, false);
            RowHeader = new SheetHeader(this, true);
            Models = new SheetModels(this);
            Reset();
        }

        #region Settings
        public string SheetName { get; set; }
        public ReferenceStyle ReferenceStyle { get; set; }
        public ColumnCollection Columns { get; }
        public RowCollection Rows { get; }
        public CellCollection Cells { get; }
        public SheetHeader ColumnHeader { get; }
        public SheetHeader RowHeader { get; }
        public RowFilterSettings RowFilter { get; private set; }
        public PrintSettings PrintInfo { get; } = new PrintSettings();
        public SheetModels Models { get; }
        public SelectionPolicy SelectionPolicy { get; set; }
        public SelectionUnit SelectionUnit { get; set; }

        public OperationMode OperationMode
        {
            get => operationMode;
            set { operationMode = value; Owner?.OnLayoutChanged(this); }
        }

        /// <summary>Colour of the area right of and below the cells.</summary>
        public Color GrayAreaBackColor
        {
            get => grayAreaBackColor;
            set { grayAreaBackColor = value; Owner?.OnLayoutChanged(this); }
        }

        public Color GridLineColor
        {
            get => gridLineColor;
            set { gridLineColor = value; Owner?.OnLayoutChanged(this); }
        }

        /// <summary>Headers drawn flat in their own back colours instead of the system style.</summary>
        public bool FlatHeaders
        {
            get => flatHeaders;
            set { flatHeaders = value; Owner?.OnLayoutChanged(this); }
        }

        /// <summary>Drops binding, columns, rows, sorting, filters and selection, and restores the defaults.</summary>
        public void Reset()
        {
            Unbind();
            dataSource = null;
            dataMember = null;
            ColumnList.Clear();
            rowCount = 0;
            SortColumn = -1;
            activeRow = -1;
            activeColumn = 0;
            operationMode = OperationMode.Normal;
            SelectionPolicy = SelectionPolicy.MultiRange;
            SelectionUnit = SelectionUnit.Cell;
            RowFilter = new RowFilterSettings();
            ColumnHeader.Reset();
            RowHeader.Reset();
            RowHeaderColumn.width = 40;
            grayAreaBackColor = SystemColors.ControlDark;
            gridLineColor = SystemColors.ControlDark;
            flatHeaders = false;
            ResetRows(false);
            if (selection == null) Models.Selection = new DefaultSheetSelectionModel();
            else selection.ClearSelection();
            Owner?.OnStructureChanged(this);
        }

        /// <summary>
        /// Both bodies are empty in this stub, so each setting made between them takes effect
        /// immediately; no work is batched until EndInit, as the ISupportInitialize pattern is
        /// meant to allow.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }
        #endregion

        #region Binding
        public object DataSource
        {
            get => dataSource;
            set { dataSource = value; Bind(); }
        }

        public string DataMember
        {
            get => dataMember;
            set { dataMember = value; Bind(); }
        }

        /// <summary>
        /// Binds through the form's BindingContext, so the sheet shares the CurrencyManager that the
        /// form gets for the same source and member. A DataSet needs a table name as member; other sources ignore it.
        /// </summary>
        void Bind()
        {
            Unbind();
            ColumnList.Clear();
            SortColumn = -1;
            object source = dataSource;
            string member = dataMember ?? "";
            if (source is DataSet set)
            {
                if (member.Length == 0 || !set.Tables.Contains(member)) source = null;
            }
            else member = "";
            if (source != null)
            {
                // The form's own context, as its code gets it with Me.BindingContext (Mono keeps a stale copy in
                // child controls after the form's context has been replaced).
                BindingContext context = Owner?.FindForm()?.BindingContext ?? Owner?.BindingContext ?? (ownContext ?? (ownContext = new BindingContext()));
                manager = context[source, member] as CurrencyManager;
            }
            if (manager != null)
            {
                list = manager.List;
                fields = manager.GetItemProperties();
                foreach (PropertyDescriptor field in fields)
                    if (!typeof(IBindingList).IsAssignableFrom(field.PropertyType))
                        ColumnList.Add(new Column(this, ColumnRole.Data) { label = field.Name, DataFieldName = field.Name });
                if (list is IBindingList bindingList) bindingList.ListChanged += OnListChanged;
                manager.PositionChanged += OnPositionChanged;
            }
            ResetRows(false);
            selection.ClearSelection();
            activeRow = manager != null && manager.Count > 0 ? ViewRowOf(manager.Position) : -1;
            Owner?.OnStructureChanged(this);
        }

        void Unbind()
        {
            if (manager != null)
            {
                if (list is IBindingList bindingList) bindingList.ListChanged -= OnListChanged;
                manager.PositionChanged -= OnPositionChanged;
            }
            manager = null;
            list = null;
            fields = null;
        }

        void OnListChanged(object sender, ListChangedEventArgs e)
        {
            int count = list.Count;
            if (e.ListChangedType == ListChangedType.ItemAdded && view.Count + 1 == count && e.NewIndex == count - 1)
            {
                // The usual new row, last in the list: it goes to the end of the view.
                view.Add(e.NewIndex);
                hidden.Add(false);
                records.Add(RecordOf(e.NewIndex));
            }
            else if (e.ListChangedType != ListChangedType.ItemChanged || view.Count != count) KeepRows();
            activeRow = manager.Count > 0 ? ViewRowOf(manager.Position) : -1;
            Owner?.OnRowsChanged(this);
        }

        void OnPositionChanged(object sender, EventArgs e)
        {
            if (settingPosition) return;
            activeRow = manager.Count > 0 ? ViewRowOf(manager.Position) : -1;
            Owner?.OnActiveCellChanged(this);
        }
        #endregion

        #region Rows and view order
        internal int ModelCount => list?.Count ?? rowCount;

        public int RowCount
        {
            get => ModelCount;
            set
            {
                if (list != null) return;
                rowCount = Math.Max(0, value);
                ResetRows(false);
                Owner?.OnRowsChanged(this);
            }
        }

        void ResetRows(bool keepSort)
        {
            view.Clear();
            hidden.Clear();
            records.Clear();
            for (int i = 0; i < ModelCount; i++) { view.Add(i); hidden.Add(false); records.Add(RecordOf(i)); }
            if (keepSort && SortColumn >= 0 && SortColumn < ColumnList.Count) SortView(SortColumn, SortAscending);
        }

        /// <summary>The record a bound row shows: the data row behind a DataRowView (a view may renew those), else the item.</summary>
        object RecordOf(int model) => list == null ? null : list[model] is DataRowView item ? item.Row : list[model];

        /// <summary>
        /// Follows a change of the bound list, as FarPoint keeps its view until it is sorted again: rows whose record
        /// stays keep their order and hidden state, new records are added at the end, rows of records that are gone
        /// leave the view and the selection. A list that keeps none of the shown records is shown anew in the sort.
        /// </summary>
        void KeepRows()
        {
            int count = ModelCount;
            var modelOf = new Dictionary<object, int>();
            for (int model = 0; model < count; model++)
            {
                object record = RecordOf(model);
                if (record != null && !modelOf.ContainsKey(record)) modelOf.Add(record, model);
            }
            var newView = new List<int>(count);
            var newViewRow = new int[view.Count];
            var newHidden = new bool[count];
            for (int viewRow = 0; viewRow < view.Count; viewRow++)
            {
                int old = view[viewRow];
                newViewRow[viewRow] = -1;
                if (old >= records.Count || records[old] == null || !modelOf.TryGetValue(records[old], out int model)) continue;
                modelOf.Remove(records[old]);
                newViewRow[viewRow] = newView.Count;
                newView.Add(model);
                newHidden[model] = hidden[old];
            }
            if (newView.Count == 0 && count > 0)
            {
                ResetRows(true);
                return;
            }
            var kept = new HashSet<int>(newView);
            for (int model = 0; model < count; model++) if (!kept.Contains(model)) newView.Add(model);
            view.Clear();
            view.AddRange(newView);
            hidden.Clear();
            hidden.AddRange(newHidden);
            records.Clear();
            for (int model = 0; model < count; model++) records.Add(RecordOf(model));
            selection.MoveRows(row => row < newViewRow.Length ? newViewRow[row] : row);
        }

        void EnsureRows()
        {
            if (view.Count != ModelCount) KeepRows();
        }

        int ViewRowOf(int modelRow)
        {
            EnsureRows();
            return modelRow < 0 ? -1 : view.IndexOf(modelRow);
        }

        public int GetModelRowFromViewRow(int viewRow)
        {
            EnsureRows();
            return viewRow >= 0 && viewRow < view.Count ? view[viewRow] : viewRow;
        }

        public int GetViewRowFromModelRow(int modelRow)
        {
            int viewRow = ViewRowOf(modelRow);
            return viewRow >= 0 ? viewRow : modelRow;
        }

        internal bool IsRowHidden(int viewRow)
        {
            int model = GetModelRowFromViewRow(viewRow);
            if (model < 0 || model >= hidden.Count) return false;
            if (hidden[model]) return true;
            foreach (Column column in ColumnList)
                if (column.FilterKind != AutoFilterKind.None && !column.Accepts(GetText(column, model))) return true;
            return false;
        }

        internal bool GetRowVisible(int viewRow)
        {
            int model = GetModelRowFromViewRow(viewRow);
            return model < 0 || model >= hidden.Count || !hidden[model];
        }

        internal void SetRowVisible(int viewRow, bool visible)
        {
            int model = GetModelRowFromViewRow(viewRow);
            if (model < 0 || model >= hidden.Count || hidden[model] == !visible) return;
            hidden[model] = !visible;
            Owner?.OnRowVisibilityChanged(this, viewRow);
        }

        public int ActiveRowIndex
        {
            get => activeRow;
            set
            {
                EnsureRows();
                activeRow = value;
                if (manager != null && value >= 0 && value < view.Count && manager.Position != view[value])
                {
                    settingPosition = true;
                    try { manager.Position = view[value]; }
                    finally { settingPosition = false; }
                }
                Owner?.OnActiveCellChanged(this);
            }
        }

        internal int ActiveColumnIndex
        {
            get => activeColumn;
            set => activeColumn = value;
        }

        public SheetCell ActiveCell => new SheetCell(this, activeRow, activeColumn);
        #endregion

        #region Cell values
        PropertyDescriptor FieldOf(Column column) =>
            fields != null && !string.IsNullOrEmpty(column.DataFieldName) ? fields.Find(column.DataFieldName, true) : null;

        internal object GetModelValue(Column column, int model)
        {
            PropertyDescriptor field = FieldOf(column);
            if (field != null) return model >= 0 && model < list.Count ? field.GetValue(list[model]) : null;
            return column.Values.TryGetValue(model, out object value) ? value : null;
        }

        internal object GetValue(int viewRow, int column) =>
            column >= 0 && column < ColumnList.Count ? GetModelValue(ColumnList[column], GetModelRowFromViewRow(viewRow)) : null;

        internal void SetValue(int viewRow, int column, object value)
        {
            if (column < 0 || column >= ColumnList.Count) return;
            int model = GetModelRowFromViewRow(viewRow);
            if (model < 0 || model >= ModelCount) return;
            Column target = ColumnList[column];
            PropertyDescriptor field = FieldOf(target);
            if (field != null) field.SetValue(list[model], value ?? DBNull.Value);
            else if (value == null) target.Values.Remove(model);
            else target.Values[model] = value;
            Owner?.OnCellChanged(this, viewRow, column);
        }

        internal string GetText(Column column, int model) => TextOf(GetModelValue(column, model));

        internal string GetText(int viewRow, int column) => TextOf(GetValue(viewRow, column));

        static string TextOf(object value) =>
            value == null || value is DBNull ? "" : Convert.ToString(value, CultureInfo.CurrentCulture);

        /// <summary>Width in pixels that shows the header and every value of the column in one line.</summary>
        public float GetPreferredColumnWidth(int column)
        {
            Column target = ColumnList[column];
            Font font = Owner?.Font ?? Control.DefaultFont;
            int width = TextRenderer.MeasureText(target.Label ?? "", font).Width + (target.AllowAutoSort ? 16 : 0) + (target.AllowAutoFilter ? 14 : 0);
            if (target.CellType is CheckBoxCellType) return Math.Max(width, 24) + 8;
            var measured = new HashSet<string>();
            for (int model = 0; model < ModelCount; model++)
            {
                string text = GetText(target, model);
                if (measured.Add(text)) width = Math.Max(width, TextRenderer.MeasureText(text, font).Width);
            }
            return width + 8;
        }
        #endregion

        #region Sorting
        internal int SortColumn { get; private set; } = -1;
        internal bool SortAscending { get; private set; } = true;
        internal bool SortIndicatorShown { get; private set; }

        void SortView(int column, bool ascending)
        {
            Column target = ColumnList[column];
            var keys = new object[ModelCount];
            for (int model = 0; model < keys.Length; model++) keys[model] = GetModelValue(target, model);
            view.Sort((a, b) =>
            {
                int result = CompareValues(keys[a], keys[b]);
                return result != 0 ? (ascending ? result : -result) : a - b;
            });
        }

        static int CompareValues(object x, object y)
        {
            bool xEmpty = x == null || x is DBNull, yEmpty = y == null || y is DBNull;
            if (xEmpty || yEmpty) return xEmpty == yEmpty ? 0 : xEmpty ? -1 : 1;
            if (x.GetType() == y.GetType() && x is IComparable comparable) return comparable.CompareTo(y);
            return string.Compare(TextOf(x), TextOf(y), StringComparison.CurrentCultureIgnoreCase);
        }

        /// <summary>Sorts the view by one column; the bound list keeps its order. The active row stays on its record.</summary>
        public void SortRows(int column, bool ascending, bool showIndicator)
        {
            if (column < 0 || column >= ColumnList.Count) return;
            EnsureRows();
            int activeModel = GetModelRowFromViewRow(activeRow);
            SortView(column, ascending);
            SortColumn = column;
            SortAscending = ascending;
            SortIndicatorShown = showIndicator;
            foreach (Column other in ColumnList) other.sortIndicator = SortIndicator.None;
            ColumnList[column].sortIndicator = ascending ? SortIndicator.Ascending : SortIndicator.Descending;
            activeRow = ViewRowOf(activeModel);
            Owner?.OnRowsChanged(this);
        }

        /// <summary>Sorts as a header click does, with the AutoSortingColumn and AutoSortedColumn events around it.</summary>
        public void AutoSortColumn(int column, bool ascending)
        {
            if (column < 0 || column >= ColumnList.Count) return;
            Owner?.OnAutoSorting(this);
            SortRows(column, ascending, ColumnList[column].ShowSortIndicator);
            Owner?.OnAutoSorted(this);
        }

        internal void SortByHeader(int column)
        {
            if (column < 0 || column >= ColumnList.Count || !ColumnList[column].AllowAutoSort) return;
            AutoSortColumn(column, !(SortColumn == column && SortAscending));
        }

        public void SetColumnAllowAutoSort(int column, bool value)
        {
            ColumnList[column].AllowAutoSort = value;
            ColumnList[column].Changed();
        }

        public void SetColumnShowSortIndicator(int column, bool value)
        {
            ColumnList[column].ShowSortIndicator = value;
            ColumnList[column].Changed();
        }
        #endregion

        #region Selection
        internal DefaultSheetSelectionModel Selection
        {
            get => selection;
            set
            {
                if (selection != null) selection.Changed -= OnSelectionChanged;
                selection = value ?? new DefaultSheetSelectionModel();
                selection.Changed += OnSelectionChanged;
                OnSelectionChanged(selection, EventArgs.Empty);
            }
        }

        void OnSelectionChanged(object sender, EventArgs e) => Owner?.OnSelectionChanged(this);

        // A selected row that the data no longer has is not reported (the sheet may hear of its removal last).
        public CellRange[] GetSelections() => Array.FindAll(selection.ToArray(), r => r.Row < ModelCount);
        public int SelectionCount => selection.Count;
        public void ClearSelection() => selection.ClearSelection();
        #endregion

        internal void OnColumnChanged(Column column) => Owner?.OnColumnChanged(this, column);
        internal void OnStructureChanged() => Owner?.OnStructureChanged(this);
        internal void OnFilterChanged() => Owner?.OnRowsChanged(this);
    }

    /// <summary>Models of a sheet; the selection model can be read and replaced.</summary>
    public class SheetModels
    {
        readonly SheetView sheet;
        internal SheetModels(SheetView sheet) { this.sheet = sheet; }

        public DefaultSheetSelectionModel Selection
        {
            get => sheet.Selection;
            set => sheet.Selection = value;
        }
    }

    /// <summary>Column or row header of a sheet.</summary>
    public class SheetHeader
    {
        readonly SheetView sheet;
        readonly bool rowHeader;
        bool visible = true, wordWrap = true;
        Color backColor;

        internal SheetHeader(SheetView sheet, bool rowHeader)
        {
            this.sheet = sheet;
            this.rowHeader = rowHeader;
            Columns = new HeaderColumnCollection(sheet, rowHeader);
        }

        internal void Reset()
        {
            visible = true;
            wordWrap = true;
            backColor = SystemColors.Control;
        }

        public bool Visible
        {
            get => visible;
            set { visible = value; sheet.Owner?.OnLayoutChanged(sheet); }
        }

        public Color BackColor
        {
            get => backColor;
            set { backColor = value; sheet.Owner?.OnLayoutChanged(sheet); }
        }

        public bool WordWrap
        {
            get => wordWrap;
            set { wordWrap = value; sheet.Owner?.OnLayoutChanged(sheet); }
        }

        public HeaderColumnCollection Columns { get; }
    }

    /// <summary>Header columns: their settings apply to the header cells only (the row header has one column).</summary>
    public class HeaderColumnCollection : IEnumerable
    {
        readonly SheetView sheet;
        readonly bool rowHeader;
        internal HeaderColumnCollection(SheetView sheet, bool rowHeader) { this.sheet = sheet; this.rowHeader = rowHeader; }

        public Column this[int index] => Get(index);
        public Column Get(int index) => rowHeader ? sheet.RowHeaderColumn : sheet.ColumnList[index].HeaderColumn;
        public int Count => rowHeader ? 1 : sheet.ColumnList.Count;

        public IEnumerator GetEnumerator()
        {
            for (int i = 0; i < Count; i++) yield return Get(i);
        }
    }

    public class ColumnCollection : IEnumerable
    {
        readonly SheetView sheet;
        internal ColumnCollection(SheetView sheet) { this.sheet = sheet; }

        public Column this[int index] => sheet.ColumnList[index];

        public int Count
        {
            get => sheet.ColumnList.Count;
            set
            {
                if (value < Count) sheet.ColumnList.RemoveRange(Math.Max(0, value), Count - Math.Max(0, value));
                while (Count < value) sheet.ColumnList.Add(new Column(sheet, ColumnRole.Data));
                sheet.OnStructureChanged();
            }
        }

        /// <summary>Inserts count new columns before index.</summary>
        public void Add(int index, int count)
        {
            for (int i = 0; i < count; i++) sheet.ColumnList.Insert(index + i, new Column(sheet, ColumnRole.Data));
            sheet.OnStructureChanged();
        }

        public IEnumerator GetEnumerator() => sheet.ColumnList.ToArray().GetEnumerator();
    }

    /// <summary>Rows in view order.</summary>
    public class RowCollection
    {
        readonly SheetView sheet;
        internal RowCollection(SheetView sheet) { this.sheet = sheet; }

        public int Count => sheet.RowCount;
        public SheetRow this[int index] => new SheetRow(sheet, index);
    }

    public class SheetRow
    {
        readonly SheetView sheet;
        readonly int viewRow;
        internal SheetRow(SheetView sheet, int viewRow) { this.sheet = sheet; this.viewRow = viewRow; }

        public bool Visible
        {
            get => sheet.GetRowVisible(viewRow);
            set => sheet.SetRowVisible(viewRow, value);
        }
    }

    /// <summary>Cells by view row and column.</summary>
    public class CellCollection
    {
        readonly SheetView sheet;
        internal CellCollection(SheetView sheet) { this.sheet = sheet; }

        public SheetCell this[int row, int column] => new SheetCell(sheet, row, column);
    }

    public class SheetCell
    {
        readonly SheetView sheet;
        readonly int row, column;
        internal SheetCell(SheetView sheet, int row, int column) { this.sheet = sheet; this.row = row; this.column = column; }

        public object Value
        {
            get => sheet.GetValue(row, column);
            set => sheet.SetValue(row, column, value);
        }

        /// <summary>The display text; setting Nothing clears the cell.</summary>
        public string Text
        {
            get => sheet.GetText(row, column);
            set => sheet.SetValue(row, column, value);
        }

        public Column Column => column >= 0 && column < sheet.ColumnList.Count ? sheet.ColumnList[column] : null;
    }

    /// <summary>Texts of the auto-filter drop-down.</summary>
    public class RowFilterSettings
    {
        public BorderStyle DropDownBorderStyle { get; set; } = BorderStyle.FixedSingle;
        public string AllString { get; set; } = "(alle)";
        public string NonBlanksString { get; set; } = "(nicht leer)";
        public string BlanksString { get; set; } = "(leer)";
    }

    /// <summary>Print options; nothing in the program prints the sheet.</summary>
    public class PrintSettings
    {
        /// <summary>
        /// The stub only stores these three flags and no method reads them. In FarPoint, the
        /// settings in a sheet's PrintInfo are applied when FpSpread prints that sheet.
        /// </summary>
        public bool ShowColumnHeaders { get; set; }
        public bool ShowGrid { get; set; }
        public bool ShowPrintDialog { get; set; }
    }
}
