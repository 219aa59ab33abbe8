' Turns a line-based marked-up text file into an XmlDocument tree of File, Namespace, Class and
' Function elements. AnalyseCodeFile reads all lines, and for each header marker it meets it hands
' the whole line array and that line's index to LoadNamespace, LoadClass, LoadSub or LoadFunction;
' these loaders call each other recursively for nested headers. Each loader rescans the array from
' index 0 but acts only on lines between its start index and the line that ends its block. It
' returns an AnalyseResult holding its element and that end index, so the caller can skip the
' lines already consumed. Leading "!" characters are stripped before any marker test, and every
' element is created from the one XmlDocument so the elements can be appended to each other.
Imports System.IO
Imports System.Xml

Public Class CodeFunctions


    ''' <summary>
    ''' Returns a document whose only root is a File element, with the given path stored in
    ''' InternalFileName. If the path does not exist, the File element has no children. Errors
    ''' raised by File.ReadAllLines are not caught here.
    ''' </summary>
    Public Shared Function AnalyseCodeFile(ByVal CodeFile As String) As XmlDocument
        Dim XmlDoc As New XmlDocument

        ' Created from XmlDoc, like every element the loaders build, because XmlNode.AppendChild
        ' rejects a node owned by a different document.
        Dim FileElement = XmlDoc.CreateElement("File")
        FileElement.SetAttribute("InternalFileName", CodeFile)

        Dim Lines As Array

        If File.Exists(CodeFile) = True Then
            ' The whole file is read at once. This one array is passed to every loader, so all of
            ' them index the same lines.
            Lines = File.ReadAllLines(CodeFile)

            ' Index is the line being looked at. LineIndex is the first line not yet consumed by a
            ' loader, so lines below it belong to a block that has already been parsed.
            Dim Index As Integer = 0
            Dim LineIndex As Integer = 0
            Dim SizeLines As Integer = Lines.Length

            ' An empty file never enters the loop and yields a File element with no children.
            While Index < Lines.Length

                Dim Line As String = Lines(Index)
                Dim isComment As Boolean = False

                ' A line is processed only at or after LineIndex, which is how lines swallowed by
                ' an earlier loader call are passed over while Index still steps one line at a
                ' time.
                If Index >= LineIndex Then
                    If Index <= SizeLines Then
                        isComment = True
                    End If
                End If

                If isComment = True Then

                    ' Empty lines and lines made only of "!" characters are ignored.
                    If Line.Length > 0 Then

                        If Line.Replace("!", "") <> "" Then


                            ' Strips leading "!" characters. The line is known to hold some other
                            ' character, so the loop stops before the line is empty and the
                            ' non-short-circuit And never calls Substring on an empty string.
                            While Line.Length > 0 And Line.Substring(0, 1) = "!"
                                Line = Line.Substring(1)
                            End While

                            ' Contains matches the marker anywhere in the stripped line, not just
                            ' at its start. The first matching branch of this ElseIf chain wins,
                            ' so the order of the branches decides which loader a line goes to.
                            If Line.Contains("<Namespace") = True Then

                                ' The loader gets the full array and this header's index. It
                                ' returns the block's element together with the index of the line
                                ' that closed the block, or Lines.Length if no closing line was
                                ' found.
                                Dim Namespace_Found_ = LoadNamespace(Lines, Index, XmlDoc)
                                Dim NamespaceNode = Namespace_Found_.XMLNode
                                FileElement.AppendChild(NamespaceNode)
                                ' Example: a namespace opened at index 3 and closed at index 9
                                ' returns 9, so LineIndex becomes 10 and indexes 4 to 9 are
                                ' skipped by the gate. If it returns Lines.Length, LineIndex
                                ' passes every index and nothing more is processed.
                                LineIndex = Namespace_Found_.NewLineIndex + 1


                            ElseIf Line.Contains("<Class") = True Then

                                Dim Class_Found = LoadClass(Lines, Index, XmlDoc)
                                LineIndex = Class_Found.NewLineIndex + 1


                                FileElement.AppendChild(Class_Found.XMLNode)


                            ElseIf Line.Contains("<Sub") = True Then

                                ' LoadSub emits its block as an element named "Function", the same
                                ' name LoadFunction uses.
                                Dim Sub_Found = LoadSub(Lines, Index, XmlDoc)
                                LineIndex = Sub_Found.NewLineIndex + 1


                                FileElement.AppendChild(Sub_Found.XMLNode)


                            ElseIf Line.Contains("") = True Then

                                Dim Class_Found = LoadClass(Lines, Index, XmlDoc)
                                LineIndex = Class_Found.NewLineIndex + 1


                                FileElement.AppendChild(Class_Found.XMLNode)


                            ElseIf Line.Contains("") = True Then

                                Dim Class_Found = LoadClass(Lines, Index, XmlDoc)
                                LineIndex = Class_Found.NewLineIndex + 1


                                FileElement.AppendChild(Class_Found.XMLNode)


                            ElseIf Line.Contains("") = True Then

                                Dim Sub_Found = LoadSub(Lines, Index, XmlDoc)
                                LineIndex = Sub_Found.NewLineIndex + 1


                                FileElement.AppendChild(Sub_Found.XMLNode)


                            ElseIf Line.Contains("") = True Then

                                Dim Sub_Found = LoadSub(Lines, Index, XmlDoc)
                                LineIndex = Sub_Found.NewLineIndex + 1


                                FileElement.AppendChild(Sub_Found.XMLNode)


                            ElseIf Line.Contains("<Function") = True Then

                                ' Function blocks at file level are appended straight under File,
                                ' next to namespaces and classes.
                                Dim Function_Found = LoadFunction(Lines, Index, XmlDoc)
                                LineIndex = Function_Found.NewLineIndex + 1


                                FileElement.AppendChild(Function_Found.XMLNode)


                            ElseIf Line.Contains("") = True Then

                                Dim Function_Found = LoadFunction(Lines, Index, XmlDoc)
                                LineIndex = Function_Found.NewLineIndex + 1


                                FileElement.AppendChild(Function_Found.XMLNode)


                            ElseIf Line.Contains("") = True Then

                                Dim Function_Found = LoadFunction(Lines, Index, XmlDoc)
                                LineIndex = Function_Found.NewLineIndex + 1


                                FileElement.AppendChild(Function_Found.XMLNode)


                            ElseIf Line.Contains("") = True Then

                                Dim Function_Found = LoadFunction(Lines, Index, XmlDoc)
                                LineIndex = Function_Found.NewLineIndex + 1


                                FileElement.AppendChild(Function_Found.XMLNode)

                            End If
                        End If
                    End If
                End If

                ' Index always advances by exactly one. Consumed lines are skipped by the
                ' LineIndex gate, never by jumping Index forward.
                Index = Index + 1


            End While
        End If

        ' The root is attached only after all its children are built, and it is the document's
        ' single element.
        XmlDoc.AppendChild(FileElement)

        Return XmlDoc
    End Function

    ''' <summary>
    ''' Builds one Namespace element for the block whose header sits at Index. The loop walks from
    ''' index 0 but acts only on lines from NewIndex through SizeLines. NewIndex starts at Index and
    ''' moves past each nested block; SizeLines starts at Lines.Length and drops to the index of the
    ''' line that ends this block.
    ''' </summary>
    Private Shared Function LoadNamespace(ByVal Lines As Array, ByVal Index As Integer, ByVal XMLDocument As XmlDocument) As AnalyseResult
        Dim NamespaceName As String = ""
        ' Every call rescans from the first line, so total work grows with the number of nested
        ' blocks times the file length.
        Dim LoadIndex As Integer = 0
        Dim NewIndex As Integer = Index
        ' With no ending line, SizeLines stays at Lines.Length: the gate stays open to the last
        ' line and that length is what gets returned.
        Dim SizeLines As Integer = Lines.Length


        Dim Namespace_Element = XMLDocument.CreateElement("Namespace")

        While LoadIndex < Lines.Length

            Dim Line As String = Lines(LoadIndex)
            Dim isComment As Boolean = False

            ' Lines before this block's header, and lines inside nested blocks already parsed,
            ' fall below NewIndex. Lines after the end of the block lie above SizeLines.
            If LoadIndex >= NewIndex Then
                If LoadIndex <= SizeLines Then
                    isComment = True
                End If
            End If

            If isComment = True Then

                If Line.Length > 0 Then

                    If Line.Replace("!", "") <> "" Then

                        While Line.Length > 0 And Line.Substring(0, 1) = "!"
                            Line = Line.Substring(1)
                        End While

                        If Line.Contains("") = True Then

                            ' A line taking this branch ends the block. SizeLines becomes its
                            ' index, which closes the gate for all later lines and is returned as
                            ' NewLineIndex.
                            SizeLines = LoadIndex

                        ElseIf Line.Contains("<Namespace") = True Then

                            ' The scan reaches index Index first, so the first namespace header
                            ' seen is this block's own and names it. Any later namespace header
                            ' starts a nested namespace parsed by a recursive call.
                            If NamespaceName = "" Then
                                ' Substring(10) drops the first ten characters, the length of
                                ' "<Namespace". For "<Namespace Foo" it gives " Foo", keeping the
                                ' leading space; if the marker is not at the start of the line, a
                                ' different span is cut.
                                NamespaceName = Line.Substring(10)
                                Namespace_Element.SetAttribute("InternalName", NamespaceName)
                            Else
                                Dim Namespace_Found = LoadNamespace(Lines, LoadIndex, XMLDocument)

                                ' The nested block's lines, up to and including its ending line,
                                ' are skipped by setting NewIndex one past the end it returned.
                                NewIndex = Namespace_Found.NewLineIndex + 1
                                Namespace_Element.AppendChild(Namespace_Found.XMLNode)
                            End If


                        ElseIf Line.Contains("<Class") = True Then

                            Dim Class_Found = LoadClass(Lines, LoadIndex, XMLDocument)

                            NewIndex = Class_Found.NewLineIndex + 1
                            Namespace_Element.AppendChild(Class_Found.XMLNode)

                        ElseIf Line.Contains("<VariableClass") = True Then

                            Dim Class_Found = LoadClass(Lines, LoadIndex, XMLDocument)

                            NewIndex = Class_Found.NewLineIndex + 1
                            Namespace_Element.AppendChild(Class_Found.XMLNode)

                        ElseIf Line.Contains("<Variable") = True Then
                            ' A "<Variable" line inside a namespace is parsed as a whole block by
                            ' LoadClass, not by LoadVariable.
                            Dim Variable_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                            NewIndex = Variable_Found.NewLineIndex + 1
                            Namespace_Element.AppendChild(Variable_Found.XMLNode)

                        ElseIf Line.Contains("") = True Then
                            Dim Class_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                            NewIndex = Class_Found.NewLineIndex + 1
                            Namespace_Element.AppendChild(Class_Found.XMLNode)


                        ElseIf Line.Contains("<Sub") = True Then
                            ' Sub blocks inside a namespace are appended as the "Function"
                            ' elements LoadSub builds.
                            Dim Sub_Found = LoadSub(Lines, LoadIndex, XMLDocument)
                            NewIndex = Sub_Found.NewLineIndex + 1
                            Namespace_Element.AppendChild(Sub_Found.XMLNode)

                        ElseIf Line.Contains("") = True Then
                            Dim Sub_Found = LoadSub(Lines, LoadIndex, XMLDocument)
                            NewIndex = Sub_Found.NewLineIndex + 1
                            Namespace_Element.AppendChild(Sub_Found.XMLNode)

                        End If
                    End If
                End If
            End If

            LoadIndex = LoadIndex + 1
        End While

        Dim AnalyseResults As New AnalyseResult
        ' The closing line's index, or Lines.Length when the block never closed. The caller
        ' resumes one past it.
        AnalyseResults.NewLineIndex = SizeLines
        AnalyseResults.XMLNode = Namespace_Element

        Return AnalyseResults
    End Function


    ''' <summary>
    ''' Builds one Class element using the same gate and end-of-block scheme as LoadNamespace. A
    ''' "&lt;Class", "&lt;VariableClass", "&lt;Namespace" or "&lt;Variable" line names this element
    ''' while it has no name yet. After that, such lines start a nested block parsed by LoadClass
    ''' itself. Function-like headers go to LoadFunction or LoadSub, and single-line entries go to
    ''' LoadVariable.
    ''' </summary>
    Private Shared Function LoadClass(ByVal Lines As Array, ByVal Index As Integer, ByVal XMLDocument As XmlDocument) As AnalyseResult
        Dim ClassName As String = ""
        Dim LoadIndex As Integer = 0
        Dim NewIndex As Integer = Index
        Dim SizeLines As Integer = Lines.Length


        Dim Class_Element = XMLDocument.CreateElement("Class")

        While LoadIndex < Lines.Length

            Dim Line As String = Lines(LoadIndex)
            Dim isComment As Boolean = False

            ' Same gate as in LoadNamespace: only lines from NewIndex through SizeLines are
            ' examined.
            If LoadIndex >= NewIndex Then
                If LoadIndex <= SizeLines Then
                    isComment = True
                End If
            End If

            If isComment = True Then

                If Line.Length > 0 Then

                    If Line.Replace("!", "") <> "" Then

                        While Line.Length > 0 And Line.Substring(0, 1) = "!"
                            Line = Line.Substring(1)
                        End While

                        If Line.Contains("") = True Then

                            ' Ending line of the class. SizeLines closes the gate and becomes the
                            ' returned index, as in LoadNamespace.
                            SizeLines = LoadIndex

                        ElseIf Line.Contains("<Class") = True Then

                            If ClassName = "" Then
                                ' Keeps everything after the first 14 characters of the stripped
                                ' line. Type is set to "Class" only on this path; the other header
                                ' kinds leave Type empty.
                                ClassName = Line.Substring(14)
                                Class_Element.SetAttribute("InternalName", ClassName)
                                Class_Element.SetAttribute("Type", "Class")
                            Else
                                ' A second class header means a nested class. Its whole block is
                                ' parsed recursively and skipped here.
                                Dim Class_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                                NewIndex = Class_Found.NewLineIndex + 1

                                Class_Element.AppendChild(Class_Found.XMLNode)
                            End If

                        ElseIf Line.Contains("<VariableClass") = True Then

                            If ClassName = "" Then
                                ClassName = Line.Substring(13)
                                Class_Element.SetAttribute("InternalName", ClassName)
                                Class_Element.SetAttribute("Type", "")
                            Else
                                Dim Class_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                                NewIndex = Class_Found.NewLineIndex + 1

                                Class_Element.AppendChild(Class_Found.XMLNode)
                            End If

                        ElseIf Line.Contains("<Namespace") = True Then
                            If ClassName = "" Then
                                ' A "<Namespace" line seen before any name names the class, using
                                ' the text after the first 21 characters. Later ones nest a
                                ' LoadClass block, so a namespace inside a class becomes a Class
                                ' element.
                                ClassName = Line.Substring(21)
                                Class_Element.SetAttribute("InternalName", ClassName)
                                Class_Element.SetAttribute("Type", "")
                            Else
                                Dim Class_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                                NewIndex = Class_Found.NewLineIndex + 1

                                Class_Element.AppendChild(Class_Found.XMLNode)
                            End If

                        ElseIf Line.Contains("<Variable") = True Then
                            If ClassName = "" Then
                                ClassName = Line.Substring(13)
                                Class_Element.SetAttribute("InternalName", ClassName)
                                Class_Element.SetAttribute("Type", "")
                            Else
                                Dim Variable_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                                NewIndex = Variable_Found.NewLineIndex + 1
                                Class_Element.AppendChild(Variable_Found.XMLNode)
                            End If


                        ElseIf Line.Contains("<Function") = True Then
                            ' Function headers inside a class become nested Function elements, and
                            ' the class scan resumes after their ending line.
                            Dim Function_Found = LoadFunction(Lines, LoadIndex, XMLDocument)
                            NewIndex = Function_Found.NewLineIndex + 1
                            Class_Element.AppendChild(Function_Found.XMLNode)

                        ElseIf Line.Contains("<Sub") = True Then
                            ' Sub headers inside a class become nested "Function" elements built
                            ' by LoadSub.
                            Dim Sub_Found = LoadSub(Lines, LoadIndex, XMLDocument)
                            NewIndex = Sub_Found.NewLineIndex + 1
                            Class_Element.AppendChild(Sub_Found.XMLNode)

                        ElseIf Line.Contains("<VariableFunction") = True Then
                            Dim Function_Found = LoadFunction(Lines, LoadIndex, XMLDocument)
                            NewIndex = Function_Found.NewLineIndex + 1
                            Class_Element.AppendChild(Function_Found.XMLNode)

                        ElseIf Line.Contains("<VariableSub") = True Then
                            Dim Sub_Found = LoadFunction(Lines, LoadIndex, XMLDocument)
                            NewIndex = Sub_Found.NewLineIndex + 1
                            Class_Element.AppendChild(Sub_Found.XMLNode)

                        ElseIf Line.Contains("<Extended") = True Then
                            Dim VariableSub_Found = LoadFunction(Lines, LoadIndex, XMLDocument)
                            NewIndex = VariableSub_Found.NewLineIndex + 1
                            Class_Element.AppendChild(VariableSub_Found.XMLNode)

                        ElseIf Line.Contains("<@using:" & ChrW(&HF490) & ChrW(&HF491) & ChrW(&HF492)) = True Then
                            ' Lines containing this marker are parsed as whole blocks by
                            ' LoadFunction.
                            Dim Variable_Found = LoadFunction(Lines, LoadIndex, XMLDocument)
                            NewIndex = Variable_Found.NewLineIndex + 1
                            Class_Element.AppendChild(Variable_Found.XMLNode)

                        ElseIf Line.Contains("@Ūɯ̡") = True Then
                            ' Entries handled by LoadVariable are single-line. Only this line is
                            ' read, NewIndex is not advanced, and the scan continues with the next
                            ' line.
                            Dim Variable_Found = LoadVariable(Line, XMLDocument)
                            Class_Element.AppendChild(Variable_Found.XMLNode)

                        ElseIf Line.Contains("<Variable") = True Then
                            Dim Variable_Found = LoadVariable(Line, XMLDocument)
                            Class_Element.AppendChild(Variable_Found.XMLNode)

                        ElseIf Line.Contains("") = True Then
                            Dim Variable_Found = LoadVariable(Line, XMLDocument)
                            Class_Element.AppendChild(Variable_Found.XMLNode)

                        End If

                    End If
                End If
            End If

            LoadIndex = LoadIndex + 1
        End While

        Dim AnalyseResults As New AnalyseResult
        ' The class's ending index, or Lines.Length if it never closed.
        AnalyseResults.NewLineIndex = SizeLines
        AnalyseResults.XMLNode = Class_Element

        Return AnalyseResults

    End Function

    ''' <summary>
    ''' Builds one sub element, named "Function" like LoadFunction's output, with the same gate and
    ''' end-of-block scheme. The first sub header names it and records any argument text. Later sub
    ''' headers nest recursively, class headers go to LoadClass and "&lt;Variable" headers go to
    ''' LoadFunction.
    ''' </summary>
    Private Shared Function LoadSub(ByVal Lines As Array, ByVal Index As Integer, ByVal XMLDocument As XmlDocument) As AnalyseResult
        Dim SubName As String = ""
        Dim LoadIndex As Integer = 0
        Dim NewIndex As Integer = Index
        Dim SizeLines As Integer = Lines.Length

        Dim Sub_Element = XMLDocument.CreateElement("Function")

        While LoadIndex < Lines.Length

            Dim Line As String = Lines(LoadIndex)
            Dim isComment As Boolean = False

            ' Only lines from NewIndex through SizeLines are examined, as in the other loaders.
            If LoadIndex >= NewIndex Then
                If LoadIndex <= SizeLines Then
                    isComment = True
                End If
            End If

            If isComment = True Then

                If Line.Length > 0 Then

                    If Line.Replace("!", "") <> "" Then

                        While Line.Length > 0 And Line.Substring(0, 1) = "!"
                            Line = Line.Substring(1)
                        End While

                        ' Ending line of the sub block. SizeLines closes the gate and is returned
                        ' as NewLineIndex.
                        If Line.Contains("") = True Then

                            SizeLines = LoadIndex

                        ElseIf Line.Contains("<Sub") = True Then

                            ' The header at index Index is reached first and names this element;
                            ' any later sub header nests.
                            If SubName = "" Then

                                Dim Args_Code As String = ""
                                ' Without a ")" the name runs from index 12 to the end of the
                                ' line. With one, it stops just before the first ")".
                                Dim SubNameLength As Integer = Line.Length - 12

                                If Line.Contains(")") = True Then
                                    ' Example: a ")" at index 20 gives length 8, so the name is
                                    ' characters 12 to 19. A ")" before index 12, or a line
                                    ' shorter than 12 characters, gives a negative length, and
                                    ' Substring throws ArgumentOutOfRangeException.
                                    SubNameLength = Line.IndexOf(")") - 12
                                    If Line.Contains("#") = True Then
                                        ' Argument text is everything from nine characters past
                                        ' the first "#" to the end of the line, read only when the
                                        ' line also has a ")". With "#" at index 30 it starts at
                                        ' index 39; if that passes the end of the line, Substring
                                        ' throws.
                                        Args_Code = Line.Substring(Line.IndexOf("#") + 9)
                                    End If
                                End If

                                SubName = Line.Substring(12, SubNameLength)
                                Sub_Element.SetAttribute("InternalName", SubName)
                                Sub_Element.SetAttribute("Type", "")

                                ' The ArgsCode attribute is left off when no argument text was
                                ' found.
                                If Args_Code <> "" Then
                                    Sub_Element.SetAttribute("ArgsCode", Args_Code)
                                End If

                            Else
                                Dim Sub_Found = LoadSub(Lines, LoadIndex, XMLDocument)
                                NewIndex = Sub_Found.NewLineIndex + 1
                                Sub_Element.AppendChild(Sub_Found.XMLNode)
                            End If


                        ElseIf Line.Contains("") = True Then

                            If SubName = "" Then

                                Dim Args_Code As String = ""
                                ' Same extraction as the branch above, using offset 11 instead of
                                ' 12 for both the length and the start.
                                Dim SubNameLength As Integer = Line.Length - 11

                                If Line.Contains(")") = True Then
                                    SubNameLength = Line.IndexOf(")") - 11
                                    If Line.Contains("#") = True Then
                                        Args_Code = Line.Substring(Line.IndexOf("#") + 9)
                                    End If
                                End If

                                SubName = Line.Substring(11, SubNameLength)
                                Sub_Element.SetAttribute("InternalName", SubName)
                                Sub_Element.SetAttribute("Type", "")

                                If Args_Code <> "" Then
                                    Sub_Element.SetAttribute("ArgsCode", Args_Code)
                                End If

                            Else
                                Dim Sub_Found = LoadSub(Lines, LoadIndex, XMLDocument)
                                NewIndex = Sub_Found.NewLineIndex + 1
                                Sub_Element.AppendChild(Sub_Found.XMLNode)
                            End If


                        ElseIf Line.Contains("<Class") = True Then
                            ' Class headers inside a sub become nested Class elements.
                            Dim Sub_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                            NewIndex = Sub_Found.NewLineIndex + 1
                            Sub_Element.AppendChild(Sub_Found.XMLNode)

                        ElseIf Line.Contains("") = True Then
                            Dim Sub_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                            NewIndex = Sub_Found.NewLineIndex + 1
                            Sub_Element.AppendChild(Sub_Found.XMLNode)

                        ElseIf Line.Contains("") = True Then
                            Dim Sub_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                            NewIndex = Sub_Found.NewLineIndex + 1
                            Sub_Element.AppendChild(Sub_Found.XMLNode)

                        ElseIf Line.Contains("") = True Then
                            Dim Sub_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                            NewIndex = Sub_Found.NewLineIndex + 1
                            Sub_Element.AppendChild(Sub_Found.XMLNode)

                        ElseIf Line.Contains("<Variable") = True Then
                            ' "<Variable" headers inside a sub are parsed as whole blocks by
                            ' LoadFunction.
                            Dim Sub_Found = LoadFunction(Lines, LoadIndex, XMLDocument)
                            NewIndex = Sub_Found.NewLineIndex + 1
                            Sub_Element.AppendChild(Sub_Found.XMLNode)

                        ElseIf Line.Contains("") = True Then
                            Dim Sub_Found = LoadFunction(Lines, LoadIndex, XMLDocument)
                            NewIndex = Sub_Found.NewLineIndex + 1
                            Sub_Element.AppendChild(Sub_Found.XMLNode)

                        ElseIf Line.Contains("") = True Then
                            Dim Sub_Found = LoadFunction(Lines, LoadIndex, XMLDocument)
                            NewIndex = Sub_Found.NewLineIndex + 1
                            Sub_Element.AppendChild(Sub_Found.XMLNode)

                        ElseIf Line.Contains("") = True Then
                            Dim Sub_Found = LoadFunction(Lines, LoadIndex, XMLDocument)
                            NewIndex = Sub_Found.NewLineIndex + 1
                            Sub_Element.AppendChild(Sub_Found.XMLNode)

                        End If
                    End If
                End If
            End If



            LoadIndex = LoadIndex + 1
        End While

        Dim AnalyseResults As New AnalyseResult
        ' Ending index of the sub block, or Lines.Length if it never closed.
        AnalyseResults.NewLineIndex = SizeLines
        AnalyseResults.XMLNode = Sub_Element

        Return AnalyseResults
    End Function

    ''' <summary>
    ''' Builds one Function element. The gate is the same as in the other loaders, written as Not
    ''' (LoadIndex &gt; SizeLines). The first "&lt;Function", "&lt;Sub" or "&lt;Variable" header
    ''' names the element, each using its own fixed offset, and later ones nest through
    ''' LoadFunction. Class headers go to LoadClass.
    ''' </summary>
    Private Shared Function LoadFunction(ByVal Lines As Array, ByVal Index As Integer, ByVal XMLDocument As XmlDocument) As AnalyseResult
        Dim FunctionName As String = ""
        Dim LoadIndex As Integer = 0
        Dim NewIndex As Integer = Index
        Dim SizeLines As Integer = Lines.Length

        Dim Function_Element = XMLDocument.CreateElement("Function")

        While LoadIndex < Lines.Length

            Dim Line As String = Lines(LoadIndex)
            Dim isComment As Boolean = False

            If LoadIndex >= NewIndex Then
                If (LoadIndex > SizeLines) = False Then
                    isComment = True
                End If
            End If

            If isComment = True Then

                If Line.Length > 0 Then

                    If Line.Replace("!", "") <> "" Then

                        While Line.Length > 0 And Line.Substring(0, 1) = "!"
                            Line = Line.Substring(1)
                        End While

                        ' Ending line of the function block. It closes the gate, and its index is
                        ' returned.
                        If Line.Contains("") = True Then

                            SizeLines = LoadIndex

                        ElseIf Line.Contains("<Function") = True Then

                            If FunctionName = "" Then

                                Dim Args_Code As String = ""
                                ' The name is characters from index 24 up to the first ")", or to
                                ' the end of the line. Example: a ")" at index 30 gives length 6,
                                ' which is characters 24 to 29.
                                Dim FunctionNameLength As Integer = Line.Length - 24

                                If Line.Contains(")") = True Then
                                    FunctionNameLength = Line.IndexOf(")") - 24
                                    ' Argument text is the rest of the line, starting four
                                    ' characters after where this marker begins. It is read only
                                    ' when a ")" is present.
                                    If Line.Contains("$łɱ̡") = True Then
                                        Args_Code = Line.Substring(Line.IndexOf("$łɱ̡") + 4)
                                    End If
                                End If

                                FunctionName = Line.Substring(24, FunctionNameLength)
                                Function_Element.SetAttribute("InternalName", FunctionName)
                                Function_Element.SetAttribute("Type", "")
                                If Args_Code <> "" Then
                                    Function_Element.SetAttribute("ArgsCode", Args_Code)
                                End If

                            Else
                                ' A later function header nests. The recursive call's end index
                                ' moves NewIndex past the nested block.
                                Dim Function_Found = LoadFunction(Lines, LoadIndex, XMLDocument)
                                NewIndex = Function_Found.NewLineIndex + 1


                                Function_Element.AppendChild(Function_Found.XMLNode)
                            End If


                        ElseIf Line.Contains("<Function") = True Then

                            If FunctionName = "" Then

                                Dim Args_Code As String = ""
                                Dim FunctionNameLength As Integer = Line.Length - 23

                                If Line.Contains(")") = True Then
                                    FunctionNameLength = Line.IndexOf(")") - 23
                                    If Line.Contains("$łɱ̡") = True Then
                                        Args_Code = Line.Substring(Line.IndexOf("$łɱ̡") + 4)
                                    End If
                                End If

                                FunctionName = Line.Substring(23, FunctionNameLength)
                                Function_Element.SetAttribute("InternalName", FunctionName)
                                Function_Element.SetAttribute("Type", "")
                                If Args_Code <> "" Then
                                    Function_Element.SetAttribute("ArgsCode", Args_Code)
                                End If

                            Else
                                Dim Function_Found = LoadFunction(Lines, LoadIndex, XMLDocument)
                                NewIndex = Function_Found.NewLineIndex + 1


                                Function_Element.AppendChild(Function_Found.XMLNode)
                            End If


                        ElseIf Line.Contains("<Sub") = True Then

                            If FunctionName = "" Then

                                Dim Args_Code As String = ""
                                ' Same extraction for a sub header seen here, using offset 16 for
                                ' the name's start and length.
                                Dim FunctionNameLength As Integer = Line.Length - 16

                                If Line.Contains(")") = True Then
                                    FunctionNameLength = Line.IndexOf(")") - 16
                                    If Line.Contains("$łɱ̡") = True Then
                                        Args_Code = Line.Substring(Line.IndexOf("$łɱ̡") + 4)
                                    End If
                                End If

                                FunctionName = Line.Substring(16, FunctionNameLength)
                                Function_Element.SetAttribute("InternalName", FunctionName)
                                Function_Element.SetAttribute("Type", "")
                                If Args_Code <> "" Then
                                    Function_Element.SetAttribute("ArgsCode", Args_Code)
                                End If

                            Else
                                Dim Function_Found = LoadFunction(Lines, LoadIndex, XMLDocument)
                                NewIndex = Function_Found.NewLineIndex + 1


                                Function_Element.AppendChild(Function_Found.XMLNode)
                            End If


                        ElseIf Line.Contains("<Variable") = True Then

                            If FunctionName = "" Then

                                Dim Args_Code As String = ""
                                ' Same extraction for a "<Variable" header, using offset 17.
                                Dim FunctionNameLength As Integer = Line.Length - 17

                                If Line.Contains(")") = True Then
                                    FunctionNameLength = Line.IndexOf(")") - 17
                                    If Line.Contains("$łɱ̡") = True Then
                                        Args_Code = Line.Substring(Line.IndexOf("$łɱ̡") + 4)
                                    End If
                                End If

                                FunctionName = Line.Substring(17, FunctionNameLength)
                                Function_Element.SetAttribute("InternalName", FunctionName)
                                Function_Element.SetAttribute("Type", "")
                                If Args_Code <> "" Then
                                    Function_Element.SetAttribute("ArgsCode", Args_Code)
                                End If

                            Else
                                Dim Function_Found = LoadFunction(Lines, LoadIndex, XMLDocument)
                                NewIndex = Function_Found.NewLineIndex + 1


                                Function_Element.AppendChild(Function_Found.XMLNode)
                            End If


                        ElseIf Line.Contains("<Class") = True Then
                            ' Class headers inside a function become nested Class elements.
                            Dim Function_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                            NewIndex = Function_Found.NewLineIndex + 1


                            Function_Element.AppendChild(Function_Found.XMLNode)


                        ElseIf Line.Contains("") = True Then
                            Dim Function_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                            NewIndex = Function_Found.NewLineIndex + 1


                            Function_Element.AppendChild(Function_Found.XMLNode)


                        ElseIf Line.Contains("") = True Then
                            Dim Function_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                            NewIndex = Function_Found.NewLineIndex + 1


                            Function_Element.AppendChild(Function_Found.XMLNode)


                        ElseIf Line.Contains("") = True Then
                            Dim Function_Found = LoadClass(Lines, LoadIndex, XMLDocument)
                            NewIndex = Function_Found.NewLineIndex + 1


                            Function_Element.AppendChild(Function_Found.XMLNode)

                        End If
                    End If
                End If
            End If


            LoadIndex = LoadIndex + 1
        End While

        Dim AnalyseResults As New AnalyseResult
        ' Ending index of the function block, or Lines.Length if it never closed.
        AnalyseResults.NewLineIndex = SizeLines
        AnalyseResults.XMLNode = Function_Element

        Return AnalyseResults
    End Function

    ''' <summary>
    ''' Turns one stripped line into an element with InternalName, Type and, when present, Value. It
    ''' reads no other lines, so the NewLineIndex it returns is never used to skip anything.
    ''' </summary>
    Private Shared Function LoadVariable(ByVal Line As String, ByVal XMLDocument As XmlDocument) As AnalyseResult

        While Line.Length > 0 And Line.Substring(0, 1) = "!"
            Line = Line.Substring(1)
        End While

        Dim Variable_Element = XMLDocument.CreateElement("")

        ' Each marker picks fixed offsets, and the first matching branch wins. A line that matches
        ' none gets an element with no attributes.
        If Line.Contains("@Ūɯ̡") = True Then
            ' IndexOf runs on the text after index 4, so the length counts from there. If the
            ' first "!" after index 4 is at index 12, the length is 8 and InternalName is
            ' characters 4 to 11. With no such "!", IndexOf gives -1 and Substring throws.
            Dim Variable_TypeLenght As Integer = Line.Substring(4).IndexOf("!")
            Dim Variable_Type As String = Line.Substring(4, Variable_TypeLenght)
            Variable_Element.SetAttribute("InternalName", Variable_Type)
            Variable_Element.SetAttribute("Type", "Variable")

            If Line.Contains("$łɱ̡") = True Then
                ' Value is the text starting four characters after where the marker begins, up to
                ' but not including the next "!". If that "!" is missing, the inner IndexOf gives
                ' -1 and Substring throws.
                Dim Variable_Value As String = Line.Substring(Line.IndexOf("$łɱ̡") + 4).Substring(0, Line.Substring(Line.IndexOf("$łɱ̡") + 4).IndexOf("!"))
                Variable_Element.SetAttribute("Value", Variable_Value)
            End If
        ElseIf Line.Contains("@\̡Ǭ") = True Then
            ' Same pattern as the first branch, with offset 16 for the name's start and the
            ' value's start.
            Dim Variable_TypeLenght As Integer = Line.Substring(16).IndexOf("!")
            Dim Variable_Type As String = Line.Substring(16, Variable_TypeLenght)
            Variable_Element.SetAttribute("InternalName", Variable_Type)
            Variable_Element.SetAttribute("Type", "")

            If Line.Contains("$łɱ̡") = True Then
                Dim Variable_Value As String = Line.Substring(Line.IndexOf("$łɱ̡") + 16).Substring(0, Line.Substring(Line.IndexOf("$łɱ̡") + 16).IndexOf("!"))
                Variable_Element.SetAttribute("Value", Variable_Value)
            End If

        ElseIf Line.Contains("@\̡ī") = True Then
            Dim Variable_TypeLenght As Integer = Line.Substring(7).IndexOf("!") - 7
            Dim Variable_Type As String = Line.Substring(7, Variable_TypeLenght)
            Variable_Element.SetAttribute("InternalName", Variable_Type)
            Variable_Element.SetAttribute("Type", "")

            If Line.Contains("$łɱ̡") = True Then
                Dim Variable_Value As String = Line.Substring(Line.IndexOf("$łɱ̡") + 7).Substring(0, Line.Substring(Line.IndexOf("$łɱ̡") + 7).IndexOf("!"))
                Variable_Element.SetAttribute("Value", Variable_Value)
            End If

        ElseIf Line.Contains("@ƿͯɩ̡") = True Then
            Dim Variable_TypeLenght As Integer = Line.Substring(7).IndexOf("!") - 17
            Dim Variable_Type As String = Line.Substring(17, Variable_TypeLenght)
            Variable_Element.SetAttribute("InternalName", Variable_Type)
            Variable_Element.SetAttribute("Type", "")

            If Line.Contains("$łɱ̡") = True Then
                Dim Variable_Value As String = Line.Substring(Line.IndexOf("$łɱ̡") + 17).Substring(0, Line.Substring(Line.IndexOf("$łɱ̡") + 17).IndexOf("!"))
                Variable_Element.SetAttribute("Value", Variable_Value)
            End If

        ElseIf Line.Contains("@Ŋˠ") = True Then
            Dim Variable_TypeLenght As Integer = Line.Substring(7).IndexOf("!") - 8
            Dim Variable_Type As String = Line.Substring(8, Variable_TypeLenght)
            Variable_Element.SetAttribute("InternalName", Variable_Type)
            Variable_Element.SetAttribute("Type", "")

            If Line.Contains("$łɱ̡") = True Then
                Dim Variable_Value As String = Line.Substring(Line.IndexOf("$łɱ̡") + 8).Substring(0, Line.Substring(Line.IndexOf("$łɱ̡") + 8).IndexOf("!"))
                Variable_Element.SetAttribute("Value", Variable_Value)
            End If

        End If

        Dim AnalyseResult_ = New AnalyseResult
        ' Always 0 here, because an entry of this kind occupies a single line.
        AnalyseResult_.NewLineIndex = 0
        AnalyseResult_.XMLNode = Variable_Element

        Return AnalyseResult_
    End Function

    ''' <summary>
    ''' Pairs a loader's built element with the index of the line that ended its block, so the
    ''' caller can resume at NewLineIndex + 1.
    ''' </summary>
    Private Class AnalyseResult
        Public XMLNode As XmlElement
        Public NewLineIndex As Integer
    End Class


End Class
