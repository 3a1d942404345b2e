Imports System.IO
Imports EnvDTEStub

''' <summary>
''' The macros run as the example host runs them: a file opened in the automation stand-in, the
''' caret or selection placed, _ApplicationObjects.DTE set, then the macro called.
''' </summary>
Public Class MacroTests

    ''' <summary>
    ''' Each test works in its own DTE and its own temporary folder, which is only created once a
    ''' file is written to it. Open writes a file, opens it, places the selection and assigns the
    ''' shared DTE, so the document opened last is the active one until a macro switches documents.
    ''' Caret and Pane read the results back from whatever is active afterwards. Expected dates are
    ''' built from Today, so they must match the long date format the macros write. The "N" format
    ''' gives a folder name of 32 hex digits with no hyphens.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "mymacros-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly dte As New DTEStub()

    ''' <summary>
    ''' The where argument is "line:column" or "line:column-line:column". The first form only places
    ''' the caret, and the second also extends the selection to the second point. CreateDirectory
    ''' builds nested folders, so names such as "app/views/home/index.rhtml" can be used.
    ''' </summary>
    Private Function Open(ByVal name As String, ByVal text As String, Optional ByVal where As String = "1:1") As DocumentStub
        Dim file As String = Path.Combine(folder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllText(file, text)
        Dim document As DocumentStub = dte.OpenDocument(file)
        Dim ends() As String = where.Split("-"c)
        document.TextDocument.Selection.MoveToLineAndOffset(CInt(ends(0).Split(":"c)(0)), CInt(ends(0).Split(":"c)(1)))
        If ends.Length > 1 Then document.TextDocument.Selection.MoveToLineAndOffset(CInt(ends(1).Split(":"c)(0)), CInt(ends(1).Split(":"c)(1)), True)
        _ApplicationObjects.DTE = dte
        Return document
    End Function

    ''' <summary>
    ''' This reads the document that is active now, which after a view or controller switch is not
    ''' the one that was opened.
    ''' </summary>
    Private Function Caret() As String
        Dim point As EnvDTE.VirtualPoint = dte.ActiveDocument.Selection.ActivePoint
        Return point.Line & ":" & point.LineCharOffset
    End Function

    Private Function Pane(ByVal name As String) As String
        ' The pane is looked up by name, and its CRLF endings are turned into LF so expected text
        ' can be written with vbLf.
        Return CType(dte.OutputWindow.Panes.Item(name), OutputWindowPaneStub).Text.Replace(vbCrLf, vbLf)
    End Function

    ''' <summary>
    ''' This is computed once for the class, so a test that runs on a different day than the class
    ''' was loaded will not match.
    ''' </summary>
    Private Shared ReadOnly Today As String = DateTime.Now.ToLongDateString()

    <Fact>
    Public Sub RubyCommentBlockAboveTheCaretLine()
        Dim doc = Open("a.rb", "x = 1" & vbLf & "def go" & vbLf & "end", "2:4")
        ' One undo context named CommentBlock must have been opened and then closed again.
        RubyModule.AddRubyComment()
        Assert.Equal("x = 1\n# " & Today & "\n# Author: \n# Comments: \ndef go\nend", doc.Text.Replace(vbLf, "\n"))
        Assert.Equal("3:11", Caret())
        Assert.Equal({"CommentBlock"}, dte.Undo.Opened)
        Assert.False(dte.Undo.IsOpen)
    End Sub

    <Fact>
    Public Sub RubyFileHeader()
        dte.OpenProject(folder)
        Dim doc = Open("app.rb", "puts 1")
        RubyModule.AddRubyDocumentComment()
        Dim project As String = Path.GetFileName(folder)
        Assert.Equal("# Solution: " & project & ".sln\n# Project: " & project & "\n# Document: app.rb\n# Date: " & Today & "\n# Author: \n# Comments: \nputs 1", doc.Text.Replace(vbLf, "\n"))
        Assert.Equal("5:11", Caret())
    End Sub

    <Fact>
    Public Sub ListAllMethods()
        ' "Def no" is skipped because only lowercase def counts, but "def" followed by a tab is
        ' accepted. Each name is written with vbNewLine.
        Open("a.rb", "class A" & vbLf & "  def show(id)" & vbLf & "  end" & vbLf & "  Def no" & vbLf & vbTab & "def	tab" & vbLf & "end")
        RubyModule.ListAllMethods()
        Assert.Equal("show" & vbNewLine & "tab" & vbNewLine, CType(dte.OutputWindow.Panes.Item("Methods"), OutputWindowPaneStub).Text)
    End Sub

    <Fact>
    Public Sub MoveToMethodPutsTheCaretOnItsDefLine()
        Open("a.rb", "class A" & vbLf & "  def one" & vbLf & "  end" & vbLf & "  def two" & vbLf & "  end" & vbLf & "end", "6:1")
        ' Asking for a name that is not there leaves the caret where the previous call put it.
        RubyModule.MoveToMethod("two")
        Assert.Equal("4:1", Caret())
        RubyModule.MoveToMethod("none")
        Assert.Equal("4:1", Caret())
    End Sub

    ''' <summary>
    ''' The project is opened after all three files exist, so it contains them. The controller is
    ''' opened last and stays active.
    ''' </summary>
    Private Sub RailsProject()
        Open("app/views/home/index.rhtml", "<p>index</p>")
        Open("app/views/home/show.rhtml", "<p>show</p>")
        Open("app/controllers/home_controller.rb", "class HomeController" & vbLf & "  def index" & vbLf & "  end" & vbLf & "  def show" & vbLf & "  end" & vbLf & "end")
        dte.OpenProject(folder)
    End Sub

    <Fact>
    Public Sub ControllerMethodToItsViewAndBack()
        RailsProject()
        dte.ActiveDocument.Selection.MoveToLineAndOffset(4, 3)
        RailsModule.ActivateMatchingView()
        Assert.Equal("show.rhtml", dte.ActiveDocument.Name)
        Assert.Contains("\views\home\show.rhtml Found!!!", Pane("Find In Project"))

        RailsModule.ActivateMatchingController()
        Assert.Equal("home_controller.rb", dte.ActiveDocument.Name)
        Assert.Equal("4:1", Caret())

        ' The underscored folder user_accounts must map to UserAccountsController and the method
        ' show_all to show_all.rhtml. The project is reopened so it picks up the new files.
        Open("app/views/user_accounts/show_all.rhtml", "<p>all</p>")
        Open("app/controllers/user_accounts_controller.rb", "class UserAccountsController" & vbLf & "  def index" & vbLf & "  end" & vbLf & "  def show_all" & vbLf & "  end" & vbLf & "end", "4:3")
        dte.OpenProject(folder)
        RailsModule.ActivateMatchingView()
        Assert.Equal("show_all.rhtml", dte.ActiveDocument.Name)
        RailsModule.ActivateMatchingController()
        Assert.Equal("user_accounts_controller.rb", dte.ActiveDocument.Name)
        Assert.Equal("4:1", Caret())
    End Sub

    <Theory>
    <InlineData("SurroundWithPTags", "<p>ab</p>c")>
    <InlineData("SurroundWithHeadTags", "<head>ab</head>c")>
    <InlineData("SurroundWithBodyTags", "<body>ab</body>c")>
    <InlineData("SurroundWithHTMLTags", "<html>ab</html>c")>
    <InlineData("SurroundWithDIVTags", "<div>ab</div>c")>
    <InlineData("SurroundWithScriptTags", "<script type=""text/javascript"">ab</script>c")>
    <InlineData("SurroundWithRailsTags", "<% abc %>")>
    <InlineData("SurroundWithRailsEqualTags", "<%= abc %>")>
    Public Sub SurroundTheSelection(ByVal macro As String, ByVal expected As String)
        ' The selection 1:1-1:3 covers "ab". The HTML tag macros wrap only that, while the two
        ' Rails-tag macros are expected to wrap the whole of "abc".
        Dim doc = Open("v.rhtml", "abc", "1:1-1:3")
        GetType(RailsModule).GetMethod(macro).Invoke(Nothing, Nothing)
        Assert.Equal(expected, doc.Text)
    End Sub

    <Fact>
    Public Sub OtherDocumentTypesAreLeftAlone()
        ' The Rails macros must not touch an .html file, and AddHTMLComment must not touch a .rb
        ' file.
        Dim doc = Open("v.html", "abc", "1:1-1:3")
        RailsModule.SurroundWithPTags()
        RailsModule.PasteAndSurroundWithRailsTags()
        Dim ruby = Open("b.rb", "abc", "1:1-1:3")
        RailsModule.AddHTMLComment()
        Assert.Equal("abc", doc.Text)
        Assert.Equal("abc", ruby.Text)
    End Sub

    <Fact>
    Public Sub SurroundEachSelectedLineButBlankOnes()
        Dim doc = Open("v.rhtml", "a" & vbLf & "  " & vbLf & "b" & vbLf & "c", "1:1-3:2")
        RailsModule.SurroundEachLineWithRailsTags()
        Assert.Equal("<% a %>\n  \n<% b %>\nc", doc.Text.Replace(vbLf, "\n"))
        doc = Open("w.rhtml", "x", "1:1")
        RailsModule.SurroundEachLineWithRailsEqualTags()
        Assert.Equal("<%= x %>", doc.Text)
    End Sub

    <Fact>
    Public Sub RemoveTagsOnlyWhenTheSelectionIsFramedByThem()
        ' 1:8 is just past the seven characters of "<% x %>". In the second case the selection
        ' ends in " y" rather than the close tag, so nothing changes.
        Dim doc = Open("v.rhtml", "<% x %>", "1:1-1:8")
        RailsModule.RemoveRailsTags()
        Assert.Equal(" x ", doc.Text)
        doc = Open("w.rhtml", "<% x %> y", "1:1-1:10")
        RailsModule.RemoveRailsTags()
        Assert.Equal("<% x %> y", doc.Text)
    End Sub

    <Fact>
    Public Sub RemoveTagsFromEachLineThatEndsWithTheCloseTag()
        ' Trailing spaces do not stop a line from counting as ending in "%>". The line ending in
        ' "</p>" and the line ending in "<%" are left alone. In "<%= c %>" only "<%" is removed,
        ' which leaves "= c".
        Dim doc = Open("v.rhtml", "  <% a %>" & vbLf & "<p><%= b %></p>" & vbLf & "%> <%" & vbLf & "<%= c %>  ", "1:1-4:1")
        RailsModule.RemoveRailsTagsFromEachLine()
        Assert.Equal("   a \n<p><%= b %></p>\n%> <%\n= c   ", doc.Text.Replace(vbLf, "\n"))
    End Sub

    <Fact>
    Public Sub PasteAndSurroundOrEnclose()
        ' At 1:2 the paste lands between the brackets. Enclose puts the text on its own lines, and
        ' surround keeps it inline; the second macro appends after the first one's insertion.
        dte.ClipboardText = "v"
        Dim doc = Open("v.rhtml", "[]", "1:2")
        RailsModule.PasteAndSurroundWithRailsTags()
        Assert.Equal("[<% v %>]", doc.Text)
        doc = Open("w.rhtml", "", "1:1")
        RailsModule.PasteAndEncloseWithHTMLComments()
        Assert.Equal("<!--\nv\n-->", doc.Text.Replace(vbLf, "\n"))
        doc = Open("x.rhtml", "", "1:1")
        RailsModule.PasteAndEncloseWithRailsTags()
        RailsModule.PasteAndSurroundWithHTMLComments()
        Assert.Equal("<%\nv\n%><!-- v -->", doc.Text.Replace(vbLf, "\n"))
    End Sub

    <Fact>
    Public Sub HtmlCommentBlockAndFileHeader()
        ' 4:9 is just past "Author: " on the fourth line of the block. The header is only checked
        ' at both ends because the Project line lies between them.
        Dim doc = Open("v.html", "<p>x</p>", "1:1")
        RailsModule.AddHTMLComment()
        Assert.Equal("<!--\n" & Today & "\n\nAuthor: \n\nComments: \n --> \n<p>x</p>", doc.Text.Replace(vbLf, "\n"))
        Assert.Equal("4:9", Caret())
        dte.OpenProject(folder)
        doc = Open("w.rhtml", "<p>y</p>")
        RailsModule.AddHTMLDocumentComment()
        Assert.StartsWith("<!--\nSolution: " & Path.GetFileName(folder) & ".sln\nProject: ", doc.Text.Replace(vbLf, "\n"))
        Assert.EndsWith("Document: w.rhtml\nDate: " & Today & "\nAuthor: \n\nComments: \n --> \n<p>y</p>", doc.Text.Replace(vbLf, "\n"))
    End Sub

    <Fact>
    Public Sub LineHelpers()
        ' From 2:2 in "two", a blank line is inserted above and the caret moves to column 1 of it.
        ' Moving to the end of the document then lands after "two" at 3:4.
        Dim doc = Open("a.rb", "one" & vbLf & "two", "2:2")
        Steel.NewLineAboveSelection()
        Assert.Equal("one\n\ntwo", doc.Text.Replace(vbLf, "\n"))
        Assert.Equal("2:1", Caret())
        Steel.MoveToNextLine()
        Assert.Equal("3:1", Caret())
        Steel.MoveToEndOfDoc()
        Assert.Equal("3:4", Caret())
    End Sub

    <Fact>
    Public Sub ListMacrosOfThisMacroProject()
        ' Names are indented by three spaces, only one pane is expected, and MoveToMethod, which
        ' takes an argument, must not be listed.
        dte.LoadMacroProject("MyMacros", GetType(_ApplicationObjects).Assembly)
        Open("a.rb", "")
        Steel.ListMacros()
        Dim listed As String = dte.OutputWindow.Panes.Panes.Single().Text.Replace(vbCrLf, vbLf)
        Assert.Contains("   ActivateMatchingView" & vbLf, listed)
        Assert.Contains("   ListProjectWithFilesTypes" & vbLf, listed)
        Assert.DoesNotContain("MoveToMethod", listed)
    End Sub

    <Fact>
    Public Sub ListTheProjectWithAndWithoutFileTypes()
        RailsProject()
        Steel.ListProjectWithFilesTypes()
        ' The paths are expected with backslashes. Each level adds four spaces of indentation, and
        ' folders are reported as [unknown].
        Dim root As String = folder.Replace("/", "\")
        Assert.Equal(root & "\app [unknown]\n    " & root & "\app\controllers [unknown]\n        " & root & "\app\controllers\home_controller.rb [ruby]\n    " &
                     root & "\app\views [unknown]\n        " & root & "\app\views\home [unknown]\n            " & root & "\app\views\home\index.rhtml [rhtml]\n            " &
                     root & "\app\views\home\show.rhtml [rhtml]\n", Pane("List Project").Replace(vbLf, "\n"))
        Steel.ListProject()
        Assert.StartsWith(root & "\app\n    " & root & "\app\controllers\n", Pane("List Project").Replace(vbLf, "\n"))
    End Sub

    <Theory>
    <InlineData("def show(id)", "show")>
    <InlineData(vbTab & "def  each", "each")>
    <InlineData("Def show", "")>
    <InlineData("define x", "")>
    <InlineData("def", "")>
    <InlineData("", "")>
    Public Sub GetMethodNameRules(ByVal line As String, ByVal expected As String)
        Assert.Equal(expected, RubyModule.GetMethodName(line))
    End Sub

    <Theory>
    <InlineData("a.rhtml", "rhtml")>
    <InlineData("a.htm", "html")>
    <InlineData("a.rb", "ruby")>
    <InlineData("a.RB", ".RB")>
    <InlineData("a.js", "javascript")>
    <InlineData("database.yml", "yaml")>
    <InlineData("dev.log", "logfile")>
    <InlineData("a.txt", "textfile")>
    <InlineData("a.css", "stylesheet")>
    <InlineData("a.xml", ".xml")>
    <InlineData("Rakefile", "unknown")>
    Public Sub FileTypeRules(ByVal name As String, ByVal expected As String)
        Assert.Equal(expected, Steel.FileType(name))
    End Sub

    <Fact>
    Public Sub AMissingPaneIsMadeOnceThenReused()
        Open("a.rb", "")
        ' A pane asked for twice must be the same object, created only once, and active
        ' afterwards.
        Dim first As EnvDTE.OutputWindowPane = Steel.GetOutputWindowPane("Mine", False)
        Assert.Same(first, Steel.GetOutputWindowPane("Mine"))
        Assert.Equal(1, dte.OutputWindow.Panes.Count)
        Assert.True(CType(first, OutputWindowPaneStub).Active)
    End Sub

End Class

