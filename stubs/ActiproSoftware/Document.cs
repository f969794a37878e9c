// Stand-in for ActiproSoftware.SyntaxEditor: the text document (text, lines, positions,
// modifications, undo/redo). Written from the calls of the XML editor control; no colouring.
using System;
using System.Collections.Generic;
using System.Xml;

namespace ActiproSoftware.SyntaxEditor
{
    /// <summary>Why the text changed. The editor control reacts to 0 (a member list entry was
    /// chosen) and marks its own follow-up edits with 9.</summary>
    public enum DocumentModificationType
    {
        AutoComplete = 0, Typing = 1, Delete = 2, Paste = 3, Cut = 4,
        Undo = 5, Redo = 6, Replace = 7, ReplaceAll = 8, Custom = 9, SetText = 10
    }

    public enum OutliningMode { None, Automatic, Manual }

    /// <summary>
    /// This stub only stores the mode and builds no outlining regions, whereas the real
    /// SyntaxEditor collapses and expands regions through its outlining manager.
    /// </summary>
    public class OutliningManager { public OutliningMode Mode { get; set; } }

    public class DocumentPosition
    {
        public DocumentPosition(int line, int character) { Line = line; Character = character; }
        public int Line { get; private set; }
        public int Character { get; private set; }
    }

    public class DocumentModification
    {
        internal DocumentModification(DocumentModificationType type, int offset, string deleted, string inserted)
        { Type = type; Offset = offset; DeletedText = deleted; InsertedText = inserted; }
        public DocumentModificationType Type { get; private set; }
        public int Offset { get; private set; }
        public string DeletedText { get; internal set; }
        public string InsertedText { get; internal set; }
    }

    public class DocumentModificationEventArgs : EventArgs
    {
        internal DocumentModificationEventArgs(Document d, DocumentModification m) { Document = d; Modification = m; }
        public Document Document { get; private set; }
        public DocumentModification Modification { get; private set; }
    }

    public class UndoRedoStateChangedEventArgs : EventArgs { }

    public class DocumentLine
    {
        internal DocumentLine(string text) { Text = text; }
        /// <summary>The line without its line end.</summary>
        public string Text { get; private set; }
    }

    public class DocumentLineCollection
    {
        private readonly Document doc;
        internal DocumentLineCollection(Document d) { doc = d; }
        public int Count { get { return doc.RawText.Split('\n').Length; } }
        public DocumentLine this[int index] { get { return new DocumentLine(doc.RawText.Split('\n')[index]); } }
    }

    /// <summary>Undo and redo over the document's modifications, one step per modification
    /// (consecutive typing at one place is one step).</summary>
    public class UndoRedoManager
    {
        private readonly Document doc;
        internal readonly List<DocumentModification> UndoStack = new List<DocumentModification>();
        internal readonly List<DocumentModification> RedoStack = new List<DocumentModification>();
        internal UndoRedoManager(Document d) { doc = d; }
        public bool CanUndo { get { return UndoStack.Count > 0; } }
        public bool CanRedo { get { return RedoStack.Count > 0; } }

        public void Undo() { Step(UndoStack, RedoStack, DocumentModificationType.Undo); }
        public void Redo() { Step(RedoStack, UndoStack, DocumentModificationType.Redo); }

        private void Step(List<DocumentModification> from, List<DocumentModification> to, DocumentModificationType type)
        {
            if (from.Count == 0) return;
            DocumentModification m = from[from.Count - 1];
            from.RemoveAt(from.Count - 1);
            // Puts back what the step deleted; the inverse goes on the other stack.
            DocumentModification back = doc.Apply(type, m.Offset, m.InsertedText.Length, m.DeletedText, false);
            to.Add(new DocumentModification(m.Type, m.Offset, m.InsertedText, m.DeletedText));
            doc.Raise(back);
        }

        internal void Record(DocumentModification m)
        {
            RedoStack.Clear();
            DocumentModification last = UndoStack.Count > 0 ? UndoStack[UndoStack.Count - 1] : null;
            if (last != null && m.Type == DocumentModificationType.Typing && last.Type == m.Type
                && m.DeletedText.Length == 0 && last.DeletedText.Length == 0
                && m.Offset == last.Offset + last.InsertedText.Length && m.InsertedText != "\n")
                last.InsertedText += m.InsertedText;
            else
                UndoStack.Add(m);
        }
    }

    /// <summary>The text of the editor. Text is read with CRLF line ends; offsets count a line
    /// end as one character.</summary>
    public class Document
    {
        private string text = "";
        private bool readOnly;
        private int tabSize;

