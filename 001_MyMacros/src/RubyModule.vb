''' <summary>
''' Ruby-side editor macros that write comment headers prefixed with # into Ruby documents and find
''' method definitions by scanning for lines whose first token is def. GetMethodName is the single
''' parser. ListAllMethods writes each name it finds to a Methods output pane, MoveToMethod and
''' GoToMethod put the caret on the first matching line, and RailsModule calls
''' GetMethodNameOnCurrentLine and MoveToMethod to link controllers with views. The two comment
''' commands act only when DocumentType() returns ruby, and they wrap their edits in one undo
''' context that is closed in Finally.
''' </summary>
Public Module RubyModule

    ''' <summary>
    ''' Inserts a dated header with Author and Comments lines above the current selection and leaves
    ''' the caret after '# Author: '.
    ''' </summary>
    Public Sub AddRubyComment()
        Select Case DocumentType()
            Case "ruby"
                _ApplicationObjects.DTE.UndoContext.Open("CommentBlock")
                Try
                    Dim objTextDoc As EnvDTE.TextDocument = _
                           _ApplicationObjects.DTE.ActiveDocument.Object("")
                    ' Get the current document
                    Dim objDoc As EnvDTE.Document = _ApplicationObjects.DTE.ActiveDocument
                    ' First add a line above the comment
                    NewLineAboveSelection()
                    ' Comment above method, top of code
                    Dim objTopOfSelectionPoint As EnvDTE.EditPoint = objDoc.Selection.TopPoint.CreateEditPoint
                    objTopOfSelectionPoint.Insert("# " & DateTime.Now.ToLongDateString)
                    NewLines(objTopOfSelectionPoint, 1)
                    objTopOfSelectionPoint.Insert("# Author: ")
                    objTopOfSelectionPoint.EndOfLine()
                    ' The mark stays at the end of the Author line while the point moves on, so
                    ' the caret can be returned there for typing.
                    Dim objPointMark As EnvDTE.EditPoint = objTopOfSelectionPoint.CreateEditPoint
                    NewLines(objTopOfSelectionPoint, 1)
                    objTopOfSelectionPoint.Insert("# Comments: ")
                    objTextDoc.Selection.MoveToPoint(objPointMark)
                Finally
                    _ApplicationObjects.DTE.UndoContext.Close()
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Writes Solution, Project, Document, Date, Author and Comments lines, each prefixed with '#
    ''' ', at the very top of the document.
    ''' </summary>
    Public Sub AddRubyDocumentComment()
        Select Case DocumentType()
            Case "ruby"
                _ApplicationObjects.DTE.UndoContext.Open("CommentBlock")
                Try
                    ' Get the current solution
                    Dim objSolution As EnvDTE.Solution = _ApplicationObjects.DTE.Solution
                    ' Get the current document
                    Dim objDoc As EnvDTE.Document = _ApplicationObjects.DTE.ActiveDocument
                    ' Get the current text document
                    Dim objTextDoc As EnvDTE.TextDocument = _
                           objDoc.Object("")
                    Dim projectName As String = objDoc.ProjectItem.ContainingProject.Name
                    Dim objPointAtTopOfSelection As EnvDTE.EditPoint = objTextDoc.StartPoint.CreateEditPoint()
                    ' First add a line above the comment
                    NewLine(objPointAtTopOfSelection)
                    ' Stepping up one line after NewLine puts the point on the line above the
                    ' original first line.
                    objPointAtTopOfSelection.LineUp(1)
                    objPointAtTopOfSelection.Insert("# Solution: " & IO.Path.GetFileName(objSolution.FullName))
                    NewLines(objPointAtTopOfSelection, 1)
                    objPointAtTopOfSelection.Insert("# Project: " & projectName)
                    NewLines(objPointAtTopOfSelection, 1)
                    objPointAtTopOfSelection.Insert("# Document: " & objDoc.Name)
                    NewLines(objPointAtTopOfSelection, 1)
                    objPointAtTopOfSelection.Insert("# Date: " & DateTime.Now.ToLongDateString)
                    NewLines(objPointAtTopOfSelection, 1)
                    objPointAtTopOfSelection.Insert("# Author: ")
                    objPointAtTopOfSelection.EndOfLine()
                    Dim objPointMark As EnvDTE.EditPoint = objPointAtTopOfSelection.CreateEditPoint
                    NewLines(objPointAtTopOfSelection, 1)
                    objPointAtTopOfSelection.Insert("# Comments: ")
                    objTextDoc.Selection.MoveToLineAndOffset(1, 1, False)
                    ' Ending at the mark leaves the caret after '# Author: '.
                    objTextDoc.Selection.MoveToPoint(objPointMark)
                Finally
                    _ApplicationObjects.DTE.UndoContext.Close()
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Space, tab and '(' are passed to GetTokens as separators. When the first token is exactly
    ''' def, the second token is returned; otherwise the result is an empty string. Tokens def and
    ''' index give index, while a first token of Def or define gives an empty string because the
    ''' comparison is exact.
    ''' </summary>
    Public Function GetMethodName(ByVal line As String) As String
        GetMethodName = ""
        Dim words() As String = GetTokens(line, New Char() {" "c, ControlChars.Tab, "("c})
        If words.Length >= 2 Then
            If words(0) = "def" Then
                GetMethodName = words(1)
            End If
        End If
    End Function

    ''' <summary>
    ''' Applies GetMethodName's rule to the caret's line, as read by GetCurrentLine.
    ''' </summary>
    Public Function GetMethodNameOnCurrentLine()
        Return GetMethodName(GetCurrentLine())
    End Function

    Public Sub ListAllMethods()
        Dim point As EnvDTE.EditPoint = StartOfDocEditPoint()
        Dim line As String
        Dim methodName As String
        Dim methodsPane As EnvDTE.OutputWindowPane = GetOutputWindowPane("Methods", True)
        ' The pane is cleared first so it lists only the current scan's methods.
        methodsPane.Clear()
        Dim i As Integer
        ' Each pass reads one line by its absolute number, from 1 to LastLine(), with GetLines(i,
        ' i + 1).
        For i = 1 To LastLine()
            line = point.GetLines(i, i + 1)
            methodName = GetMethodName(line)
            If (methodName <> "") Then
                methodsPane.OutputString(methodName + vbNewLine)
            End If
            point.LineDown(1)
        Next
    End Sub

    Public Sub MoveToMethod(ByVal searchname As String)
        Dim objPoint As EnvDTE.EditPoint
        Dim objLine As String
        Dim objMethodName As String
        Dim objTextDoc As EnvDTE.TextDocument = _
                   _ApplicationObjects.DTE.ActiveDocument.Object("")
        objPoint = StartOfDocEditPoint()
        Dim i As Integer
        For i = 1 To LastLine()
            objLine = objPoint.GetLines(i, i + 1)
            objMethodName = GetMethodName(objLine)
            ' The first match ends the search, so later definitions with the same name are never
            ' reached.
            If (objMethodName <> "" And objMethodName = searchname) Then
                ' The LineDown below keeps objPoint in step with i, so it sits on the matching
                ' line when the selection moves to it. TryToShow then scrolls that line to the top
                ' of the pane.
                objTextDoc.Selection.MoveToPoint(objPoint)
                objTextDoc.Selection.ActivePoint.TryToShow(EnvDTE.vsPaneShowHow.vsPaneShowTop)
                Exit Sub
            End If
            objPoint.LineDown(1)
        Next
    End Sub

    Public Sub GoToMethod()
        Dim methodName As String
        ' A cancelled or empty input gives an empty name, which MoveToMethod never matches, so the
        ' caret stays where it is.
        methodName = InputBox("Enter a method name to locate", "Go To Method")
        MoveToMethod(methodName)
    End Sub

End Module
