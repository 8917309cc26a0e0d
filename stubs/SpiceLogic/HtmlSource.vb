' Stand-in for SpiceLogic's WinForms HTML editor, used to run the project here (not the vendor's code).
' The HTML source with a selection [A, B): elements are parsed from the tags, formatting edits the text.
Imports System.Text.RegularExpressions

Namespace SpiceLogic.HtmlEditorControl

    ''' <summary>An element: open tag [OS, OE), close tag [CS, CE) (empty when implied).</summary>
    Friend Class SourceElement
        Public Name As String, OS, OE, CS, CE As Integer
    End Class

    Friend Class HtmlSource
        Private Const Tag = "<!--[\s\S]*?-->|<(/?)([A-Za-z][A-Za-z0-9]*)((?:[^>""']|""[^""]*""|'[^']*')*)>"
        Private Shared ReadOnly TagRx As New Regex(Tag), LeadRx As New Regex("^(?:\s|" & Tag & ")*"),
            TrailRx As New Regex("(?:\s|" & Tag & ")*$", RegexOptions.RightToLeft)
        Private Shared ReadOnly InlineRx As New Regex("</?(b|strong|i|em|u|s|strike|del|font|span|sub|sup|big|small)\b[^>]*>", RegexOptions.IgnoreCase)
        Private Shared ReadOnly Voids As String() = {"area", "base", "br", "col", "embed", "hr", "img", "input", "link", "meta", "param", "source", "wbr"}
        Public Html As String, A, B As Integer
        Private ReadOnly Els As New List(Of SourceElement)

        Sub New(html As String, a As Integer, b As Integer)
            Me.Html = html : Me.A = a : Me.B = b : Parse()
        End Sub

        Private Sub Parse()
            Els.Clear()
            Dim stack As New List(Of SourceElement)
            For Each m As Match In TagRx.Matches(Html)
                If Not m.Groups(2).Success Then Continue For
                Dim name = m.Groups(2).Value.ToLowerInvariant()
                If m.Groups(1).Value = "" Then
                    If Array.IndexOf(Voids, name) >= 0 OrElse m.Groups(3).Value.EndsWith("/") Then Continue For
                    Dim e As New SourceElement With {.Name = name, .OS = m.Index, .OE = m.Index + m.Length, .CS = Html.Length, .CE = Html.Length}
                    Els.Add(e) : stack.Add(e)
                Else
                    Dim i = stack.FindLastIndex(Function(x) x.Name = name)
                    If i < 0 Then Continue For
                    For Each e In stack.Skip(i + 1) : e.CS = m.Index : e.CE = m.Index : Next
                    stack(i).CS = m.Index : stack(i).CE = m.Index + m.Length
                    stack.RemoveRange(i, stack.Count - i)
                End If
            Next
        End Sub

        Private Function S(x As Integer, y As Integer) As String
            Return Html.Substring(x, y - x)
        End Function

        Private Function OpenTag(e As SourceElement) As String
            Return S(e.OS, e.OE)
        End Function

        ''' <summary>[x, y) without the tags and white space at its ends.</summary>
        Private Sub Core(x As Integer, y As Integer, ByRef tx As Integer, ByRef ty As Integer)
            Dim t = S(x, y)
            tx = x + LeadRx.Match(t).Length
            ty = Math.Max(tx, x + TrailRx.Match(t).Index)
        End Sub

        ''' <summary>The elements around the selection's text, outermost first.</summary>
        Private Function Enclosing() As List(Of SourceElement)
            Dim ta, tb As Integer
            Core(A, B, ta, tb)
            Return Els.Where(Function(e) e.OE <= ta AndAlso e.CS >= tb).ToList()
        End Function

        Private Function Innermost(ParamArray names As String()) As SourceElement
            Return Enclosing().LastOrDefault(Function(e) names.Contains(e.Name))
        End Function

        ''' <summary>The first value f gives, from the innermost enclosing element out.</summary>
        Public Function Find(f As Func(Of String, String, String)) As String
            Dim l = Enclosing()
            l.Reverse()
            Return l.Select(Function(e) f(OpenTag(e), e.Name)).FirstOrDefault(Function(v) v IsNot Nothing)
        End Function

        Public Function Has(ParamArray names As String()) As Boolean
            Return Innermost(names) IsNot Nothing
        End Function

        Public Function ListName() As String
            Return Innermost("ol", "ul")?.Name
        End Function

        ''' <summary>No element with only one tag inside [x, y).</summary>
        Private Function Balanced(x As Integer, y As Integer) As Boolean
            Return Els.All(Function(e) (e.OS >= x AndAlso e.OE <= y) = (e.CE > e.CS AndAlso e.CS >= x AndAlso e.CE <= y))
        End Function

        ''' <summary>Replaces [x, y) with t and selects [x + s0, x + s1).</summary>
        Private Sub Replace(x As Integer, y As Integer, t As String, s0 As Integer, s1 As Integer)
            Html = Html.Substring(0, x) & t & Html.Substring(y) : A = x + s0 : B = x + s1 : Parse()
        End Sub

        Private Sub SetOpenTag(e As SourceElement, t As String)
            Dim d = t.Length - (e.OE - e.OS)
            Html = Html.Substring(0, e.OS) & t & Html.Substring(e.OE)
            If A > e.OS Then A += d
            If B > e.OS Then B += d
            Parse()
        End Sub

        Private Sub Wrap(open As String, close As String)
            If A = B Then Return
            Replace(A, B, open & S(A, B) & close, 0, open.Length + B - A + close.Length)
        End Sub

        ''' <summary>Takes e's tags off the selected part: e is split around it, or loses its tags when it cannot be.</summary>
        Private Sub Unwrap(e As SourceElement)
            Dim p = Math.Max(A, e.OE), q = Math.Min(B, e.CS), x = Math.Min(A, e.OS), y = Math.Max(B, e.CE)
            Dim split = Balanced(e.OE, p) AndAlso Balanced(q, e.CS)
            Dim pre = S(e.OE, p), post = S(q, e.CS), left = S(x, e.OS), mid = S(p, q)
            If split AndAlso pre <> "" Then pre = OpenTag(e) & pre & S(e.CS, e.CE)
            If split AndAlso post <> "" Then post = OpenTag(e) & post & S(e.CS, e.CE)
            Dim t = left & pre & mid & post & S(e.CE, y)
            Replace(x, y, t, If(A < e.OS, 0, left.Length + pre.Length), If(B > e.CE, t.Length, left.Length + pre.Length + mid.Length))
        End Sub

        ''' <summary>On when an enclosing tag applies it: it is taken off, else the selection is wrapped.
        ''' The same tags inside the selection go either way, so nothing ends up nested twice.</summary>
        Public Sub Toggle(ParamArray names As String())
            Dim isOn = Innermost(names) IsNot Nothing
            Dim t = Regex.Replace(S(A, B), "</?(" & String.Join("|", names) & ")\b[^>]*>", "", RegexOptions.IgnoreCase)
            Replace(A, B, t, 0, t.Length)
            Dim e = Innermost(names)
            If Not isOn Then
                Wrap("<" & names(0) & ">", "</" & names(0) & ">")
            ElseIf e IsNot Nothing Then
                Unwrap(e)
            End If
        End Sub

        ''' <summary>Sets a style on the span that wraps exactly the selection, or wraps it in a new one.</summary>
        Public Sub SetStyle(prop As String, value As String)
            Dim ta, tb, ea, eb As Integer
            Core(A, B, ta, tb)
            Dim e = Enclosing().LastOrDefault(Function(x)
                                                  Core(x.OE, x.CS, ea, eb)
                                                  Return x.Name = "span" AndAlso ea = ta AndAlso eb = tb
                                              End Function)
            If e Is Nothing Then Wrap("<span style=""" & prop & ": " & value & """>", "</span>") Else SetOpenTag(e, WithStyle(OpenTag(e), prop, value))
        End Sub

        Public Sub Align(value As String)
            Dim e = Innermost("div", "p", "h1", "h2", "h3", "h4", "h5", "h6")
            If e Is Nothing Then Wrap("<div style=""text-align: " & value & """>", "</div>") Else SetOpenTag(e, WithStyle(OpenTag(e), "text-align", value))
        End Sub

        Public Sub Indent()
            Wrap("<blockquote>", "</blockquote>")
        End Sub

        Public Sub Outdent()
            Dim e = Innermost("blockquote")
            If e IsNot Nothing Then Unwrap(e)
        End Sub

        ''' <summary>Turns the selection into a list (one item per top-level &lt;br&gt;), changes the list's type, or
        ''' turns the list back into lines.</summary>
        Public Sub List(tag As String)
            Dim e = Innermost("ol", "ul"), t As String
            If e Is Nothing Then
                Dim items As New List(Of String), from = A
                For Each m As Match In Regex.Matches(S(A, B), "<br\s*/?>", RegexOptions.IgnoreCase)
                    If Balanced(A, A + m.Index) Then items.Add(S(from, A + m.Index).Trim()) : from = A + m.Index + m.Length
                Next
                items.Add(S(from, B).Trim())
                t = "<" & tag & "><li>" & String.Join("</li><li>", items.Where(Function(i) i <> "")) & "</li></" & tag & ">"
                Replace(A, B, t, 0, t.Length)
                Return
            End If
            Dim x = Math.Min(A, e.OS), y = Math.Max(B, e.CE)
            If e.Name = tag Then
                t = Regex.Replace(S(e.OE, e.CS), "</li>\s*<li\b[^>]*>", "<br>", RegexOptions.IgnoreCase)
                t = Regex.Replace(t, "</?li\b[^>]*>", "", RegexOptions.IgnoreCase).Trim()
            Else
                t = "<" & tag & S(e.OS + 3, e.OE) & S(e.OE, e.CS) & If(e.CE > e.CS, "</" & tag & ">", "")
            End If
            t = S(x, e.OS) & t & S(e.CE, y)
            Replace(x, y, t, 0, t.Length)
        End Sub

        ''' <summary>Strips the inline formatting tags inside the selection and those around it.</summary>
        Public Sub RemoveFormat()
            Dim t = InlineRx.Replace(S(A, B), "")
            Replace(A, B, t, 0, t.Length)
            For i = 1 To 100
                Dim e = Enclosing().LastOrDefault(Function(x) InlineRx.IsMatch("<" & x.Name & ">"))
                If e Is Nothing Then Exit For
                Unwrap(e)
            Next
        End Sub

        Public Sub Link(url As String)
            url = url.Replace("&", "&amp;").Replace("""", "&quot;")
            Dim e = Innermost("a")
            If e IsNot Nothing Then
                SetOpenTag(e, SetAttr(OpenTag(e), "href", url))
            ElseIf A = B Then
                Dim t = "<a href=""" & url & """>" & url & "</a>"
                Replace(A, A, t, 0, t.Length)
            Else
                Wrap("<a href=""" & url & """>", "</a>")
            End If
        End Sub

        Private Shared Function AttrRx(name As String) As Regex
            Return New Regex("\s" & name & "\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase)
        End Function

        Public Shared Function GetAttr(tag As String, name As String) As String
            Dim m = AttrRx(name).Match(tag)
            Return If(m.Success, m.Groups(1).Value & m.Groups(2).Value & m.Groups(3).Value, Nothing)
        End Function

        Private Shared Function SetAttr(tag As String, name As String, value As String) As String
            Dim rx = AttrRx(name), v = " " & name & "=""" & value & """"
            If rx.IsMatch(tag) Then Return rx.Replace(tag, v, 1)
            Return tag.Insert(tag.Length - 1, v)
        End Function

        Private Shared Function StyleParts(tag As String) As IEnumerable(Of String())
            Return From p In If(GetAttr(tag, "style"), "").Split(";"c) Let kv = p.Split({":"c}, 2)
                   Where kv.Length = 2 Select {kv(0).Trim().ToLowerInvariant(), kv(1).Trim()}
        End Function

        Public Shared Function GetStyle(tag As String, prop As String) As String
            Return StyleParts(tag).Where(Function(kv) kv(0) = prop).Select(Function(kv) kv(1)).FirstOrDefault()
        End Function

        Private Shared Function WithStyle(tag As String, prop As String, value As String) As String
            Dim l = StyleParts(tag).Where(Function(kv) kv(0) <> prop).Select(Function(kv) kv(0) & ": " & kv(1)).ToList()
            l.Add(prop & ": " & value)
            Return SetAttr(tag, "style", String.Join("; ", l))
        End Function
    End Class
End Namespace
