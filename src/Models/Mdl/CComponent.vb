Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Xml

Namespace Models.Mdl.Behavior
    ''' <summary>
    ''' コンポーネント(クラスまたは関数の集まり). 1つのXMLファイル &lt;Nm&gt;.xml に
    ''' 自分の値とふるまい(子)を保存する. ソースの生成(MakeCode)と取り込み(MakeFileInfoByCode)を行う.
    ''' </summary>
    Public Class CComponent
        Inherits CNode

#Region "Declarations"
        ''' <summary>
        ''' True when MakeCode should wrap the children in a class declaration; set for classes
        ''' found by MakeFileInfoByCode and saved as the IsClass attribute.
        ''' </summary>
        Private m_bIsClass As Boolean = False
        ''' <summary>
        ''' Include and import lines as strings, in the order they were read; MakeCode emits them
        ''' first, normalised by pMakeIncludeLine.
        ''' </summary>
        Private m_lstInclude As New CList

        ''' <summary>インデント1段.</summary>
        Private Const INDENT As String = "    "

        ''' <summary>クラス・構造体の宣言(修飾子つき可). Groups(1)が名前.</summary>
        Private Shared ms_rgxClass As New Regex( _
            "^(?:(?:public|private|protected|internal|final|abstract|static|sealed|strictfp|export)\s+)*" & _
            "(?:template\s*<[^{]*>\s*)?(?:class|struct)\s+([A-Za-z_$][\w$]*)")

        ''' <summary>ソースを区切った1メンバー分.</summary>
        Private Class CCodeChunk
            ''' <summary>#include / #import 行.</summary>
            Public IsPreProc As Boolean
            ''' <summary>{ } のブロックをもつ(クラス・メソッド・関数).</summary>
            Public IsBlock As Boolean
            ''' <summary>ブロック前の部分(文ならその文全体). コメント等を除き空白を詰めたもの.</summary>
            Public Head As String = ""
            ''' <summary>ブロックの中身.</summary>
            Public Body As String = ""
            ''' <summary>メンバーのソース全体(インデントを除いたもの).</summary>
            Public Text As String = ""
        End Class
