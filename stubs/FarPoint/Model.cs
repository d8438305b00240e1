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

        /// <summary>Replaces the selection with whole-row ranges, one per block of consecutive rows.</summary>
        internal void SetRows(IEnumerable<int> rows)
        {
            ranges.Clear();
            int start = -1, last = -1;
            foreach (int row in new SortedSet<int>(rows))
            {
                if (start >= 0 && row != last + 1) { ranges.Add(new CellRange(start, -1, last - start + 1, -1)); start = -1; }
                if (start < 0) start = row;
                last = row;
            }
            if (start >= 0) ranges.Add(new CellRange(start, -1, last - start + 1, -1));
            Changed?.Invoke(this, EventArgs.Empty);
        }

        internal bool Contains(int row, int column)
        {
            foreach (CellRange range in ranges)
                if (range.Contains(row, column)) return true;
            return false;
        }

        internal IEnumerable<int> SelectedRows(int rowCount)
        {
            for (int row = 0; row < rowCount; row++)
                if (Contains(row, -1)) yield return row;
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
