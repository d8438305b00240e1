// Stand-in for FarPoint Spread (FarPoint.Win.Spread.FpSpread): a control that shows its first sheet in a
// DataGridView in virtual mode. Selection, sorting, row hiding and auto-filter live in the SheetView; the grid
// only draws them and turns mouse, keyboard and editing into the sheet's calls and the spread's events.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using FarPoint.Win.Spread.CellType;

namespace FarPoint.Win.Spread
{
    public class FpSpread : Control, ISupportInitialize
    {
        readonly SpreadGrid grid;
        readonly List<bool> rowShown = new List<bool>();
        ScrollBarPolicy horizontalPolicy, verticalPolicy;
        int leftColumn, anchorRow = -1;
        ContextMenuStrip filterMenu;

        public FpSpread()
        {
            Sheets = new SheetViewCollection(this);
            grid = new SpreadGrid(this);
            Controls.Add(grid);
        }

        #region Properties
        public string About { get; set; }
        public SheetViewCollection Sheets { get; }
        /// <summary>
        /// The first sheet is always the active one here and cannot be switched. In Spread,
        /// ActiveSheetIndex picks which sheet is active.
        /// </summary>
        public SheetView ActiveSheet => Sheets.Count > 0 ? Sheets[0] : null;

        /// <summary>Source of the active sheet: a DataSet (with DataMember), a DataTable or a DataView.</summary>
        public object DataSource
        {
            get => ActiveSheet?.DataSource;
            set { if (ActiveSheet != null) ActiveSheet.DataSource = value; }
        }

        public string DataMember
        {
            get => ActiveSheet?.DataMember;
            set { if (ActiveSheet != null) ActiveSheet.DataMember = value; }
        }

        public ScrollBarPolicy HorizontalScrollBarPolicy
        {
            get => horizontalPolicy;
            set { horizontalPolicy = value; LayoutGrid(); }
        }

        public ScrollBarPolicy VerticalScrollBarPolicy
        {
            get => verticalPolicy;
            set { verticalPolicy = value; LayoutGrid(); }
        }

        public void BeginInit() { }
        public void EndInit() { }
        #endregion

        #region Events
        public event EventHandler<CellClickEventArgs> CellClick;
        public event EventHandler<CellClickEventArgs> CellDoubleClick;
        public event EventHandler<SelectionChangedEventArgs> SelectionChanged;
        public event EventHandler<AutoSortingColumnEventArgs> AutoSortingColumn;
        public event EventHandler<AutoSortedColumnEventArgs> AutoSortedColumn;
        public event EventHandler<ColumnWidthChangedEventArgs> ColumnWidthChanged;
        public event EventHandler<LeftChangeEventArgs> LeftChange;
        public event EventHandler<EditorNotifyEventArgs> EditChange;
        public event EventHandler<EditModeStartingEventArgs> EditModeStarting;
        public event EventHandler<ChangeEventArgs> Change;
        #endregion

        #region Search and scrolling
        /// <summary>
        /// Looks for the first cell in the view rows startRow..endRow and columns startColumn..endColumn (hidden
        /// rows included) whose display text matches searchString. wholeCell compares the whole text, otherwise
        /// a part; with wildcards "*" and "?" are patterns. Returns CellText and the cell's view row and column,
        /// or None and -1. option3 and option5..option8 make no difference here: display text is all it searches.
        /// </summary>
        public SearchFoundFlags Search(int sheetIndex, string searchString, bool matchCase, bool wholeCell, bool option3,
            bool wildcards, bool option5, bool option6, bool option7, bool option8, int startRow, int startColumn,
            int endRow, int endColumn, ref int foundRow, ref int foundColumn)
        {
            foundRow = -1;
            foundColumn = -1;
            SheetView sheet = sheetIndex >= 0 && sheetIndex < Sheets.Count ? Sheets[sheetIndex] : null;
            if (sheet == null || searchString == null) return SearchFoundFlags.None;
            string pattern = Regex.Escape(searchString);
            if (wildcards) pattern = pattern.Replace(@"\*", ".*").Replace(@"\?", ".");
            if (wholeCell) pattern = "^" + pattern + "$";
            var regex = new Regex(pattern, RegexOptions.Singleline | (matchCase ? RegexOptions.None : RegexOptions.IgnoreCase | RegexOptions.CultureInvariant));
            int lastRow = Math.Min(endRow, sheet.RowCount - 1), lastColumn = Math.Min(endColumn, sheet.ColumnList.Count - 1);
            for (int row = Math.Max(0, startRow); row <= lastRow; row++)
                for (int column = Math.Max(0, startColumn); column <= lastColumn; column++)
                    if (regex.IsMatch(sheet.GetText(row, column)))
                    {
                        foundRow = row;
                        foundColumn = column;
                        return SearchFoundFlags.CellText;
                    }
            return SearchFoundFlags.None;
        }