#End Region

        ''' <summary>新しいコンポーネントを作る.</summary>
        Public Shared Shadows Function GetNewRec() As CComponent
            Return New CComponent
        End Function

        Public Overrides Sub InitOprt()
            MyBase.InitOprt()
            m_bIsClass = False
            ' A new list replaces the old one instead of clearing it, so a caller still holding
            ' the previous IncludeList keeps that list intact.
            m_lstInclude = New CList
        End Sub

#Region "Property"
        ''' <summary>クラスの場合True.</summary>
        Public Property IsClass() As Boolean
            Get
                Return m_bIsClass
            End Get
            Set(ByVal value As Boolean)
                m_bIsClass = value
            End Set
        End Property

        ''' <summary>include / import 行(String)のリスト.</summary>
        Public ReadOnly Property IncludeList() As CList
            Get
                ' Returns the live list, so callers add or remove includes directly on the
                ' component.
                Return m_lstInclude
            End Get
        End Property

        Public Overrides ReadOnly Property IconImageKey() As String
            Get
                Return "component"
            End Get
        End Property
#End Region

#Region "MakeCode"
        ''' <summary>
        ''' ソースを作る. include/import 行のあと、クラスなら class Nm { ふるまい } 、
        ''' そうでなければふるまいのコードを並べる. Java以外はクラスの終わりが "};".
        ''' </summary>
        Public Overridable Function MakeCode() As String
            ' Lines are joined with Environment.NewLine, while pIndent splits on Lf only, so with
            ' CRLF the CR stays at the end of each line.
            Dim sNl As String = Environment.NewLine
            Dim sb As New StringBuilder
            For Each sInc As String In m_lstInclude
                sb.Append(pMakeIncludeLine(sInc)).Append(sNl)
            Next
            ' A blank line separates the include block from the code only when there is at least
            ' one include.
            If m_lstInclude.Count > 0 Then
                sb.Append(sNl)
            End If

            Dim sbElm As New StringBuilder
            ' Only CComponent children are emitted (CBehavior inherits CComponent); other node
            ' kinds, such as folders, are skipped.
            For Each rec As CNode In ChildNodes
                Dim recComp As CComponent = TryCast(rec, CComponent)
                If recComp IsNot Nothing Then
                    ' Puts a blank line between members but not before the first: each member
                    ' already ends with a newline and this adds one more.
                    If sbElm.Length > 0 Then
                        sbElm.Append(sNl)
                    End If
                    ' Trailing whitespace is trimmed so each member ends with exactly one newline
                    ' before the separator.
                    Dim sCode As String = recComp.MakeCode().TrimEnd()
                    If m_bIsClass Then
                        sCode = pIndent(sCode)
                    End If
                    sbElm.Append(sCode).Append(sNl)
                End If
            Next

            If m_bIsClass Then
                sb.Append("class ").Append(Nm).Append(" {").Append(sNl)
                sb.Append(sbElm.ToString())
                ' Java closes a class with a bare brace; other languages get a semicolon, e.g.
                ' class Foo { ... };
                If CModelsCtlr.Inst.IsJava Then
                    sb.Append("}").Append(sNl)
                Else
                    sb.Append("};").Append(sNl)
                End If
            Else
                ' A non-class component is just its members in order, such as a set of free
                ' functions.
                sb.Append(sbElm.ToString())
            End If
            Return sb.ToString()
        End Function

        ''' <summary>include の1行(名前だけの場合は言語に合わせて行にする).</summary>
        Private Shared Function pMakeIncludeLine(ByVal v_sInc As String) As String
            ' Examples: stdio.h becomes #include "stdio.h" and <vector> becomes #include <vector>;
            ' in Java, java.util.List; becomes import java.util.List; because the Java check comes
            ' before the bracket check.
            Dim sInc As String = v_sInc.Trim()
            ' Lines already written as a directive or statement pass through unchanged, whatever
            ' the language.
            If sInc.StartsWith("#") OrElse sInc.StartsWith("import ") _
                OrElse sInc.StartsWith("package ") OrElse sInc.StartsWith("using ") Then
                Return sInc
            End If
            If CModelsCtlr.Inst.IsJava Then
                ' TrimEnd strips any trailing semicolons, so exactly one is added.
                Return "import " & sInc.TrimEnd(";"c) & ";"
            End If
            If sInc.StartsWith("<") OrElse sInc.StartsWith("""") Then
                Return "#include " & sInc
            End If
            Return "#include """ & sInc & """"
        End Function

        ''' <summary>空行以外の各行を1段インデントする.</summary>
        Private Shared Function pIndent(ByVal v_sCode As String) As String
            ' Splits on Lf only; blank lines stay unindented, so no trailing spaces are produced.
            Dim sLines As String() = v_sCode.Split(ControlChars.Lf)
            For i As Integer = 0 To sLines.Length - 1
                If sLines(i).Trim().Length > 0 Then
                    sLines(i) = INDENT & sLines(i)
                End If
            Next
            Return String.Join(ControlChars.Lf, sLines)
        End Function
#End Region

#Region "MakeFileInfoByCode"
        ''' <summary>
        ''' ソースを取り込む. include/import 行は IncludeList へ、トップレベルのクラス・構造体は
        ''' 子コンポーネント(メソッド・フィールドがそのふるまい)に、それ以外のトップレベルの関数・宣言は
        ''' このレコードのふるまいにする. クラスは関数より前に並ぶ.
        ''' </summary>
        ''' <returns>クラスがあった場合True.</returns>
        Public Function MakeFileInfoByCode(ByVal v_sCode As String) As Boolean
            ' Classes and loose members are collected separately so that every class is added
            ' before any function, whatever their order in the source.
            Dim lstClass As New List(Of CNode)
            Dim lstFunc As New List(Of CNode)

            ' True marks the top level, which lets pSplitCode pull out #include and #import lines.
            For Each oChunk As CCodeChunk In pSplitCode(v_sCode, True)
                If oChunk.IsPreProc Then
                    ' Head holds the trimmed directive line exactly as written, e.g. #include
                    ' <stdio.h>.
                    m_lstInclude.Add(oChunk.Head)
                ElseIf oChunk.IsBlock = False Then
                    ' Statement chunks that start with import, package or using also go to the
                    ' include list; e.g. package a.b; is kept with its semicolon.
                    If Regex.IsMatch(oChunk.Head, "^(import|package|using)\s") Then
                        m_lstInclude.Add(oChunk.Head)
                    ElseIf oChunk.Head.TrimEnd(";"c).Length > 0 Then
                        lstFunc.Add(pMakeBehavior(oChunk))
                    End If
                Else
                    ' The regex runs on the cleaned head, so comments, modifiers and template
                    ' headers before class/struct are accepted; e.g. public final class Foo
                    ' extends Bar yields Foo.
                    Dim oMatch As Match = ms_rgxClass.Match(oChunk.Head)
                    If oMatch.Success Then
                        Dim recClass As CComponent = GetNewRec()
                        ' InitOprt runs before the fields are set because it resets IsClass and
                        ' the include list.
                        recClass.InitOprt()
                        recClass.Nm = oMatch.Groups(1).Value
                        recClass.Dscn = recClass.Nm
                        recClass.IsClass = True
                        ' Shares this record's controller, so the new class belongs to the same
                        ' model.
                        recClass.MyCtrl = MyCtrl
                        ' The body is split as non-top-level, so # lines inside a class are not
                        ' taken as includes; they stay in the next member's text.
                        For Each oMember As CCodeChunk In pSplitCode(oChunk.Body, False)
                            If oMember.Head.TrimEnd(";"c).Length > 0 Then
                                ' Goes through pAddUnique, so members sharing a name, such as
                                ' overloads, pass through SetCopyNm first.
                                pAddUnique(recClass, pMakeBehavior(oMember))
                            End If
                        Next
                        lstClass.Add(recClass)
                    Else
                        ' A block that is not a class or struct, such as a function, namespace or
                        ' enum, becomes a single behavior holding its full text.
                        lstFunc.Add(pMakeBehavior(oChunk))
                    End If
                End If
            Next

            ' Classes are added first, then functions; MakeCode later emits children in this
            ' order.
            For Each rec As CNode In lstClass
                pAddUnique(Me, rec)
            Next
            For Each rec As CNode In lstFunc
                pAddUnique(Me, rec)
            Next
            ' Returns whether at least one class was found; includes and behaviors are added
            ' either way.
            Return lstClass.Count > 0
        End Function

        Private Shared Sub pAddUnique(ByVal v_recParent As CNode, ByVal v_recChild As CNode)
            ' SetCopyNm runs on the sibling list before AddChild, while the new child is not yet
            ' among the siblings.
            v_recParent.ChildNodes.SetCopyNm(v_recChild)
            v_recParent.AddChild(v_recChild)
        End Sub

        Private Shared Function pMakeBehavior(ByVal v_oChunk As CCodeChunk) As CBehavior
            Dim rec As CBehavior = CBehavior.GetNewRec()
            rec.InitOprt()
            ' The name comes from the cleaned head, while Code keeps the dedented original text,
            ' including any comments inside it.
            rec.Nm = pGetMemberNm(v_oChunk.Head)
            rec.Dscn = rec.Nm
            rec.Code = v_oChunk.Text
            Return rec
        End Function

        ''' <summary>メンバー名: "(" または "=" より前の最後の識別子.</summary>
        Private Shared Function pGetMemberNm(ByVal v_sHead As String) As String
            ' Operator names are collapsed to "operator" first, so bool operator==(A) is not cut
            ' at its "=". Examples: int Foo::bar(int x) gives bar, and int x = 5; gives x.
            Dim s As String = Regex.Replace(v_sHead, "operator\s*[^\s(]*", "operator").TrimEnd(";"c)
            Dim iCut As Integer = s.Length
            Dim iParen As Integer = s.IndexOf("("c)
            If iParen >= 0 Then
                iCut = iParen
            End If
            Dim iEq As Integer = s.IndexOf("="c)
            ' "=" counts only when it comes before the first "(", so a default argument such as
            ' f(int a = 1) does not cut the name.
            If iEq >= 0 AndAlso iEq < iCut Then
                iCut = iEq
            End If
            s = s.Substring(0, iCut)
            Dim sPrev As String = ""
            ' Angle-bracket groups are removed repeatedly from the innermost out; e.g.
            ' std::map<int, std::vector<int>> m reduces to std::map m, and the last identifier is
            ' m.
            Do While sPrev <> s
                sPrev = s
                s = Regex.Replace(s, "<[^<>]*>", " ")
            Loop
            Dim oMatches As MatchCollection = Regex.Matches(s, "[A-Za-z_$][\w$]*")
            ' A head with no identifier before the cut, e.g. (*fp)(); cut at index 0, falls back
            ' to the fixed name.
            If oMatches.Count = 0 Then
                Return "Behavior"
            End If
            Return oMatches(oMatches.Count - 1).Value
        End Function

        ''' <summary>
        ''' ソースを同じ階層のメンバーに区切る. ";" で終わる文と、{ } の対応でブロックをもつもの.
        ''' コメントと文字列の中の括弧は数えない.
        ''' </summary>
        Private Shared Function pSplitCode(ByVal s As String, ByVal v_bTop As Boolean) As List(Of CCodeChunk)
            Dim lst As New List(Of CCodeChunk)
            Dim n As Integer = s.Length
            Dim i As Integer = 0
            Dim iStart As Integer = 0
            ' A single pass in which iStart marks where the current member began; comments and
            ' literals are jumped over, so their braces and semicolons are not counted.
            Do While i < n
                Dim iSkip As Integer = pSkipLiteral(s, i)
                If iSkip > i Then
                    i = iSkip
                    Continue Do
                End If
                Dim c As Char = s(i)
                ' Handled only at the top level and only when # is the first non-blank character
                ' on its line; any other # is ordinary text.
                If c = "#"c AndAlso v_bTop AndAlso pIsLineHead(s, i) Then
                    ' プリプロセッサ行: include は取り出し、それ以外は次のメンバーに含める.
                    Dim iEnd As Integer = s.IndexOf(ControlChars.Lf, i)
                    If iEnd < 0 Then
                        iEnd = n
                    End If
                    Dim sLine As String = s.Substring(i, iEnd - i).Trim()
                    ' Include and import lines become their own chunk and move iStart past them.
                    ' Other directives, such as #define, leave iStart alone, so they fall into the
                    ' next member's text, and their ";" or "{" is never scanned.
                    If sLine.StartsWith("#include") OrElse sLine.StartsWith("#import") Then
                        Dim oChunk As New CCodeChunk
                        oChunk.IsPreProc = True
                        oChunk.Head = sLine
                        oChunk.Text = sLine
                        lst.Add(oChunk)
                        iStart = iEnd
                    End If
                    i = iEnd
                ElseIf c = ";"c Then
                    ' A statement ends at its ";"; the head end equals the chunk end, so Head is
                    ' the whole cleaned statement.
                    lst.Add(pMakeChunk(s, iStart, i + 1, i + 1, v_bTop))
                    i += 1
                    iStart = i
                ElseIf c = "{"c Then
                    ' An unbalanced "{" runs to the end of the source, because iClose and iAfter
                    ' both become n.
                    Dim iClose As Integer = pFindClose(s, i)
                    Dim iAfter As Integer = n
                    If iClose >= 0 Then
                        iAfter = iClose + 1
                    Else
                        iClose = n
                    End If
                    Dim sHead As String = pCleanCode(s.Substring(iStart, i - iStart))
                    ' Heads such as int a[] = or typedef struct continue after the block, so
                    ' scanning jumps past the braces and the statement ends at the next ";" with
                    ' iStart unchanged.
                    If pIsStmtCont(sHead) Then
                        ' 初期化子などのブロック: 文は ";" まで続く.
                        i = iAfter
                    Else
                        Dim iEnd As Integer = iAfter
                        Dim k As Integer = iAfter
                        ' A ";" after the closing brace, as in class A { };, is absorbed into the
                        ' same chunk instead of forming an empty statement; only whitespace may
                        ' come between them.
                        Do While k < n AndAlso Char.IsWhiteSpace(s(k))
                            k += 1
                        Loop
                        If k < n AndAlso s(k) = ";"c Then
                            iEnd = k + 1
                        End If
                        Dim oChunk As CCodeChunk = pMakeChunk(s, iStart, iEnd, i, v_bTop)
                        oChunk.IsBlock = True
                        oChunk.Head = sHead
                        ' Body is the text strictly between the braces; Math.Max keeps the length
                        ' from going negative.
                        oChunk.Body = s.Substring(i + 1, Math.Max(0, iClose - i - 1))
                        lst.Add(oChunk)
                        i = iEnd
                        iStart = i
                    End If
                Else
                    i += 1
                End If
            Loop
            Return lst
        End Function

        ''' <summary>
        ''' s の iStart～iEnd をメンバーにする. 前のメンバーと同じ行の "//" コメントは除き、
        ''' 先頭行のインデント分を後の行からも除く.
        ''' </summary>
        Private Shared Function pMakeChunk(ByVal s As String, ByVal v_iStart As Integer, ByVal v_iEnd As Integer _
                , ByVal v_iHeadEnd As Integer, ByVal v_bTop As Boolean) As CCodeChunk
            ' First skips leading whitespace. Then, if the chunk opens with // on the same line
            ' where the previous member ended (e.g. int a; // note), that comment belongs to the
            ' previous member and is skipped up to the next line.
            Dim p As Integer = pSkipSpace(s, v_iStart, v_iEnd)
            ' At top-level position 0 there is no previous member, so a leading // comment is
            ' kept; inside a body, position 0 follows the "{", so a comment on the brace line is
            ' dropped.
            If (v_iStart > 0 OrElse v_bTop = False) AndAlso p + 1 < v_iEnd _
                AndAlso s.IndexOf(ControlChars.Lf, v_iStart, p - v_iStart) < 0 _
                AndAlso s(p) = "/"c AndAlso s(p + 1) = "/"c Then
                Dim iLf As Integer = s.IndexOf(ControlChars.Lf, p)
                If iLf >= 0 AndAlso iLf < v_iEnd Then
                    p = pSkipSpace(s, iLf, v_iEnd)
                End If
            End If

            ' Start of the line p is on; LastIndexOf gives -1 when no earlier Lf exists, which
            ' yields 0.
            Dim iLineHead As Integer = s.LastIndexOf(ControlChars.Lf, Math.Max(p - 1, 0)) + 1
            If p = 0 Then
                iLineHead = 0
            End If
            ' The indent is the whitespace before the member on its own line; if other text comes
            ' before it on that line, the indent is set to empty and no dedent is applied.
            Dim sIndent As String = s.Substring(iLineHead, p - iLineHead)
            If sIndent.Trim().Length > 0 Then
                sIndent = ""
            End If

            Dim oChunk As New CCodeChunk
            ' Text runs from p to the chunk end with trailing whitespace trimmed; later lines lose
            ' the first line's indent, e.g. 4 spaces for a member indented by 4.
            oChunk.Text = pDedent(s.Substring(p, v_iEnd - p).TrimEnd(), sIndent.Length)
            ' Head stops at v_iHeadEnd, which is the "{" for blocks and just past ";" for
            ' statements, so it never includes a body.
            oChunk.Head = pCleanCode(s.Substring(p, Math.Max(0, v_iHeadEnd - p)))
            Return oChunk
        End Function

        Private Shared Function pSkipSpace(ByVal s As String, ByVal v_iFrom As Integer, ByVal v_iEnd As Integer) As Integer
            Dim p As Integer = v_iFrom
            Do While p < v_iEnd AndAlso Char.IsWhiteSpace(s(p))
                p += 1
            Loop
            Return p
        End Function

        ''' <summary>2行目以降の行頭から最大 v_iIndent 文字の空白を除く.</summary>
        Private Shared Function pDedent(ByVal v_sText As String, ByVal v_iIndent As Integer) As String
            Dim sLines As String() = v_sText.Split(ControlChars.Lf)
            ' The first line is skipped because it already starts at p. Spaces and tabs each count
            ' as one character; a line with less indent loses only what it has, and any other
            ' character stops the removal.
            For i As Integer = 1 To sLines.Length - 1
                Dim j As Integer = 0
                Do While j < v_iIndent AndAlso j < sLines(i).Length _
                    AndAlso (sLines(i)(j) = " "c OrElse sLines(i)(j) = ControlChars.Tab)
                    j += 1
                Loop
                sLines(i) = sLines(i).Substring(j)
            Next
            Return String.Join(ControlChars.Lf, sLines)
        End Function

        ''' <summary>コメント・プリプロセッサ行・アノテーションを除き、空白を詰める.</summary>
        Private Shared Function pCleanCode(ByVal v_sText As String) As String
            ' Comments go first so a # or @ inside them is not misread; each removed piece becomes
            ' a space so tokens stay apart.
            Dim s As String = Regex.Replace(v_sText, "//[^\n]*|/\*[\s\S]*?\*/", " ")
            s = Regex.Replace(s, "(?m)^[ \t]*#.*$", " ")
            ' Removes annotations such as @Override or @SuppressWarnings("x"); an argument list is
            ' taken up to its first ")".
            s = Regex.Replace(s, "@[A-Za-z_][\w.]*(?:\s*\([^)]*\))?", " ")
            ' Whitespace runs, newlines included, collapse to one space, so heads are single-line
            ' strings for the regex checks.
            s = Regex.Replace(s, "\s+", " ")
            Return s.Trim()
        End Function

        ''' <summary>ブロックの後も文が続く(初期化子・typedef)場合True.</summary>
        Private Shared Function pIsStmtCont(ByVal v_sHead As String) As Boolean
            ' Examples: int a[] = gives True (an "=" and no "("); void f(int x = 1) gives False
            ' ("(" comes first); typedef struct gives True; bool operator==(A o) gives False only
            ' because the operator is collapsed first.
            Dim s As String = Regex.Replace(v_sHead, "operator\s*[^\s(]*", "operator")
            If s.StartsWith("typedef") Then
                Return True
            End If
            Dim iEq As Integer = s.IndexOf("="c)
            If iEq < 0 Then
                Return False
            End If
            Dim iParen As Integer = s.IndexOf("("c)
            Return iParen < 0 OrElse iEq < iParen
        End Function

        ''' <summary>i がコメント・文字列・文字の始まりならその後ろの位置、そうでなければ i.</summary>
        Private Shared Function pSkipLiteral(ByVal s As String, ByVal i As Integer) As Integer
            Dim n As Integer = s.Length
            Dim c As Char = s(i)
            If c = "/"c AndAlso i + 1 < n Then
                If s(i + 1) = "/"c Then
                    Dim iEnd As Integer = s.IndexOf(ControlChars.Lf, i)
                    Return If(iEnd < 0, n, iEnd)
                ElseIf s(i + 1) = "*"c Then
                    Dim iEnd As Integer = s.IndexOf("*/", i + 2, StringComparison.Ordinal)
                    Return If(iEnd < 0, n, iEnd + 2)
                End If
            ElseIf c = """"c OrElse c = "'"c Then
                Dim k As Integer = i + 1
                Do While k < n
                    If s(k) = "\"c Then
                        k += 2
                    ElseIf s(k) = c Then
                        Return k + 1
                    ElseIf s(k) = ControlChars.Lf Then
                        Return k
                    Else
                        k += 1
                    End If
                Loop
                Return n
            End If
            Return i
        End Function

        ''' <summary>i の "{" に対応する "}" の位置(無ければ -1).</summary>
        Private Shared Function pFindClose(ByVal s As String, ByVal i As Integer) As Integer
            ' Starts on the "{" itself, so the depth becomes 1 at once; braces in comments and
            ' literals are skipped through pSkipLiteral.
            Dim iDepth As Integer = 0
            Dim k As Integer = i
            Do While k < s.Length
                Dim iSkip As Integer = pSkipLiteral(s, k)
                If iSkip > k Then
                    k = iSkip
                    Continue Do
                End If
                If s(k) = "{"c Then
                    iDepth += 1
                ElseIf s(k) = "}"c Then
                    iDepth -= 1
                    If iDepth = 0 Then
                        Return k
                    End If
                End If
                k += 1
            Loop
            Return -1
        End Function

        ''' <summary>i が行頭(前が空白だけ)ならTrue.</summary>
        Private Shared Function pIsLineHead(ByVal s As String, ByVal i As Integer) As Boolean
            ' Only spaces and tabs may come before the character; position 0 counts as a line
            ' head.
            Dim k As Integer = i - 1
            Do While k >= 0 AndAlso (s(k) = " "c OrElse s(k) = ControlChars.Tab)
                k -= 1
            Loop
            Return k < 0 OrElse s(k) = ControlChars.Lf
        End Function
#End Region

#Region "Copy / Xml"
        Protected Overrides Function pNewRec() As CNode
            Return New CComponent
        End Function

        Protected Overrides Sub pCopyData(ByVal v_recSrc As CNode)
            Dim recSrc As CComponent = DirectCast(v_recSrc, CComponent)
            m_bIsClass = recSrc.IsClass
            ' Includes are merged through AddList rather than by replacing the list object.
            m_lstInclude.AddList(recSrc.IncludeList)
        End Sub

        Protected Overrides Function pXmlTag() As String
            Return "Component"
        End Function

        Protected Overrides Sub pWriteXml(ByVal v_elm As XmlElement)
            ' Saved through Boolean.ToString ("True" or "False"), which pReadXml compares against
            ' Boolean.TrueString.
            v_elm.SetAttribute("IsClass", m_bIsClass.ToString())
            For Each sInc As String In m_lstInclude
                pAddTextElm(v_elm, "Include", sInc)
            Next
        End Sub

        Protected Overrides Sub pReadXml(ByVal v_elm As XmlElement)
            ' Exact, case-sensitive comparison; a missing attribute reads as an empty string and
            ' gives False.
            m_bIsClass = (v_elm.GetAttribute("IsClass") = Boolean.TrueString)
            ' Include elements are appended to the current list in document order; other children
            ' are ignored here.
            For Each nd As XmlNode In v_elm.ChildNodes
                If nd.Name = "Include" Then
                    m_lstInclude.Add(nd.InnerText)
                End If
            Next
        End Sub
#End Region
    End Class
End Namespace
