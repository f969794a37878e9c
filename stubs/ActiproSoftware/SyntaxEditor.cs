// Stand-in for ActiproSoftware.SyntaxEditor.SyntaxEditor: a text editor control on a Windows Forms
// RichTextBox, with caret, selection, clipboard, go-to-line, undo/redo keys, the IntelliPrompt
// member list and printing. Written from the calls of the XML editor control; syntax colouring
// (rendering) is not rebuilt.
using System;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

namespace ActiproSoftware.SyntaxEditor
{
    public class Selection
    {
        private readonly SyntaxEditor ed;
        internal Selection(SyntaxEditor e) { ed = e; }
        public int StartOffset { get { return ed.View.SelectionStart; } }
        public int Length { get { return ed.View.SelectedText.Length; } }
        public void SelectAll() { ed.SelectRange(0, ed.Document.Length); }
    }

    public class SelectionEventArgs : EventArgs
    {
        internal SelectionEventArgs(DocumentPosition p, int column, Selection s)
        { DisplayCaretDocumentPosition = p; DisplayCaretCharacterColumn = column; Selection = s; }
        public DocumentPosition DisplayCaretDocumentPosition { get; private set; }
        public int DisplayCaretCharacterColumn { get; private set; }
        public Selection Selection { get; private set; }
    }

    public class Caret
    {
        private readonly SyntaxEditor ed;
        internal Caret(SyntaxEditor e) { ed = e; }
        /// <summary>Offset in the text, a line end counting as one character.</summary>
        public int Offset
        {
            get { return ed.View.SelectionStart + ed.View.SelectedText.Length; }
            set { ed.SelectRange(value, 0); }
        }
        /// <summary>Line and character, both from 0.</summary>
        public DocumentPosition DocumentPosition { get { return ed.Document.OffsetToPosition(Offset); } }
    }

    public class EditorView
    {
        private readonly SyntaxEditor ed;
        internal EditorView(SyntaxEditor e) { ed = e; Selection = new Selection(e); }
        public Selection Selection { get; private set; }
        public string SelectedText { get { return ed.View.SelectedText.Replace("\n", "\r\n"); } }

        public void CopyToClipboard() { if (Selection.Length > 0) Clipboard.SetText(SelectedText); }

        public void CutToClipboard()
        {
            if (Selection.Length == 0 || ed.Document.ReadOnly) return;
            CopyToClipboard();
            ed.Document.Modify(DocumentModificationType.Cut, Selection.StartOffset, Selection.Length, "");
        }

        public void PasteFromClipboard()
        {
            if (!Clipboard.ContainsText() || ed.Document.ReadOnly) return;
            ed.Document.Modify(DocumentModificationType.Paste, Selection.StartOffset, Selection.Length, Document.Normalize(Clipboard.GetText()));
        }

        /// <summary>Deletes the selection, or the character after the caret when nothing is selected.</summary>
        public void Delete()
        {
            if (ed.Document.ReadOnly) return;
            ed.Document.Modify(DocumentModificationType.Delete, Selection.StartOffset, Math.Max(1, Selection.Length), "");
        }

        /// <summary>Puts the caret at the start of the line (from 0) and scrolls it into view.</summary>
        public void GoToLine(int line)
        {
            line = Math.Max(0, Math.Min(line, ed.Document.Lines.Count - 1));
            ed.SelectRange(ed.Document.PositionToOffset(new DocumentPosition(line, 0)), 0);
            ed.View.ScrollToCaret();
        }
    }

    public class PrintSettings { public string DocumentTitle { get; set; } }

    public class SyntaxEditor : Control
    {
        internal readonly RichTextBox View = new RichTextBox();
        private Document document;
        private bool updatingView;
        private int lastCaret = -1, lastLength = -1;