        /// <summary>Scrolls so that column is the leftmost; works with the scroll bars hidden too.</summary>
        public void SetViewportLeftColumn(int viewportIndex, int column)
        {
            // viewportIndex is ignored because this stub has a single viewport. Spread uses the
            // index to choose among its viewports.
            if (column < 0 || column >= grid.ColumnCount) return;
            leftColumn = column;
            if (horizontalPolicy == ScrollBarPolicy.Never)
            {
                LayoutGrid();
                return;
            }
            while (column < grid.ColumnCount && !grid.Columns[column].Visible) column++;
            if (column < grid.ColumnCount)
                try { grid.FirstDisplayedScrollingColumnIndex = column; } catch (InvalidOperationException) { }
        }

        int OffsetOf(int column)
        {
            int offset = 0;
            for (int i = 0; i < column && i < grid.ColumnCount; i++)
                if (grid.Columns[i].Visible) offset += grid.Columns[i].Width;
            return offset;
        }

        /// <summary>Without a horizontal scroll bar the grid is shifted left inside the control instead.</summary>
        void LayoutGrid()
        {
            bool horizontal = horizontalPolicy != ScrollBarPolicy.Never, vertical = verticalPolicy != ScrollBarPolicy.Never;
            ScrollBars bars = horizontal ? (vertical ? ScrollBars.Both : ScrollBars.Horizontal) : (vertical ? ScrollBars.Vertical : ScrollBars.None);
            if (grid.ScrollBars != bars) grid.ScrollBars = bars;
            int offset = horizontal ? 0 : OffsetOf(leftColumn);
            grid.SetBounds(-offset, 0, ClientSize.Width + offset, ClientSize.Height);
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            LayoutGrid();
        }

        internal void CheckLeftColumn()
        {
            if (horizontalPolicy == ScrollBarPolicy.Never) return;
            int offset = grid.HorizontalScrollingOffset, total = OffsetOf(grid.ColumnCount), x = 0, left = leftColumn;
            for (int i = 0; i < grid.ColumnCount; i++)
            {
                if (!grid.Columns[i].Visible) continue;
                // The column at the offset; with the bar at its end, the first one from which the rest shows whole.
                if (x + grid.Columns[i].Width > offset && (total - offset > grid.ColumnsWidth || total - x <= grid.ColumnsWidth)) { left = i; break; }
                x += grid.Columns[i].Width;
            }
            grid.ShowFrom(left);
            if (left == leftColumn) return;
            leftColumn = left;
            LeftChange?.Invoke(this, new LeftChangeEventArgs(left));
        }
        #endregion

        #region Sheet changes shown in the grid
        internal void OnStructureChanged(SheetView sheet)
        {
            if (sheet != ActiveSheet) return;
            grid.Syncing++;
            try
            {
                grid.Rows.Clear();
                grid.Columns.Clear();
                rowShown.Clear();
                foreach (Column column in sheet.ColumnList)
                {
                    DataGridViewColumn gridColumn = column.CellType is CheckBoxCellType
                        ? (DataGridViewColumn)new DataGridViewCheckBoxColumn() : new DataGridViewTextBoxColumn();
                    gridColumn.SortMode = DataGridViewColumnSortMode.Programmatic;
                    gridColumn.MinimumWidth = 2;
                    grid.Columns.Add(gridColumn);
                    ApplyColumn(sheet, gridColumn, column);
                }
            }
            finally { grid.Syncing--; }
            OnLayoutChanged(sheet);
            OnRowsChanged(sheet);
        }

