' Visual Studio macros that edit the active document through its selection and report on the first
' active project in named Output window panes. The edit-point helpers take their position from the
' selection's top point, so they follow the caret. Project listing and file lookup both walk the
' ProjectItems tree depth first, passing a level that grows by one per recursive call and writing
' to one shared pane that is cleared before the walk. FileType maps known suffixes to labels and
' falls back to the raw extension. Every member goes through the module-level DTE object.
Imports EnvDTE

Public Module Steel

    ' =========================================================================
    ' MACRO:  NewLineAboveSelection
    '
    ' PURPOSE:
    ' Inserts a blank line above the current line, then selects the
    ' inserted line. This is a companion macro for MoveToNextLine; to
    ' activate this macro, assign it to the up Arrow + Shift key.
    ' =========================================================================

    Sub NewLineAboveSelection()
        Dim objSelection As EnvDTE.TextSelection
        ' This needs an open document, because the selection is reached through ActiveDocument.
        objSelection = DTE.ActiveDocument.Selection
        ' vsStartOfLineOptions makes it VS2005 compatible
        objSelection.StartOfLine(EnvDTE.vsStartOfLineOptions.vsStartOfLineOptionsFirstColumn)
        ' The caret is at column one, so the break goes in before the line's text and pushes that
        ' text down. The caret follows the text, which is why LineUp is needed to return to the
        ' new blank line.
        objSelection.NewLine()
        objSelection.LineUp()
    End Sub


    ' =========================================================================
    ' MACRO:  MoveToNextLine
    '
    ' PURPOSE:
    ' Moves the cursor to the next line.
    ' This is a companion macro for NewLineAboveSelection; to
    ' activate this macro, assign it to the ENTER key.
    ' =========================================================================

    Sub MoveToNextLine()
        DTE.ActiveDocument.Selection.LineDown()
    End Sub

    Function EndOfDocEditPoint() As EnvDTE.EditPoint
        ' The selection is used only to reach the active document's buffer. Moving this edit point
        ' to the end does not move the visible caret; MoveToEndOfDoc does that.
        EndOfDocEditPoint = DTE.ActiveDocument.Selection.TopPoint.CreateEditPoint
        EndOfDocEditPoint.EndOfDocument()
    End Function

    Function StartOfDocEditPoint() As EnvDTE.EditPoint
        StartOfDocEditPoint = DTE.ActiveDocument.Selection.TopPoint.CreateEditPoint
        StartOfDocEditPoint.StartOfDocument()
    End Function

    Sub MoveToEndOfDoc()
        DTE.ActiveDocument.Selection.MoveToPoint(EndOfDocEditPoint)
    End Sub

    Function LastLine() As Integer
        LastLine = EndOfDocEditPoint.Line
    End Function

    Sub NewLines(ByVal startPoint As EnvDTE.EditPoint, ByVal num As Integer)
        Dim i As Integer
        For i = 1 To num
            ' The loop runs from 1 to num, so a num of zero or less inserts nothing.
            startPoint.Insert(vbCrLf)
        Next
    End Sub

    Sub NewLine(ByVal startPoint As EnvDTE.EditPoint)
        startPoint.Insert(vbCrLf)
    End Sub

    Function GetOutputWindowPane(ByVal Name As String, Optional ByVal show As Boolean = True) As EnvDTE.OutputWindowPane
        Dim ow As EnvDTE.Window
        Dim window As EnvDTE.OutputWindow
        Dim owp As EnvDTE.OutputWindowPane
        ow = DTE.Windows.Item(EnvDTE.Constants.vsWindowKindOutput)
        ' Making the window visible is optional, but the pane is activated either way, so it
        ' becomes the pane the Output window shows.
        If show Then ow.Visible = True
        window = ow.Object
        ' Item throws when no pane has this name, and the catch then creates one, so repeated
        ' calls with the same name reuse a single pane.
        Try
            owp = window.OutputWindowPanes.Item(Name)
        Catch e As Exception
            owp = window.OutputWindowPanes.Add(Name)
        End Try
        owp.Activate()
        GetOutputWindowPane = owp
    End Function

    Sub ListMacros()
        Dim win As EnvDTE.Window
        Dim sol As EnvDTE.UIHierarchy
        Dim proj As EnvDTE.UIHierarchyItem
        Dim mac As EnvDTE.UIHierarchyItem
        Dim sub1 As EnvDTE.UIHierarchyItem
        Dim outputWinPane As EnvDTE.OutputWindowPane
        win = DTE.Windows.Item(EnvDTE.Constants.vsWindowKindMacroExplorer)
        sol = win.Object
        ' Only the MyMacros project under the Macros node of Macro Explorer is listed. Each child
        ' is a module, and each module's children are its macros.
        proj = sol.GetItem("Macros\MyMacros")
        outputWinPane = GetOutputWindowPane("List Ruby In Steel Macros", True)
        outputWinPane.Clear()
        For Each mac In proj.UIHierarchyItems
            ' A blank line separates each module's group of macros, and the module's own name is
            ' not printed.
            outputWinPane.OutputString(vbCr & vbLf)
            For Each sub1 In mac.UIHierarchyItems
                outputWinPane.OutputString("   " & sub1.Name & vbCr & vbLf)
            Next
        Next
    End Sub

    Sub ListProject()
        DoListProject(False)
    End Sub

    Sub ListProjectWithFilesTypes()
        DoListProject(True)
    End Sub

    Sub DoListProject(ByVal withFileTypes As Boolean)
        Dim proj As EnvDTE.Project
        Dim outputWinPane As Object
        Dim activeProjects() As Object
        activeProjects = DTE.ActiveSolutionProjects
        ' With no project selected, nothing happens and no pane opens. With several selected, only
        ' the first is listed.
        If activeProjects.Length > 0 Then
            proj = DTE.ActiveSolutionProjects(0)
            outputWinPane = GetOutputWindowPane("List Project")
            outputWinPane.Clear()
            ProcessProjectItems(proj.ProjectItems, 0, outputWinPane, withFileTypes)
        End If
    End Sub

    Sub ProcessProjectItems(ByVal projectItems As EnvDTE.ProjectItems, ByVal level As Integer, ByVal outputWinPane As Object, ByVal withFileTypes As Boolean)
        Dim projectItem As EnvDTE.ProjectItem
        For Each projectItem In projectItems
            OutputProjectItem(projectItem, level, outputWinPane, withFileTypes)
            ' The parameter is reused to hold the current item's children. For Each took its
            ' enumerator over the original collection when the loop began, so the outer loop is
            ' unaffected.
            projectItems = projectItem.ProjectItems
            If Not (projectItems Is Nothing) Then
                ProcessProjectItems(projectItems, level + 1, outputWinPane, withFileTypes)
            End If
        Next
    End Sub

    Sub OutputProjectItem(ByVal projectItem As EnvDTE.ProjectItem, ByVal level As Integer, ByVal outputWinPane As Object, ByVal withFileTypes As Boolean)
        Dim i As Integer
        Dim fileName As String
        i = 0
        ' Indentation is four spaces per level, so level 2 puts eight spaces before the path.
        Do While (i < level)
            outputWinPane.OutputString("    ")
            i = i + 1
        Loop
        ' Index 1 is the first file associated with the item, and its full path is printed, not
        ' just the file name.
        fileName = projectItem.FileNames(1)
        If withFileTypes Then
            outputWinPane.OutputString(fileName & " [" & FileType(fileName) & "]")
        Else
            outputWinPane.OutputString(fileName)
        End If
        outputWinPane.OutputString(vbCr & vbLf)
    End Sub

    Public Sub FindAndActivateFileInProject(ByVal filename As String)
        Dim proj As EnvDTE.Project
        Dim outputWinPane As Object
        Dim activeProjects() As Object
        activeProjects = DTE.ActiveSolutionProjects
        If activeProjects.Length > 0 Then
            proj = DTE.ActiveSolutionProjects(0)
            outputWinPane = GetOutputWindowPane("Find In Project")
            outputWinPane.Clear()
            TryToFindAndActivateFileInProject(filename, proj.ProjectItems, 0, outputWinPane)
        End If
    End Sub

    Sub TryToFindAndActivateFileInProject(ByVal filename As String, ByVal projectItems As EnvDTE.ProjectItems, ByVal level As Integer, ByVal outputWinPane As Object)
        Dim projectItem As EnvDTE.ProjectItem
        For Each projectItem In projectItems
            ' The match is a case-insensitive suffix test after trimming, so "app.rb" matches both
            ' "C:\x\app.rb" and "C:\x\myapp.rb". Every match is opened and activated, and the
            ' search continues after the first one.
            If projectItem.FileNames(1).Trim.ToLower.EndsWith(filename.Trim.ToLower) Then
                outputWinPane.OutputString(projectItem.FileNames(1) & " Found!!!" + vbCr + vbLf)
                ' Document is only reachable once the item is open in a view, so opening comes
                ' before Activate.
                If Not projectItem.IsOpen(Constants.vsViewKindTextView) Then
                    projectItem.Open(Constants.vsViewKindTextView)
                End If
                projectItem.Document.Activate()
            End If
            projectItems = projectItem.ProjectItems
            If Not (projectItems Is Nothing) Then
                TryToFindAndActivateFileInProject(filename, projectItems, level + 1, outputWinPane)
            End If
        Next
    End Sub

    Function FileType(ByVal fileName As String) As String
        Dim type As String
        ' These tests are case-sensitive, so "Index.HTML" falls through to the extension branch
        ' and yields ".HTML", dot included.
        If fileName.EndsWith(".rhtml") Then
            type = "rhtml"
        ElseIf fileName.EndsWith(".html") Or fileName.EndsWith(".htm") Then
            type = "html"
        ElseIf fileName.EndsWith(".rb") Then
            type = "ruby"
        ElseIf fileName.EndsWith(".js") Then
            type = "javascript"
        ElseIf fileName.EndsWith(".yml") Then
            type = "yaml"
        ElseIf fileName.EndsWith(".log") Then
            type = "logfile"
        ElseIf fileName.EndsWith(".txt") Then
            type = "textfile"
        ElseIf fileName.EndsWith(".css") Then
            type = "stylesheet"
        Else
            type = FileExtension(fileName)
            ' GetExtension returns an empty string for a name without an extension, such as
            ' "Rakefile", which is then reported as "unknown".
            If type.Length = 0 Then type = "unknown"
        End If
        FileType = type
    End Function

    Function DocumentType() As String
        DocumentType = FileType(DTE.ActiveDocument.Name)
    End Function

    Function FileExtension(ByVal fileName As String) As String
        FileExtension = System.IO.Path.GetExtension(fileName)
    End Function

    Function GetCurrentLine() As String
        Dim current As EnvDTE.EditPoint
        current = DTE.ActiveDocument.Selection.TopPoint.CreateEditPoint()
        ' The end line of GetLines is exclusive, so passing Line and Line + 1 returns only the
        ' caret's line, without its line break.
        GetCurrentLine = current.GetLines(current.Line, current.Line + 1)
    End Function

    Function GetTokens(ByVal line As String, ByVal splitChars As Char()) As String()
        ' Empty entries are dropped, so a run of separators counts once. Splitting "a,,b" on ','
        ' gives two tokens.
        GetTokens = line.Split(splitChars, StringSplitOptions.RemoveEmptyEntries)
    End Function

End Module
