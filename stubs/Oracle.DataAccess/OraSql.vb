' Stand-in for the Oracle server's SQL dialect: rewrites the Oracle SQL that the program sends into SQL that PostgreSQL 15 runs.
Imports System.Text

Namespace Oracle.DataAccess.Client

    ''' <summary>
    ''' Oracle 方言 → PostgreSQL 読み替え
    '''   ''（空文字）→ NULL、NVL → COALESCE、NVL2/DECODE → CASE、TO_NUMBER(x)/TO_CHAR(x) → CAST、
    '''   SYSDATE → LOCALTIMESTAMP(0)、FROM DUAL → 削除、a || b → NULLIF(CONCAT(a, b), '')（NULL は空、型混在可）、
    '''   カンマ結合の (+) 外部結合 → CROSS JOIN / LEFT JOIN、:NAME → @NAME
    ''' </summary>
    Friend Module OraSql

        Private Enum TokKind
            Word        '名前・数値・リテラル
            Sym         '記号
            Space       '空白・コメント
        End Enum

        Private Structure Tok
            Public Kind As TokKind
            Public Text As String
            Public Function IsWord(ByVal strWord As String) As Boolean
                Return Kind = TokKind.Word AndAlso String.Equals(Text, strWord, StringComparison.OrdinalIgnoreCase)
            End Function
            Public Function IsSym(ByVal strSym As String) As Boolean
                Return Kind = TokKind.Sym AndAlso Text = strSym
            End Function
        End Structure

        '比較・論理の語（これを含む式は || の書き換えをしない）
        Private ReadOnly mstrCondWords() As String = {"AND", "OR", "NOT", "LIKE", "IS", "IN", "BETWEEN", "CASE", "WHEN", "THEN", "ELSE", "END", "EXISTS", "SELECT"}

        Public Function Translate(ByVal strSQL As String) As String
            Dim lstTok As List(Of Tok) = fncTokenize(strSQL)
            Return fncStatement(lstTok, 0, lstTok.Count)
        End Function

