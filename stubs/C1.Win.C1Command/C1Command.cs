// Stand-in for ComponentOne C1Command (C1.Win.C1Command): the command menu of the main window
// (C1MainMenu, C1CommandHolder, C1Command, C1CommandMenu, C1CommandLink, ClickEventArgs), drawn on a
// WinForms MenuStrip. Each link shows one menu item (its own text, else the command's); a command
// menu with links opens them as a drop-down; choosing an item raises the linked command's Click.
// A hidden command hides its items, a delimiter link gets a separator before it.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace C1.Win.C1Command
{
    public class ClickEventArgs : EventArgs
    {
    }

    public delegate void ClickEventHandler(object sender, ClickEventArgs e);

    [Flags]
    public enum ButtonLookFlags
    {
        Default = 0,
        Text = 1,
    }

    /// <summary>Links shown by a main menu or a command menu; the owner is told of each new link.</summary>
    public class C1CommandLinks : IEnumerable
    {
        private readonly List<C1CommandLink> mLinks = new List<C1CommandLink>();
        private readonly Action<C1CommandLink> mAdded;

        internal C1CommandLinks(Action<C1CommandLink> added) { mAdded = added; }

        public int Count { get { return mLinks.Count; } }
        public C1CommandLink this[int index] { get { return mLinks[index]; } }

        public int Add(C1CommandLink link)
        {
            mLinks.Add(link);
            mAdded(link);
            return mLinks.Count - 1;
        }

        public IEnumerator GetEnumerator() { return mLinks.GetEnumerator(); }
    }

    public class C1Command : Component
    {
        private string mText = "";
        private bool mVisible = true;
        internal readonly List<C1CommandLink> Links = new List<C1CommandLink>();

        public event ClickEventHandler Click;

        public string Name { get; set; }

        public string Text
        {
            get { return mText; }
            set { mText = value ?? ""; UpdateLinks(); }
        }

        /// <summary>False hides every menu item linked to this command.</summary>
        public bool Visible
        {
            get { return mVisible; }
            set { mVisible = value; UpdateLinks(); }
        }

        internal void UpdateLinks()
        {
            foreach (C1CommandLink link in Links) link.UpdateItem();
        }

        protected virtual void OnClick(ClickEventArgs e)
        {
            if (Click != null) Click(this, e);
        }

        internal void RaiseClick() { OnClick(new ClickEventArgs()); }
    }

    /// <summary>A command that opens its own links as a drop-down; without links it is clicked like a command.</summary>
    public class C1CommandMenu : C1Command
    {
        private Font mFont;

        public C1CommandMenu() { CommandLinks = new C1CommandLinks(l => UpdateLinks()); }

        public C1CommandLinks CommandLinks { get; private set; }

        /// <summary>Font of the drop-down.</summary>
        public Font Font
        {
            get { return mFont; }
            set { mFont = value; UpdateLinks(); }
        }
    }

    /// <summary>One entry of a menu: shows its command as a menu item (with a separator before it when Delimiter is set).</summary>
    public class C1CommandLink : Component
    {
        private C1Command mCommand;
        private string mText = "";
        private bool mDelimiter;
        internal readonly ToolStripMenuItem Item = new ToolStripMenuItem();
        internal readonly ToolStripSeparator Separator = new ToolStripSeparator();

        public C1CommandLink()
        {
            Separator.Available = false;
            Item.Click += (s, e) => { if (mCommand != null) mCommand.RaiseClick(); };
        }

        public C1Command Command
        {
            get { return mCommand; }
            set
            {
                if (mCommand != null) mCommand.Links.Remove(this);
                mCommand = value;
                if (mCommand != null) mCommand.Links.Add(this);
                UpdateItem();
            }
        }

        /// <summary>Text of this entry; when empty the command's text is shown.</summary>
        public string Text
        {
            get { return mText; }
            set { mText = value ?? ""; UpdateItem(); }
        }

        public bool Delimiter
        {
            get { return mDelimiter; }
            set { mDelimiter = value; UpdateItem(); }
        }

        public ButtonLookFlags ButtonLook { get; set; }

        internal void UpdateItem()
        {
            Item.Text = mText.Length > 0 ? mText : (mCommand == null ? "" : mCommand.Text);
            Item.Available = mCommand == null || mCommand.Visible;
            Separator.Available = mDelimiter && Item.Available;
            C1CommandMenu menu = mCommand as C1CommandMenu;
            if (menu == null) return;
            Item.DropDownItems.Clear();
            foreach (C1CommandLink link in menu.CommandLinks)
                Item.DropDownItems.AddRange(new ToolStripItem[] { link.Separator, link.Item });
            if (menu.Font != null) Item.DropDown.Font = menu.Font;
        }
    }

    /// <summary>The menu bar of a form, one top-level item per link.</summary>
    public class C1MainMenu : MenuStrip
    {
        public C1MainMenu()
        {
            CommandLinks = new C1CommandLinks(l => Items.AddRange(new ToolStripItem[] { l.Separator, l.Item }));
        }

        public C1CommandLinks CommandLinks { get; private set; }

        public C1CommandHolder CommandHolder { get; set; }

        /// <summary>Enabled and ForeColor show at once (Mono's MenuStrip does not repaint its items for them).</summary>
        protected override void OnEnabledChanged(EventArgs e)
        {
            base.OnEnabledChanged(e);
            Invalidate();
        }

        protected override void OnForeColorChanged(EventArgs e)
        {
            base.OnForeColorChanged(e);
            Invalidate();
        }
    }

    /// <summary>Strings of the command UI, kept as the designer sets them.</summary>
    public class UIStrings
    {
        public string[] Content { get; set; }
    }

    /// <summary>The commands of a form.</summary>
    public class C1CommandHolder : Component, ISupportInitialize
    {
        public C1CommandHolder()
        {
            Commands = new List<C1Command>();
            UIStrings = new UIStrings();
        }

        public List<C1Command> Commands { get; private set; }

        public Form Owner { get; set; }

        public UIStrings UIStrings { get; private set; }

        public void BeginInit() { }

        public void EndInit() { }
    }
}
