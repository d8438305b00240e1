// Stand-in for FarPoint Spread (FarPoint.Win.Spread): columns, enumerations and the event arguments of FpSpread.
using System;
using System.Collections.Generic;
using System.Drawing;
using FarPoint.Win.Spread.Model;

namespace FarPoint.Win.Spread
{
    public enum ScrollBarPolicy { AsNeeded, Always, Never }
    public enum OperationMode { Normal, ReadOnly, RowMode, SingleSelect, MultiSelect, ExtendedSelect }
    public enum CellHorizontalAlignment { General, Left, Center, Right }
    public enum CellVerticalAlignment { General, Top, Center, Bottom }
    public enum SearchFoundFlags { None = 0, CellText = 1 }
    public enum SelectionPolicy { Single, Range, MultiRange }
    public enum SelectionUnit { Cell, Row, Column }

    internal enum ColumnRole { Data, Header, RowHeader }
    internal enum AutoFilterKind { None, Value, Blanks, NonBlanks }

    /// <summary>
    /// A sheet column. Header columns (ColumnHeader.Columns) and the row-header column are separate objects:
    /// their alignment and width apply to the header cells only.
    /// </summary>
    public class Column
    {
        readonly SheetView sheet;
        readonly ColumnRole role;
        readonly Column dataColumn;
        Column headerColumn;
        internal string label;
        internal float width = 60;
        internal SortIndicator sortIndicator;
        object tag;
        bool visible = true, locked, allowAutoFilter;
        CellHorizontalAlignment horizontalAlignment;
        CellVerticalAlignment verticalAlignment;
        global::FarPoint.Win.Spread.CellType.ICellType cellType;
        Color backColor;

        internal Column(SheetView sheet, ColumnRole role, Column dataColumn = null)
        {
            this.sheet = sheet;
            this.role = role;
            this.dataColumn = dataColumn;
        }

        internal readonly Dictionary<int, object> Values = new Dictionary<int, object>();  // unbound cells by model row
        internal string DataFieldName;
        internal bool AllowAutoSort, ShowSortIndicator;
        internal AutoFilterKind FilterKind;
        internal string FilterText;
        internal ColumnRole Role => role;
        internal Column HeaderColumn => headerColumn ?? (headerColumn = new Column(sheet, ColumnRole.Header, this));

        internal void Changed() => sheet.OnColumnChanged(role == ColumnRole.Header ? dataColumn : this);

        internal bool Accepts(string text)
        {
            switch (FilterKind)
            {
                case AutoFilterKind.Blanks: return text.Length == 0;
                case AutoFilterKind.NonBlanks: return text.Length > 0;
                case AutoFilterKind.Value: return text == FilterText;
                default: return true;
            }
        }

        /// <summary>Position in the sheet; a header column has the index of its data column.</summary>
        public int Index =>
            role == ColumnRole.RowHeader ? 0 : sheet.ColumnList.IndexOf(role == ColumnRole.Header ? dataColumn : this);

        /// <summary>Header text; straight after binding it is the bound field name.</summary>
        public string Label
        {
            get => label;
            set { label = value; Changed(); }
        }

        public object Tag
        {
            get => tag;
            set => tag = value;
        }

        /// <summary>Name of the bound field the column shows.</summary>
        public string DataField
        {
            get => DataFieldName;
            set { DataFieldName = value; sheet.OnStructureChanged(); }
        }

        public bool Visible
        {
            get => visible;
            set { visible = value; Changed(); }
        }

        /// <summary>Width in pixels.</summary>
        public float Width
        {
            get => role == ColumnRole.Header ? dataColumn.Width : width;
            set
            {
                if (role == ColumnRole.Header) { dataColumn.Width = value; return; }
                width = Math.Max(0, value);
                Changed();
            }
        }

        public SortIndicator SortIndicator => role == ColumnRole.Header ? dataColumn.sortIndicator : sortIndicator;

        public CellHorizontalAlignment HorizontalAlignment
        {
            get => horizontalAlignment;
            set { horizontalAlignment = value; Changed(); }
        }

        public CellVerticalAlignment VerticalAlignment
        {
            get => verticalAlignment;
            set { verticalAlignment = value; Changed(); }
        }

        public global::FarPoint.Win.Spread.CellType.ICellType CellType
        {
            get => cellType;
            set { cellType = value; Changed(); }
        }

        /// <summary>Shows a drop-down in the header that hides the rows not matching the chosen value.</summary>
        public bool AllowAutoFilter
        {
            get => allowAutoFilter;
            set
            {
                allowAutoFilter = value;
                if (!value && FilterKind != AutoFilterKind.None) { FilterKind = AutoFilterKind.None; sheet.OnFilterChanged(); }
                Changed();
            }
        }

        public Color BackColor
        {
            get => backColor;
            set { backColor = value; Changed(); }
        }

        /// <summary>Locked cells cannot be edited.</summary>
        public bool Locked
        {
            get => locked;
            set { locked = value; Changed(); }
        }
    }

    public class SheetViewCollection
    {
        readonly FpSpread spread;
        readonly List<SheetView> sheets = new List<SheetView>();
        internal SheetViewCollection(FpSpread spread) { this.spread = spread; }

        public SheetView this[int index] => sheets[index];
        public int Count => sheets.Count;

        public void AddRange(SheetView[] items)
        {
            foreach (SheetView sheet in items)
            {
                sheet.Owner = spread;
                sheets.Add(sheet);
            }
            spread.OnStructureChanged(spread.ActiveSheet);
        }
    }

    /// <summary>
    /// The click arguments here carry only ColumnHeader. Spread's CellClickEventArgs also give the
    /// clicked row, column and mouse button.
    /// </summary>
    public class CellClickEventArgs : EventArgs
    {
        internal CellClickEventArgs(bool columnHeader) { ColumnHeader = columnHeader; }
        /// <summary>True when a column header was clicked.</summary>
        public bool ColumnHeader { get; }
    }

    /// <summary>
    /// Empty in this stub. In Spread these arguments give the selected range.
    /// </summary>
    public class SelectionChangedEventArgs : EventArgs { }

    public class AutoSortingColumnEventArgs : EventArgs
    {
        internal AutoSortingColumnEventArgs(SheetView sheet) { Sheet = sheet; }
        public SheetView Sheet { get; }
    }

    public class AutoSortedColumnEventArgs : EventArgs
    {
        internal AutoSortedColumnEventArgs(SheetView sheet) { Sheet = sheet; }
        public SheetView Sheet { get; }
    }

    public class ColumnWidthChangedEventArgs : EventArgs { }

    /// <summary>
    /// Only the new left column is carried here. Spread's arguments also give the old left column
    /// and the viewport.
    /// </summary>
    public class LeftChangeEventArgs : EventArgs
    {
        internal LeftChangeEventArgs(int newLeft) { NewLeft = newLeft; }
        /// <summary>Index of the new leftmost column.</summary>
        public int NewLeft { get; }
    }

    /// <summary>
    /// Only the column is carried here. Spread's editor arguments also give the row and the editing
    /// control.
    /// </summary>
    public class EditorNotifyEventArgs : EventArgs
    {
        internal EditorNotifyEventArgs(int column) { Column = column; }
        public int Column { get; }
    }

    public class EditModeStartingEventArgs : EventArgs { }

    /// <summary>
    /// Empty in this stub. Spread's change arguments name the row and column of the changed cell.
    /// </summary>
    public class ChangeEventArgs : EventArgs { }
}