#Region "[　字句　]"
        Private Function fncTokenize(ByVal s As String) As List(Of Tok)
            Dim lst As New List(Of Tok)
            Dim i As Integer = 0
            While i < s.Length
                Dim c As Char = s(i)
                Dim j As Integer = i + 1
                Dim enmKind As TokKind = TokKind.Sym
                Dim strText As String = Nothing
                If Char.IsWhiteSpace(c) Then
                    While j < s.Length AndAlso Char.IsWhiteSpace(s(j)) : j += 1 : End While
                    enmKind = TokKind.Space
                ElseIf c = "-"c AndAlso j < s.Length AndAlso s(j) = "-"c Then
                    While j < s.Length AndAlso s(j) <> vbLf : j += 1 : End While
                    enmKind = TokKind.Space
                    strText = " "
                ElseIf c = "/"c AndAlso j < s.Length AndAlso s(j) = "*"c Then
                    j = s.IndexOf("*/", j + 1)
                    j = If(j < 0, s.Length, j + 2)
                    enmKind = TokKind.Space
                    strText = " "
                ElseIf c = "'"c OrElse c = """"c Then
                    '引用符の中（'' は引用符そのもの）
                    While j < s.Length
                        If s(j) = c Then
                            If j + 1 < s.Length AndAlso s(j + 1) = c Then
                                j += 2
                                Continue While
                            End If
                            j += 1
                            Exit While
                        End If
                        j += 1
                    End While
                    ' Double-quoted identifiers pass through verbatim. Oracle folds unquoted names
                    ' to upper case and PostgreSQL folds them to lower case, so the same quoted
                    ' name can match a different object here than on Oracle.
                    enmKind = TokKind.Word
                    'Oracle では空文字は NULL
                    If c = "'"c AndAlso j - i = 2 Then strText = "NULL"
                ElseIf fncIsWordChar(c) Then
                    While j < s.Length AndAlso (fncIsWordChar(s(j)) OrElse s(j) = "."c AndAlso j + 1 < s.Length AndAlso fncIsWordChar(s(j + 1)))
                        j += 1
                    End While
                    enmKind = TokKind.Word
                ElseIf c = ":"c AndAlso j < s.Length AndAlso s(j) = ":"c Then
                    j += 1
                ElseIf c = ":"c AndAlso j < s.Length AndAlso (Char.IsLetter(s(j)) OrElse s(j) = "_"c) Then
                    'バインド変数 :NAME → @NAME
                    While j < s.Length AndAlso fncIsWordChar(s(j)) : j += 1 : End While
                    enmKind = TokKind.Word
                    strText = "@" & s.Substring(i + 1, j - i - 1)
                ElseIf c = "|"c AndAlso j < s.Length AndAlso s(j) = "|"c Then
                    j += 1
                End If
                lst.Add(New Tok With {.Kind = enmKind, .Text = If(strText, s.Substring(i, j - i))})
                i = j
            End While
            Return lst
        End Function

        Private Function fncIsWordChar(ByVal c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "$"c OrElse c = "#"c
        End Function
#End Region

#Region "[　構文　]"
        ''' <summary>次の空白以外の位置</summary>
        Private Function fncNext(ByVal t As List(Of Tok), ByVal i As Integer, ByVal e As Integer) As Integer
            While i < e AndAlso t(i).Kind = TokKind.Space : i += 1 : End While
            Return i
        End Function

        ''' <summary>対応する ")" の位置</summary>
        Private Function fncClose(ByVal t As List(Of Tok), ByVal i As Integer, ByVal e As Integer) As Integer
            Dim intDepth As Integer = 0
            For k As Integer = i To e - 1
                If t(k).IsSym("(") Then intDepth += 1
                If t(k).IsSym(")") Then
                    intDepth -= 1
                    If intDepth = 0 Then Return k
                End If
            Next
            Return e - 1
        End Function

        ''' <summary>括弧の外にある条件に合う位置（無ければ -1）</summary>
        Private Function fncFindTop(ByVal t As List(Of Tok), ByVal s As Integer, ByVal e As Integer, ByVal fnc As Func(Of Tok, Boolean)) As Integer
            Dim k As Integer = s
            While k < e
                If t(k).IsSym("(") Then
                    k = fncClose(t, k, e) + 1
                    Continue While
                End If
                If fnc(t(k)) Then Return k
                k += 1
            End While
            Return -1
        End Function

        ''' <summary>括弧の外の区切りで分ける（区切り位置の一覧）</summary>
        Private Function fncSplitTop(ByVal t As List(Of Tok), ByVal s As Integer, ByVal e As Integer, ByVal fnc As Func(Of Tok, Boolean)) As List(Of Integer)
            Dim lst As New List(Of Integer) From {s - 1}
            Dim k As Integer = s
            While True
                Dim p As Integer = fncFindTop(t, k, e, fnc)
                If p < 0 Then Exit While
                lst.Add(p)
                k = p + 1
            End While
            lst.Add(e)
            Return lst
        End Function

        ''' <summary>"(" の次が SELECT か</summary>
        Private Function fncIsSubQuery(ByVal t As List(Of Tok), ByVal i As Integer, ByVal e As Integer) As Boolean
            Dim k As Integer = fncNext(t, i + 1, e)
            Return k < e AndAlso fncIsWordIn(t(k), "SELECT", "WITH")
        End Function

        Private Function fncIsWordIn(ByVal tk As Tok, ByVal ParamArray strWords() As String) As Boolean
            Return tk.Kind = TokKind.Word AndAlso strWords.Contains(tk.Text.ToUpperInvariant())
        End Function
#End Region

#Region "[　読み替え　]"
        ''' <summary>文（SELECT なら選択項目の || と (+) 外部結合も読み替える）</summary>
        Private Function fncStatement(ByVal t As List(Of Tok), ByVal s As Integer, ByVal e As Integer) As String
            Dim p As Integer = fncNext(t, s, e)
            If p >= e OrElse Not t(p).IsWord("SELECT") Then Return fncExpr(t, s, e)
            Dim intFrom As Integer = fncFindTop(t, p + 1, e, Function(x) x.IsWord("FROM"))
            If intFrom < 0 Then intFrom = e
            Dim sb As New StringBuilder(fncExpr(t, s, p + 1))
            '選択項目
            Dim q As Integer = fncNext(t, p + 1, intFrom)
            If q < intFrom AndAlso fncIsWordIn(t(q), "DISTINCT", "UNIQUE", "ALL") Then
                sb.Append(If(t(q).IsWord("ALL"), " ALL ", " DISTINCT "))
                p = q
            End If
            Dim lstSep As List(Of Integer) = fncSplitTop(t, p + 1, intFrom, Function(x) x.IsSym(","))
            For k As Integer = 0 To lstSep.Count - 2
                If k > 0 Then sb.Append(",")
                sb.Append(fncItem(t, lstSep(k) + 1, lstSep(k + 1), True))
            Next
            If intFrom >= e Then Return sb.ToString()
            If fncOuterMark(t, intFrom, e) >= 0 Then
                sb.Append(fncOuterJoin(t, intFrom, e))
            Else
                sb.Append(fncExpr(t, intFrom, e))
            End If
            Return sb.ToString()
        End Function

        ''' <summary>関数・括弧の中を読み替える</summary>
        Private Function fncExpr(ByVal t As List(Of Tok), ByVal s As Integer, ByVal e As Integer) As String
            Dim sb As New StringBuilder
            Dim i As Integer = s
            While i < e
                Dim tk As Tok = t(i)
                Dim p As Integer = fncNext(t, i + 1, e)
                If tk.Kind = TokKind.Word AndAlso p < e AndAlso t(p).IsSym("(") AndAlso Not fncIsSubQuery(t, p, e) Then
                    Dim q As Integer = fncClose(t, p, e)
                    Dim lstArg As New List(Of String)
                    Dim lstSep As List(Of Integer) = fncSplitTop(t, p + 1, q, Function(x) x.IsSym(","))
                    For k As Integer = 0 To lstSep.Count - 2
                        lstArg.Add(fncItem(t, lstSep(k) + 1, lstSep(k + 1), False))
                    Next
                    sb.Append(fncFunction(tk.Text, lstArg))
                    i = q + 1
                ElseIf tk.IsSym("(") Then
                    Dim q As Integer = fncClose(t, i, e)
                    sb.Append("(")
                    If fncIsSubQuery(t, i, q) Then
                        sb.Append(fncStatement(t, i + 1, q))
                    Else
                        Dim lstSep As List(Of Integer) = fncSplitTop(t, i + 1, q, Function(x) x.IsSym(","))
                        For k As Integer = 0 To lstSep.Count - 2
                            If k > 0 Then sb.Append(",")
                            sb.Append(fncItem(t, lstSep(k) + 1, lstSep(k + 1), False))
                        Next
                    End If
                    sb.Append(")")
                    i = q + 1
                ElseIf tk.IsWord("SYSDATE") Then
                    sb.Append("LOCALTIMESTAMP(0)")
                    i += 1
                ElseIf tk.IsWord("FROM") AndAlso p < e AndAlso t(p).IsWord("DUAL") Then
                    sb.Append(" ")
                    i = p + 1
                Else
                    sb.Append(tk.Text)
                    i += 1
                End If
            End While
            Return sb.ToString()
        End Function

        ''' <summary>関数の読み替え</summary>
        Private Function fncFunction(ByVal strName As String, ByVal lstArg As List(Of String)) As String
            Select Case strName.ToUpperInvariant()
                Case "NVL"
                    Return "COALESCE(" & String.Join(",", lstArg) & ")"
                Case "NVL2"
                    Return "(CASE WHEN (" & lstArg(0) & ") IS NOT NULL THEN " & lstArg(1) & " ELSE " & lstArg(2) & " END)"
                Case "DECODE"
                    'DECODE(式, 値1, 結果1, ..., [既定]) は NULL 同士も一致とみなす
                    Dim sb As New StringBuilder("(CASE")
                    Dim k As Integer = 1
                    While k + 1 < lstArg.Count
                        If lstArg(k).Trim().ToUpperInvariant() = "NULL" Then
                            sb.Append(" WHEN (" & lstArg(0) & ") IS NULL")
                        Else
                            ' Only a literal NULL search value, or '' after tokenizing, becomes IS
                            ' NULL. A column or bind variable that holds NULL is compared with =,
                            ' which never matches, while Oracle's DECODE still treats two NULLs as
                            ' equal.
                            sb.Append(" WHEN (" & lstArg(0) & ") = (" & lstArg(k) & ")")
                        End If
                        sb.Append(" THEN " & lstArg(k + 1))
                        k += 2
                    End While
                    If k < lstArg.Count Then sb.Append(" ELSE " & lstArg(k))
                    Return sb.Append(" END)").ToString()
                Case "TO_NUMBER"
                    ' With a second format argument, TO_NUMBER and TO_CHAR fall through to the
                    ' generic call below. They then run as PostgreSQL's own functions of those
                    ' names, with the Oracle format string passed unchanged.
                    If lstArg.Count = 1 Then Return "CAST(" & lstArg(0) & " AS numeric)"
                Case "TO_CHAR"
                    If lstArg.Count = 1 Then Return "CAST(" & lstArg(0) & " AS varchar)"
            End Select
            ' Any other function name is emitted unchanged with its rewritten arguments. It runs
            ' only if PostgreSQL has a function with that name and those argument types.
            Return strName & "(" & String.Join(",", lstArg) & ")"
        End Function

        ''' <summary>
        ''' 項目（選択項目・引数）: 括弧の外に || があれば NULLIF(CONCAT(...), '') にする。
        ''' 比較・論理を含むときはそのまま。選択項目なら末尾の別名を残す。
        ''' </summary>
        Private Function fncItem(ByVal t As List(Of Tok), ByVal s As Integer, ByVal e As Integer, ByVal blnAlias As Boolean) As String
            Dim lstSep As List(Of Integer) = fncSplitTop(t, s, e, Function(x) x.IsSym("||"))
            ' Only items with no top-level comparison or logic word get the NULLIF(CONCAT(...),
            ' '') rewrite, so a || inside a WHERE condition or similar reaches PostgreSQL as is.
            ' There a NULL operand makes the whole concatenation NULL, unlike Oracle, which treats
            ' NULL as an empty string.
            If lstSep.Count = 2 OrElse fncFindTop(t, s, e, Function(x) fncIsWordIn(x, mstrCondWords) OrElse x.IsSym("=") OrElse x.IsSym("<") OrElse x.IsSym(">")) >= 0 Then
                Return fncExpr(t, s, e)
            End If
            '別名（AS 名前、または最後の名前の前が名前か ")"）
            Dim intAlias As Integer = e
            If blnAlias Then
                Dim k As Integer = e - 1
                While k > s AndAlso t(k).Kind = TokKind.Space : k -= 1 : End While
                Dim k2 As Integer = k - 1
                While k2 > s AndAlso t(k2).Kind = TokKind.Space : k2 -= 1 : End While
                If t(k).Kind = TokKind.Word AndAlso k2 > lstSep(lstSep.Count - 2) AndAlso (t(k2).Kind = TokKind.Word OrElse t(k2).IsSym(")")) Then
                    intAlias = If(t(k2).IsWord("AS"), k2, k)
                End If
            End If
            lstSep(lstSep.Count - 1) = intAlias
            Dim lstPart As New List(Of String)
            For k As Integer = 0 To lstSep.Count - 2
                lstPart.Add(fncExpr(t, lstSep(k) + 1, lstSep(k + 1)))
            Next
            Return " NULLIF(CONCAT(" & String.Join(",", lstPart) & "), '') " & fncExpr(t, intAlias, e)
        End Function

        ''' <summary>括弧の外の "(+)" の "(" の位置（無ければ -1）</summary>
        Private Function fncOuterMark(ByVal t As List(Of Tok), ByVal s As Integer, ByVal e As Integer) As Integer
            Dim intDepth As Integer = 0
            For k As Integer = s To e - 1
                If intDepth = 0 AndAlso k + 2 < e AndAlso t(k).IsSym("(") AndAlso t(k + 1).IsSym("+") AndAlso t(k + 2).IsSym(")") Then Return k
                If t(k).IsSym("(") Then intDepth += 1
                If t(k).IsSym(")") Then intDepth -= 1
            Next
            Return -1
        End Function

        ''' <summary>
        ''' FROM a, b, c WHERE ... x = b.col(+) ... を
        ''' FROM a CROSS JOIN c LEFT JOIN b ON x = b.col ... WHERE ... にする
        ''' </summary>
        Private Function fncOuterJoin(ByVal t As List(Of Tok), ByVal intFrom As Integer, ByVal e As Integer) As String
            Dim intWhere As Integer = fncFindTop(t, intFrom + 1, e, Function(x) x.IsWord("WHERE"))
            If intWhere < 0 Then Return fncExpr(t, intFrom, e)
            ' MINUS, CONNECT and START only mark the end of the WHERE scan. Like the rest of the
            ' tail, they are sent on unchanged, though PostgreSQL spells that set operator EXCEPT
            ' and has no CONNECT BY or START WITH clause.
            Dim intEnd As Integer = fncFindTop(t, intWhere + 1, e, Function(x) fncIsWordIn(x, "GROUP", "ORDER", "HAVING", "UNION", "INTERSECT", "MINUS", "CONNECT", "START"))
            If intEnd < 0 Then intEnd = e
            ' If a top-level OR appears among the conditions, the FROM and WHERE text is only run
            ' through fncExpr. The (+) marks then reach PostgreSQL as written.
            If fncFindTop(t, intWhere + 1, intEnd, Function(x) x.IsWord("OR")) >= 0 Then Return fncExpr(t, intFrom, e)

            '表（別名 → 表の記述）
            Dim lstAlias As New List(Of String)
            Dim dicTable As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim lstSep As List(Of Integer) = fncSplitTop(t, intFrom + 1, intWhere, Function(x) x.IsSym(","))
            For k As Integer = 0 To lstSep.Count - 2
                Dim q As Integer = lstSep(k + 1) - 1
                While t(q).Kind = TokKind.Space : q -= 1 : End While
                lstAlias.Add(t(q).Text)
                dicTable(t(q).Text) = fncExpr(t, lstSep(k) + 1, lstSep(k + 1)).Trim()
            Next

            '条件を AND で分ける（BETWEEN の AND は分けない）
            Dim lstWhere As New List(Of String)
            Dim dicOn As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
            Dim intStart As Integer = intWhere + 1
            Dim blnBetween As Boolean = False
            Dim i As Integer = intWhere + 1
            While i <= intEnd
                If i < intEnd AndAlso t(i).IsSym("(") Then
                    i = fncClose(t, i, intEnd) + 1
                    Continue While
                End If
                If i < intEnd AndAlso t(i).IsWord("BETWEEN") Then blnBetween = True
                If i = intEnd OrElse t(i).IsWord("AND") AndAlso Not blnBetween Then
                    Dim m As Integer = fncOuterMark(t, intStart, i)
                    If m < 0 Then
                        lstWhere.Add(fncExpr(t, intStart, i).Trim())
                    Else
                        Dim q As Integer = m - 1
                        While t(q).Kind = TokKind.Space : q -= 1 : End While
                        Dim strAlias As String = t(q).Text.Split("."c)(0)
                        Dim lstCond As New List(Of Tok)(t.Skip(intStart).Take(i - intStart))
                        lstCond.RemoveRange(m - intStart, 3)
                        If Not dicOn.ContainsKey(strAlias) Then dicOn(strAlias) = New List(Of String)
                        dicOn(strAlias).Add(fncExpr(lstCond, 0, lstCond.Count).Trim())
                    End If
                    intStart = i + 1
                ElseIf t(i).IsWord("AND") Then
                    blnBetween = False
                End If
                i += 1
            End While

            Dim sb As New StringBuilder(" FROM ")
            Dim blnFirst As Boolean = True
            ' The joined tables are reordered: every table without a (+) condition comes first,
            ' joined by CROSS JOIN, and then each outer-joined table is added by LEFT JOIN. The
            ' output's column order for SELECT * can therefore differ from Oracle's FROM order.
            For Each strAlias As String In lstAlias.Where(Function(x) Not dicOn.ContainsKey(x))
                sb.Append(If(blnFirst, "", " CROSS JOIN ")).Append(dicTable(strAlias))
                blnFirst = False
            Next
            For Each strAlias As String In lstAlias.Where(Function(x) dicOn.ContainsKey(x))
                sb.Append(" LEFT JOIN ").Append(dicTable(strAlias)).Append(" ON ").Append(String.Join(" AND ", dicOn(strAlias)))
            Next
            If lstWhere.Count > 0 Then sb.Append(" WHERE ").Append(String.Join(" AND ", lstWhere))
            sb.Append(" ").Append(fncExpr(t, intEnd, e))
            Return sb.ToString()
        End Function
#End Region

    End Module

End Namespace
