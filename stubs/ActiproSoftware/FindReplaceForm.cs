// Stand-in for the editor vendor's FindReplace sample form (FindReplace.FindReplaceForm) and for
// ActiproSoftware.SyntaxEditor.FindReplaceOptions: find next, replace and replace all over the
// text of a SyntaxEditor.
using System;
using System.Drawing;
using System.Windows.Forms;
using ActiproSoftware.SyntaxEditor;

namespace ActiproSoftware.SyntaxEditor
{
    /// <summary>
    /// This stub keeps only four options, while the library's FindReplaceOptions also offers
    /// choices such as whole-word matching and regular-expression or wildcard search.
    /// </summary>
    public class FindReplaceOptions
    {
        public string FindText { get; set; }
        public string ReplaceText { get; set; }
        public bool MatchCase { get; set; }
        public bool SearchUp { get; set; }
    }
}

namespace FindReplace
{
    public class FindReplaceForm : Form
    {
        private readonly SyntaxEditor editor;
        private readonly FindReplaceOptions options;
        public readonly TextBox txtFind = new TextBox(), txtReplace = new TextBox();
        public readonly CheckBox chkMatchCase = new CheckBox(), chkSearchUp = new CheckBox();
        public readonly Button btnFindNext = new Button(), btnReplace = new Button(), btnReplaceAll = new Button(), btnClose = new Button();
        public readonly Label lblResult = new Label();

        public FindReplaceForm(SyntaxEditor editor, FindReplaceOptions options)
        {
            this.editor = editor;
            this.options = options;
            Text = "Find and Replace";
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(400, 150);
            Add(new Label { Text = "Find what:", Bounds = new Rectangle(8, 12, 80, 20) });
            Add(new Label { Text = "Replace with:", Bounds = new Rectangle(8, 40, 80, 20) });
            txtFind.Bounds = new Rectangle(90, 10, 200, 22); txtFind.Text = options.FindText ?? editor.SelectedView.SelectedText;
            txtReplace.Bounds = new Rectangle(90, 38, 200, 22); txtReplace.Text = options.ReplaceText ?? "";
            chkMatchCase.Text = "Match case"; chkMatchCase.Bounds = new Rectangle(90, 68, 100, 20); chkMatchCase.Checked = options.MatchCase;
            chkSearchUp.Text = "Search up"; chkSearchUp.Bounds = new Rectangle(190, 68, 100, 20); chkSearchUp.Checked = options.SearchUp;
            lblResult.Bounds = new Rectangle(8, 120, 280, 20);
            Button[] buttons = { btnFindNext, btnReplace, btnReplaceAll, btnClose };
            string[] captions = { "&Find Next", "&Replace", "Replace &All", "Close" };
            for (int i = 0; i < buttons.Length; i++) { buttons[i].Text = captions[i]; buttons[i].Bounds = new Rectangle(300, 8 + 30 * i, 90, 24); }
            Add(txtFind, txtReplace, chkMatchCase, chkSearchUp, lblResult, btnFindNext, btnReplace, btnReplaceAll, btnClose);
            AcceptButton = btnFindNext;
            CancelButton = btnClose;
            btnFindNext.Click += (s, e) => FindNext();
            btnReplace.Click += (s, e) => Replace();
            btnReplaceAll.Click += (s, e) => ReplaceAll();
            btnClose.Click += (s, e) => Close();
        }

        private void Add(params Control[] controls) { Controls.AddRange(controls); }

        private void TakeOptions()
        {
            options.FindText = txtFind.Text;
            options.ReplaceText = txtReplace.Text;
            options.MatchCase = chkMatchCase.Checked;
            options.SearchUp = chkSearchUp.Checked;
        }

        private StringComparison Comparison { get { return options.MatchCase ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase; } }

        /// <summary>Selects the next match after the selection (before it when searching up),
        /// going round the end of the text once.</summary>
        public bool FindNext()
        {
            TakeOptions();
            string text = editor.Document.Text.Replace("\r\n", "\n"), find = options.FindText.Replace("\r\n", "\n");
            if (find.Length == 0) return false;
            Selection sel = editor.SelectedView.Selection;
            int at;
            if (options.SearchUp)
            {
                at = sel.StartOffset > 0 ? text.LastIndexOf(find, sel.StartOffset - 1, Comparison) : -1;
                if (at < 0) at = text.LastIndexOf(find, text.Length - 1 < 0 ? 0 : text.Length - 1, Comparison);
            }
            else
            {
                at = text.IndexOf(find, sel.StartOffset + sel.Length, Comparison);
                if (at < 0) at = text.IndexOf(find, 0, Comparison);
            }
            lblResult.Text = at < 0 ? "Text not found" : "";
            if (at < 0) return false;
            editor.SelectRange(at, find.Length);
            editor.View.ScrollToCaret();
            return true;
        }

        /// <summary>Replaces the selection when it is a match, then finds the next one.</summary>
        public void Replace()
        {
            TakeOptions();
            if (editor.SelectedView.SelectedText.Equals(options.FindText, Comparison) && options.FindText.Length > 0 && !editor.Document.ReadOnly)
                editor.Document.Modify(DocumentModificationType.Replace, editor.SelectedView.Selection.StartOffset, editor.SelectedView.Selection.Length, Document.Normalize(options.ReplaceText));
            FindNext();
        }

        /// <summary>Replaces every match in one step (one undo).</summary>
        public int ReplaceAll()
        {
            TakeOptions();
            string text = editor.Document.Text.Replace("\r\n", "\n"), find = options.FindText.Replace("\r\n", "\n");
            string with = Document.Normalize(options.ReplaceText);
            if (find.Length == 0 || editor.Document.ReadOnly) return 0;
            System.Text.StringBuilder result = new System.Text.StringBuilder();
            int count = 0, from = 0, at;
            while ((at = text.IndexOf(find, from, Comparison)) >= 0)
            {
                result.Append(text, from, at - from).Append(with);
                from = at + find.Length;
                count++;
            }
            result.Append(text, from, text.Length - from);
            if (count > 0) editor.Document.Modify(DocumentModificationType.ReplaceAll, 0, text.Length, result.ToString());
            lblResult.Text = count + " occurrence(s) replaced";
            return count;
        }
    }
}
