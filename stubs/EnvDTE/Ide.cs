// Stand-in for the IDE's automation model (EnvDTE80.DTE2; not the IDE): documents over text files,
// a project over a folder, output panes, the macro explorer's hierarchy and an undo context. The
// host (the example or a test) opens files and folders, sets the clipboard text and reads back
// the text, the caret and the panes. Paths are reported with backslashes, as the IDE does.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using EnvDTE;

namespace EnvDTEStub
{
    public class DTEStub : DTE2Base
    {
        public const string MacroExplorerWindow = "{07CD18B4-3BA1-11D2-890A-0060083196C6}";
        public string ClipboardText;
        public readonly OutputWindowStub OutputWindow = new OutputWindowStub();
        public readonly UIHierarchyStub MacroExplorer = new UIHierarchyStub();
        public readonly UndoContextStub Undo = new UndoContextStub();
        public ProjectStub Project;
        private readonly List<DocumentStub> documents = new List<DocumentStub>();
        private DocumentStub activeDocument;

        public static string IdePath(string path)
        {
            return path.Replace('/', '\\');
        }

        /// <summary>Opens the file (or finds it open) and makes it the active document.</summary>
        public DocumentStub OpenDocument(string path)
        {
            DocumentStub document = FindDocument(path);
            if (document == null)
            {
                ProjectItem item = (Project != null) ? Project.FindItem(path) : null;
                document = new DocumentStub(this, path, item ?? new ProjectStub(this, Path.GetDirectoryName(Path.GetFullPath(path))).FindItem(path));
                documents.Add(document);
            }
            Activate(document);
            return document;
        }

        public DocumentStub FindDocument(string path)
        {
            return documents.FirstOrDefault(d => d.FullName == IdePath(Path.GetFullPath(path)));
        }

        public void Activate(DocumentStub document)
        {
            activeDocument = document;
        }

        public ProjectStub OpenProject(string folder)
        {
            Project = new ProjectStub(this, Path.GetFullPath(folder));
            return Project;
        }

        /// <summary>Loads a macro project into the macro explorer: its modules and their public Subs.</summary>
        public void LoadMacroProject(string name, Assembly macros)
        {
            List<UIHierarchyItemStub> modules = new List<UIHierarchyItemStub>();
            foreach (Type module in macros.GetTypes().Where(t => t.IsPublic && t.IsDefined(typeof(Microsoft.VisualBasic.CompilerServices.StandardModuleAttribute), false)).OrderBy(t => t.Name))
            {
                var subs = module.GetMethods(BindingFlags.Public | BindingFlags.Static | BindingFlags.DeclaredOnly)
                    .Where(m => m.ReturnType == typeof(void) && m.GetParameters().Length == 0 && !m.IsSpecialName)
                    .Select(m => new UIHierarchyItemStub(m.Name, new UIHierarchyItemStub[0]));
                modules.Add(new UIHierarchyItemStub(module.Name, subs));
            }
            MacroExplorer.Items["Macros\\" + name] = new UIHierarchyItemStub(name, modules);
        }

        public override Document ActiveDocument { get { return activeDocument; } }
        public override Solution Solution { get { return new SolutionStub(Project); } }
        public override object ActiveSolutionProjects { get { return (Project != null) ? new object[] { Project } : new object[0]; } }
        public override UndoContext UndoContext { get { return Undo; } }
        public override Windows Windows { get { return new WindowsStub(this); } }
    }

    public class UndoContextStub : UndoContextBase
    {
        public readonly List<string> Opened = new List<string>();
        private bool isOpen;

        public override bool IsOpen { get { return isOpen; } }

        /// <summary>
        /// Strict is ignored in this stub, unlike the IDE, where it makes the context strict; the
        /// name is also kept in Opened for the host to read.
        /// </summary>
        public override void Open(string Name, bool Strict = false)
        {
            if (isOpen) throw new InvalidOperationException("An undo context is already open.");
            isOpen = true;
            Opened.Add(Name);
        }