        void ApplyColumn(SheetView sheet, DataGridViewColumn gridColumn, Column column)
        {
            bool check = column.CellType is CheckBoxCellType;
            gridColumn.HeaderText = column.Label;
            gridColumn.Visible = column.Visible;
            gridColumn.Width = Math.Max(2, (int)Math.Round(column.Width));
            gridColumn.ReadOnly = column.Locked;
            gridColumn.DefaultCellStyle.Alignment = AlignmentOf(column.HorizontalAlignment, column.VerticalAlignment, check);
            gridColumn.DefaultCellStyle.BackColor = column.BackColor;
            Column header = column.HeaderColumn;
            gridColumn.HeaderCell.Style.Alignment = AlignmentOf(header.HorizontalAlignment, header.VerticalAlignment, false);
            gridColumn.HeaderCell.Style.Padding = column.AllowAutoFilter ? new Padding(0, 0, 14, 0) : Padding.Empty;
            gridColumn.HeaderCell.SortGlyphDirection = sheet.SortColumn == gridColumn.Index && sheet.SortIndicatorShown
                ? (sheet.SortAscending ? SortOrder.Ascending : SortOrder.Descending) : SortOrder.None;
        }

        static DataGridViewContentAlignment AlignmentOf(CellHorizontalAlignment horizontal, CellVerticalAlignment vertical, bool center)
        {
            int column = horizontal == CellHorizontalAlignment.Center || (center && horizontal == CellHorizontalAlignment.General) ? 1
                : horizontal == CellHorizontalAlignment.Right ? 2 : 0;
            int row = vertical == CellVerticalAlignment.Top ? 0 : vertical == CellVerticalAlignment.Bottom ? 2 : 1;
            return (DataGridViewContentAlignment)(1 << (row * 4 + column));
        }

        internal void OnColumnChanged(SheetView sheet, Column column)
        {
            if (sheet != ActiveSheet) return;
            int index = column.Index;
            if (column.Role == ColumnRole.RowHeader || index < 0 || index >= grid.ColumnCount)
            {
                OnLayoutChanged(sheet);
                return;
            }
            if ((column.CellType is CheckBoxCellType) != (grid.Columns[index] is DataGridViewCheckBoxColumn))
            {
                OnStructureChanged(sheet);
                return;
            }
            grid.Syncing++;
            try { ApplyColumn(sheet, grid.Columns[index], column); }
            finally { grid.Syncing--; }
            LayoutGrid();
        }

        internal void OnLayoutChanged(SheetView sheet)
        {
            if (sheet != ActiveSheet) return;
            grid.ReadOnly = sheet.OperationMode != OperationMode.Normal;
            grid.BackgroundColor = sheet.GrayAreaBackColor;
            grid.GridColor = sheet.GridLineColor;
            grid.EnableHeadersVisualStyles = !sheet.FlatHeaders;
            grid.ColumnHeadersVisible = sheet.ColumnHeader.Visible;
            grid.ColumnHeadersDefaultCellStyle.BackColor = sheet.ColumnHeader.BackColor;
            grid.ColumnHeadersDefaultCellStyle.WrapMode = sheet.ColumnHeader.WordWrap ? DataGridViewTriState.True : DataGridViewTriState.False;
            grid.RowHeadersDefaultCellStyle.BackColor = sheet.RowHeader.BackColor;
            int rowHeaderWidth = (int)Math.Round(sheet.RowHeaderColumn.Width);
            grid.RowHeadersVisible = sheet.RowHeader.Visible && rowHeaderWidth >= 4;
            if (rowHeaderWidth >= 4) grid.RowHeadersWidth = rowHeaderWidth;
            grid.Invalidate();
        }

