// Stand-in for ComponentOne C1FlexGrid (C1.Win.C1FlexGrid): the grid the preparation edit form places in its
// composition panel. The form's code never fills it (the composition is shown by a DataGrid), so it is a
// plain control with its colours and the style definitions the designer gives it.
using System.ComponentModel;
using System.Windows.Forms;

namespace C1.Win.C1FlexGrid
{
    /// <summary>Cell style definitions, kept as the text the designer passes.</summary>
    public class CellStyleCollection
    {
        private readonly string mDefinition;

        public CellStyleCollection(string definition) { mDefinition = definition ?? ""; }

        public override string ToString() { return mDefinition; }
    }

    public class C1FlexGrid : Control, ISupportInitialize
    {
        public C1FlexGrid() { Styles = new CellStyleCollection(""); }

        public CellStyleCollection Styles { get; set; }

        public void BeginInit() { SuspendLayout(); }
        public void EndInit() { ResumeLayout(); }
    }
}
