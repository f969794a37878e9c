// Stand-in for ActiproSoftware.SyntaxEditor's IntelliPrompt member list: a pop-up list shown at
// the caret. Up/Down/PageUp/PageDown choose, Enter, Tab or a double click insert the chosen text
// at the caret (a modification of type AutoComplete), Escape closes it.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace ActiproSoftware.SyntaxEditor
{
    /// <summary>
    /// Keeps the member-list items in a list that runs parallel to the ListBox's own items, so a
    /// selected index points at the same item in both. Show sizes the box from the font, image and
    /// text widths and places it at the caret, kept inside the editor's width. While the box is
    /// visible, OnKeyDown handles the navigation keys, and OnKeyPress closes the list when a typed
    /// character is outside a non-empty AllowedCharacters.
    /// </summary>
    public struct CharInterval
    {
        public CharInterval(char first, char last) { First = first; Last = last; }
        public char First;
        public char Last;
        public bool Contains(char c) { return c >= First && c <= Last; }
    }

    public class CharIntervalCollection : List<CharInterval>
    {
        public bool Contains(char c) { foreach (CharInterval i in this) if (i.Contains(c)) return true; return false; }
    }

    public class IntelliPromptMemberListItem
    {
        public IntelliPromptMemberListItem(string text, int imageIndex) { Text = text; ImageIndex = imageIndex; }
        public string Text { get; set; }
        public int ImageIndex { get; set; }
        public override string ToString() { return Text; }
    }

    public class IntelliPrompt
    {
        internal IntelliPrompt(SyntaxEditor editor) { MemberList = new IntelliPromptMemberList(editor); }
        public IntelliPromptMemberList MemberList { get; private set; }
    }

    public class IntelliPromptMemberList
    {
        private readonly SyntaxEditor ed;
        private readonly ListBox box = new ListBox();
        private readonly List<IntelliPromptMemberListItem> items = new List<IntelliPromptMemberListItem>();

        internal IntelliPromptMemberList(SyntaxEditor editor)
        {
            ed = editor;
            AllowedCharacters = new CharIntervalCollection();
            box.Visible = false;
            box.TabStop = false;
            box.IntegralHeight = false;
            box.DrawMode = DrawMode.OwnerDrawFixed;
            box.DrawItem += DrawItem;
            box.DoubleClick += (s, e) => Complete();
            box.MouseUp += (s, e) => ed.View.Focus();
            ed.Controls.Add(box);
            box.BringToFront();
        }

        public ImageList ImageList { get; set; }
        public CharIntervalCollection AllowedCharacters { get; private set; }
        public int Count { get { return items.Count; } }
        public bool Visible { get { return box.Visible; } }
        public IntelliPromptMemberListItem this[int index] { get { return items[index]; } }

        public IntelliPromptMemberListItem SelectedItem
        {
            get { return box.SelectedIndex < 0 ? null : items[box.SelectedIndex]; }
            set { box.SelectedIndex = items.IndexOf(value); }
        }

        public void Add(IntelliPromptMemberListItem item) { items.Add(item); box.Items.Add(item); }

        public void Clear() { items.Clear(); box.Items.Clear(); AllowedCharacters.Clear(); }

        /// <summary>Shows the list below the caret.</summary>
        public void Show()
        {
            if (items.Count == 0) return;
            box.ItemHeight = Math.Max(ed.View.Font.Height, ImageList == null ? 0 : ImageList.ImageSize.Height) + 2;
            int width = 120;
            foreach (IntelliPromptMemberListItem i in items) width = Math.Max(width, TextRenderer.MeasureText(i.Text, box.Font).Width + 40);
            Point p = ed.CaretPoint();
            box.SetBounds(Math.Max(0, Math.Min(p.X, ed.Width - width)), p.Y, width, box.ItemHeight * Math.Min(items.Count, 8) + 4);
            if (box.SelectedIndex < 0) box.SelectedIndex = 0;
            box.Visible = true;
            box.BringToFront();
        }

        public void Abort() { box.Visible = false; }

        /// <summary>Inserts the chosen item's text at the caret and closes the list.</summary>
        public void Complete()
        {
            IntelliPromptMemberListItem item = SelectedItem;
            box.Visible = false;
            ed.View.Focus();
            if (item != null && !ed.Document.ReadOnly)
                ed.Document.Modify(DocumentModificationType.AutoComplete, ed.Caret.Offset, 0, item.Text);
        }

        internal bool OnKeyDown(KeyEventArgs e)
        {
            if (!box.Visible) return false;
            switch (e.KeyCode)
            {
                case Keys.Enter: case Keys.Tab: Complete(); return true;
                case Keys.Escape: Abort(); return true;
                case Keys.Up: Move(-1); return true;
                case Keys.Down: Move(1); return true;
                case Keys.PageUp: Move(-8); return true;
                case Keys.PageDown: Move(8); return true;
            }
            return false;
        }

        internal void OnKeyPress(KeyPressEventArgs e)
        {
            if (box.Visible && AllowedCharacters.Count > 0 && !AllowedCharacters.Contains(e.KeyChar)) Abort();
        }

        private void Move(int by) { box.SelectedIndex = Math.Max(0, Math.Min(items.Count - 1, box.SelectedIndex + by)); }

        private void DrawItem(object sender, DrawItemEventArgs e)
        {
            if (e.Index < 0) return;
            e.DrawBackground();
            IntelliPromptMemberListItem item = items[e.Index];
            int x = e.Bounds.Left + 2;
            if (ImageList != null && item.ImageIndex >= 0 && item.ImageIndex < ImageList.Images.Count)
            {
                ImageList.Draw(e.Graphics, x, e.Bounds.Top + 1, item.ImageIndex);
                x += ImageList.ImageSize.Width + 2;
            }
            TextRenderer.DrawText(e.Graphics, item.Text, box.Font, new Point(x, e.Bounds.Top + 1), e.ForeColor);
        }
    }
}