        internal void OnRowsChanged(SheetView sheet)
        {
            if (sheet != ActiveSheet) return;
            grid.Syncing++;
            try
            {
                int count = grid.ColumnCount > 0 ? sheet.RowCount : 0;
                if (grid.RowCount != count)
                {
                    grid.Rows.Clear();
                    rowShown.Clear();
                    if (count > 0) grid.RowCount = count;
                    for (int i = 0; i < count; i++) rowShown.Add(true);
                }
                for (int i = 0; i < count; i++) ShowRow(sheet, i);
                foreach (DataGridViewColumn gridColumn in grid.Columns)
                    ApplyColumn(sheet, gridColumn, sheet.ColumnList[gridColumn.Index]);
            }
            finally { grid.Syncing--; }
            OnActiveCellChanged(sheet);
            grid.Invalidate();
        }

        void ShowRow(SheetView sheet, int row)
        {
            bool show = !sheet.IsRowHidden(row);
            if (row >= rowShown.Count || rowShown[row] == show) return;
            if (!show && grid.CurrentCell != null && grid.CurrentCell.RowIndex == row)
                try { grid.CurrentCell = null; } catch (InvalidOperationException) { }
            grid.Rows[row].Visible = show;
            rowShown[row] = show;
        }

        internal void OnRowVisibilityChanged(SheetView sheet, int row)
        {
            if (sheet != ActiveSheet) return;
            grid.Syncing++;
            try { ShowRow(sheet, row); }
            finally { grid.Syncing--; }
        }

        internal void OnCellChanged(SheetView sheet, int row, int column)
        {
            if (sheet == ActiveSheet && row >= 0 && row < grid.RowCount && column < grid.ColumnCount) grid.InvalidateCell(column, row);
        }

        /// <summary>Moves the grid's current cell to the sheet's active cell (none for row -1).</summary>
        internal void OnActiveCellChanged(SheetView sheet)
        {
            if (sheet != ActiveSheet || grid.IsCurrentCellInEditMode) return;
            int row = sheet.ActiveRowIndex, column = sheet.ActiveColumnIndex;
            if (column < 0 || column >= grid.ColumnCount || !grid.Columns[column].Visible)
                column = grid.Columns.Cast<DataGridViewColumn>().FirstOrDefault(c => c.Visible)?.Index ?? -1;
            bool valid = row >= 0 && row < grid.RowCount && row < rowShown.Count && rowShown[row] && column >= 0;
            DataGridViewCell cell = valid ? grid[column, row] : null;
            if (grid.CurrentCell == cell || (cell != null && grid.CurrentCell != null && grid.CurrentCell.RowIndex == row)) return;
            grid.Syncing++;
            try { grid.CurrentCell = cell; }
            catch (InvalidOperationException) { }
            finally { grid.Syncing--; }
        }

        internal void OnSelectionChanged(SheetView sheet)
        {
            if (sheet == ActiveSheet) grid.Invalidate();
            SelectionChanged?.Invoke(this, new SelectionChangedEventArgs());
        }

        internal void OnAutoSorting(SheetView sheet) => AutoSortingColumn?.Invoke(this, new AutoSortingColumnEventArgs(sheet));
        internal void OnAutoSorted(SheetView sheet) => AutoSortedColumn?.Invoke(this, new AutoSortedColumnEventArgs(sheet));
        #endregion

        #region User input from the grid
        /// <summary>A click on a cell: the row becomes active (and the bound position), the selection follows the mode.</summary>
        internal void OnCellPressed(int row, int column, Keys modifiers)
        {
            SheetView sheet = ActiveSheet;
            if (sheet == null) return;
            sheet.ActiveColumnIndex = column;
            sheet.ActiveRowIndex = row;
            var selection = sheet.Selection;
            bool control = (modifiers & Keys.Control) != 0, shift = (modifiers & Keys.Shift) != 0;
            switch (sheet.OperationMode)
            {
                case OperationMode.SingleSelect:
                    selection.SetSelection(row, -1, 1, -1);
                    break;
                case OperationMode.MultiSelect:
                    selection.ToggleRow(row);
                    break;
                case OperationMode.ExtendedSelect:
                    // Each Ctrl+click is a range of its own; a Shift+click block is one range.
                    if (shift && anchorRow >= 0)
                    {
                        int first = Math.Min(anchorRow, row), count = Math.Abs(anchorRow - row) + 1;
                        if (control) selection.AddRows(first, count);
                        else selection.SetSelection(first, -1, count, -1);
                        return;
                    }
                    if (control) selection.ToggleRow(row);
                    else selection.SetSelection(row, -1, 1, -1);
                    break;
                default:
                    return;
            }
            anchorRow = row;
        }

