// Stands in for ICSharpCode.TextEditor (the editor control): a painted text area that edits its
// document, colours it by the document's highlighting mode and shows its markers, with only the
// members DLSQLEditor calls.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using ICSharpCode.TextEditor.Document;

namespace ICSharpCode.TextEditor.Actions
{
    /// <summary>
    /// A TextEditorControl owns one TextAreaControl, which holds the document, the selection and
    /// the painted TextArea. The TextArea turns keys and mouse input into caret moves or
    /// ReplaceRange calls. Any document change drops the cached colour runs and resets the scroll
    /// bar, and it repaints unless a BeginUpdate is still open.
    /// </summary>
    public interface IEditAction
    {
        void Execute(TextArea textArea);
    }
}

namespace ICSharpCode.TextEditor
{
    public class TextEditorControl : UserControl
    {
        public TextEditorControl()
        {
            BackColor = SystemColors.Window;
            ActiveTextAreaControl = new TextAreaControl(this) { Dock = DockStyle.Fill };
            Controls.Add(ActiveTextAreaControl);
        }

        public TextAreaControl ActiveTextAreaControl { get; }
        public TextDocument Document => ActiveTextAreaControl.Document;
        public TextEditorProperties TextEditorProperties { get; } = new TextEditorProperties();

        public override string Text
        {
            get { return Document.TextContent; }
            set { Document.TextContent = value; }
        }

        public bool IsReadOnly { get; set; }
        public bool ShowSpaces { get { return Get(0); } set { Set(0, value); } }
        public bool ShowTabs { get { return Get(1); } set { Set(1, value); } }
        public bool ShowEOLMarkers { get { return Get(2); } set { Set(2, value); } }
        public bool ShowInvalidLines { get { return Get(3); } set { Set(3, value); } }
        public bool ShowLineNumbers { get { return Get(4); } set { Set(4, value); } }
        /// <summary>Column of the vertical ruler line.</summary>
        public int VRulerRow { get { return vRulerRow; } set { vRulerRow = value; Invalidate(true); } }
        private int vRulerRow = 80;
        private readonly bool[] shows = new bool[5];
        private bool Get(int i) => shows[i];
        private void Set(int i, bool value) { shows[i] = value; Invalidate(true); }

        public void SetHighlighting(string name) => Document.HighlightingStrategy = HighlightingManager.Manager.FindHighlighter(name);

        private int updateLevel;
        public void BeginUpdate() => updateLevel++;
        public void EndUpdate() { if (updateLevel > 0) updateLevel--; ActiveTextAreaControl.TextArea.Invalidate(); }
        internal bool IsUpdating => updateLevel > 0;

        internal void RaiseKeyDown(KeyEventArgs e) => OnKeyDown(e);
        internal void RaiseMouseWheel(MouseEventArgs e) => OnMouseWheel(e);
    }

    public class TextAreaControl : Panel
    {
        /// <summary>
        /// This vertical bar is the only scroll bar; columns scroll through hScroll as the caret
        /// moves, where ICSharpCode.TextEditor also shows a horizontal scroll bar.
        /// </summary>
        internal readonly VScrollBar ScrollBar = new VScrollBar { Dock = DockStyle.Right };

        internal TextAreaControl(TextEditorControl editor)
        {
            Document = new TextDocument();
            SelectionManager = new SelectionManager(Document);
            TextArea = new TextArea(editor, this) { Dock = DockStyle.Fill };
            Controls.Add(TextArea);
            Controls.Add(ScrollBar);
            ScrollBar.ValueChanged += (s, e) => TextArea.Invalidate();
        }

        public TextDocument Document { get; }
        public SelectionManager SelectionManager { get; }
        public TextArea TextArea { get; }
    }

    public class SelectionManager
    {
        private readonly TextDocument document;
        internal SelectionManager(TextDocument document) { this.document = document; }

        internal int Anchor, Offset;   // selection runs between Anchor and the caret Offset
        internal int Start => Math.Min(Math.Min(Anchor, Offset), document.TextLength);
        internal int Length => Math.Min(Math.Max(Anchor, Offset), document.TextLength) - Start;

        internal bool HasSomethingSelected => Length > 0;
        public string SelectedText => document.TextContent.Substring(Start, Length);
    }

    public class Caret
    {
        private readonly TextArea area;
        internal Caret(TextArea area) { this.area = area; }

        internal int Column => area.Selection.Offset - area.Document.LineStarts()[area.LineOf(area.Selection.Offset)];

        /// <summary>Scrolls the caret into view and repaints it.</summary>
        public void UpdateCaretPosition() => area.ScrollToCaret();
    }