        public SyntaxEditor()
        {
            View.Multiline = true;
            View.WordWrap = false;
            View.AcceptsTab = true;
            View.DetectUrls = false;
            View.HideSelection = false;
            View.ScrollBars = RichTextBoxScrollBars.Both;
            View.Dock = DockStyle.Fill;
            View.Font = new Font(FontFamily.GenericMonospace, 10f);
            Controls.Add(View);
            Caret = new Caret(this);
            SelectedView = new EditorView(this);
            IntelliPrompt = new IntelliPrompt(this);
            PrintSettings = new PrintSettings();
            Document = new Document();
            View.TextChanged += ViewTextChanged;
            View.KeyDown += ViewKeyDown;
            View.KeyPress += (s, e) => { IntelliPrompt.MemberList.OnKeyPress(e); if (!e.Handled) OnKeyPress(e); };
            View.KeyUp += (s, e) => ReportSelection();
            View.MouseUp += (s, e) => ReportSelection();
            View.SelectionChanged += (s, e) => ReportSelection();
        }

        public event EventHandler<DocumentModificationEventArgs> DocumentTextChanged;
        public event EventHandler<SelectionEventArgs> SelectionChanged;
        public event EventHandler<UndoRedoStateChangedEventArgs> DocumentUndoRedoStateChanged;

        public Caret Caret { get; private set; }
        public EditorView SelectedView { get; private set; }
        public IntelliPrompt IntelliPrompt { get; private set; }
        public PrintSettings PrintSettings { get; private set; }
        /// <summary>
        /// Both flags are only stored here, so the view never draws bracket highlights or a line
        /// number margin whatever they hold, unlike the Actipro editor, which shows or hides these
        /// from them.
        /// </summary>
        public bool BracketHighlightingVisible { get; set; }
        public bool LineNumberMarginVisible { get; set; }

        public override Font Font { get { return View.Font; } set { View.Font = value; } }
        public override ContextMenu ContextMenu { get { return View.ContextMenu; } set { View.ContextMenu = value; } }
        public override Cursor Cursor { get { return View.Cursor; } set { View.Cursor = value; } }
        public new bool Focus() { return View.Focus(); }

        public Document Document
        {
            get { return document; }
            set
            {
                if (document != null) { document.Changed -= DocumentChanged; document.UndoRedoStateChanged -= UndoStateChanged; document.ReadOnlyChanged -= ReadOnlyChanged; }
                document = value;
                document.Changed += DocumentChanged;
                document.UndoRedoStateChanged += UndoStateChanged;
                document.ReadOnlyChanged += ReadOnlyChanged;
                SetViewText(0);
                View.ReadOnly = document.ReadOnly;
            }
        }

        internal void SelectRange(int start, int length)
        {
            start = Math.Max(0, Math.Min(start, document.Length));
            View.Select(start, Math.Max(0, Math.Min(length, document.Length - start)));
            ReportSelection();
        }

        private void SetViewText(int caret)
        {
            updatingView = true;
            try { View.Text = document.RawText; } finally { updatingView = false; }
            SelectRange(caret, 0);
        }

        private void ReadOnlyChanged(object sender, EventArgs e) { View.ReadOnly = document.ReadOnly; }

        private void UndoStateChanged(object sender, EventArgs e)
        {
            if (DocumentUndoRedoStateChanged != null) DocumentUndoRedoStateChanged(this, new UndoRedoStateChangedEventArgs());
        }

        /// <summary>A change made through the document (not typed in the view) is shown in the
        /// view, and the caret follows it.</summary>
        private void DocumentChanged(object sender, DocumentModificationEventArgs e)
        {
            DocumentModification m = e.Modification;
            if (View.Text != document.RawText)
            {
                int caret = Caret.Offset, end = m.Offset + m.DeletedText.Length;
                if (m.Type == DocumentModificationType.SetText) caret = 0;
                else if (caret >= end) caret += m.InsertedText.Length - m.DeletedText.Length;
                else if (caret >= m.Offset) caret = m.Offset + m.InsertedText.Length;
                SetViewText(caret);
            }
            if (DocumentTextChanged != null) DocumentTextChanged(this, e);
            ReportSelection();
        }

        /// <summary>Text typed or deleted in the view becomes one document modification.</summary>
        private void ViewTextChanged(object sender, EventArgs e)
        {
            if (updatingView) return;
            string now = Document.Normalize(View.Text), old = document.RawText;
            int start = 0;
            while (start < now.Length && start < old.Length && now[start] == old[start]) start++;
            int tail = 0;
            while (tail < now.Length - start && tail < old.Length - start && now[now.Length - 1 - tail] == old[old.Length - 1 - tail]) tail++;
            string inserted = now.Substring(start, now.Length - start - tail);
            int deleted = old.Length - start - tail;
            document.Modify(inserted.Length == 0 ? DocumentModificationType.Delete : DocumentModificationType.Typing, start, deleted, inserted);
        }