        /// <summary>The current cell moved by keyboard: select modes select the new row alone.</summary>
        internal void OnCurrentCellMoved(int row, int column)
        {
            SheetView sheet = ActiveSheet;
            if (sheet == null) return;
            sheet.ActiveColumnIndex = column;
            if (row == sheet.ActiveRowIndex) return;
            sheet.ActiveRowIndex = row;
            if (sheet.OperationMode == OperationMode.SingleSelect || sheet.OperationMode == OperationMode.ExtendedSelect)
            {
                sheet.Selection.SetSelection(row, -1, 1, -1);
                anchorRow = row;
            }
        }

        /// <summary>
        /// Only the header flag reaches the handlers: a column-header click arrives with row -1,
        /// and the cell's row and column are not passed on, unlike Spread's CellClick.
        /// </summary>
        internal void OnCellClicked(int row, bool doubleClick)
        {
            var e = new CellClickEventArgs(row < 0);
            (doubleClick ? CellDoubleClick : CellClick)?.Invoke(this, e);
        }

        internal void OnHeaderClicked(int column, int x)
        {
            SheetView sheet = ActiveSheet;
            if (sheet == null || column < 0 || column >= sheet.ColumnList.Count) return;
            if (sheet.ColumnList[column].AllowAutoFilter && x >= grid.Columns[column].Width - 16) ShowFilterMenu(sheet, column);
            else sheet.SortByHeader(column);
        }

        void ShowFilterMenu(SheetView sheet, int column)
        {
            Column target = sheet.ColumnList[column];
            if (filterMenu == null) filterMenu = new ContextMenuStrip();
            filterMenu.Items.Clear();
            void Add(string text, AutoFilterKind kind, string value)
            {
                var item = new ToolStripMenuItem(text) { Checked = target.FilterKind == kind && (kind != AutoFilterKind.Value || target.FilterText == value) };
                item.Click += (s, e) =>
                {
                    target.FilterKind = kind;
                    target.FilterText = value;
                    sheet.OnFilterChanged();
                };
                filterMenu.Items.Add(item);
            }
            Add(sheet.RowFilter.AllString, AutoFilterKind.None, null);
            Add(sheet.RowFilter.NonBlanksString, AutoFilterKind.NonBlanks, null);
            Add(sheet.RowFilter.BlanksString, AutoFilterKind.Blanks, null);
            var values = new SortedSet<string>(StringComparer.CurrentCulture);
            for (int model = 0; model < sheet.ModelCount; model++) values.Add(sheet.GetText(target, model));
            values.Remove("");
            foreach (string value in values) Add(value, AutoFilterKind.Value, value);
            Rectangle cell = grid.GetCellDisplayRectangle(column, -1, false);
            filterMenu.Show(grid, new Point(cell.Left, cell.Bottom));
        }

        internal void OnUserResizedColumn(int column)
        {
            SheetView sheet = ActiveSheet;
            if (sheet == null || column >= sheet.ColumnList.Count) return;
            sheet.ColumnList[column].width = grid.Columns[column].Width;
            ColumnWidthChanged?.Invoke(this, new ColumnWidthChangedEventArgs());
            CheckLeftColumn();
        }

        internal bool OnEditStarting(int row, int column)
        {
            SheetView sheet = ActiveSheet;
            if (sheet == null || sheet.ColumnList[column].Locked) return false;
            sheet.ActiveColumnIndex = column;
            sheet.ActiveRowIndex = row;
            EditModeStarting?.Invoke(this, new EditModeStartingEventArgs());
            return true;
        }

