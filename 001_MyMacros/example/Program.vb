''' <summary>
''' Plays the IDE's macro environment: opens a file in the automation stand-in, puts the caret or
''' selection where asked, sets _ApplicationObjects.DTE, runs the named macro, then prints the text,
''' the caret and every output pane.
''' usage: MacroHost macro file [line:column[-line:column]] [--project folder] [--clipboard text]
''' </summary>
Module Program

    ''' <summary>
    ''' Returns 2 for too few arguments or an unknown macro, and 0 once the macro has run; an
    ''' exception thrown by the macro is not caught here. Arguments after the first two are read in
    ''' one pass, and a later position argument replaces an earlier one. The selection is placed
    ''' only after the macro project is loaded and the document opened, and the DTE is assigned
    ''' before the macro is invoked. The report describes whichever document is active afterwards,
    ''' which need not be the file that was opened.
    ''' </summary>
    Function Main(ByVal args() As String) As Integer
        If args.Length < 2 Then
            Console.WriteLine("usage: MacroHost macro file [line:column[-line:column]] [--project folder] [--clipboard text]")
            Return 2
        End If
        Dim dte As New EnvDTEStub.DTEStub()
        Dim where As String = ""
        Dim i As Integer = 2
        While i < args.Length
            If args(i) = "--project" Then
                ' Each flag must be followed by its value, and the extra increment skips over that
                ' value.
                dte.OpenProject(args(i + 1))
                i += 1
            ElseIf args(i) = "--clipboard" Then
                ' The two characters backslash and n become CRLF, so "a\nb" is put on the
                ' clipboard as two lines.
                dte.ClipboardText = args(i + 1).Replace("\n", vbCrLf)
                i += 1
            Else
                where = args(i)
            End If
            i += 1
        End While
        dte.LoadMacroProject("MyMacros", GetType(MyMacros._ApplicationObjects).Assembly)
        Dim document As EnvDTEStub.DocumentStub = dte.OpenDocument(args(1))
        Dim selection As EnvDTE.TextSelection = document.Selection
        If where <> "" Then
            Dim ends() As String = where.Split("-"c)
            Dim first() As String = ends(0).Split(":"c)
            selection.MoveToLineAndOffset(CInt(first(0)), CInt(first(1)))
            If ends.Length > 1 Then
                Dim last() As String = ends(1).Split(":"c)
                selection.MoveToLineAndOffset(CInt(last(0)), CInt(last(1)), True)
            End If
        End If
        MyMacros._ApplicationObjects.DTE = dte
        Dim macro As Reflection.MethodInfo = Nothing
        For Each t As Type In GetType(MyMacros._ApplicationObjects).Assembly.GetTypes()
            ' Only public shared methods with no parameters match, and the first type in GetTypes
            ' order that has one wins.
            If macro Is Nothing Then macro = t.GetMethod(args(0), Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static, Nothing, Type.EmptyTypes, Nothing)
        Next
        If macro Is Nothing Then
            Console.WriteLine("no macro " & args(0))
            Return 2
        End If
        macro.Invoke(Nothing, Nothing)

        Dim active As EnvDTEStub.DocumentStub = dte.ActiveDocument
        Dim caret As EnvDTE.TextSelection = active.Selection
        Console.WriteLine("== " & active.Name)
        Console.WriteLine(active.Text)
        Console.WriteLine("== caret: line {0}, column {1}", caret.ActivePoint.Line, caret.ActivePoint.LineCharOffset)
        For Each pane As EnvDTEStub.OutputWindowPaneStub In dte.OutputWindow.Panes.Panes
            Console.WriteLine("== pane " & pane.Name)
            ' Write rather than WriteLine, because pane text already carries its own line endings.
            Console.Write(pane.Text.Replace(vbCr & vbLf, vbLf))
        Next
        Return 0
    End Function

End Module
