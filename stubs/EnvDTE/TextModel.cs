// Stand-in for the IDE's text editor objects (not the IDE): a document's text with points and a
// selection over it. Lines and columns are 1-based; a line break counts as one character, as in
// the IDE. Points keep their place when text is inserted or deleted before them.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using EnvDTE;

namespace EnvDTEStub
{
    public class Position
    {
        public int Offset;
    }

    public class TextBuffer
    {
        public string Text;
        private readonly List<Position> positions = new List<Position>();

        public TextBuffer(string text)
        {
            // Line breaks become "\n" here, so GetText, GetLines and Selection.Text never return
            // "\r\n", even where the file had it; the IDE returns the document's own line breaks.
            Text = Normalize(text);
        }

        private static string Normalize(string s)
        {
            return s.Replace("\r\n", "\n").Replace('\r', '\n');
        }

        public Position Track(int offset)
        {
            Position position = new Position { Offset = Math.Max(0, Math.Min(offset, Text.Length)) };
            positions.Add(position);
            return position;
        }

        /// <summary>Inserts at the position and moves it past the text; other points at the same place stay.</summary>
        public void Insert(Position at, string s)
        {
            s = Normalize(s);
            int offset = at.Offset;
            Text = Text.Insert(offset, s);
            foreach (Position p in positions)
                if (p != at && p.Offset > offset) p.Offset += s.Length;
            at.Offset = offset + s.Length;
        }

        public void Delete(int start, int end)
        {
            Text = Text.Remove(start, end - start);
            foreach (Position p in positions)
                if (p.Offset >= end) p.Offset -= end - start;
                else if (p.Offset > start) p.Offset = start;
        }

        public int LineCount { get { return Text.Count(c => c == '\n') + 1; } }

        public int LineOf(int offset)
        {
            return Text.Take(offset).Count(c => c == '\n') + 1;
        }

        public int LineStart(int line)
        {
            int offset = 0;
            for (int i = 1; i < line; i++)
                offset = Text.IndexOf('\n', offset) + 1;
            return offset;
        }

        public int LineEnd(int line)
        {
            int end = Text.IndexOf('\n', LineStart(line));
            return end < 0 ? Text.Length : end;
        }

        public int ColumnOf(int offset)
        {
            return offset - LineStart(LineOf(offset)) + 1;
        }

        /// <summary>The offset of a line and column, each kept inside the text.</summary>
        public int OffsetOf(int line, int column)
        {
            line = Math.Max(1, Math.Min(line, LineCount));
            return Math.Min(LineStart(line) + Math.Max(column, 1) - 1, LineEnd(line));
        }

        public int OffsetOf(TextPoint point)
        {
            return OffsetOf(point.Line, point.LineCharOffset);
        }

        public string GetLines(int start, int exclusiveEnd)
        {
            return Text.Substring(LineStart(start), LineEnd(exclusiveEnd - 1) - LineStart(start));
        }

        /// <summary>The range from offset to a point, or over a count of characters (backwards when negative).</summary>
        public void Range(int offset, object pointOrCount, out int start, out int end)
        {
            int other = (pointOrCount is TextPoint) ? OffsetOf((TextPoint)pointOrCount) : offset + Convert.ToInt32(pointOrCount);
            other = Math.Max(0, Math.Min(other, Text.Length));
            start = Math.Min(offset, other);
            end = Math.Max(offset, other);
        }
    }

    public class EditPointStub : EditPointBase
    {
        private readonly TextDocumentStub document;
        private readonly Position position;
        private TextBuffer Buffer { get { return document.Buffer; } }

        public EditPointStub(TextDocumentStub document, int offset)
        {
            this.document = document;
            position = document.Buffer.Track(offset);
        }