        /// <summary>Every keystroke: the editor text goes into the cell first, then EditChange is raised.</summary>
        internal void OnEditorTextChanged(int row, int column, string text)
        {
            SheetView sheet = ActiveSheet;
            if (sheet == null || sheet.GetText(row, column) == text) return;
            sheet.SetValue(row, column, text);
            EditChange?.Invoke(this, new EditorNotifyEventArgs(column));
        }

        internal void OnValuePushed(int row, int column, object value)
        {
            ActiveSheet?.SetValue(row, column, value);
            Change?.Invoke(this, new ChangeEventArgs());
        }
        #endregion
    }

    /// <summary>The DataGridView inside an FpSpread, in virtual mode: values, colours and input go through the spread.</summary>
    internal class SpreadGrid : DataGridView
    {
        readonly FpSpread spread;
        internal int Syncing;
        bool pressing;
        // Mono's grid shows whole columns from this field, which it takes from the offset counting hidden columns too,
        // and only when that column changes; the spread sets it to its own left column instead.
        static readonly FieldInfo firstColumn = typeof(DataGridView).GetField("first_col_index", BindingFlags.NonPublic | BindingFlags.Instance);

        internal SpreadGrid(FpSpread spread)
        {
            this.spread = spread;
            VirtualMode = true;
            AllowUserToAddRows = false;
            AllowUserToDeleteRows = false;
            AllowUserToResizeRows = false;
            AllowUserToOrderColumns = false;
            MultiSelect = false;
            SelectionMode = DataGridViewSelectionMode.CellSelect;
            RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing;
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing;
            HorizontalScrollBar.ValueChanged += (s, e) => { if (IsHandleCreated) BeginInvoke((Action)spread.CheckLeftColumn); };
        }

        /// <summary>Width of the part that shows the scrolling columns.</summary>
        internal int ColumnsWidth => ClientSize.Width - (VerticalScrollBar.Visible ? VerticalScrollBar.Width : 0) - (RowHeadersVisible ? RowHeadersWidth : 0);

        internal void ShowFrom(int column)
        {
            if (firstColumn == null || column >= ColumnCount || (int)firstColumn.GetValue(this) == column) return;
            firstColumn.SetValue(this, column);
            Invalidate();
        }

        SheetView Sheet => spread.ActiveSheet;

        protected override void OnCellValueNeeded(DataGridViewCellValueEventArgs e)
        {
            base.OnCellValueNeeded(e);
            if (Sheet == null || e.ColumnIndex >= Sheet.ColumnList.Count) return;
            if (Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn)
                e.Value = Sheet.GetValue(e.RowIndex, e.ColumnIndex) is object value && !(value is DBNull) && Convert.ToDecimal(value) != 0;
            else e.Value = Sheet.GetText(e.RowIndex, e.ColumnIndex);
        }

        protected override void OnCellValuePushed(DataGridViewCellValueEventArgs e)
        {
            base.OnCellValuePushed(e);
            spread.OnValuePushed(e.RowIndex, e.ColumnIndex, e.Value);
        }

        /// <summary>Selected rows are drawn from the sheet's selection model; the grid's own selection is not shown.</summary>
        protected override void OnCellFormatting(DataGridViewCellFormattingEventArgs e)
        {
            base.OnCellFormatting(e);
            SheetView sheet = Sheet;
            if (sheet == null || e.RowIndex < 0 || e.ColumnIndex >= sheet.ColumnList.Count) return;
            if (sheet.OperationMode == OperationMode.Normal)
            {
                if (sheet.ColumnList[e.ColumnIndex].Locked) e.CellStyle.SelectionBackColor = e.CellStyle.BackColor;
                return;
            }
            if (sheet.Selection.Contains(e.RowIndex, e.ColumnIndex))
            {
                e.CellStyle.BackColor = SystemColors.Highlight;
                e.CellStyle.ForeColor = SystemColors.HighlightText;
            }
            e.CellStyle.SelectionBackColor = e.CellStyle.BackColor;
            e.CellStyle.SelectionForeColor = e.CellStyle.ForeColor;
        }