        public Document()
        {
            Lines = new DocumentLineCollection(this);
            UndoRedo = new UndoRedoManager(this);
            Outlining = new OutliningManager();
            TabSize = 4;
        }

        internal event EventHandler<DocumentModificationEventArgs> Changed;
        internal event EventHandler UndoRedoStateChanged;
        internal event EventHandler ReadOnlyChanged;

        internal string RawText { get { return text; } }

        public string Text
        {
            get { return text.Replace("\n", "\r\n"); }
            set
            {
                // Loading text is no edit: the undo history starts empty.
                DocumentModification m = Apply(DocumentModificationType.SetText, 0, text.Length, Normalize(value), false);
                UndoRedo.UndoStack.Clear();
                UndoRedo.RedoStack.Clear();
                if (m != null) Raise(m);
            }
        }

        public int Length { get { return text.Length; } }
        public DocumentLineCollection Lines { get; private set; }
        public UndoRedoManager UndoRedo { get; private set; }
        public OutliningManager Outlining { get; private set; }
        public bool Modified { get; set; }

        /// <summary>Columns per tab; a value below 1 is refused and the old one kept.</summary>
        public int TabSize
        {
            get { return tabSize; }
            set { if (value < 1) throw new ArgumentOutOfRangeException("value"); tabSize = value; }
        }

        public string LanguageFile { get; private set; }

        public bool ReadOnly
        {
            get { return readOnly; }
            set { readOnly = value; if (ReadOnlyChanged != null) ReadOnlyChanged(this, EventArgs.Empty); }
        }

        /// <summary>Reads the language definition file (it must be well-formed XML). The colours
        /// it defines are not drawn.</summary>
        public void LoadLanguageFromXml(string path, int encryptionKey)
        {
            // Here the file is only checked to be well-formed XML and encryptionKey is ignored;
            // the real method builds a syntax language from the definition.
            new XmlDocument().Load(path);
            LanguageFile = path;
        }

        public int PositionToOffset(DocumentPosition position)
        {
            string[] lines = text.Split('\n');
            int offset = 0;
            for (int i = 0; i < position.Line && i < lines.Length; i++) offset += lines[i].Length + 1;
            return Math.Min(offset + position.Character, text.Length);
        }

        public DocumentPosition OffsetToPosition(int offset)
        {
            offset = Math.Max(0, Math.Min(offset, text.Length));
            int lineStart = offset == 0 ? 0 : text.LastIndexOf('\n', offset - 1) + 1;
            int line = 0;
            for (int i = 0; i < lineStart; i++) if (text[i] == '\n') line++;
            return new DocumentPosition(line, offset - lineStart);
        }

        public void DeleteText(DocumentModificationType type, int offset, int length) { Modify(type, offset, length, ""); }

        public void InsertText(DocumentModificationType type, int offset, string value) { Modify(type, offset, 0, Normalize(value)); }

        internal static string Normalize(string s) { return (s ?? "").Replace("\r\n", "\n").Replace('\r', '\n'); }

        /// <summary>Replaces length characters at offset, records the step and raises the change.</summary>
        internal void Modify(DocumentModificationType type, int offset, int length, string inserted)
        {
            DocumentModification m = Apply(type, offset, length, inserted, true);
            if (m != null) Raise(m);
        }

        internal DocumentModification Apply(DocumentModificationType type, int offset, int length, string inserted, bool record)
        {
            offset = Math.Max(0, Math.Min(offset, text.Length));
            length = Math.Max(0, Math.Min(length, text.Length - offset));
            string deleted = text.Substring(offset, length);
            if (deleted.Length == 0 && inserted.Length == 0) return null;
            text = text.Substring(0, offset) + inserted + text.Substring(offset + length);
            Modified = true;
            DocumentModification m = new DocumentModification(type, offset, deleted, inserted);
            if (record) UndoRedo.Record(new DocumentModification(type, offset, deleted, inserted));
            return m;
        }

        private bool reportedCanUndo, reportedCanRedo;

        /// <summary>Raises the change, then the undo/redo state change when CanUndo or CanRedo moved.</summary>
        internal void Raise(DocumentModification m)
        {
            if (Changed != null) Changed(this, new DocumentModificationEventArgs(this, m));
            if (reportedCanUndo == UndoRedo.CanUndo && reportedCanRedo == UndoRedo.CanRedo) return;
            reportedCanUndo = UndoRedo.CanUndo;
            reportedCanRedo = UndoRedo.CanRedo;
            if (UndoRedoStateChanged != null) UndoRedoStateChanged(this, EventArgs.Empty);
        }
    }
}