        public override void Close()
        {
            if (!isOpen) throw new InvalidOperationException("No undo context is open.");
            isOpen = false;
        }
    }

    public class WindowsStub : WindowsBase
    {
        private readonly DTEStub dte;

        public WindowsStub(DTEStub dte)
        {
            this.dte = dte;
        }

        public override Window Item(object index)
        {
            // The index is cast to string, so a number throws InvalidCastException here, unlike
            // the IDE, which also takes an index number; only the output window and the macro
            // explorer are found, and each call gives a new WindowStub.
            if (string.Equals((string)index, Constants.vsWindowKindOutput, StringComparison.OrdinalIgnoreCase))
                return new WindowStub(dte.OutputWindow, null);
            if (string.Equals((string)index, DTEStub.MacroExplorerWindow, StringComparison.OrdinalIgnoreCase))
                return new WindowStub(dte.MacroExplorer, null);
            throw new ArgumentException("No window " + index);
        }
    }

    public class WindowStub : WindowBase
    {
        private readonly object content;
        private readonly Document document;

        public WindowStub(object content, Document document)
        {
            this.content = content;
            this.document = document;
        }

        public override object Object { get { return content; } }
        public override Document Document { get { return document; } }
        /// <summary>
        /// Visible only stores the value here; in the IDE, setting it shows or hides the window.
        /// </summary>
        public override bool Visible { get; set; }
    }

    public class OutputWindowStub : OutputWindowBase
    {
        public readonly OutputWindowPanesStub Panes = new OutputWindowPanesStub();
        public override OutputWindowPanes OutputWindowPanes { get { return Panes; } }
    }

    public class OutputWindowPanesStub : OutputWindowPanesBase
    {
        public readonly List<OutputWindowPaneStub> Panes = new List<OutputWindowPaneStub>();

        public override int Count { get { return Panes.Count; } }
        public override IEnumerator GetEnumerator() { return Panes.GetEnumerator(); }

        public override OutputWindowPane Add(string Name)
        {
            OutputWindowPaneStub pane = new OutputWindowPaneStub(Name);
            Panes.Add(pane);
            return pane;
        }

        /// <summary>Throws ArgumentException when no pane has the name, as the IDE does.</summary>
        public override OutputWindowPane Item(object index)
        {
            OutputWindowPaneStub pane = (index is int) ? Panes[(int)index - 1] : Panes.FirstOrDefault(p => p.Name == (string)index);
            if (pane == null) throw new ArgumentException("No output pane " + index);
            return pane;
        }
    }

    public class OutputWindowPaneStub : OutputWindowPaneBase
    {
        private readonly string name;
        public string Text = "";
        public bool Active;

        public OutputWindowPaneStub(string name)
        {
            this.name = name;
        }

        public override string Name { get { return name; } }
        public override void OutputString(string Text) { this.Text += Text; }
        public override void Clear() { Text = ""; }
        /// <summary>
        /// Only sets a flag for the host to read; in the IDE it brings the pane to the front of the
        /// output window.
        /// </summary>
        public override void Activate() { Active = true; }
    }

    public class UIHierarchyStub : UIHierarchyBase
    {
        public readonly Dictionary<string, UIHierarchyItemStub> Items = new Dictionary<string, UIHierarchyItemStub>();

        /// <summary>
        /// Looks the whole path up in a flat dictionary that LoadMacroProject fills with "Macros\"
        /// plus a project name, so a deeper path ending in a module or Sub throws, unlike the IDE,
        /// which resolves any path in the tree.
        /// </summary>
        public override UIHierarchyItem GetItem(string Names)
        {
            UIHierarchyItemStub item;
            if (!Items.TryGetValue(Names, out item)) throw new ArgumentException("No item " + Names);
            return item;
        }
    }

    public class UIHierarchyItemStub : UIHierarchyItemBase
    {
        private readonly string name;
        private readonly UIHierarchyItemsStub children;

