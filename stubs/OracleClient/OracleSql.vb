' Part of the System.Data.OracleClient stand-in: rewrites, at run time, only what PostgreSQL cannot
' run of the Oracle SQL that the program builds:
' - Oracle outer joins: the (+) terms of a WHERE become "LEFT JOIN <table> ON <terms>" placed right
'   after the one other FROM item that those terms name;
' - a derived table without an alias gets one (PostgreSQL 15 requires it);
' - ideographic spaces (U+3000) outside string literals become plain spaces.
' NVL and DUAL come from orafce, TO_DATE(<number>,'YYYYMMDD') from a function in db/schema.sql.
Imports System.Text
Imports System.Text.RegularExpressions

Namespace System.Data.OracleClient

    Friend Module OracleSql

        Private Const IC As RegexOptions = RegexOptions.IgnoreCase
        Private ReadOnly rxFrom As New Regex("\bFROM\b", IC)
        Private ReadOnly rxClauseEnd As New Regex("\b(WHERE|GROUP|HAVING|ORDER|UNION|INTERSECT|EXCEPT|MINUS)\b", IC)
        Private ReadOnly rxAnd As New Regex("\b(AND|BETWEEN)\b", IC)
        Private ReadOnly rxDerived As New Regex("^\s*\(\s*(SELECT|WITH)\b", IC)
        Private ReadOnly rxOuter As New Regex("([A-Za-z_]\w*)\s*\.\s*\w+\s*\(\s*\+\s*\)")
        Private ReadOnly rxPlus As New Regex("\s*\(\s*\+\s*\)")
        Private ReadOnly rxQualifier As New Regex("\b([A-Za-z_]\w*)\s*\.\s*[A-Za-z_]")

        Public Function Rewrite(ByVal sql As String) As String
            Dim lit As String = Mask(sql, False)
            Dim c() As Char = sql.ToCharArray()
            For i As Integer = 0 To c.Length - 1
                If lit(i) = ChrW(&H3000) Then c(i) = " "c
            Next
            Return FixLevel(New String(c))
        End Function

        ''' <summary>
        ''' A copy of s of the same length with the contents of string literals and comments blanked
        ''' and, when topOnly, everything inside parentheses too (the outermost parentheses stay).
        ''' </summary>
        Private Function Mask(ByVal s As String, ByVal topOnly As Boolean) As String
            Dim c() As Char = s.ToCharArray()
            Dim depth As Integer = 0
            Dim i As Integer = 0
            Do While i < c.Length
                Dim j As Integer = i + 1
                If s(i) = "'"c Then
                    j = s.IndexOf("'"c, i + 1) + 1
                    If j = 0 Then j = c.Length
                    For k As Integer = i + 1 To j - 2 : c(k) = " "c : Next
                ElseIf s(i) = "-"c AndAlso j < c.Length AndAlso s(j) = "-"c Then
                    j = s.IndexOf(ControlChars.Lf, i)
                    If j < 0 Then j = c.Length
                    For k As Integer = i To j - 1 : c(k) = " "c : Next
                ElseIf s(i) = ")"c Then
                    depth -= 1
                End If
                If topOnly AndAlso depth > 0 Then
                    For k As Integer = i To j - 1 : c(k) = " "c : Next
                End If
                If s(i) = "("c Then depth += 1
                i = j
            Loop
            Return New String(c)
        End Function

        ''' <summary>Rewrites one parenthesis level: the groups inside it first, then its FROM clauses.</summary>
        Private Function FixLevel(ByVal s As String) As String
            Dim top As String = Mask(s, True)
            Dim sb As New StringBuilder()
            Dim last As Integer = 0
            Dim i As Integer = top.IndexOf("("c)
            Do While i >= 0
                Dim j As Integer = top.IndexOf(")"c, i)
                If j < 0 Then Exit Do
                sb.Append(s, last, i + 1 - last).Append(FixLevel(s.Substring(i + 1, j - i - 1)))
                last = j
                i = top.IndexOf("("c, j)
            Loop
            s = sb.Append(s, last, s.Length - last).ToString()

            top = Mask(s, True)
            Dim lit As String = Mask(s, False)
            ' From the last FROM to the first, so that the earlier positions stay valid.
            For Each f As Match In rxFrom.Matches(top).Cast(Of Match)().Reverse()
                Dim a As Integer = f.Index + f.Length
                Dim e As Match = rxClauseEnd.Match(top, a)
                Dim b As Integer = If(e.Success, e.Index, s.Length)
                Dim w As Integer = b
                Dim c As Integer = b
                If e.Success AndAlso e.Value.ToUpperInvariant() = "WHERE" Then
                    w = b + e.Length
                    Dim e2 As Match = rxClauseEnd.Match(top, w)
                    c = If(e2.Success, e2.Index, s.Length)
                End If
                s = s.Substring(0, a) & FixFrom(s, top, lit, a, b, w, c) & s.Substring(c)
            Next
            Return s
        End Function

        ''' <summary>
        ''' The new text of s(a..c): the FROM list s(a..b) and, when there is one, the WHERE clause
        ''' whose terms are s(w..c).
        ''' </summary>
        Private Function FixFrom(ByVal s As String, ByVal top As String, ByVal lit As String,
                                 ByVal a As Integer, ByVal b As Integer, ByVal w As Integer, ByVal c As Integer) As String
            ' FROM items at the top-level commas, each with the names it answers to.
            Dim items As New List(Of String)
            Dim names As New List(Of List(Of String))
            Dim p As Integer = a
            For k As Integer = a To b
                If k = b OrElse top(k) = ","c Then
                    Dim t As String = s.Substring(p, k - p)
                    Dim m As String = top.Substring(p, k - p).Trim()
                    If m.IndexOf(")"c) = m.Length - 1 AndAlso rxDerived.IsMatch(lit.Substring(p, k - p)) Then
                        m = "dt" & items.Count
                        t = t.TrimEnd() & " " & m & t.Substring(t.TrimEnd().Length)
                    End If
                    items.Add(t)
                    names.Add(New List(Of String) From {Regex.Match(m, "\w+$").Value.ToUpperInvariant()})
                    p = k + 1
                End If
            Next
            If w = c OrElse Not lit.Substring(w, c - w).Contains("(+)") Then
                Return String.Join(",", items) & s.Substring(b, c - b)
            End If

            ' WHERE terms at the top-level ANDs (not the AND of a BETWEEN).
            Dim terms As New List(Of String)
            Dim tlit As New List(Of String)
            Dim between As Boolean = False
            p = w
            For Each m As Match In rxAnd.Matches(top.Substring(0, c), w)
                If m.Value.ToUpperInvariant() = "BETWEEN" Then
                    between = True
                ElseIf between Then
                    between = False
                Else
                    terms.Add(s.Substring(p, m.Index - p))
                    tlit.Add(lit.Substring(p, m.Index - p))
                    p = m.Index + m.Length
                End If
            Next
            terms.Add(s.Substring(p, c - p))
            tlit.Add(lit.Substring(p, c - p))

            ' Each outer-joined table in turn: its terms become the ON clause.
            Do
                Dim first As Match = tlit.Select(Function(x) rxOuter.Match(x)).FirstOrDefault(Function(x) x.Success)
                If first Is Nothing Then Exit Do
                Dim j As String = first.Groups(1).Value.ToUpperInvariant()
                Dim ons As New List(Of String)
                Dim refs As New List(Of String)
                For k As Integer = terms.Count - 1 To 0 Step -1
                    Dim m As Match = rxOuter.Match(tlit(k))
                    If m.Success AndAlso m.Groups(1).Value.ToUpperInvariant() = j Then
                        ons.Insert(0, rxPlus.Replace(terms(k), "").Trim())
                        For Each q As Match In rxQualifier.Matches(tlit(k))
                            refs.Add(q.Groups(1).Value.ToUpperInvariant())
                        Next
                        terms.RemoveAt(k)
                        tlit.RemoveAt(k)
                    End If
                Next
                refs.RemoveAll(Function(x) x = j)
                Dim ji As Integer = names.FindIndex(Function(x) x.Contains(j))
                Dim oi As Integer = names.FindIndex(Function(x) Not x.Contains(j) AndAlso refs.Any(AddressOf x.Contains))
                If ji < 0 OrElse oi < 0 Then
                    ' Nothing to join to: the terms stay plain conditions.
                    terms.AddRange(ons)
                    tlit.AddRange(ons)
                    Continue Do
                End If
                items(oi) = items(oi).TrimEnd() & vbCrLf & "  LEFT JOIN " & items(ji).Trim() & vbCrLf &
                            "  ON " & String.Join(vbCrLf & "  AND ", ons) & vbCrLf
                names(oi).AddRange(names(ji))
                items.RemoveAt(ji)
                names.RemoveAt(ji)
            Loop

            Dim r As String = String.Join(",", items).TrimEnd() & vbCrLf
            If terms.Count > 0 Then r &= "  WHERE " & String.Join(" AND ", terms).TrimEnd() & vbCrLf
            Return r
        End Function

    End Module

End Namespace
