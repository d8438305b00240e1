// Stand-in for FarPoint Spread (FarPoint.Win, FarPoint.Win.Spread.Model, FarPoint.Win.Spread.CellType):
// border value, selection model, cell ranges, sort indicator and cell types.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace FarPoint.Win
{
    /// <summary>A line style (colour, width, dash) for grid lines.</summary>
    public class ComplexBorderSide
    {
        public ComplexBorderSide(Color color, int width, DashStyle dashStyle)
        {
            Color = color; Width = width; DashStyle = dashStyle;
        }
        public Color Color { get; }
        public int Width { get; }
        public DashStyle DashStyle { get; }
    }
}

namespace FarPoint.Win.Spread.Model
{
    public enum SortIndicator { None, Ascending, Descending }
    public enum ReferenceStyle { A1, R1C1 }

    /// <summary>A block of cells; Column and ColumnCount are -1 for whole rows (RowCount -1 for whole columns).</summary>
    public class CellRange
    {
        public CellRange(int row, int column, int rowCount, int columnCount)
        {
            Row = row; Column = column; RowCount = rowCount; ColumnCount = columnCount;
        }
        public int Row { get; }
        public int Column { get; }
        public int RowCount { get; }
        public int ColumnCount { get; }

        internal bool Contains(int row, int column) =>
            (RowCount == -1 || (row >= Row && row < Row + RowCount)) &&
            (ColumnCount == -1 || column < 0 || (column >= Column && column < Column + ColumnCount));
    }

    /// <summary>The ranges selected on a sheet, in view rows. Every change is reported to the sheet showing it.</summary>
    public class DefaultSheetSelectionModel : IEnumerable<CellRange>
    {
        readonly List<CellRange> ranges = new List<CellRange>();
        internal event EventHandler Changed;

        public SelectionPolicy SelectionPolicy { get; set; } = SelectionPolicy.MultiRange;
        public SelectionUnit SelectionUnit { get; set; } = SelectionUnit.Cell;
        public int Count => ranges.Count;

        public void AddSelection(int row, int column, int rowCount, int columnCount)
        {
            if (row < 0 && rowCount != -1) return;
            ranges.Add(new CellRange(row, column, rowCount, columnCount));
            Changed?.Invoke(this, EventArgs.Empty);
        }

        public void SetSelection(int row, int column, int rowCount, int columnCount)
        {
            ranges.Clear();
            AddSelection(row, column, rowCount, columnCount);
            if (ranges.Count == 0) Changed?.Invoke(this, EventArgs.Empty);
        }

        public void ClearSelection()
        {
            if (ranges.Count == 0) return;
            ranges.Clear();
            Changed?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>A Ctrl+click: a selected row leaves the selection, another is added as a range of its own.</summary>
        internal void ToggleRow(int row)
        {
            if (CutRows(row, 1)) Changed?.Invoke(this, EventArgs.Empty);
            else AddSelection(row, -1, 1, -1);
        }

        /// <summary>A Ctrl+Shift+click: the rows are added as one range, taken out of the other ranges first.</summary>
        internal void AddRows(int first, int count)
        {
            CutRows(first, count);
            AddSelection(first, -1, count, -1);
        }

        /// <summary>Takes the rows first..first+count-1 out of every range; a range around them is split in two.</summary>
        bool CutRows(int first, int count)
        {
            bool changed = false;
            for (int i = ranges.Count - 1; i >= 0; i--)
            {
                CellRange range = ranges[i];
                int end = range.Row + range.RowCount;
                if (range.RowCount == -1 || end <= first || range.Row >= first + count) continue;
                ranges.RemoveAt(i);
                if (first + count < end) ranges.Insert(i, new CellRange(first + count, range.Column, end - first - count, range.ColumnCount));
                if (range.Row < first) ranges.Insert(i, new CellRange(range.Row, range.Column, first - range.Row, range.ColumnCount));
                changed = true;
            }
            return changed;
        }

        /// <summary>
        /// Follows the rows after the sheet's data changed: newRow gives each row's new row, -1 for a row the data no
        /// longer has. A range keeps its remaining rows (they stay together), a range without any is dropped.
        /// </summary>
        internal void MoveRows(Func<int, int> newRow)
        {
            bool changed = false;
            for (int i = ranges.Count - 1; i >= 0; i--)
            {
                CellRange range = ranges[i];
                if (range.RowCount == -1) continue;
                int first = -1, count = 0;
                for (int row = range.Row; row < range.Row + range.RowCount; row++)
                {
                    int moved = newRow(row);
                    if (moved < 0) continue;
                    if (first < 0) first = moved;
                    count++;
                }
                if (first == range.Row && count == range.RowCount) continue;
                if (count == 0) ranges.RemoveAt(i);
                else ranges[i] = new CellRange(first, range.Column, count, range.ColumnCount);
                changed = true;
            }
            if (changed) Changed?.Invoke(this, EventArgs.Empty);
        }

        internal bool Contains(int row, int column)
        {
            foreach (CellRange range in ranges)
                if (range.Contains(row, column)) return true;
            return false;
        }

        internal CellRange[] ToArray() => ranges.ToArray();

        public IEnumerator<CellRange> GetEnumerator() => ((IEnumerable<CellRange>)ranges.ToArray()).GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}

namespace FarPoint.Win.Spread.CellType
{
    /// <summary>How the cells of a column are shown; a column without one shows text.</summary>
    public interface ICellType { }

    /// <summary>Shows Boolean values as check boxes.</summary>
    public class CheckBoxCellType : ICellType { }
}