    public class TextAreaClipboardHandler
    {
        private readonly TextArea area;
        internal TextAreaClipboardHandler(TextArea area) { this.area = area; }

        private string CopyText(out int start, out int length)
        {
            var sel = area.Selection;
            start = sel.Start; length = sel.Length;
            if (length == 0 && area.Editor.TextEditorProperties.CutCopyWholeLine)
            {
                var starts = area.Document.LineStarts();
                int line = area.LineOf(sel.Offset);
                start = starts[line];
                length = (line + 1 < starts.Count ? starts[line + 1] : area.Document.TextLength) - start;
            }
            return area.Document.TextContent.Substring(start, length);
        }

        public void Copy(object sender, EventArgs e)
        {
            string text = CopyText(out _, out _);
            if (text.Length > 0) Clipboard.SetText(text);
        }

        public void Cut(object sender, EventArgs e)
        {
            string text = CopyText(out int start, out int length);
            if (text.Length == 0 || area.Editor.IsReadOnly) return;
            Clipboard.SetText(text);
            area.ReplaceRange(start, length, "");
        }

        public void Paste(object sender, EventArgs e)
        {
            if (!area.Editor.IsReadOnly && Clipboard.ContainsText()) area.ReplaceSelection(Clipboard.GetText());
        }

        public void Delete(object sender, EventArgs e)
        {
            var sel = area.Selection;
            if (area.Editor.IsReadOnly) return;
            if (sel.HasSomethingSelected) area.ReplaceSelection("");
            else if (sel.Offset < area.Document.TextLength) area.ReplaceRange(sel.Offset, area.NextOffset(sel.Offset) - sel.Offset, "");
        }

        public void SelectAll(object sender, EventArgs e)
        {
            area.Selection.Anchor = 0;
            area.Selection.Offset = area.Document.TextLength;
            area.Invalidate();
        }
    }

    public class TextArea : Control
    {
        internal readonly TextEditorControl Editor;
        private readonly TextAreaControl owner;
        private List<HighlightingStrategy.Run> runs;

