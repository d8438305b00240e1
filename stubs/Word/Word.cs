// Stand-in for Microsoft Word driven through Microsoft.Office.Interop.Word. Word is a program of its own,
// so this is a plain in-memory document: Documents.Add reads a template in the text form below, the
// caller fills its tables, cells and custom document properties, and SaveAs writes it in the same form.
//
//   # comment                          [Eigenschaften]                  custom document properties
//   Name = value                       (one per line, in that section)
//   [Tabelle]                          starts the next table; each row is a line "| cell | cell |"
//   any other line                     a paragraph of text
//   {DOCPROPERTY Name}                 a field (in text or cells) showing the property as of Fields.Update
//
// In written cells "\" "|" and line breaks appear as "\\" "\|" "\n"; a cell merged into the one above
// is written as "^".
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Word
{
    public enum WdUnits { wdLine = 5 }
    public enum WdMovementType { wdMove = 0, wdExtend = 1 }
    public enum WdSaveOptions { wdDoNotSaveChanges = 0 }

    public class Application
    {
        internal List<Row> Clipboard = new List<Row>();

        public Application()
        {
            Documents = new Documents(this);
            Selection = new Selection();
        }

        public bool Visible { get; set; }
        public Documents Documents { get; private set; }
        public Selection Selection { get; private set; }

        public void Quit() { Documents.List.Clear(); }
    }

    public class Documents
    {
        private readonly Application mApplication;
        internal readonly List<Document> List = new List<Document>();

        internal Documents(Application application) { mApplication = application; }

        /// <summary>A new document from the template file (an empty one without a template).</summary>
        public Document Add(object Template = null, object NewTemplate = null, object DocumentType = null, object Visible = null)
        {
            Document doc = new Document(mApplication);
            if (Template != null) doc.Read(File.ReadAllLines(Template.ToString()));
            List.Add(doc);
            return doc;
        }
    }

    /// <summary>Custom document properties: only those the template defines can be set (by the late-bound Item).</summary>
    internal class DocumentProperties
    {
        internal readonly Dictionary<string, string> Values = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        internal readonly List<string> Names = new List<string>();

        public object this[string name]
        {
            get { return Values[name]; }
            set
            {
                if (!Values.ContainsKey(name)) throw new ArgumentException("Unknown document property: " + name);
                Values[name] = Convert.ToString(value);
            }
        }
    }

    public class Document
    {
        private readonly Application mApplication;
        private readonly DocumentProperties mProperties = new DocumentProperties();
        private readonly List<object> mContent = new List<object>();   // paragraphs (string) and tables
        internal Dictionary<string, string> FieldValues = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);

        internal Document(Application application)
        {
            mApplication = application;
            Tables = new Tables(mContent);
            Fields = new Fields(this);
        }

        public Tables Tables { get; private set; }
        public Fields Fields { get; private set; }
        public object CustomDocumentProperties { get { return mProperties; } }
        internal Application Application { get { return mApplication; } }
        internal Dictionary<string, string> PropertyValues { get { return mProperties.Values; } }

        internal void Read(string[] lines)
        {
            bool inProperties = false;
            Table table = null;
            foreach (string raw in lines)
            {
                string line = raw.Trim();
                if (line.Length == 0 || line.StartsWith("#")) continue;
                if (line.StartsWith("["))
                {
                    inProperties = line == "[Eigenschaften]";
                    table = line == "[Tabelle]" ? new Table(this) : null;
                    if (table != null) mContent.Add(table);
                }
                else if (inProperties)
                {
                    int eq = line.IndexOf('=');
                    string name = (eq < 0 ? line : line.Substring(0, eq)).Trim();
                    mProperties.Values[name] = eq < 0 ? "" : line.Substring(eq + 1).Trim();
                    mProperties.Names.Add(name);
                }
                else if (table != null && line.StartsWith("|"))
                    table.RowList.Add(Row.Parse(table, line));
                else
                {
                    table = null;
                    mContent.Add(line);
                }
            }
            FieldValues = new Dictionary<string, string>(mProperties.Values, StringComparer.OrdinalIgnoreCase);
        }

        /// <summary>Writes the document in the text form it was read from, fields showing their values.</summary>
        public void SaveAs(object FileName)
        {
            StringBuilder sb = new StringBuilder("[Eigenschaften]\n");
            foreach (string name in mProperties.Names) sb.Append(name + " = " + mProperties.Values[name] + "\n");
            for (int i = 0; i < mContent.Count; i++)
            {
                Table table = mContent[i] as Table;
                if (table == null)
                {
                    sb.Append(i > 0 && mContent[i - 1] is string ? "" : "[Text]\n").Append(ShowFields((string)mContent[i]) + "\n");
                    continue;
                }
                sb.Append("[Tabelle]\n");
                foreach (Row row in table.RowList)
                    sb.Append("| " + string.Join(" | ", row.CellList.Select(c => c.MergedAbove ? "^" : Escape(ShowFields(c.Text)))) + " |\n");
            }
            File.WriteAllText(FileName.ToString(), sb.ToString());
        }

        public void Close(object SaveChanges) { mApplication.Documents.List.Remove(this); }

        private string ShowFields(string text)
        {
            return Regex.Replace(text, @"\{DOCPROPERTY\s+(\w+)\s*\}", m =>
            {
                string value;
                return FieldValues.TryGetValue(m.Groups[1].Value, out value) ? value : "";
            });
        }

        private static string Escape(string text)
        {
            return text.Replace("\\", "\\\\").Replace("|", "\\|").Replace("\r\n", "\\n").Replace("\r", "\\n").Replace("\n", "\\n");
        }
    }

    public class Fields
    {
        private readonly Document mDocument;

        internal Fields(Document document) { mDocument = document; }

        /// <summary>The DOCPROPERTY fields take the current property values.</summary>
        public int Update()
        {
            mDocument.FieldValues = new Dictionary<string, string>(mDocument.PropertyValues, StringComparer.OrdinalIgnoreCase);
            return 0;
        }
    }

    public class Tables
    {
        private readonly List<object> mContent;

        internal Tables(List<object> content) { mContent = content; }

        public int Count { get { return mContent.OfType<Table>().Count(); } }

        /// <summary>Table by 1-based number.</summary>
        public Table this[int index] { get { return mContent.OfType<Table>().ElementAt(index - 1); } }
    }

    public class Table
    {
        internal readonly Document Document;
        internal readonly List<Row> RowList = new List<Row>();

        internal Table(Document document)
        {
            Document = document;
            Rows = new Rows(this);
        }

        public Rows Rows { get; private set; }

        public Cell Cell(int Row, int Column) { return RowList[Row - 1].CellList[Column - 1]; }
    }

    public class Rows
    {
        private readonly Table mTable;

        internal Rows(Table table) { mTable = table; }

        public int Count { get { return mTable.RowList.Count; } }

        public Row this[int index] { get { return mTable.RowList[index - 1]; } }

        /// <summary>Appends an empty row shaped like the last one.</summary>
        public Row Add()
        {
            Row last = mTable.RowList[mTable.RowList.Count - 1];
            Row row = new Row(mTable);
            foreach (Cell c in last.CellList) row.CellList.Add(new Cell(row) { Span = c.Span });
            mTable.RowList.Add(row);
            return row;
        }
    }

    public class Row
    {
        internal Table Table;
        internal readonly List<Cell> CellList = new List<Cell>();

        internal Row(Table table)
        {
            Table = table;
            Cells = new Cells(this);
        }

        public Cells Cells { get; private set; }

        /// <summary>Selects this row.</summary>
        public void Select()
        {
            Selection s = Table.Document.Application.Selection;
            s.Table = Table;
            s.First = s.Last = Table.RowList.IndexOf(this);
        }

        internal Row Copy(Table table)
        {
            Row row = new Row(table);
            foreach (Cell c in CellList) row.CellList.Add(new Cell(row) { Text = c.Text, Span = c.Span, MergedAbove = c.MergedAbove });
            return row;
        }

        /// <summary>A row line "| a | b |": cells split at "|" not escaped by "\".</summary>
        internal static Row Parse(Table table, string line)
        {
            Row row = new Row(table);
            StringBuilder cell = new StringBuilder();
            for (int i = 1; i < line.Length; i++)
            {
                char ch = line[i];
                if (ch == '\\' && i + 1 < line.Length)
                {
                    char next = line[++i];
                    cell.Append(next == 'n' ? '\n' : next);
                }
                else if (ch == '|')
                {
                    string text = cell.ToString().Trim();
                    row.CellList.Add(new Cell(row) { Text = text == "^" ? "" : text, MergedAbove = text == "^" });
                    cell.Clear();
                }
                else cell.Append(ch);
            }
            return row;
        }
    }

    public class Cells
    {
        private readonly Row mRow;

        internal Cells(Row row) { mRow = row; }

        public int Count { get { return mRow.CellList.Count; } }

        public Cell this[int index] { get { return mRow.CellList[index - 1]; } }
    }

    public class Cell
    {
        internal Row Row;
        internal string Text = "";
        internal int Span = 1;
        internal bool MergedAbove;

        internal Cell(Row row)
        {
            Row = row;
            Range = new Range(this);
        }

        public Range Range { get; private set; }

        /// <summary>Joins MergeTo into this cell: in one row the cells from here to MergeTo become one,
        /// in one column MergeTo becomes part of this cell. Texts are kept, one paragraph each.</summary>
        public void Merge(Cell MergeTo)
        {
            List<Cell> joined;
            if (MergeTo.Row == Row)
            {
                int from = Row.CellList.IndexOf(this), to = Row.CellList.IndexOf(MergeTo);
                joined = Row.CellList.GetRange(from + 1, to - from);
                Row.CellList.RemoveRange(from + 1, to - from);
                Span += joined.Sum(c => c.Span);
            }
            else
            {
                joined = new List<Cell> { MergeTo };
                MergeTo.MergedAbove = true;
            }
            Text = string.Join("\n", new[] { Text }.Concat(joined.Select(c => c.Text)).Where(t => t.Length > 0));
            foreach (Cell c in joined) c.Text = "";
        }
    }

    public class Range
    {
        private readonly Cell mCell;

        internal Range(Cell cell) { mCell = cell; }

        public string Text
        {
            get { return mCell.Text; }
            set { mCell.Text = value ?? ""; }
        }
    }

    /// <summary>The selection: a run of rows of one table.</summary>
    public class Selection
    {
        internal Table Table;
        internal int First, Last;

        /// <summary>Moves (or with wdExtend stretches) the selection Count rows down.</summary>
        public int MoveDown(WdUnits Unit, int Count, WdMovementType Extend)
        {
            int last = Math.Min(Last + Count, Table.RowList.Count - 1);
            int moved = last - Last;
            if (Extend != WdMovementType.wdExtend) First = Math.Min(First + Count, last);
            Last = last;
            return moved;
        }

        public void Copy()
        {
            Table.Document.Application.Clipboard = Table.RowList.GetRange(First, Last - First + 1).Select(r => r.Copy(null)).ToList();
        }

        /// <summary>Inserts the copied rows before the selected rows.</summary>
        public void PasteAppendTable()
        {
            List<Row> rows = Table.Document.Application.Clipboard.Select(r => r.Copy(Table)).ToList();
            Table.RowList.InsertRange(First, rows);
            First += rows.Count;
            Last += rows.Count;
        }
    }
}