        public override TextDocument Parent { get { return document; } }
        public override int Line { get { return Buffer.LineOf(position.Offset); } }
        public override int LineCharOffset { get { return Buffer.ColumnOf(position.Offset); } }
        public override int AbsoluteCharOffset { get { return position.Offset + 1; } }
        public override EditPoint CreateEditPoint() { return new EditPointStub(document, position.Offset); }
        public override void Insert(string Text) { Buffer.Insert(position, Text); }
        /// <summary>
        /// Nothing is scrolled and the result is always true, while the IDE scrolls the pane to
        /// bring the point into view.
        /// </summary>
        public override bool TryToShow(vsPaneShowHow How = vsPaneShowHow.vsPaneShowCentered, object PointOrCount = null) { return true; }
        public override void CharLeft(int Count = 1) { position.Offset = Math.Max(0, position.Offset - Count); }
        public override void CharRight(int Count = 1) { position.Offset = Math.Min(Buffer.Text.Length, position.Offset + Count); }
        public override void StartOfLine() { position.Offset = Buffer.LineStart(Line); }
        public override void EndOfLine() { position.Offset = Buffer.LineEnd(Line); }
        public override void StartOfDocument() { position.Offset = 0; }
        public override void EndOfDocument() { position.Offset = Buffer.Text.Length; }
        public override void LineUp(int Count = 1) { position.Offset = Buffer.OffsetOf(Line - Count, LineCharOffset); }
        public override void LineDown(int Count = 1) { position.Offset = Buffer.OffsetOf(Line + Count, LineCharOffset); }
        public override void MoveToLineAndOffset(int Line, int Offset) { position.Offset = Buffer.OffsetOf(Line, Offset); }
        public override void MoveToPoint(TextPoint Point) { position.Offset = Buffer.OffsetOf(Point); }
        public override string GetLines(int Start, int ExclusiveEnd) { return Buffer.GetLines(Start, ExclusiveEnd); }

        public override string GetText(object PointOrCount)
        {
            int start, end;
            Buffer.Range(position.Offset, PointOrCount, out start, out end);
            return Buffer.Text.Substring(start, end - start);
        }

        public override void Delete(object PointOrCount)
        {
            int start, end;
            Buffer.Range(position.Offset, PointOrCount, out start, out end);
            Buffer.Delete(start, end);
        }
    }

    public class VirtualPointStub : VirtualPointBase
    {
        private readonly TextDocumentStub document;
        private readonly Position position;

        public VirtualPointStub(TextDocumentStub document, int offset)
        {
            this.document = document;
            position = document.Buffer.Track(offset);
        }

        public override TextDocument Parent { get { return document; } }
        public override int Line { get { return document.Buffer.LineOf(position.Offset); } }
        public override int LineCharOffset { get { return document.Buffer.ColumnOf(position.Offset); } }
        public override int AbsoluteCharOffset { get { return position.Offset + 1; } }
        public override EditPoint CreateEditPoint() { return new EditPointStub(document, position.Offset); }
        public override bool TryToShow(vsPaneShowHow How = vsPaneShowHow.vsPaneShowCentered, object PointOrCount = null) { return true; }
    }

    public class TextSelectionStub : TextSelectionBase
    {
        private readonly TextDocumentStub document;
        private readonly Position anchor, active;
        private TextBuffer Buffer { get { return document.Buffer; } }

        public TextSelectionStub(TextDocumentStub document)
        {
            this.document = document;
            anchor = document.Buffer.Track(0);
            active = document.Buffer.Track(0);
        }

        public override TextDocument Parent { get { return document; } }
        public override VirtualPoint ActivePoint { get { return new VirtualPointStub(document, active.Offset); } }
        public override VirtualPoint AnchorPoint { get { return new VirtualPointStub(document, anchor.Offset); } }
        public override VirtualPoint TopPoint { get { return new VirtualPointStub(document, Math.Min(anchor.Offset, active.Offset)); } }
        public override VirtualPoint BottomPoint { get { return new VirtualPointStub(document, Math.Max(anchor.Offset, active.Offset)); } }
        public override string Text { get { return Buffer.Text.Substring(Math.Min(anchor.Offset, active.Offset), Math.Abs(anchor.Offset - active.Offset)); } }

        private void MoveTo(int offset, bool extend)
        {
            active.Offset = offset;
            if (!extend) anchor.Offset = offset;
        }