        /// <summary>Draws the auto-filter button (filled while a filter is set) at the right of a header.</summary>
        protected override void OnCellPainting(DataGridViewCellPaintingEventArgs e)
        {
            base.OnCellPainting(e);
            SheetView sheet = Sheet;
            if (e.RowIndex != -1 || e.ColumnIndex < 0 || sheet == null || e.ColumnIndex >= sheet.ColumnList.Count) return;
            Column column = sheet.ColumnList[e.ColumnIndex];
            if (!column.AllowAutoFilter) return;
            e.Paint(e.CellBounds, DataGridViewPaintParts.All);
            int x = e.CellBounds.Right - 12, y = e.CellBounds.Top + e.CellBounds.Height / 2 - 2;
            Brush brush = column.FilterKind == AutoFilterKind.None ? SystemBrushes.ControlDarkDark : Brushes.Blue;
            e.Graphics.FillPolygon(brush, new[] { new Point(x, y), new Point(x + 8, y), new Point(x + 4, y + 5) });
            e.Handled = true;
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            HitTestInfo hit = HitTest(e.X, e.Y);
            pressing = true;
            try { base.OnMouseDown(e); }
            finally { pressing = false; }
            if (e.Button == MouseButtons.Left && hit.Type == DataGridViewHitTestType.Cell)
                spread.OnCellPressed(hit.RowIndex, hit.ColumnIndex, ModifierKeys);
        }

        protected override void OnCurrentCellChanged(EventArgs e)
        {
            base.OnCurrentCellChanged(e);
            if (Syncing == 0 && !pressing && CurrentCell != null) spread.OnCurrentCellMoved(CurrentCell.RowIndex, CurrentCell.ColumnIndex);
        }

        // Clicks are taken from the mouse events (Mono's grid raises no CellDoubleClick).
        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            HitTestInfo hit = HitTest(e.X, e.Y);
            if (hit.Type == DataGridViewHitTestType.Cell || hit.Type == DataGridViewHitTestType.ColumnHeader) spread.OnCellClicked(hit.RowIndex, false);
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            HitTestInfo hit = HitTest(e.X, e.Y);
            if (hit.Type == DataGridViewHitTestType.Cell || hit.Type == DataGridViewHitTestType.ColumnHeader) spread.OnCellClicked(hit.RowIndex, true);
        }

        protected override void OnColumnHeaderMouseClick(DataGridViewCellMouseEventArgs e)
        {
            base.OnColumnHeaderMouseClick(e);
            if (e.Button == MouseButtons.Left) spread.OnHeaderClicked(e.ColumnIndex, e.X);
        }

        protected override void OnColumnWidthChanged(DataGridViewColumnEventArgs e)
        {
            base.OnColumnWidthChanged(e);
            if (Syncing == 0) spread.OnUserResizedColumn(e.Column.Index);
        }

        protected override void OnScroll(ScrollEventArgs e)
        {
            base.OnScroll(e);
            // Checked after the scroll has been applied (Mono raises Scroll before it moves the offset).
            if (e.ScrollOrientation == ScrollOrientation.HorizontalScroll && IsHandleCreated) BeginInvoke((Action)spread.CheckLeftColumn);
        }

        protected override void OnCellBeginEdit(DataGridViewCellCancelEventArgs e)
        {
            base.OnCellBeginEdit(e);
            if (!e.Cancel && !spread.OnEditStarting(e.RowIndex, e.ColumnIndex)) e.Cancel = true;
        }

        protected override void OnEditingControlShowing(DataGridViewEditingControlShowingEventArgs e)
        {
            base.OnEditingControlShowing(e);
            e.Control.TextChanged -= EditorTextChanged;
            if (e.Control is TextBox) e.Control.TextChanged += EditorTextChanged;
        }

        void EditorTextChanged(object sender, EventArgs e)
        {
            if (IsCurrentCellInEditMode && CurrentCell != null)
                spread.OnEditorTextChanged(CurrentCell.RowIndex, CurrentCell.ColumnIndex, ((Control)sender).Text);
        }

        protected override void OnDataError(bool displayErrorDialogIfNoHandler, DataGridViewDataErrorEventArgs e)
        {
            e.ThrowException = false;
            base.OnDataError(false, e);
        }
    }
}
