// Stands in for ICSharpCode.TextEditor (document part): the text, its markers and the keyword
// highlighting read from .xshd syntax mode files, with only the members DLSQLEditor calls.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml.Linq;

namespace ICSharpCode.TextEditor.Document
{
    public class DocumentEventArgs : EventArgs
    {
        /// <summary>
        /// In the library, DocumentEventArgs also carries the Offset, Length and Text of the
        /// change; this stub carries only the document.
        /// </summary>
        public DocumentEventArgs(TextDocument document) { Document = document; }
        public TextDocument Document { get; }
    }

    public class TextEditorProperties
    {
        /// <summary>Copy and Cut take the caret's whole line when nothing is selected.</summary>
        public bool CutCopyWholeLine { get; set; }
    }

    /// <summary>The edited text. DocumentChanged follows every text change; Changed also follows marker and highlighting changes.</summary>
    public class TextDocument
    {
        private string text = "";
        private HighlightingStrategy highlighting = HighlightingStrategy.Plain;

        public TextDocument() { MarkerStrategy = new MarkerStrategy(this); }

        public event EventHandler<DocumentEventArgs> DocumentChanged;
        internal event EventHandler Changed;

        public MarkerStrategy MarkerStrategy { get; }

        public string TextContent
        {
            get { return text; }
            set { text = value ?? ""; OnTextChanged(); }
        }

        internal int TextLength => text.Length;

        public HighlightingStrategy HighlightingStrategy
        {
            get { return highlighting; }
            set { highlighting = value ?? HighlightingStrategy.Plain; Changed?.Invoke(this, EventArgs.Empty); }
        }

        internal void Replace(int offset, int length, string newText)
        {
            text = text.Remove(offset, length).Insert(offset, newText ?? "");
            OnTextChanged();
        }

        /// <summary>Start offsets of the lines; a line ends at the next "\n" (a "\r" before it is not part of the line).</summary>
        internal List<int> LineStarts()
        {
            var starts = new List<int> { 0 };
            for (int i = text.IndexOf('\n'); i >= 0; i = text.IndexOf('\n', i + 1)) starts.Add(i + 1);
            return starts;
        }

        internal int LineLength(List<int> starts, int line)
        {
            int end = line + 1 < starts.Count ? starts[line + 1] - 1 : text.Length;
            if (end > starts[line] && text[end - 1] == '\r') end--;
            return end - starts[line];
        }

        internal void OnMarkersChanged() => Changed?.Invoke(this, EventArgs.Empty);

        private void OnTextChanged()
        {
            DocumentChanged?.Invoke(this, new DocumentEventArgs(this));
            Changed?.Invoke(this, EventArgs.Empty);
        }
    }

    public enum TextMarkerType { SolidBlock }

    public class TextMarker
    {
        public TextMarker(int offset, int length, TextMarkerType textMarkerType, Color color)
        {
            Offset = offset; Length = length; TextMarkerType = textMarkerType; Color = color;
        }
        public int Offset { get; }
        public int Length { get; }
        public TextMarkerType TextMarkerType { get; }
        public Color Color { get; }
    }

    public class MarkerStrategy
    {
        private readonly TextDocument document;
        internal MarkerStrategy(TextDocument document) { this.document = document; }

        public List<TextMarker> TextMarker { get; } = new List<TextMarker>();

        /// <summary>
        /// Adding or removing a marker here raises Changed, so a repaint follows by itself, whereas
        /// the library expects the caller to request and commit an update.
        /// </summary>
        public void AddMarker(TextMarker marker) { TextMarker.Add(marker); document.OnMarkersChanged(); }
        public void RemoveMarker(TextMarker marker) { TextMarker.Remove(marker); document.OnMarkersChanged(); }
    }

    /// <summary>One syntax mode: its spans (comments, strings), keyword lists and digits, each with a colour.</summary>
    public class HighlightingStrategy
    {
        public struct Run { public int Offset, Length; public Color Color; public bool Bold; }

        internal static readonly HighlightingStrategy Plain = new HighlightingStrategy("Default");
        private readonly List<Run> styles = new List<Run>();
        private Regex rules;

        private HighlightingStrategy(string name) { Name = name; }

        public string Name { get; }