        public override void Collapse() { anchor.Offset = active.Offset; }
        public override void MoveToPoint(TextPoint Point, bool Extend = false) { MoveTo(Buffer.OffsetOf(Point), Extend); }
        public override void MoveToLineAndOffset(int Line, int Offset, bool Extend = false) { MoveTo(Buffer.OffsetOf(Line, Offset), Extend); }
        public override void LineUp(bool Extend = false, int Count = 1) { MoveTo(Buffer.OffsetOf(ActivePoint.Line - Count, ActivePoint.LineCharOffset), Extend); }
        public override void LineDown(bool Extend = false, int Count = 1) { MoveTo(Buffer.OffsetOf(ActivePoint.Line + Count, ActivePoint.LineCharOffset), Extend); }
        public override void NewLine(int Count = 1) { Insert(string.Concat(Enumerable.Repeat("\n", Count))); }
        /// <summary>
        /// Inserts the stub DTE's ClipboardText, or nothing when that is null; the IDE pastes from
        /// the system clipboard instead.
        /// </summary>
        public override void Paste() { Insert(document.Dte.ClipboardText ?? ""); }

        public override void StartOfLine(vsStartOfLineOptions Where = vsStartOfLineOptions.vsStartOfLineOptionsFirstColumn, bool Extend = false)
        {
            int line = ActivePoint.Line, start = Buffer.LineStart(line);
            if (Where == vsStartOfLineOptions.vsStartOfLineOptionsFirstText)
                while (start < Buffer.LineEnd(line) && char.IsWhiteSpace(Buffer.Text[start])) start++;
            MoveTo(start, Extend);
        }

        /// <summary>Replaces the selection; vsInsertFlagsCollapseToEnd (1) leaves the caret after the text,
        /// vsInsertFlagsCollapseToStart (2) before it, and otherwise the text stays selected.</summary>
        public override void Insert(string Text, int vsInsertFlagsCollapseToEndValue = 1)
        {
            int start = Math.Min(anchor.Offset, active.Offset);
            Buffer.Delete(start, Math.Max(anchor.Offset, active.Offset));
            anchor.Offset = active.Offset = start;
            Buffer.Insert(active, Text);
            if ((vsInsertFlagsCollapseToEndValue & 1) != 0) anchor.Offset = active.Offset;
            else if ((vsInsertFlagsCollapseToEndValue & 2) != 0) active.Offset = start;
        }
    }

    public class TextDocumentStub : TextDocumentBase
    {
        public readonly TextBuffer Buffer;
        public readonly DTEStub Dte;
        private readonly DocumentStub document;
        private readonly TextSelectionStub selection;

        public TextDocumentStub(DTEStub dte, DocumentStub document, string text)
        {
            Dte = dte;
            this.document = document;
            Buffer = new TextBuffer(text);
            selection = new TextSelectionStub(this);
        }

        public override Document Parent { get { return document; } }
        public override TextSelection Selection { get { return selection; } }
        public override TextPoint StartPoint { get { return new EditPointStub(this, 0); } }
        public override TextPoint EndPoint { get { return new EditPointStub(this, Buffer.Text.Length); } }
    }

    public class DocumentStub : DocumentBase
    {
        private readonly DTEStub dte;
        private readonly string path;
        public readonly TextDocumentStub TextDocument;
        private readonly ProjectItem projectItem;

        public DocumentStub(DTEStub dte, string path, ProjectItem projectItem)
        {
            this.dte = dte;
            this.path = System.IO.Path.GetFullPath(path);
            this.projectItem = projectItem;
            TextDocument = new TextDocumentStub(dte, this, File.ReadAllText(this.path));
        }

        /// <summary>The document's text, lines separated by "\n".</summary>
        public string Text { get { return TextDocument.Buffer.Text; } }
        public override string FullName { get { return DTEStub.IdePath(path); } }
        public override string Name { get { return System.IO.Path.GetFileName(path); } }
        public override string Path { get { return DTEStub.IdePath(System.IO.Path.GetDirectoryName(path)) + "\\"; } }
        public override ProjectItem ProjectItem { get { return projectItem; } }
        public override object Selection { get { return TextDocument.Selection; } }
        /// <summary>
        /// ModelKind is ignored, so any kind returns the text document; the IDE returns this object
        /// for the "TextDocument" kind.
        /// </summary>
        public override object Object(string ModelKind = "") { return TextDocument; }
        public override void Activate() { dte.Activate(this); }
    }
}