        internal TextArea(TextEditorControl editor, TextAreaControl owner)
        {
            Editor = editor;
            this.owner = owner;
            DoubleBuffered = true;
            Cursor = Cursors.IBeam;
            SetStyle(ControlStyles.Selectable | ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
            ClipboardHandler = new TextAreaClipboardHandler(this);
            Caret = new Caret(this);
            Document.Changed += (s, e) => { runs = null; UpdateScrollBar(); if (!Editor.IsUpdating) Invalidate(); };
        }

        public TextAreaClipboardHandler ClipboardHandler { get; }
        public Caret Caret { get; }
        internal TextDocument Document => owner.Document;
        internal SelectionManager Selection => owner.SelectionManager;

        public override ContextMenuStrip ContextMenuStrip
        {
            get { return base.ContextMenuStrip ?? Editor.ContextMenuStrip; }
            set { base.ContextMenuStrip = value; }
        }

        private SizeF CharSize()
        {
            using (var g = CreateGraphics())
            {
                var w = g.MeasureString(new string('M', 20), Font, PointF.Empty, StringFormat.GenericTypographic).Width / 20;
                return new SizeF(w, Font.Height);
            }
        }

        private int Gutter(SizeF ch) => Editor.ShowLineNumbers ? (int)(ch.Width * (Document.LineStarts().Count.ToString().Length + 1)) + 4 : 2;
        private int VisibleLines => Math.Max(1, ClientSize.Height / Math.Max(1, Font.Height));
        private int hScroll;   // first visible column

        internal int LineOf(int offset)
        {
            var starts = Document.LineStarts();
            int i = starts.BinarySearch(offset);
            return i >= 0 ? i : ~i - 1;
        }

        internal void UpdateScrollBar()
        {
            var vs = owner.ScrollBar;
            int lines = Document.LineStarts().Count;
            vs.LargeChange = VisibleLines;
            vs.Maximum = Math.Max(0, lines - 1 + vs.LargeChange - 1);
            vs.Enabled = lines > VisibleLines;
            if (vs.Value > Math.Max(0, lines - 1)) vs.Value = Math.Max(0, lines - 1);
        }

        internal void ScrollToCaret()
        {
            int line = LineOf(Selection.Offset), col = Caret.Column;
            var vs = owner.ScrollBar;
            if (line < vs.Value) vs.Value = line;
            else if (line >= vs.Value + VisibleLines) vs.Value = Math.Min(vs.Maximum, line - VisibleLines + 1);
            var ch = CharSize();
            int cols = Math.Max(1, (int)((ClientSize.Width - Gutter(ch)) / ch.Width) - 1);
            if (col < hScroll) hScroll = col;
            else if (col >= hScroll + cols) hScroll = col - cols + 1;
            Invalidate();
        }

        protected override void OnResize(EventArgs e) { base.OnResize(e); UpdateScrollBar(); Invalidate(); }
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); UpdateScrollBar(); Invalidate(); }
        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Invalidate(); }
        protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); Invalidate(); }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            g.Clear(BackColor);
            string text = Document.TextContent;
            if (runs == null) runs = Document.HighlightingStrategy.GetRuns(text);
            var ch = CharSize();
            int gutter = Gutter(ch), first = owner.ScrollBar.Value;
            var starts = Document.LineStarts();
            var fmt = StringFormat.GenericTypographic;
            float X(int col) => gutter + (col - hScroll) * ch.Width;
            using (var bold = new Font(Font, FontStyle.Bold))
            using (var grey = new SolidBrush(Color.Gray))
            {
                int ri = 0;
                for (int line = first; line < starts.Count; line++)
                {
                    float y = (line - first) * ch.Height;
                    if (y > ClientSize.Height) break;
                    int start = starts[line], len = Document.LineLength(starts, line), end = start + len;
                    if (Editor.ShowLineNumbers) g.DrawString((line + 1).ToString(), Font, grey, 0, y, fmt);
                    foreach (var m in Document.MarkerStrategy.TextMarker)
                    {
                        int a = Math.Max(m.Offset, start), b = Math.Min(m.Offset + m.Length, end);
                        if (b > a) using (var br = new SolidBrush(m.Color)) g.FillRectangle(br, X(a - start), y, (b - a) * ch.Width, ch.Height);
                    }
                    int sa = Math.Max(Selection.Start, start), sb = Math.Min(Selection.Start + Selection.Length, end);
                    if (sb > sa) g.FillRectangle(SystemBrushes.Highlight, X(sa - start), y, (sb - sa) * ch.Width, ch.Height);
                    // text, one piece per colour run
                    for (int pos = start; pos < end;)
                    {
                        while (ri < runs.Count && runs[ri].Offset + runs[ri].Length <= pos) ri++;
                        bool inRun = ri < runs.Count && runs[ri].Offset <= pos;
                        int stop = Math.Min(end, inRun ? runs[ri].Offset + runs[ri].Length : ri < runs.Count ? runs[ri].Offset : end);
                        Color color = inRun ? runs[ri].Color : ForeColor;
                        if (sb > sa && pos >= sa && pos < sb) { color = SystemColors.HighlightText; stop = Math.Min(stop, sb); }
                        else if (sb > sa && pos < sa) stop = Math.Min(stop, sa);
                        // Each tab fills one column here, where ICSharpCode.TextEditor widens a
                        // tab to its tab indent.
                        string piece = text.Substring(pos, stop - pos);
                        using (var br = new SolidBrush(color))
                            g.DrawString(piece.Replace('\t', ' '), inRun && runs[ri].Bold ? bold : Font, br, X(pos - start), y, fmt);
                        for (int i = 0; i < piece.Length; i++)
                            if ((piece[i] == ' ' && Editor.ShowSpaces) || (piece[i] == '\t' && Editor.ShowTabs))
                                g.DrawString(piece[i] == ' ' ? "\u00b7" : "\u00bb", Font, grey, X(pos - start + i), y, fmt);
                        pos = stop;
                    }
                    if (Editor.ShowEOLMarkers && line + 1 < starts.Count) g.DrawString("\u00b6", Font, grey, X(len), y, fmt);
                    if (Focused && LineOf(Selection.Offset) == line)
                        g.DrawLine(SystemPens.WindowText, X(Selection.Offset - start), y, X(Selection.Offset - start), y + ch.Height - 1);
                }
                if (Editor.ShowInvalidLines)
                    for (float y = (starts.Count - first) * ch.Height; y < ClientSize.Height; y += ch.Height)
                        g.DrawString("~", Font, grey, 0, y, fmt);
                // The ruler is always drawn, as there is no ShowVRuler switch here like the one in
                // ICSharpCode.TextEditor.
                g.DrawLine(Pens.LightGray, X(Editor.VRulerRow), 0, X(Editor.VRulerRow), ClientSize.Height);
            }
        }

        private int OffsetAt(Point p)
        {
            var ch = CharSize();
            var starts = Document.LineStarts();
            int line = Math.Max(0, Math.Min(starts.Count - 1, owner.ScrollBar.Value + (int)(p.Y / ch.Height)));
            int col = (int)Math.Round((p.X - Gutter(ch)) / ch.Width) + hScroll;
            return starts[line] + Math.Max(0, Math.Min(Document.LineLength(starts, line), col));
        }

        internal int NextOffset(int offset)
        {
            var starts = Document.LineStarts();
            int line = LineOf(offset);
            if (offset < starts[line] + Document.LineLength(starts, line)) return offset + 1;
            return line + 1 < starts.Count ? starts[line + 1] : offset;
        }

        private int PrevOffset(int offset)
        {
            var starts = Document.LineStarts();
            int line = LineOf(offset);
            if (offset > starts[line]) return offset - 1;
            return line > 0 ? starts[line - 1] + Document.LineLength(starts, line - 1) : 0;
        }

        private int LineMove(int offset, int lines)
        {
            var starts = Document.LineStarts();
            int line = LineOf(offset), col = offset - starts[line];
            int target = Math.Max(0, Math.Min(starts.Count - 1, line + lines));
            return starts[target] + Math.Min(col, Document.LineLength(starts, target));
        }

        internal void ReplaceRange(int start, int length, string text)
        {
            Selection.Anchor = Selection.Offset = start + text.Length;
            Document.Replace(start, length, text);
            ScrollToCaret();
        }

        internal void ReplaceSelection(string text) => ReplaceRange(Selection.Start, Selection.Length, text);

        private void MoveCaret(int offset, bool extend)
        {
            Selection.Offset = offset;
            if (!extend) Selection.Anchor = offset;
            ScrollToCaret();
        }

        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Left: case Keys.Right: case Keys.Up: case Keys.Down: case Keys.Tab: case Keys.Enter: return true;
            }
            return base.IsInputKey(keyData);
        }

        // A focused text area takes every typed character, before the form offers it to mnemonics.
        protected override bool IsInputChar(char charCode) => true;

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            Editor.RaiseKeyDown(e);
            if (e.Handled) return;
            int o = Selection.Offset;
            var starts = Document.LineStarts();
            int line = LineOf(o);
            bool handled = true;
            // Only caret movement, deletion, Enter and the clipboard shortcuts are handled; there
            // is no undo, redo or word-wise caret movement as in ICSharpCode.TextEditor.
            switch (e.KeyCode)
            {
                case Keys.Left: MoveCaret(PrevOffset(o), e.Shift); break;
                case Keys.Right: MoveCaret(NextOffset(o), e.Shift); break;
                case Keys.Up: MoveCaret(LineMove(o, -1), e.Shift); break;
                case Keys.Down: MoveCaret(LineMove(o, 1), e.Shift); break;
                case Keys.PageUp: MoveCaret(LineMove(o, -VisibleLines), e.Shift); break;
                case Keys.PageDown: MoveCaret(LineMove(o, VisibleLines), e.Shift); break;
                case Keys.Home: MoveCaret(e.Control ? 0 : starts[line], e.Shift); break;
                case Keys.End: MoveCaret(e.Control ? Document.TextLength : starts[line] + Document.LineLength(starts, line), e.Shift); break;
                case Keys.Delete: ClipboardHandler.Delete(this, e); break;
                case Keys.Back:
                    if (Editor.IsReadOnly) break;
                    if (Selection.HasSomethingSelected) ReplaceSelection("");
                    else if (o > 0) { int p = PrevOffset(o); ReplaceRange(p, o - p, ""); }
                    break;
                case Keys.Enter: if (!Editor.IsReadOnly) ReplaceSelection(Environment.NewLine); break;
                case Keys.C when e.Control: ClipboardHandler.Copy(this, e); break;
                case Keys.X when e.Control: ClipboardHandler.Cut(this, e); break;
                case Keys.V when e.Control: ClipboardHandler.Paste(this, e); break;
                case Keys.A when e.Control: ClipboardHandler.SelectAll(this, e); break;
                default: handled = false; break;
            }
            if (handled) { e.Handled = true; e.SuppressKeyPress = true; }
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
            if (!e.Handled && !Editor.IsReadOnly && (e.KeyChar >= ' ' || e.KeyChar == '\t') && e.KeyChar != (char)127)
            {
                ReplaceSelection(e.KeyChar.ToString());
                e.Handled = true;
            }
        }

        /// <summary>
        /// A click only places the caret, or extends the selection with Shift; there is no
        /// double-click word selection as in ICSharpCode.TextEditor.
        /// </summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            Focus();
            if (e.Button == MouseButtons.Left) MoveCaret(OffsetAt(e.Location), (ModifierKeys & Keys.Shift) != 0);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (e.Button == MouseButtons.Left) MoveCaret(OffsetAt(e.Location), true);
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            var vs = owner.ScrollBar;
            vs.Value = Math.Max(0, Math.Min(Math.Max(0, vs.Maximum - vs.LargeChange + 1), vs.Value - Math.Sign(e.Delta) * 3));
            Editor.RaiseMouseWheel(e);
        }
    }
}