        /// <summary>Reads a SyntaxDefinition: Span (Begin, End, stopateol), KeyWords (Key word) and Digits of its first RuleSet.</summary>
        internal static HighlightingStrategy Load(string xshdFile)
        {
            var root = XDocument.Load(xshdFile).Root;
            var mode = new HighlightingStrategy((string)root.Attribute("name"));
            // Only the first RuleSet is read, so named rule sets that spans refer to are ignored,
            // unlike the library.
            var ruleSet = root.Descendants("RuleSet").FirstOrDefault();
            if (ruleSet == null) return mode;
            var parts = new List<string>();
            // Only Span, KeyWords and Digits elements become rules here; others such as
            // MarkPrevious and MarkFollowing are dropped, and a Span's escape character is not
            // honoured as it is in the library.
            foreach (var el in ruleSet.Elements())
            {
                string pattern = null;
                if (el.Name == "Span")
                {
                    string begin = Regex.Escape((string)el.Element("Begin") ?? "");
                    string end = (string)el.Element("End");
                    bool eol = (string)el.Attribute("stopateol") == "true";
                    string body = eol ? @"[^\r\n]*" : @"[\s\S]*";
                    pattern = begin + (end == null ? body : body + "?(?:" + Regex.Escape(end) + (eol ? @"|(?=[\r\n])|\z)" : @"|\z)"));
                }
                else if (el.Name == "KeyWords")
                {
                    var words = el.Elements("Key").Select(k => (string)k.Attribute("word")).OrderByDescending(w => w.Length);
                    // Keyword edges come from a fixed character class here instead of from the
                    // mode's Delimiters element.
                    pattern = @"(?<![\w@#$])(?:" + string.Join("|", words.Select(Regex.Escape)) + @")(?![\w@#$])";
                }
                else if (el.Name == "Digits")
                    pattern = @"(?<![\w.])\d+(?:\.\d+)?(?![\w])";
                if (pattern == null) continue;
                parts.Add("(?<s" + mode.styles.Count + ">" + pattern + ")");
                mode.styles.Add(new Run { Color = ColorTranslator.FromHtml((string)el.Attribute("color") ?? "Black"), Bold = (string)el.Attribute("bold") == "true" });
            }
            var options = RegexOptions.Compiled | ((string)ruleSet.Attribute("ignorecase") == "true" ? RegexOptions.IgnoreCase : RegexOptions.None);
            if (parts.Count > 0) mode.rules = new Regex(string.Join("|", parts), options);
            return mode;
        }

        /// <summary>The coloured stretches of text, in order; text outside them keeps the control's ForeColor.</summary>
        public List<Run> GetRuns(string text)
        {
            var runs = new List<Run>();
            if (rules == null) return runs;
            for (var m = rules.Match(text); m.Success; m = m.NextMatch())
            {
                if (m.Length == 0) continue;
                for (int i = 0; i < styles.Count; i++)
                    if (m.Groups["s" + i].Success)
                    {
                        var r = styles[i]; r.Offset = m.Index; r.Length = m.Length;
                        runs.Add(r);
                        break;
                    }
            }
            return runs;
        }
    }

    /// <summary>The syntax modes listed in the SyntaxModes.xml of one folder (Mode elements with name and file).</summary>
    public class FileSyntaxModeProvider
    {
        public FileSyntaxModeProvider(string syntaxModeDirectory)
        {
            string index = Path.Combine(syntaxModeDirectory, "SyntaxModes.xml");
            if (!File.Exists(index)) return;
            foreach (var mode in XDocument.Load(index).Descendants("Mode"))
                Modes[(string)mode.Attribute("name")] = Path.Combine(syntaxModeDirectory, (string)mode.Attribute("file"));
        }

        /// <summary>Mode name to .xshd file path.</summary>
        internal Dictionary<string, string> Modes { get; } = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
    }

    public class HighlightingManager
    {
        private readonly List<FileSyntaxModeProvider> providers = new List<FileSyntaxModeProvider>();
        private readonly Dictionary<string, HighlightingStrategy> loaded = new Dictionary<string, HighlightingStrategy>(StringComparer.OrdinalIgnoreCase);

        public static HighlightingManager Manager { get; } = new HighlightingManager();

        public void AddSyntaxModeFileProvider(FileSyntaxModeProvider provider)
        {
            providers.Add(provider);
            foreach (var name in provider.Modes.Keys) loaded.Remove(name);
        }

        /// <summary>The named mode from the last provider that lists it; a mode that highlights nothing when none does.</summary>
        public HighlightingStrategy FindHighlighter(string name)
        {
            if (loaded.TryGetValue(name, out var mode)) return mode;
            var file = providers.Select(p => p.Modes.TryGetValue(name, out var f) ? f : null).LastOrDefault(f => f != null);
            if (file == null) return HighlightingStrategy.Plain;
            return loaded[name] = HighlightingStrategy.Load(file);
        }
    }
}