        public UIHierarchyItemStub(string name, IEnumerable<UIHierarchyItemStub> children)
        {
            this.name = name;
            this.children = new UIHierarchyItemsStub(children.ToList());
        }

        public override string Name { get { return name; } }
        public override UIHierarchyItems UIHierarchyItems { get { return children; } }
    }

    public class UIHierarchyItemsStub : UIHierarchyItemsBase
    {
        private readonly List<UIHierarchyItemStub> items;

        public UIHierarchyItemsStub(List<UIHierarchyItemStub> items)
        {
            this.items = items;
        }

        public override int Count { get { return items.Count; } }
        public override IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class SolutionStub : SolutionBase
    {
        private readonly ProjectStub project;

        public SolutionStub(ProjectStub project)
        {
            this.project = project;
        }

        /// <summary>The solution file beside the project folder's contents, named after the project.</summary>
        public override string FullName { get { return (project != null) ? project.FullName + "\\" + project.Name + ".sln" : ""; } }
    }

    public class ProjectStub : ProjectBase
    {
        private readonly DTEStub dte;
        private readonly string folder;

        public ProjectStub(DTEStub dte, string folder)
        {
            this.dte = dte;
            this.folder = folder;
        }

        public override string Name { get { return Path.GetFileName(folder); } }
        public override string FullName { get { return DTEStub.IdePath(folder); } }
        public override ProjectItems ProjectItems { get { return new ProjectItemsStub(dte, this, folder); } }

        /// <summary>The project's item for a file in its folder, or a new one for a file outside it.</summary>
        public ProjectItem FindItem(string path)
        {
            return new ProjectItemStub(dte, this, Path.GetFullPath(path));
        }
    }

    public class ProjectItemsStub : ProjectItemsBase
    {
        private readonly List<ProjectItemStub> items;
        private readonly ProjectStub project;

        /// <summary>A folder's items: its subfolders, then its files, each by name.</summary>
        public ProjectItemsStub(DTEStub dte, ProjectStub project, string folder)
        {
            this.project = project;
            items = Directory.GetDirectories(folder).OrderBy(p => p, StringComparer.Ordinal)
                .Concat(Directory.GetFiles(folder).OrderBy(p => p, StringComparer.Ordinal))
                .Select(p => new ProjectItemStub(dte, project, p)).ToList();
        }

        public override int Count { get { return items.Count; } }
        public override Project ContainingProject { get { return project; } }
        public override IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class ProjectItemStub : ProjectItemBase
    {
        private readonly DTEStub dte;
        private readonly ProjectStub project;
        private readonly string path;

        public ProjectItemStub(DTEStub dte, ProjectStub project, string path)
        {
            this.dte = dte;
            this.project = project;
            this.path = path;
        }

        public override string Name { get { return Path.GetFileName(path); } }
        /// <summary>
        /// index is ignored in this stub, unlike the IDE, where it picks one of the item's files.
        /// </summary>
        public override string get_FileNames(short index) { return DTEStub.IdePath(path); }
        public override Project ContainingProject { get { return project; } }
        public override ProjectItems ProjectItems { get { return Directory.Exists(path) ? new ProjectItemsStub(dte, project, path) : null; } }
        /// <summary>
        /// ViewKind is ignored here, while the IDE checks whether the item is open in that view.
        /// </summary>
        public override bool get_IsOpen(string ViewKind = Constants.vsViewKindAny) { return dte.FindDocument(path) != null; }
        public override Document Document { get { return dte.FindDocument(path); } }

        /// <summary>Opens the file without making it the active document.</summary>
        public override Window Open(string ViewKind = Constants.vsViewKindPrimary)
        {
            Document active = dte.ActiveDocument;
            DocumentStub document = dte.OpenDocument(path);
            dte.Activate((DocumentStub)active);
            return new WindowStub(null, document);
        }
    }
}
