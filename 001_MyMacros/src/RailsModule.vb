''' <summary>
''' Editor macros for Rails projects that jump between a controller method and its view, wrap or
''' unwrap selected text in HTML and ERB tags, and write comment headers into the active document.
''' Most public commands check DocumentType() and do nothing unless it returns rhtml (or html as
''' well, for the comment headers). They then pass their tags to the general SurroundWithTags,
''' SurroundEachLineWithTags, PasteAndSurroundWithTags, RemoveTags or RemoveTagsFromEachLine
''' routines. Each editing routine opens a DTE undo context before changing text and closes it in a
''' Finally block, so a whole command is undone in one step even when it throws. The two tag-removal
''' commands run without a document-type check.
''' </summary>
Public Module RailsModule

    Public Sub ActivateMatchingView()
        ' This will activate a matching view.  For example, if I'm editing the index method in the home controller
        ' this will try to load the \app\views\home\index.rhtml view.

        Dim viewname As String = GetMethodNameOnCurrentLine()
        ' The controller name is the part of the active file name before the last underscore, so
        ' "home_controller.rb" gives "home" and "user_accounts_controller.rb" gives
        ' "user_accounts". A name with no underscore is used whole, extension included.
        Dim controllername As String = Text.RegularExpressions.Regex.Replace(_ApplicationObjects.DTE.ActiveDocument.Name, "_[^_]*$", "")
        ' For home_controller.rb with the caret on a line whose first token is def and second is
        ' index, this builds \views\home\index.rhtml. On any other line the method name is empty
        ' and the path ends in \.rhtml.
        Dim viewfilename As String = "\views\" & controllername & "\" & viewname & ".rhtml"
        ' Only this relative tail of the path is passed on; finding the project file and
        ' activating it is left to FindAndActivateFileInProject.
        FindAndActivateFileInProject(viewfilename)
    End Sub

    Public Sub ActivateMatchingController()
        ' This will activate the matching controller.  For example, if I'm editing the index view of the home controller
        ' this will try to load the \app\controllers\home_controller.rb.  Furthermore, it will Move the cursor to the
        ' index method!

        Dim activeDoc As String = _ApplicationObjects.DTE.ActiveDocument.Name
        ' The folder holding the view names the controller, so a view opened from ...\views\home\
        ' gives home.
        Dim foldername As String = New IO.DirectoryInfo(_ApplicationObjects.DTE.ActiveDocument.Path).Name
        ' The view's file name without its extension is taken as the action name, so index.rhtml
        ' gives index.
        Dim methodname As String = IO.Path.GetFileNameWithoutExtension(activeDoc)
        Dim filename As String = "\controllers\" & foldername & "_controller.rb"
        ' Both names are read from the view before this call, because activating the controller
        ' changes ActiveDocument.
        FindAndActivateFileInProject(filename)
        ' MoveToMethod scans whatever document is active, so it must run after the controller is
        ' activated. If no def line matches, the caret stays where it was.
        MoveToMethod(methodname)
    End Sub

    Public Sub SurroundWithPTags()
        ' Like the other Surround wrappers below, this acts only when DocumentType() returns rhtml
        ' and otherwise does nothing.
        If DocumentType() = "rhtml" Then
            SurroundWithTags("<p>", "</p>")
        End If
    End Sub

    Public Sub SurroundWithHeadTags()
        If DocumentType() = "rhtml" Then
            SurroundWithTags("<head>", "</head>")
        End If
    End Sub

    Public Sub SurroundWithBodyTags()
        If DocumentType() = "rhtml" Then
            SurroundWithTags("<body>", "</body>")
        End If
    End Sub

    Public Sub SurroundWithHTMLTags()
        If DocumentType() = "rhtml" Then
            SurroundWithTags("<html>", "</html>")
        End If
    End Sub

    Public Sub SurroundWithDIVTags()
        If DocumentType() = "rhtml" Then
            SurroundWithTags("<div>", "</div>")
        End If
    End Sub

    Public Sub SurroundWithScriptTags()
        If DocumentType() = "rhtml" Then
            SurroundWithTags("<script type=""text/javascript"">", "</script>")
        End If
    End Sub

    Public Sub SurroundWithRailsTags()
        If DocumentType() = "rhtml" Then
            ' Passing True makes the ERB tags wrap whole lines, so selecting foo in 'x = foo'
            ' gives '<% x = foo %>'.
            SurroundWithTags("<% ", " %>", True)
        End If
    End Sub

    Public Sub SurroundEachLineWithRailsTags()
        If DocumentType() = "rhtml" Then
            ' Each non-blank line of the selection gets its own pair of tags, rather than one pair
            ' around the whole block.
            SurroundEachLineWithTags("<% ", " %>")
        End If
    End Sub

    Public Sub SurroundWithRailsEqualTags()
        If DocumentType() = "rhtml" Then
            SurroundWithTags("<%= ", " %>", True)
        End If
    End Sub

    Public Sub SurroundEachLineWithRailsEqualTags()
        If DocumentType() = "rhtml" Then
            SurroundEachLineWithTags("<%= ", " %>")
        End If
    End Sub

    Public Sub RemoveRailsTags()
        ' The open tag here is just <%, so removing tags from a selected '<%= x %>' leaves '= x '
        ' with the equals sign still in place.
        RemoveTags("<%", "%>")
    End Sub

    Public Sub RemoveRailsTagsFromEachLine()
        RemoveTagsFromEachLine("<%", "%>")
    End Sub

    Public Sub PasteAndSurroundWithRailsTags()
        If DocumentType() = "rhtml" Then
            PasteAndSurroundWithTags("<% ", " %>")
        End If
    End Sub

    Public Sub PasteAndEncloseWithRailsTags()
        If DocumentType() = "rhtml" Then
            ' The Enclose variants put the tags on lines of their own, with the pasted text
            ' between a line holding <% and a line holding %>.
            PasteAndSurroundWithTags("<%" & vbNewLine, vbNewLine & "%>")
        End If
    End Sub

    Public Sub PasteAndSurroundWithHTMLComments()
        If DocumentType() = "rhtml" Then
            PasteAndSurroundWithTags("<!-- ", " -->")
        End If
    End Sub

    Public Sub PasteAndEncloseWithHTMLComments()
        If DocumentType() = "rhtml" Then
            PasteAndSurroundWithTags("<!--" & vbNewLine, vbNewLine & "-->")
        End If
    End Sub

    Public Sub AddHTMLComment()

        Select Case DocumentType()
            Case "rhtml", "html"
                Dim objDoc As EnvDTE.TextDocument = _
                   _ApplicationObjects.DTE.ActiveDocument.Object("")
                Dim activeDoc As EnvDTE.Document = _ApplicationObjects.DTE.ActiveDocument
                ' Add an undoable comment header.
                _ApplicationObjects.DTE.UndoContext.Open("CommentBlock")
                ' Because these edits sit inside one undo context, a single undo removes the whole
                ' header.
                Try
                    ' First add a line above the comment
                    NewLineAboveSelection()
                    ' Comment above method, top of code
                    Dim ep As EnvDTE.EditPoint = activeDoc.Selection.TopPoint.CreateEditPoint
                    ' The header is written in order as <!--, the long date, 'Author: ',
                    ' 'Comments: ' and ' --> ', separated by NewLines calls with counts 1, 2, 2
                    ' and 1.
                    ep.Insert("<!--")
                    NewLines(ep, 1)
                    ep.Insert(DateTime.Now.ToLongDateString)
                    NewLines(ep, 2)
                    ep.Insert("Author: ")
                    ep.EndOfLine()

                    ' This copy stays at the end of the Author line while ep moves on, marking
                    ' where the author's name is to be typed.
                    Dim objPointMark As EnvDTE.EditPoint = ep.CreateEditPoint
                    NewLines(ep, 2)
                    ep.Insert("Comments: ")
                    NewLines(ep, 1)
                    ep.Insert(" --> ")
                    ' Moving the selection to the mark leaves the caret right after 'Author: '.
                    objDoc.Selection.MoveToPoint(objPointMark)
                Finally
                    _ApplicationObjects.DTE.UndoContext.Close()
                End Try
            ' Other document types are left unchanged.
            Case Else
        End Select

    End Sub

    Public Sub AddHTMLDocumentComment()

        Select Case DocumentType()
            Case "rhtml", "html"
                Dim objSolution As EnvDTE.Solution = _ApplicationObjects.DTE.Solution
                ' Get the current document
                Dim objDoc As EnvDTE.Document = _ApplicationObjects.DTE.ActiveDocument
                ' Get the current text document
                Dim objTextDoc As EnvDTE.TextDocument = _
                   objDoc.Object("")
                Dim projectName As String = objDoc.ProjectItem.ContainingProject.Name
                ' The edit point starts at the very top of the document, so this header goes above
                ' all existing text. AddHTMLComment instead writes at the selection.
                Dim ep As EnvDTE.EditPoint = objTextDoc.StartPoint.CreateEditPoint()
                ' Add an undoable comment header.
                _ApplicationObjects.DTE.UndoContext.Open("CommentBlock")
                Try
                    ' First add a line above the comment
                    NewLine(ep)
                    ' Stepping back up one line after NewLine puts ep on the line above the
                    ' original first line, where the header is then written.
                    ep.LineUp(1)
                    ep.Insert("<!--")
                    NewLines(ep, 1)
                    ' Only the solution's file name is written, not its full path.
                    ep.Insert("Solution: " & IO.Path.GetFileName(objSolution.FullName))
                    NewLines(ep, 1)
                    ep.Insert("Project: " & projectName)
                    NewLines(ep, 1)
                    ep.Insert("Document: " & objDoc.Name)
                    NewLines(ep, 1)
                    ep.Insert("Date: " & DateTime.Now.ToLongDateString)
                    NewLines(ep, 1)
                    ep.Insert("Author: ")
                    ep.EndOfLine()
                    Dim objPointMark As EnvDTE.EditPoint = ep.CreateEditPoint
                    NewLines(ep, 2)
                    ep.Insert("Comments: ")
                    NewLines(ep, 1)
                    ep.Insert(" --> ")
                    objTextDoc.Selection.MoveToLineAndOffset(1, 1, False)
                    ' The caret ends after 'Author: ', ready for the name to be typed.
                    objTextDoc.Selection.MoveToPoint(objPointMark)
                Finally
                    _ApplicationObjects.DTE.UndoContext.Close()
                End Try
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Wraps the selection in openTag and closeTag as one undo step. With fullLines, the tags go at
    ''' the start of the top line and the end of the bottom line instead of around the exact
    ''' selection.
    ''' </summary>
    Public Sub SurroundWithTags(ByVal openTag As String, ByVal closeTag As String, Optional ByVal fullLines As Boolean = False)

        ' This subroutine will surround the selected text with the openTag and closeTag specified
        Dim selection As EnvDTE.TextSelection = _ApplicationObjects.DTE.ActiveDocument.Selection
        ' initialize the start and ending EditPoints for where we want to address our tag pairs
        Dim startLinePoint As EnvDTE.EditPoint = selection.TopPoint.CreateEditPoint
        Dim endLinePoint As EnvDTE.TextPoint = selection.BottomPoint.CreateEditPoint
        _ApplicationObjects.DTE.UndoContext.Open("SurroundBlock")
        ' The close tag goes in before the open tag, so inserting at the bottom cannot shift the
        ' top point's position.
        Try
            ' If it's a fullLines-type tagging job, walk the endLinePoint out to the end of its line.
            If fullLines Then
                endLinePoint.EndOfLine()
            End If
            ' Add the closeTag right before the ending EditPoint
            endLinePoint.Insert(closeTag)
            ' If it's a fullLines-type tagging job, walk the startLinePoint back to the start of its line.
            If fullLines Then
                startLinePoint.StartOfLine()
            End If
            ' Add the openTag 
            startLinePoint.Insert(openTag)
            ' Collapse reduces the selection to an insertion point once both tags are in.
            selection.Collapse()
        Finally
            _ApplicationObjects.DTE.UndoContext.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Walks from the selection's top line down to its bottom line, wrapping each line that has
    ''' non-whitespace text and skipping blank ones. Do...Loop Until runs the body at least once, so
    ''' a one-line selection is still wrapped.
    ''' </summary>
    Public Sub SurroundEachLineWithTags(ByVal openTag As String, ByVal closeTag As String)

        Dim linetext As String
        Dim selection As EnvDTE.TextSelection = _ApplicationObjects.DTE.ActiveDocument.Selection
        Dim startLinePoint As EnvDTE.EditPoint = selection.TopPoint.CreateEditPoint
        Dim endLinePoint As EnvDTE.TextPoint = selection.BottomPoint
        Dim currentLine As Integer
        _ApplicationObjects.DTE.UndoContext.Open("SurroundBlock")
        Try
            Do
                currentLine = startLinePoint.Line
                startLinePoint.StartOfLine()
                ' GetLines(n, n + 1) returns the text of line n alone, which is checked for
                ' non-whitespace content.
                linetext = startLinePoint.GetLines(startLinePoint.Line, startLinePoint.Line + 1)
                If linetext.Trim.Length > 0 Then
                    startLinePoint.Insert(openTag)
                    startLinePoint.EndOfLine()
                    startLinePoint.Insert(closeTag)
                End If
                startLinePoint.LineDown(1)
            Loop Until currentLine = endLinePoint.Line
            selection.Collapse()
        Finally
            _ApplicationObjects.DTE.UndoContext.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Writes openTag, then the clipboard contents, then closeTag at the selection, all as one undo
    ''' step named PasteBlock.
    ''' </summary>
    Public Sub PasteAndSurroundWithTags(ByVal openTag As String, ByVal closeTag As String)
        _ApplicationObjects.DTE.UndoContext.Open("PasteBlock")
        Try
            Dim selection As EnvDTE.TextSelection = _ApplicationObjects.DTE.ActiveDocument.Selection
            ' Collapsing the selection to the end of the inserted text keeps the paste and the
            ' close tag after the open tag, in order.
            selection.Insert(openTag, EnvDTE.vsInsertFlags.vsInsertFlagsCollapseToEnd)
            selection.Paste()
            selection.Insert(closeTag, EnvDTE.vsInsertFlags.vsInsertFlagsCollapseToEnd)
        Finally
            _ApplicationObjects.DTE.UndoContext.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the tags only when the selection begins with exactly openTag and ends with exactly
    ''' closeTag; otherwise nothing changes. With '&lt;% x %&gt;' selected, the first two and last
    ''' two characters match and are removed, leaving ' x '.
    ''' </summary>
    Public Sub RemoveTags(ByVal openTag As String, ByVal closeTag As String)
        _ApplicationObjects.DTE.UndoContext.Open("DelTags")
        Try


            Dim leftchars As Integer, rightchars As Integer, lastchars As String, firstchars As String


            Dim selection As EnvDTE.TextSelection = _ApplicationObjects.DTE.ActiveDocument.Selection
            Dim startPoint As EnvDTE.EditPoint = selection.TopPoint.CreateEditPoint
            Dim endPoint As EnvDTE.EditPoint = selection.BottomPoint.CreateEditPoint

            leftchars = openTag.Length
            rightchars = closeTag.Length
            firstchars = startPoint.GetText(leftchars)
            ' endPoint steps back by the close tag's length, so GetText reads the last characters
            ' of the selection.
            endPoint.CharLeft(rightchars)
            lastchars = endPoint.GetText(rightchars)

            If openTag = firstchars And closeTag = lastchars Then
                selection.Collapse()
                ' The close tag is deleted first, so the start point's offset is still correct
                ' when the open tag is deleted.
                endPoint.Delete(rightchars)
                startPoint.Delete(leftchars)
            End If
        Finally
            _ApplicationObjects.DTE.UndoContext.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Strips the tags from each non-blank line in the selection, but only where closeTag ends the
    ''' line and openTag appears before it. Any text before the open tag is kept.
    ''' </summary>
    Public Sub RemoveTagsFromEachLine(ByVal openTag As String, ByVal closeTag As String)

        Dim lastIndex As Integer
        Dim indexOf As Integer
        Dim linetext As String
        Dim currentline As Integer
        Dim endline As Integer
        Dim selection As EnvDTE.TextSelection = _ApplicationObjects.DTE.ActiveDocument.Selection
        Dim startPoint As EnvDTE.EditPoint = selection.TopPoint.CreateEditPoint
        Dim endLinePoint As EnvDTE.TextPoint = selection.BottomPoint.CreateEditPoint
        Dim endPoint As EnvDTE.EditPoint
        ' The bottom line number is captured before editing; deleting tags within a line does not
        ' change line numbering.
        endline = endLinePoint.Line
        _ApplicationObjects.DTE.UndoContext.Open("SurroundBlock")
        Try
            Do
                currentline = startPoint.Line()
                startPoint.StartOfLine()
                linetext = startPoint.GetLines(startPoint.Line, startPoint.Line + 1)
                ' Trailing whitespace is trimmed, so a close tag followed by spaces still counts
                ' as ending the line. Offsets stay valid because only the end of the text is cut.
                linetext = linetext.TrimEnd()
                If linetext.Trim.Length > 0 Then
                    indexOf = linetext.IndexOf(openTag)
                    lastIndex = linetext.LastIndexOf(closeTag)
                    ' Worked through for '  <%= foo %>': indexOf is 2 and lastIndex is 10, which
                    ' equals length 12 minus 2, and 10 >= 4. Both tags are therefore removed,
                    ' leaving '  = foo '.
                    If indexOf > -1 And lastIndex = linetext.Length - closeTag.Length And lastIndex >= indexOf + openTag.Length Then
                        endPoint = startPoint.CreateEditPoint()
                        endPoint.CharRight(lastIndex)
                        ' Removing from the right first keeps indexOf pointing at the open tag
                        ' when the start point moves.
                        endPoint.Delete(closeTag.Length)
                        startPoint.CharRight(indexOf)
                        startPoint.Delete(openTag.Length)
                    End If
                End If
                startPoint.LineDown(1)
            Loop Until currentline = endline
            selection.Collapse()
        Finally
            _ApplicationObjects.DTE.UndoContext.Close()
        End Try

    End Sub

End Module
