// Stand-in for the Internet Explorer ActiveX control wrapper AxSHDocVw.AxWebBrowser and the
// SHDocVw command enums, as used by the mapping editor's result pane: a plain control that shows
// the text of the navigated document (no HTML rendering) and searches it on OLECMDID_FIND.
using System;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;

namespace SHDocVw
{
    public enum OLECMDID { OLECMDID_FIND = 32 }
    public enum OLECMDEXECOPT { OLECMDEXECOPT_DODEFAULT = 0, OLECMDEXECOPT_PROMPTUSER = 1, OLECMDEXECOPT_DONTPROMPTUSER = 2 }
}

namespace AxSHDocVw
{
    public class AxWebBrowser : UserControl, ISupportInitialize
    {
        private readonly TextBox text = new TextBox { Multiline = true, ReadOnly = true, Dock = DockStyle.Fill,
            ScrollBars = ScrollBars.Both, WordWrap = false, BackColor = SystemColors.Window };
        private string location;

        public AxWebBrowser() { Controls.Add(text); }

        /// <summary>Kept for the designer; the stand-in has no ActiveX state.</summary>
        public AxHost.State OcxState { get; set; }

        /// <summary>The address last navigated to; null before the first navigation.</summary>
        public string LocationURL { get { return location; } }

        /// <summary>The text shown.</summary>
        public string DocumentText { get { return text.Text; } }

        public void BeginInit() { }
        public void EndInit() { }

        /// <summary>Shows the text of a local file (path or file: URL); "about:blank" shows nothing.</summary>
        public void Navigate(string URL)
        {
            location = URL;
            string path = URL;
            Uri uri;
            if (Uri.TryCreate(URL, UriKind.Absolute, out uri) && uri.IsFile) path = uri.LocalPath;
            try { text.Text = File.Exists(path) ? File.ReadAllText(path) : ""; }
            catch (IOException) { text.Text = ""; }
        }

        /// <summary>OLECMDID_FIND asks for a text and selects its next occurrence.</summary>
        public void ExecWB(SHDocVw.OLECMDID cmdID, SHDocVw.OLECMDEXECOPT cmdexecopt, object pvaIn, object pvaOut)
        {
            if (cmdID != SHDocVw.OLECMDID.OLECMDID_FIND) return;
            string what = Microsoft.VisualBasic.Interaction.InputBox("Find what:", "Find", "", -1, -1);
            if (what.Length == 0) return;
            int start = text.SelectionStart + text.SelectionLength;
            int at = text.Text.IndexOf(what, Math.Min(start, text.TextLength), StringComparison.OrdinalIgnoreCase);
            if (at < 0) at = text.Text.IndexOf(what, StringComparison.OrdinalIgnoreCase);
            if (at >= 0) { text.Select(at, what.Length); text.ScrollToCaret(); text.Focus(); }
        }
    }
}
