' Stand-in for the VBScript language itself (vbscript.dll): a small interpreter for the statement
' forms ProScript's recorder writes and its player runs. Both engine classes of this folder use it.
Imports System.Reflection
Imports Microsoft.VisualBasic.CompilerServices

Namespace VBScript

    ''' <summary>
    ''' Runs VBScript one line at a time: Set x = expr, x = expr, member assignment, calls with or
    ''' without parentheses, comments. Expressions: string and number literals, True/False/Nothing,
    ''' vbCr/vbLf/vbCrLf/vbTab, names, member chains with calls or indexes, unary -, + - and &amp;.
    ''' Names are case-insensitive and global to the instance; members are late bound.
    ''' </summary>
    Friend Class Interpreter

        Private Class Token
            Public Kind As Char   ' "s" string, "n" number, "i" name, "p" punctuation, "e" end
            Public Text As String
            Public Value As Object
        End Class

        ''' <summary>
        ''' A name or member not yet evaluated, so a statement can assign to it or call it.
        ''' Target is the object (never Nothing) the member belongs to; a Name of Nothing means its
        ''' default member.
        ''' </summary>
        Private Class Ref
            Public IsMember As Boolean
            Public Target As Object
            Public Name As String
            Public Args As Object()
        End Class

        Private Shared ReadOnly Constants As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {
            {"True", True}, {"False", False}, {"Nothing", Nothing}, {"Empty", Nothing},
            {"vbCr", vbCr}, {"vbLf", vbLf}, {"vbCrLf", vbCrLf}, {"vbTab", vbTab}}

        Private ReadOnly Vars As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Private Toks As List(Of Token)
        Private Pos As Integer

        Public Sub Execute(code As String)
            ' Each line runs as soon as it is lexed and parsed, so lines before a syntax error
            ' have already run. Real VBScript compiles the whole text first and runs none of it if
            ' any line has a syntax error. Colon-separated statements and _ line continuations are
            ' not supported here.
            For Each line In code.Split(ControlChars.Cr, ControlChars.Lf)
                Run(line, Sub() RunStatement())
            Next
        End Sub

        Public Function Eval(expression As String) As Object
            Dim result As Object = Nothing
            Run(expression, Sub()
                                result = ParseExpr()
                                ExpectEnd()
                            End Sub)
            Return result
        End Function

        ''' <summary>
        ''' Lexes one line and runs body over it; an error names the line that failed.
        ''' </summary>
        Private Sub Run(line As String, body As Action)
            Dim oldToks = Toks, oldPos = Pos  ' a host event may run script while a line runs
            Try
                Toks = Lex(line)
                Pos = 0
                If Toks.Count > 1 Then body()
            Catch ex As Exception
                Dim inner = If(TryCast(ex, TargetInvocationException)?.InnerException, ex)
                Throw New Exception(inner.Message & " (in: " & line.Trim() & ")", inner)
            Finally
                Toks = oldToks
                Pos = oldPos
            End Try
        End Sub

        Private Shared Sub Fail(message As String)
            Throw New Exception(message)
        End Sub

        Private Shared Function Lex(line As String) As List(Of Token)
            Dim r As New List(Of Token), i = 0
            Do While i < line.Length
                Dim c = line(i), t As New Token With {.Kind = "p"c, .Text = c}
                If Char.IsWhiteSpace(c) Then
                    i += 1
                    Continue Do
                ElseIf c = "'"c Then
                    Exit Do
                ElseIf c = """"c Then
                    Dim sb As New Text.StringBuilder
                    i += 1
                    Do
                        If i >= line.Length Then Fail("Unterminated string constant")
                        If line(i) = """"c Then
                            If i + 1 >= line.Length OrElse line(i + 1) <> """"c Then Exit Do
                            i += 1
                        End If
                        sb.Append(line(i))
                        i += 1
                    Loop
                    i += 1
                    t = New Token With {.Kind = "s"c, .Value = sb.ToString()}
                ElseIf Char.IsDigit(c) Then
                    Dim j = i
                    Do While j < line.Length AndAlso (Char.IsDigit(line(j)) OrElse line(j) = "."c)
                        j += 1
                    Loop
                    Dim d = Double.Parse(line.Substring(i, j - i), Globalization.CultureInfo.InvariantCulture)
                    ' Whole numbers up to Integer.MaxValue become a 32-bit Integer. Real VBScript
                    ' gives literals from -32768 to 32767 the 16-bit Integer subtype and larger
                    ' ones Long.
                    t = New Token With {.Kind = "n"c, .Value = If(d = Math.Floor(d) AndAlso Math.Abs(d) <= Integer.MaxValue, CObj(CInt(d)), d)}
                    i = j
                ElseIf Char.IsLetter(c) Then
                    Dim j = i
                    Do While j < line.Length AndAlso (Char.IsLetterOrDigit(line(j)) OrElse line(j) = "_"c)
                        j += 1
                    Loop
                    t = New Token With {.Kind = "i"c, .Text = line.Substring(i, j - i)}
                    i = j
                ElseIf "(),.=+-&".IndexOf(c) >= 0 Then
                    i += 1
                Else
                    Fail("Invalid character '" & c & "'")
                End If
                r.Add(t)
            Loop
            r.Add(New Token With {.Kind = "e"c, .Text = ""})
            Return r
        End Function

        Private Function Peek(text As String) As Boolean
            Return Toks(Pos).Kind = "p"c AndAlso Toks(Pos).Text = text
        End Function

        Private Sub Expect(text As String)
            If Not Peek(text) Then Fail("Expected '" & text & "'")
            Pos += 1
        End Sub

        Private Sub ExpectEnd()
            If Toks(Pos).Kind <> "e"c Then Fail("Expected end of statement")
        End Sub

        Private Function ReadName() As String
            If Toks(Pos).Kind <> "i"c Then Fail("Expected identifier")
            Pos += 1
            Return Toks(Pos - 1).Text
        End Function

        ''' <summary>
        ''' [Set] ref = expr, or ref [arg, arg...] as a call.
        ''' </summary>
        Private Sub RunStatement()
            ' Only assignments and calls count as statements here. Dim, If, Sub and other keywords
            ' are read as plain names and the line fails, unlike in real VBScript.
            Dim isSet = Toks(0).Kind = "i"c AndAlso Toks(0).Text.Equals("Set", StringComparison.OrdinalIgnoreCase)
            If isSet Then Pos += 1
            Dim target = ParseRef()
            ' Set and plain assignment both store the value as it is. Real VBScript requires an
            ' object after Set and, without Set, takes an object's default value.
            If isSet OrElse Peek("=") Then
                Expect("=")
                Dim value = ParseExpr()
                ExpectEnd()
                Assign(target, value)
                Return
            End If
            If Toks(Pos).Kind <> "e"c Then
                If target.Args IsNot Nothing Then Fail("Expected end of statement")
                Dim args As New List(Of Object) From {ParseExpr()}
                Do While Peek(",")
                    Pos += 1
                    args.Add(ParseExpr())
                Loop
                ExpectEnd()
                target.Args = args.ToArray()
            End If
            CallRef(target)
        End Sub

        ''' <summary>
        ''' name { .name | (args) }: evaluates every step but the last, which is returned.
        ''' </summary>
        Private Function ParseRef() As Ref
            Dim r As New Ref With {.Name = ReadName()}
            Do
                If Peek(".") Then
                    Pos += 1
                    r = New Ref With {.IsMember = True, .Target = ObjectOf(r), .Name = ReadName()}
                ElseIf Peek("(") Then
                    Pos += 1
                    Dim args As New List(Of Object)
                    If Not Peek(")") Then
                        args.Add(ParseExpr())
                        Do While Peek(",")
                            Pos += 1
                            args.Add(ParseExpr())
                        Loop
                    End If
                    Expect(")")
                    If r.Args IsNot Nothing Then r = New Ref With {.IsMember = True, .Target = ObjectOf(r)}
                    r.Args = args.ToArray()
                Else
                    Return r
                End If
            Loop
        End Function

        Private Function ParseExpr() As Object
            Dim v = ParseSum()
            Do While Peek("&")
                Pos += 1
                v = Operators.ConcatenateObject(v, ParseSum())
            Loop
            Return v
        End Function

        Private Function ParseSum() As Object
            Dim v = ParseUnary()
            Do While Peek("+") OrElse Peek("-")
                Pos += 1
                If Toks(Pos - 1).Text = "+" Then v = Operators.AddObject(v, ParseUnary()) Else v = Operators.SubtractObject(v, ParseUnary())
            Loop
            Return v
        End Function

        Private Function ParseUnary() As Object
            If Peek("-") Then
                Pos += 1
                Return Operators.NegateObject(ParseUnary())
            ElseIf Peek("(") Then
                Pos += 1
                Dim v = ParseExpr()
                Expect(")")
                Return v
            ElseIf Toks(Pos).Kind = "s"c OrElse Toks(Pos).Kind = "n"c Then
                Pos += 1
                Return Toks(Pos - 1).Value
            ElseIf Toks(Pos).Kind = "i"c Then
                Return GetValue(ParseRef())
            End If
            Fail("Syntax error")
            Return Nothing
        End Function

        Private Function ObjectOf(r As Ref) As Object
            Dim v = GetValue(r)
            If v Is Nothing Then Fail("Object required: '" & If(r.Name, "") & "'")
            Return v
        End Function

        Private Function GetValue(r As Ref) As Object
            Dim args = If(r.Args, {})
            If r.IsMember Then
                If r.Name Is Nothing Then Return NewLateBinding.LateIndexGet(r.Target, args, Nothing)
                Return NewLateBinding.LateGet(r.Target, Nothing, r.Name, args, Nothing, Nothing, Nothing)
            End If
            Dim v As Object = Nothing
            ' GetObject and CreateObject are the only built-in functions. Others that real
            ' VBScript has, such as Len or MsgBox, end in Type mismatch here.
            If r.Args IsNot Nothing AndAlso (r.Name.Equals("GetObject", StringComparison.OrdinalIgnoreCase) OrElse r.Name.Equals("CreateObject", StringComparison.OrdinalIgnoreCase)) Then
                ' GetObject("X"): the class is made by its ProgId, as there is no running-object table here
                Return CreateObject(CStr(args(0)))
            ElseIf Constants.TryGetValue(r.Name, v) OrElse Vars.TryGetValue(r.Name, v) Then
                If r.Args Is Nothing Then Return v
                If v Is Nothing Then Fail("Object required: '" & r.Name & "'")
                Return NewLateBinding.LateIndexGet(v, args, Nothing)
            ElseIf r.Args IsNot Nothing Then
                Fail("Type mismatch: '" & r.Name & "'")
            End If
            Return Nothing  ' an unassigned variable is Empty
        End Function

        Private Sub Assign(r As Ref, value As Object)
            If r.IsMember Then
                Dim args = If(r.Args, {}).Concat({value}).ToArray()
                If r.Name Is Nothing Then
                    NewLateBinding.LateIndexSet(r.Target, args, Nothing)
                Else
                    NewLateBinding.LateSet(r.Target, Nothing, r.Name, args, Nothing, Nothing)
                End If
            ElseIf Constants.ContainsKey(r.Name) OrElse r.Args IsNot Nothing Then
                Fail("Illegal assignment: '" & r.Name & "'")
            Else
                Vars(r.Name) = value
            End If
        End Sub

        Private Sub CallRef(r As Ref)
            If Not r.IsMember OrElse r.Target Is Nothing OrElse r.Name Is Nothing Then Fail("Type mismatch: '" & If(r.Name, "") & "'")
            NewLateBinding.LateCall(r.Target, Nothing, r.Name, If(r.Args, {}), Nothing, Nothing, Nothing, True)
        End Sub

    End Class

End Namespace
