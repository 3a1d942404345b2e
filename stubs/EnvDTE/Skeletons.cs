// Generated skeletons for the stand-in of the IDE's automation model: each base class implements
// one interface with members that throw NotImplementedException; the stand-in classes override
// the members that the macros call.
#pragma warning disable CS0108, CS0114
using System;

namespace EnvDTEStub
{
    public abstract class DTE2Base : global::EnvDTE80.DTE2
    {
        public virtual global::System.String Name { get { throw new NotImplementedException(); } }
        public virtual global::System.String FileName { get { throw new NotImplementedException(); } }
        public virtual global::System.String Version { get { throw new NotImplementedException(); } }
        public virtual global::System.Object CommandBars { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Windows Windows { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Events Events { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.AddIns AddIns { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Window MainWindow { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Window ActiveWindow { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.vsDisplay DisplayMode { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Solution Solution { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Commands Commands { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Properties get_Properties(global::System.String Category, global::System.String Page) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.SelectedItems SelectedItems { get { throw new NotImplementedException(); } }
        public virtual global::System.String CommandLineArguments { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean get_IsOpenFile(global::System.String ViewKind, global::System.String FileName) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 LocaleID { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.WindowConfigurations WindowConfigurations { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Documents Documents { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Document ActiveDocument { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Globals Globals { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.StatusBar StatusBar { get { throw new NotImplementedException(); } }
        public virtual global::System.String FullName { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean UserControl { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.ObjectExtenders ObjectExtenders { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Find Find { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.vsIDEMode Mode { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.ItemOperations ItemOperations { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.UndoContext UndoContext { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Macros Macros { get { throw new NotImplementedException(); } }
        public virtual global::System.Object ActiveSolutionProjects { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.DTE MacrosIDE { get { throw new NotImplementedException(); } }
        public virtual global::System.String RegistryRoot { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.DTE Application { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.ContextAttributes ContextAttributes { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.SourceControl SourceControl { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean SuppressUI { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Debugger Debugger { get { throw new NotImplementedException(); } }
        public virtual global::System.String Edition { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE80.ToolWindows ToolWindows { get { throw new NotImplementedException(); } }
        public virtual void Quit() { throw new NotImplementedException(); }
        public virtual global::System.Object GetObject(global::System.String Name) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.Window OpenFile(global::System.String ViewKind, global::System.String FileName) { throw new NotImplementedException(); }
        public virtual void ExecuteCommand(global::System.String CommandName, global::System.String CommandArgs = "") { throw new NotImplementedException(); }
        public virtual global::EnvDTE.wizardResult LaunchWizard(global::System.String VSZFile, ref global::System.Object[] ContextParams) { throw new NotImplementedException(); }
        public virtual global::System.String SatelliteDllPath(global::System.String Path, global::System.String Name) { throw new NotImplementedException(); }
        public virtual global::System.UInt32 GetThemeColor(global::EnvDTE80.vsThemeColors Element) { throw new NotImplementedException(); }
    }

    public abstract class DocumentBase : global::EnvDTE.Document
    {
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::System.String Kind { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Documents Collection { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Window ActiveWindow { get { throw new NotImplementedException(); } }
        public virtual global::System.String FullName { get { throw new NotImplementedException(); } }
        public virtual global::System.String Name { get { throw new NotImplementedException(); } }
        public virtual global::System.String Path { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean ReadOnly { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.Boolean Saved { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Windows Windows { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.ProjectItem ProjectItem { get { throw new NotImplementedException(); } }
        public virtual global::System.Object Selection { get { throw new NotImplementedException(); } }
        public virtual global::System.Object get_Extender(global::System.String ExtenderName) { throw new NotImplementedException(); }
        public virtual global::System.Object ExtenderNames { get { throw new NotImplementedException(); } }
        public virtual global::System.String ExtenderCATID { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 IndentSize { get { throw new NotImplementedException(); } }
        public virtual global::System.String Language { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.Int32 TabSize { get { throw new NotImplementedException(); } }
        public virtual global::System.String Type { get { throw new NotImplementedException(); } }
        public virtual void Activate() { throw new NotImplementedException(); }
        public virtual void Close(global::EnvDTE.vsSaveChanges Save = (global::EnvDTE.vsSaveChanges)3) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.Window NewWindow() { throw new NotImplementedException(); }
        public virtual global::System.Boolean Redo() { throw new NotImplementedException(); }
        public virtual global::System.Boolean Undo() { throw new NotImplementedException(); }
        public virtual global::EnvDTE.vsSaveStatus Save(global::System.String FileName = "") { throw new NotImplementedException(); }
        public virtual global::System.Object Object(global::System.String ModelKind = "") { throw new NotImplementedException(); }
        public virtual void PrintOut() { throw new NotImplementedException(); }
        public virtual void ClearBookmarks() { throw new NotImplementedException(); }
        public virtual global::System.Boolean MarkText(global::System.String Pattern, global::System.Int32 Flags = 0) { throw new NotImplementedException(); }
        public virtual global::System.Boolean ReplaceText(global::System.String FindText, global::System.String ReplaceText, global::System.Int32 Flags = 0) { throw new NotImplementedException(); }
    }

    public abstract class TextDocumentBase : global::EnvDTE.TextDocument
    {
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Document Parent { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.TextSelection Selection { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.TextPoint StartPoint { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.TextPoint EndPoint { get { throw new NotImplementedException(); } }
        public virtual global::System.String Language { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.String Type { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 IndentSize { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 TabSize { get { throw new NotImplementedException(); } }
        public virtual void ClearBookmarks() { throw new NotImplementedException(); }
        public virtual global::System.Boolean MarkText(global::System.String Pattern, global::System.Int32 vsFindOptionsValue = 0) { throw new NotImplementedException(); }
        public virtual global::System.Boolean ReplacePattern(global::System.String Pattern, global::System.String Replace, global::System.Int32 vsFindOptionsValue, ref global::EnvDTE.TextRanges Tags) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.EditPoint CreateEditPoint(global::EnvDTE.TextPoint TextPoint = null) { throw new NotImplementedException(); }
        public virtual global::System.Boolean ReplaceText(global::System.String FindText, global::System.String ReplaceText, global::System.Int32 vsFindOptionsValue = 0) { throw new NotImplementedException(); }
        public virtual void PrintOut() { throw new NotImplementedException(); }
    }

    public abstract class TextSelectionBase : global::EnvDTE.TextSelection
    {
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.TextDocument Parent { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.VirtualPoint AnchorPoint { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.VirtualPoint ActivePoint { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 AnchorColumn { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 BottomLine { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.VirtualPoint BottomPoint { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 CurrentColumn { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 CurrentLine { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean IsEmpty { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean IsActiveEndGreater { get { throw new NotImplementedException(); } }
        public virtual global::System.String Text { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.Int32 TopLine { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.VirtualPoint TopPoint { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.TextPane TextPane { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.vsSelectionMode Mode { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.TextRanges TextRanges { get { throw new NotImplementedException(); } }
        public virtual void ChangeCase(global::EnvDTE.vsCaseOptions How) { throw new NotImplementedException(); }
        public virtual void CharLeft(global::System.Boolean Extend = false, global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void CharRight(global::System.Boolean Extend = false, global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void ClearBookmark() { throw new NotImplementedException(); }
        public virtual void Collapse() { throw new NotImplementedException(); }
        public virtual void OutlineSection() { throw new NotImplementedException(); }
        public virtual void Copy() { throw new NotImplementedException(); }
        public virtual void Cut() { throw new NotImplementedException(); }
        public virtual void Paste() { throw new NotImplementedException(); }
        public virtual void Delete(global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void DeleteLeft(global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void DeleteWhitespace(global::EnvDTE.vsWhitespaceOptions Direction = (global::EnvDTE.vsWhitespaceOptions)0) { throw new NotImplementedException(); }
        public virtual void EndOfLine(global::System.Boolean Extend = false) { throw new NotImplementedException(); }
        public virtual void StartOfLine(global::EnvDTE.vsStartOfLineOptions Where = (global::EnvDTE.vsStartOfLineOptions)0, global::System.Boolean Extend = false) { throw new NotImplementedException(); }
        public virtual void EndOfDocument(global::System.Boolean Extend = false) { throw new NotImplementedException(); }
        public virtual void StartOfDocument(global::System.Boolean Extend = false) { throw new NotImplementedException(); }
        public virtual global::System.Boolean FindPattern(global::System.String Pattern, global::System.Int32 vsFindOptionsValue, ref global::EnvDTE.TextRanges Tags) { throw new NotImplementedException(); }
        public virtual global::System.Boolean ReplacePattern(global::System.String Pattern, global::System.String Replace, global::System.Int32 vsFindOptionsValue, ref global::EnvDTE.TextRanges Tags) { throw new NotImplementedException(); }
        public virtual global::System.Boolean FindText(global::System.String Pattern, global::System.Int32 vsFindOptionsValue = 0) { throw new NotImplementedException(); }
        public virtual global::System.Boolean ReplaceText(global::System.String Pattern, global::System.String Replace, global::System.Int32 vsFindOptionsValue = 0) { throw new NotImplementedException(); }
        public virtual void GotoLine(global::System.Int32 Line, global::System.Boolean Select = false) { throw new NotImplementedException(); }
        public virtual void Indent(global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void Unindent(global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void Insert(global::System.String Text, global::System.Int32 vsInsertFlagsCollapseToEndValue = 1) { throw new NotImplementedException(); }
        public virtual void InsertFromFile(global::System.String File) { throw new NotImplementedException(); }
        public virtual void LineDown(global::System.Boolean Extend = false, global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void LineUp(global::System.Boolean Extend = false, global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void MoveToPoint(global::EnvDTE.TextPoint Point, global::System.Boolean Extend = false) { throw new NotImplementedException(); }
        public virtual void MoveToLineAndOffset(global::System.Int32 Line, global::System.Int32 Offset, global::System.Boolean Extend = false) { throw new NotImplementedException(); }
        public virtual void MoveToAbsoluteOffset(global::System.Int32 Offset, global::System.Boolean Extend = false) { throw new NotImplementedException(); }
        public virtual void NewLine(global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void SetBookmark() { throw new NotImplementedException(); }
        public virtual global::System.Boolean NextBookmark() { throw new NotImplementedException(); }
        public virtual global::System.Boolean PreviousBookmark() { throw new NotImplementedException(); }
        public virtual void PadToColumn(global::System.Int32 Column) { throw new NotImplementedException(); }
        public virtual void SmartFormat() { throw new NotImplementedException(); }
        public virtual void SelectAll() { throw new NotImplementedException(); }
        public virtual void SelectLine() { throw new NotImplementedException(); }
        public virtual void SwapAnchor() { throw new NotImplementedException(); }
        public virtual void Tabify() { throw new NotImplementedException(); }
        public virtual void Untabify() { throw new NotImplementedException(); }
        public virtual void WordLeft(global::System.Boolean Extend = false, global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void WordRight(global::System.Boolean Extend = false, global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void Backspace(global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void Cancel() { throw new NotImplementedException(); }
        public virtual void DestructiveInsert(global::System.String Text) { throw new NotImplementedException(); }
        public virtual void MoveTo(global::System.Int32 Line, global::System.Int32 Column, global::System.Boolean Extend = false) { throw new NotImplementedException(); }
        public virtual void MoveToDisplayColumn(global::System.Int32 Line, global::System.Int32 Column, global::System.Boolean Extend = false) { throw new NotImplementedException(); }
        public virtual void PageUp(global::System.Boolean Extend = false, global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void PageDown(global::System.Boolean Extend = false, global::System.Int32 Count = 1) { throw new NotImplementedException(); }
    }

    public abstract class EditPointBase : global::EnvDTE.EditPoint
    {
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.TextDocument Parent { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 Line { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 LineCharOffset { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 AbsoluteCharOffset { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 DisplayColumn { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean AtEndOfDocument { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean AtStartOfDocument { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean AtEndOfLine { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean AtStartOfLine { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 LineLength { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.CodeElement get_CodeElement(global::EnvDTE.vsCMElement Scope) { throw new NotImplementedException(); }
        public virtual global::System.Boolean EqualTo(global::EnvDTE.TextPoint Point) { throw new NotImplementedException(); }
        public virtual global::System.Boolean LessThan(global::EnvDTE.TextPoint Point) { throw new NotImplementedException(); }
        public virtual global::System.Boolean GreaterThan(global::EnvDTE.TextPoint Point) { throw new NotImplementedException(); }
        public virtual global::System.Boolean TryToShow(global::EnvDTE.vsPaneShowHow How = (global::EnvDTE.vsPaneShowHow)0, global::System.Object PointOrCount = null) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.EditPoint CreateEditPoint() { throw new NotImplementedException(); }
        public virtual void CharLeft(global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void CharRight(global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void EndOfLine() { throw new NotImplementedException(); }
        public virtual void StartOfLine() { throw new NotImplementedException(); }
        public virtual void EndOfDocument() { throw new NotImplementedException(); }
        public virtual void StartOfDocument() { throw new NotImplementedException(); }
        public virtual void WordLeft(global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void WordRight(global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void LineUp(global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void LineDown(global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void MoveToPoint(global::EnvDTE.TextPoint Point) { throw new NotImplementedException(); }
        public virtual void MoveToLineAndOffset(global::System.Int32 Line, global::System.Int32 Offset) { throw new NotImplementedException(); }
        public virtual void MoveToAbsoluteOffset(global::System.Int32 Offset) { throw new NotImplementedException(); }
        public virtual void SetBookmark() { throw new NotImplementedException(); }
        public virtual void ClearBookmark() { throw new NotImplementedException(); }
        public virtual global::System.Boolean NextBookmark() { throw new NotImplementedException(); }
        public virtual global::System.Boolean PreviousBookmark() { throw new NotImplementedException(); }
        public virtual void PadToColumn(global::System.Int32 Column) { throw new NotImplementedException(); }
        public virtual void Insert(global::System.String Text) { throw new NotImplementedException(); }
        public virtual void InsertFromFile(global::System.String File) { throw new NotImplementedException(); }
        public virtual global::System.String GetText(global::System.Object PointOrCount) { throw new NotImplementedException(); }
        public virtual global::System.String GetLines(global::System.Int32 Start, global::System.Int32 ExclusiveEnd) { throw new NotImplementedException(); }
        public virtual void Copy(global::System.Object PointOrCount, global::System.Boolean Append = false) { throw new NotImplementedException(); }
        public virtual void Cut(global::System.Object PointOrCount, global::System.Boolean Append = false) { throw new NotImplementedException(); }
        public virtual void Delete(global::System.Object PointOrCount) { throw new NotImplementedException(); }
        public virtual void Paste() { throw new NotImplementedException(); }
        public virtual global::System.Boolean ReadOnly(global::System.Object PointOrCount) { throw new NotImplementedException(); }
        public virtual global::System.Boolean FindPattern(global::System.String Pattern, global::System.Int32 vsFindOptionsValue, ref global::EnvDTE.EditPoint EndPoint, ref global::EnvDTE.TextRanges Tags) { throw new NotImplementedException(); }
        public virtual global::System.Boolean ReplacePattern(global::EnvDTE.TextPoint Point, global::System.String Pattern, global::System.String Replace, global::System.Int32 vsFindOptionsValue, ref global::EnvDTE.TextRanges Tags) { throw new NotImplementedException(); }
        public virtual void Indent(global::EnvDTE.TextPoint Point = null, global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void Unindent(global::EnvDTE.TextPoint Point = null, global::System.Int32 Count = 1) { throw new NotImplementedException(); }
        public virtual void SmartFormat(global::EnvDTE.TextPoint Point) { throw new NotImplementedException(); }
        public virtual void OutlineSection(global::System.Object PointOrCount) { throw new NotImplementedException(); }
        public virtual void ReplaceText(global::System.Object PointOrCount, global::System.String Text, global::System.Int32 Flags) { throw new NotImplementedException(); }
        public virtual void ChangeCase(global::System.Object PointOrCount, global::EnvDTE.vsCaseOptions How) { throw new NotImplementedException(); }
        public virtual void DeleteWhitespace(global::EnvDTE.vsWhitespaceOptions Direction = (global::EnvDTE.vsWhitespaceOptions)0) { throw new NotImplementedException(); }
    }

    public abstract class VirtualPointBase : global::EnvDTE.VirtualPoint
    {
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.TextDocument Parent { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 Line { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 LineCharOffset { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 AbsoluteCharOffset { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 DisplayColumn { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean AtEndOfDocument { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean AtStartOfDocument { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean AtEndOfLine { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean AtStartOfLine { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 LineLength { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.CodeElement get_CodeElement(global::EnvDTE.vsCMElement Scope) { throw new NotImplementedException(); }
        public virtual global::System.Int32 VirtualCharOffset { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 VirtualDisplayColumn { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean EqualTo(global::EnvDTE.TextPoint Point) { throw new NotImplementedException(); }
        public virtual global::System.Boolean LessThan(global::EnvDTE.TextPoint Point) { throw new NotImplementedException(); }
        public virtual global::System.Boolean GreaterThan(global::EnvDTE.TextPoint Point) { throw new NotImplementedException(); }
        public virtual global::System.Boolean TryToShow(global::EnvDTE.vsPaneShowHow How = (global::EnvDTE.vsPaneShowHow)0, global::System.Object PointOrCount = null) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.EditPoint CreateEditPoint() { throw new NotImplementedException(); }
    }

    /// <summary>
    /// UndoContextStub overrides only IsOpen, Open and Close, so IsStrict, IsAborted, SetAborted,
    /// DTE and Parent throw here, whereas the IDE implements all of them on its undo context.
    /// </summary>
    public abstract class UndoContextBase : global::EnvDTE.UndoContext
    {
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.DTE Parent { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean IsStrict { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean IsAborted { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean IsOpen { get { throw new NotImplementedException(); } }
        public virtual void Open(global::System.String Name, global::System.Boolean Strict = false) { throw new NotImplementedException(); }
        public virtual void Close() { throw new NotImplementedException(); }
        public virtual void SetAborted() { throw new NotImplementedException(); }
    }

    /// <summary>
    /// WindowsStub overrides only Item, so Count and GetEnumerator throw. In the IDE they count and
    /// walk the open windows, and CreateToolWindow creates a window.
    /// </summary>
    public abstract class WindowsBase : global::EnvDTE.Windows
    {
        public virtual global::System.Int32 Count { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.DTE Parent { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Window Item(global::System.Object index) { throw new NotImplementedException(); }
        public virtual global::System.Collections.IEnumerator GetEnumerator() { throw new NotImplementedException(); }
        public virtual global::EnvDTE.Window CreateToolWindow(global::EnvDTE.AddIn AddInInst, global::System.String ProgID, global::System.String Caption, global::System.String GuidPosition, ref global::System.Object DocObj) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.Window CreateLinkedWindowFrame(global::EnvDTE.Window Window1, global::EnvDTE.Window Window2, global::EnvDTE.vsLinkedWindowType Link) { throw new NotImplementedException(); }
    }

    /// <summary>
    /// WindowStub overrides only Object, Document and Visible. Caption, Kind, Activate, Close,
    /// SetFocus and the size and position members throw here, while in the IDE they read or act on
    /// the window.
    /// </summary>
    public abstract class WindowBase : global::EnvDTE.Window
    {
        public virtual global::EnvDTE.Windows Collection { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean Visible { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.Int32 Left { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.Int32 Top { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.Int32 Width { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.Int32 Height { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.vsWindowState WindowState { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.vsWindowType Type { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.LinkedWindows LinkedWindows { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Window LinkedWindowFrame { get { throw new NotImplementedException(); } }
        public virtual global::System.IntPtr HWnd { get { throw new NotImplementedException(); } }
        public virtual global::System.String Kind { get { throw new NotImplementedException(); } }
        public virtual global::System.String ObjectKind { get { throw new NotImplementedException(); } }
        public virtual global::System.Object Object { get { throw new NotImplementedException(); } }
        public virtual global::System.Object get_DocumentData(global::System.String bstrWhichData = "") { throw new NotImplementedException(); }
        public virtual global::EnvDTE.ProjectItem ProjectItem { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Project Project { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Document Document { get { throw new NotImplementedException(); } }
        public virtual global::System.Object Selection { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean Linkable { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.String Caption { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.Boolean IsFloating { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.Boolean AutoHides { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.ContextAttributes ContextAttributes { get { throw new NotImplementedException(); } }
        public virtual void SetFocus() { throw new NotImplementedException(); }
        public virtual void SetKind(global::EnvDTE.vsWindowType eKind) { throw new NotImplementedException(); }
        public virtual void Detach() { throw new NotImplementedException(); }
        public virtual void Attach(global::System.IntPtr lWindowHandle) { throw new NotImplementedException(); }
        public virtual void Activate() { throw new NotImplementedException(); }
        public virtual void Close(global::EnvDTE.vsSaveChanges SaveChanges = (global::EnvDTE.vsSaveChanges)2) { throw new NotImplementedException(); }
        public virtual void SetSelectionContainer(ref global::System.Object[] Objects) { throw new NotImplementedException(); }
        public virtual void SetTabPicture(global::System.Object Picture) { throw new NotImplementedException(); }
    }

    public abstract class OutputWindowBase : global::EnvDTE.OutputWindow
    {
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Window Parent { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.OutputWindowPanes OutputWindowPanes { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.OutputWindowPane ActivePane { get { throw new NotImplementedException(); } }
    }

    /// <summary>
    /// OutputWindowPanesStub overrides Count, GetEnumerator, Add and Item, so only DTE and Parent
    /// throw here, where the IDE returns the automation object and the output window.
    /// </summary>
    public abstract class OutputWindowPanesBase : global::EnvDTE.OutputWindowPanes
    {
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.OutputWindow Parent { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 Count { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.OutputWindowPane Add(global::System.String Name) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.OutputWindowPane Item(global::System.Object index) { throw new NotImplementedException(); }
        public virtual global::System.Collections.IEnumerator GetEnumerator() { throw new NotImplementedException(); }
    }

    /// <summary>
    /// OutputWindowPaneStub overrides Name, OutputString, Clear and Activate. OutputTaskItemString,
    /// ForceItemsToTaskList, TextDocument and Guid throw here, while the IDE writes task items to
    /// the pane and the task list and exposes the pane's text as a document.
    /// </summary>
    public abstract class OutputWindowPaneBase : global::EnvDTE.OutputWindowPane
    {
        public virtual global::System.String Name { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.OutputWindowPanes Collection { get { throw new NotImplementedException(); } }
        public virtual global::System.String Guid { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.TextDocument TextDocument { get { throw new NotImplementedException(); } }
        public virtual void OutputString(global::System.String Text) { throw new NotImplementedException(); }
        public virtual void ForceItemsToTaskList() { throw new NotImplementedException(); }
        public virtual void Activate() { throw new NotImplementedException(); }
        public virtual void Clear() { throw new NotImplementedException(); }
        public virtual void OutputTaskItemString(global::System.String Text, global::EnvDTE.vsTaskPriority Priority, global::System.String SubCategory, global::EnvDTE.vsTaskIcon Icon, global::System.String FileName, global::System.Int32 Line, global::System.String Description, global::System.Boolean Force = true) { throw new NotImplementedException(); }
    }

    /// <summary>
    /// UIHierarchyStub overrides only GetItem, so its UIHierarchyItems, SelectedItems, selection
    /// moves and DoDefaultAction throw, while in the IDE they walk, select and run items in the
    /// tool window.
    /// </summary>
    public abstract class UIHierarchyBase : global::EnvDTE.UIHierarchy
    {
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Window Parent { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.UIHierarchyItems UIHierarchyItems { get { throw new NotImplementedException(); } }
        public virtual global::System.Object SelectedItems { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.UIHierarchyItem GetItem(global::System.String Names) { throw new NotImplementedException(); }
        public virtual void SelectUp(global::EnvDTE.vsUISelectionType How, global::System.Int32 Count) { throw new NotImplementedException(); }
        public virtual void SelectDown(global::EnvDTE.vsUISelectionType How, global::System.Int32 Count) { throw new NotImplementedException(); }
        public virtual void DoDefaultAction() { throw new NotImplementedException(); }
    }

    public abstract class UIHierarchyItemBase : global::EnvDTE.UIHierarchyItem
    {
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.UIHierarchyItems Collection { get { throw new NotImplementedException(); } }
        public virtual global::System.String Name { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.UIHierarchyItems UIHierarchyItems { get { throw new NotImplementedException(); } }
        public virtual global::System.Object Object { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean IsSelected { get { throw new NotImplementedException(); } }
        public virtual void Select(global::EnvDTE.vsUISelectionType How) { throw new NotImplementedException(); }
    }

    /// <summary>
    /// UIHierarchyItemsStub overrides only Count and GetEnumerator. Item and Expanded throw here,
    /// unlike the IDE, where a child can be fetched by index or name and its node expanded or
    /// collapsed.
    /// </summary>
    public abstract class UIHierarchyItemsBase : global::EnvDTE.UIHierarchyItems
    {
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::System.Object Parent { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 Count { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean Expanded { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.UIHierarchyItem Item(global::System.Object index) { throw new NotImplementedException(); }
        public virtual global::System.Collections.IEnumerator GetEnumerator() { throw new NotImplementedException(); }
    }

    /// <summary>
    /// SolutionStub overrides only FullName. Projects, Count, FindProjectItem, SaveAs and the other
    /// members throw here, while the IDE returns the loaded solution's projects and files.
    /// </summary>
    public abstract class SolutionBase : global::EnvDTE.Solution
    {
        public virtual global::System.Collections.IEnumerator GetEnumerator() { throw new NotImplementedException(); }
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.DTE Parent { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 Count { get { throw new NotImplementedException(); } }
        public virtual global::System.String FileName { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Properties Properties { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean IsDirty { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.String get_TemplatePath(global::System.String ProjectType) { throw new NotImplementedException(); }
        public virtual global::System.String FullName { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean Saved { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Globals Globals { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.AddIns AddIns { get { throw new NotImplementedException(); } }
        public virtual global::System.Object get_Extender(global::System.String ExtenderName) { throw new NotImplementedException(); }
        public virtual global::System.Object ExtenderNames { get { throw new NotImplementedException(); } }
        public virtual global::System.String ExtenderCATID { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean IsOpen { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.SolutionBuild SolutionBuild { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Projects Projects { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Project Item(global::System.Object index) { throw new NotImplementedException(); }
        public virtual void SaveAs(global::System.String FileName) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.Project AddFromTemplate(global::System.String FileName, global::System.String Destination, global::System.String ProjectName, global::System.Boolean Exclusive = false) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.Project AddFromFile(global::System.String FileName, global::System.Boolean Exclusive = false) { throw new NotImplementedException(); }
        public virtual void Open(global::System.String FileName) { throw new NotImplementedException(); }
        public virtual void Close(global::System.Boolean SaveFirst = false) { throw new NotImplementedException(); }
        public virtual void Remove(global::EnvDTE.Project proj) { throw new NotImplementedException(); }
        public virtual void Create(global::System.String Destination, global::System.String Name) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.ProjectItem FindProjectItem(global::System.String FileName) { throw new NotImplementedException(); }
        public virtual global::System.String ProjectItemsTemplatePath(global::System.String ProjectKind) { throw new NotImplementedException(); }
    }

    /// <summary>
    /// ProjectStub overrides Name, FullName and ProjectItems. FileName, UniqueName, Kind,
    /// Properties and Save throw here, while the IDE reports the project file and its settings.
    /// </summary>
    public abstract class ProjectBase : global::EnvDTE.Project
    {
        public virtual global::System.String Name { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.String FileName { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean IsDirty { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Projects Collection { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::System.String Kind { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.ProjectItems ProjectItems { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Properties Properties { get { throw new NotImplementedException(); } }
        public virtual global::System.String UniqueName { get { throw new NotImplementedException(); } }
        public virtual global::System.Object Object { get { throw new NotImplementedException(); } }
        public virtual global::System.Object get_Extender(global::System.String ExtenderName) { throw new NotImplementedException(); }
        public virtual global::System.Object ExtenderNames { get { throw new NotImplementedException(); } }
        public virtual global::System.String ExtenderCATID { get { throw new NotImplementedException(); } }
        public virtual global::System.String FullName { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean Saved { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.ConfigurationManager ConfigurationManager { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Globals Globals { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.ProjectItem ParentProjectItem { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.CodeModel CodeModel { get { throw new NotImplementedException(); } }
        public virtual void SaveAs(global::System.String NewFileName) { throw new NotImplementedException(); }
        public virtual void Save(global::System.String FileName = "") { throw new NotImplementedException(); }
        public virtual void Delete() { throw new NotImplementedException(); }
    }

    /// <summary>
    /// ProjectItemsStub overrides Count, ContainingProject and GetEnumerator. Item and the Add
    /// methods throw here, unlike the IDE, where an item can be fetched by index or name and files
    /// or folders can be added to the project.
    /// </summary>
    public abstract class ProjectItemsBase : global::EnvDTE.ProjectItems
    {
        public virtual global::System.Object Parent { get { throw new NotImplementedException(); } }
        public virtual global::System.Int32 Count { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::System.String Kind { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Project ContainingProject { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.ProjectItem Item(global::System.Object index) { throw new NotImplementedException(); }
        public virtual global::System.Collections.IEnumerator GetEnumerator() { throw new NotImplementedException(); }
        public virtual global::EnvDTE.ProjectItem AddFromFile(global::System.String FileName) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.ProjectItem AddFromTemplate(global::System.String FileName, global::System.String Name) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.ProjectItem AddFromDirectory(global::System.String Directory) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.ProjectItem AddFolder(global::System.String Name, global::System.String Kind = "{6BB5F8EF-4483-11D3-8BCF-00C04F8EC28C}") { throw new NotImplementedException(); }
        public virtual global::EnvDTE.ProjectItem AddFromFileCopy(global::System.String FilePath) { throw new NotImplementedException(); }
    }

    /// <summary>
    /// ProjectItemStub overrides Name, get_FileNames, ContainingProject, ProjectItems, get_IsOpen,
    /// Document and Open. FileCount throws here even though get_FileNames answers, and Properties,
    /// FileCodeModel, Save and Remove throw too, while the IDE implements them.
    /// </summary>
    public abstract class ProjectItemBase : global::EnvDTE.ProjectItem
    {
        public virtual global::System.Boolean IsDirty { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::System.String get_FileNames(global::System.Int16 index) { throw new NotImplementedException(); }
        public virtual global::System.Int16 FileCount { get { throw new NotImplementedException(); } }
        public virtual global::System.String Name { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.ProjectItems Collection { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Properties Properties { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.DTE DTE { get { throw new NotImplementedException(); } }
        public virtual global::System.String Kind { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.ProjectItems ProjectItems { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean get_IsOpen(global::System.String ViewKind = "{FFFFFFFF-FFFF-FFFF-FFFF-FFFFFFFFFFFF}") { throw new NotImplementedException(); }
        public virtual global::System.Object Object { get { throw new NotImplementedException(); } }
        public virtual global::System.Object get_Extender(global::System.String ExtenderName) { throw new NotImplementedException(); }
        public virtual global::System.Object ExtenderNames { get { throw new NotImplementedException(); } }
        public virtual global::System.String ExtenderCATID { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean Saved { get { throw new NotImplementedException(); } set { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.ConfigurationManager ConfigurationManager { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.FileCodeModel FileCodeModel { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Document Document { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Project SubProject { get { throw new NotImplementedException(); } }
        public virtual global::EnvDTE.Project ContainingProject { get { throw new NotImplementedException(); } }
        public virtual global::System.Boolean SaveAs(global::System.String NewFileName) { throw new NotImplementedException(); }
        public virtual global::EnvDTE.Window Open(global::System.String ViewKind = "{00000000-0000-0000-0000-000000000000}") { throw new NotImplementedException(); }
        public virtual void Remove() { throw new NotImplementedException(); }
        public virtual void ExpandView() { throw new NotImplementedException(); }
        public virtual void Save(global::System.String FileName = "") { throw new NotImplementedException(); }
        public virtual void Delete() { throw new NotImplementedException(); }
    }

}