        private void ViewKeyDown(object sender, KeyEventArgs e)
        {
            if (IntelliPrompt.MemberList.OnKeyDown(e)) { e.Handled = e.SuppressKeyPress = true; return; }
            if (e.Control && e.KeyCode == Keys.Z) { document.UndoRedo.Undo(); e.Handled = e.SuppressKeyPress = true; }
            else if (e.Control && e.KeyCode == Keys.Y) { document.UndoRedo.Redo(); e.Handled = e.SuppressKeyPress = true; }
            else if (e.Control && e.KeyCode == Keys.X) { SelectedView.CutToClipboard(); e.Handled = e.SuppressKeyPress = true; }
            else if (e.Control && e.KeyCode == Keys.V) { SelectedView.PasteFromClipboard(); e.Handled = e.SuppressKeyPress = true; }
        }

        internal void ReportSelection()
        {
            int length = View.SelectedText.Length, caret = View.SelectionStart + length;
            if (caret == lastCaret && length == lastLength) return;
            lastCaret = caret;
            lastLength = length;
            if (SelectionChanged == null) return;
            DocumentPosition p = Caret.DocumentPosition;
            string line = document.Lines[p.Line].Text;
            int column = 0;
            for (int i = 0; i < p.Character; i++) column = line[i] == '\t' ? (column / document.TabSize + 1) * document.TabSize : column + 1;
            SelectionChanged(this, new SelectionEventArgs(p, column, SelectedView.Selection));
        }

        /// <summary>The caret's place on screen, below its line, for the member list.</summary>
        internal Point CaretPoint()
        {
            Point p = View.GetPositionFromCharIndex(Math.Min(Caret.Offset, Math.Max(0, document.Length - 1)));
            if (Caret.Offset >= document.Length && document.Length > 0 && document.RawText[document.Length - 1] != '\n')
                p.X += TextRenderer.MeasureText(document.RawText.Substring(document.Length - 1), View.Font).Width;
            p.Y += View.Font.Height;
            return p;
        }

        public void PrintPreview()
        {
            using (PrintPreviewDialog dialog = new PrintPreviewDialog())
            {
                dialog.Document = CreatePrintDocument();
                dialog.ShowDialog(FindForm());
            }
        }

        public void Print(bool showDialog)
        {
            PrintDocument pd = CreatePrintDocument();
            if (showDialog)
                using (PrintDialog dialog = new PrintDialog())
                {
                    dialog.Document = pd;
                    if (dialog.ShowDialog(FindForm()) != DialogResult.OK) return;
                }
            pd.Print();
        }

        /// <summary>Pages of the text lines, the title at the head of each page.</summary>
        private PrintDocument CreatePrintDocument()
        {
            PrintDocument pd = new PrintDocument();
            pd.DocumentName = PrintSettings.DocumentTitle ?? "";
            int next = 0;
            pd.BeginPrint += (s, e) => next = 0;
            pd.PrintPage += (s, e) =>
            {
                Font font = View.Font;
                if (!pd.PrintController.IsPreview && Type.GetType("Mono.Runtime") != null)
                    e.Graphics.Transform = new System.Drawing.Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0); // Mono's printer Graphics takes points, not 1/100 inch, and keeps its transform from page to page
                float y = e.MarginBounds.Top, h = font.GetHeight(e.Graphics);
                e.Graphics.DrawString(pd.DocumentName, font, Brushes.Black, e.MarginBounds.Left, y);
                y += 2 * h;
                string[] lines = document.RawText.Split('\n');
                int first = next;
                while (next < lines.Length && y + h <= e.MarginBounds.Bottom)
                {
                    e.Graphics.DrawString(lines[next++].Replace("\t", new string(' ', document.TabSize)), font, Brushes.Black, e.MarginBounds.Left, y);
                    y += h;
                }
                e.HasMorePages = next < lines.Length && next > first; // a page with no room for a line ends it
            };
            return pd;
        }
    }
}
