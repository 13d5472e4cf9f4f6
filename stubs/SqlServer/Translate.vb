' Stand-in for SQL Server: rewrites the T-SQL forms that GestorDTE sends into SQLite's SQL, and
' reads the date texts that SQL Server would take (language Español, so day first).
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>One statement of a batch, ready for SQLite.</summary>
Public Class Statement
    ''' <summary>"sql", "declare", "set" (a variable) or "noop" (SET NOCOUNT and the like).</summary>
    Public Kind As String = "sql"
    Public Sql As String = ""
    ''' <summary>For "declare": variable name to T-SQL type; for "set": the variable.</summary>
    Public Variables As New List(Of KeyValuePair(Of String, String))
    ''' <summary>The @names the statement uses, as written.</summary>
    Public ParameterNames As New List(Of String)
End Class

Public Module Translate

    ' Masked string literals: ChrW(&HE000) index ChrW(&HE001).
    Private ReadOnly LitOpen As Char = ChrW(&HE000)
    Private ReadOnly LitClose As Char = ChrW(&HE001)
    Private ReadOnly Lit As String = "\uE000(\d+)\uE001"
    Private Const Opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.CultureInvariant

    ''' <summary>Splits a T-SQL batch into statements in SQLite's SQL.</summary>
    Public Function Batch(ByVal text As String) As List(Of Statement)
        Dim literals As New List(Of String)
        Dim code = Mask(text, literals)

        ' Forms that do not depend on the statement.
        code = Regex.Replace(code, "\bWITH\s*\(\s*NOLOCK\s*\)", " ", Opt)
        code = Regex.Replace(code, "\{\s*(?:d|ts)\s*(" & Lit & ")\s*\}", "$1", Opt)
        ' The optional style number is thrown away here, and the literal is later read day-first
        ' by TryParseDate. SQL Server uses the style to read the text, so CONVERT(DATETIME,
        ' '03/04/2026', 101) is 4 March there (style 101 is month first) but 3 April in this stub.
        code = Regex.Replace(code, "\bCONVERT\s*\(\s*(?:DATETIME|SMALLDATETIME|DATETIME2|DATE)\s*,\s*(" & Lit & ")\s*(?:,\s*\d+\s*)?\)", "$1", Opt)
        code = Regex.Replace(code, "(?<![\w@#$])N(?=\uE000)", "", Opt)
        ' Only yyyy, MM, dd, HH, mm and ss are mapped to strftime codes, and any other .NET format
        ' token passes through as literal text. SQL Server's FORMAT applies the whole .NET format
        ' string and the session culture.
        code = Regex.Replace(code, "\bFORMAT\s*\(\s*([^,()]+?)\s*,\s*" & Lit & "\s*\)",
            Function(m) "strftime(" & AddLiteral(literals, StrftimeFormat(literals(CInt(m.Groups(2).Value)))) & ", " & m.Groups(1).Value & ")", Opt)

        Dim result As New List(Of Statement)
        For Each piece In SplitTopLevel(code, ";"c)
            Dim rest = piece.Trim()
            Do While rest <> ""
                Dim st As New Statement
                Dim m = Regex.Match(rest, "^DECLARE\s+", Opt)
                If m.Success Then
                    Dim body = TakeUntilKeyword(rest, m.Length)
                    st.Kind = "declare"
                    For Each part In SplitTopLevel(body.Substring(m.Length), ","c)
                        Dim v = Regex.Match(part.Trim(), "^(@\w+)\s+(?:AS\s+)?(\w+)", Opt)
                        If v.Success Then st.Variables.Add(New KeyValuePair(Of String, String)(v.Groups(1).Value, v.Groups(2).Value.ToUpperInvariant()))
                    Next
                    rest = rest.Substring(body.Length).Trim()
                ElseIf Regex.IsMatch(rest, "^SET\s", Opt) Then
                    Dim body = TakeUntilKeyword(rest, 3)
                    Dim v = Regex.Match(body, "^SET\s+(@\w+)\s*=\s*(.*)$", Opt Or RegexOptions.Singleline)
                    If v.Success Then
                        st.Kind = "set"
                        st.Variables.Add(New KeyValuePair(Of String, String)(v.Groups(1).Value, ""))
                        st.Sql = "SELECT " & v.Groups(2).Value.Trim()
                    Else
                        st.Kind = "noop"
                    End If
                    rest = rest.Substring(body.Length).Trim()
                Else
                    st.Sql = Dml(rest)
                    rest = ""
                End If
                If st.Sql <> "" Then
                    For Each p As Match In Regex.Matches(st.Sql, "(?<![\w@])@\w+")
                        If Not st.ParameterNames.Contains(p.Value) Then st.ParameterNames.Add(p.Value)
                    Next
                    st.Sql = Unmask(st.Sql, literals)
                End If
                result.Add(st)
            Loop
        Next
        Return result
    End Function

    ''' <summary>TOP n as LIMIT n; UPDATE T SET T.col without the table prefix.</summary>
    Private Function Dml(ByVal code As String) As String
        Dim top = Regex.Match(code, "^SELECT\s+(DISTINCT\s+)?TOP\s*(?:\(\s*(\d+)\s*\)|(\d+))\s*", Opt)
        If top.Success Then
            Dim n = top.Groups(2).Value & top.Groups(3).Value
            code = "SELECT " & top.Groups(1).Value & code.Substring(top.Length) & " LIMIT " & n
        End If
        Dim upd = Regex.Match(code, "^UPDATE\s+\[?(\w+)\]?\s+SET\s", Opt)
        If upd.Success Then
            code = Regex.Replace(code, "(?<![\w.\]])\[?" & upd.Groups(1).Value & "\]?\s*\.\s*(?=[\w\[])", "", Opt)
        End If
        Return code
    End Function

    ''' <summary>The text from start up to the next SET/SELECT/INSERT/UPDATE/DELETE/DECLARE outside
    ''' parentheses (the rest of the text when there is none).</summary>
    Private Function TakeUntilKeyword(ByVal text As String, ByVal start As Integer) As String
        Dim depth = 0
        For i = start To text.Length - 1
            Dim c = text(i)
            If c = "("c Then
                depth += 1
            ElseIf c = ")"c Then
                depth -= 1
            ElseIf depth = 0 AndAlso (i = 0 OrElse Not (Char.IsLetterOrDigit(text(i - 1)) OrElse text(i - 1) = "_"c OrElse text(i - 1) = "@"c)) Then
                Dim m = Regex.Match(text.Substring(i), "^(SET|SELECT|INSERT|UPDATE|DELETE|DECLARE)\b", Opt)
                If m.Success Then Return text.Substring(0, i)
            End If
        Next
        Return text
    End Function

    Private Function SplitTopLevel(ByVal text As String, ByVal sep As Char) As List(Of String)
        Dim parts As New List(Of String)
        Dim depth = 0, start = 0
        For i = 0 To text.Length - 1
            If text(i) = "("c Then depth += 1
            If text(i) = ")"c Then depth -= 1
            If text(i) = sep AndAlso depth = 0 Then
                parts.Add(text.Substring(start, i - start))
                start = i + 1
            End If
        Next
        parts.Add(text.Substring(start))
        Return parts
    End Function

    ''' <summary>Replaces each 'string literal' with a numbered mark, so rewrites never touch text.</summary>
    Private Function Mask(ByVal text As String, ByVal literals As List(Of String)) As String
        Dim sb As New StringBuilder
        Dim i = 0
        Do While i < text.Length
            If text(i) = "'"c Then
                Dim value As New StringBuilder
                i += 1
                Do While i < text.Length
                    If text(i) = "'"c Then
                        If i + 1 < text.Length AndAlso text(i + 1) = "'"c Then
                            value.Append("'"c)
                            i += 2
                            Continue Do
                        End If
                        Exit Do
                    End If
                    value.Append(text(i))
                    i += 1
                Loop
                i += 1
                sb.Append(AddLiteral(literals, value.ToString()))
            ElseIf text(i) = "["c Then
                Dim j = text.IndexOf("]"c, i)
                If j < 0 Then j = text.Length - 1
                sb.Append(text, i, j - i + 1)
                i = j + 1
            Else
                sb.Append(text(i))
                i += 1
            End If
        Loop
        Return sb.ToString()
    End Function

    Private Function AddLiteral(ByVal literals As List(Of String), ByVal value As String) As String
        literals.Add(value)
        Return LitOpen & (literals.Count - 1).ToString(CultureInfo.InvariantCulture) & LitClose
    End Function

    ''' <summary>Puts the literals back; a literal that reads as a date is written in the stored form.</summary>
    Private Function Unmask(ByVal code As String, ByVal literals As List(Of String)) As String
        Return Regex.Replace(code, Lit, Function(m)
                                           Dim v = literals(CInt(m.Groups(1).Value))
                                           Dim d As DateTime
                                           If TryParseDate(v, d) Then v = Stored(d)
                                           Return "'" & v.Replace("'", "''") & "'"
                                       End Function)
    End Function

    ''' <summary>A .NET date format such as dd-MM-yyyy as SQLite's strftime format.</summary>
    Private Function StrftimeFormat(ByVal f As String) As String
        Return f.Replace("yyyy", "%Y").Replace("MM", "%m").Replace("dd", "%d").Replace("HH", "%H").Replace("mm", "%M").Replace("ss", "%S")
    End Function

    ' ---- dates ----

    Private ReadOnly DayFirst As New Regex("^(\d{1,2})[-/.](\d{1,2})[-/.](\d{4})(?:[ T]+(\d{1,2}):(\d{2})(?::(\d{2})(?:[.,](\d{1,7}))?)?)?$")
    Private ReadOnly YearFirst As New Regex("^(\d{4})[-/.](\d{1,2})[-/.](\d{1,2})(?:[ T]+(\d{1,2}):(\d{2})(?::(\d{2})(?:[.,](\d{1,7}))?)?)?$")
    Private ReadOnly Compact As New Regex("^(\d{4})(\d{2})(\d{2}) (\d{1,2}):(\d{2}):(\d{2})$")
    Private ReadOnly TimeOnly As New Regex("^(\d{1,2}):(\d{2})(?::(\d{2})(?:[.,](\d{1,7}))?)?$")

    ''' <summary>Reads the date texts SQL Server takes under language Español: 15-12-2026,
    ''' 15-12-2026 14:05:00, 2026-12-15, 2026-12-15 14:05:00(.fff), 20261215 14:05:00, and a time alone (0:00:00) as
    ''' that time on 1900-01-01.</summary>
    Public Function TryParseDate(ByVal text As String, ByRef value As DateTime) As Boolean
        If text Is Nothing Then Return False
        text = text.Trim()
        If text.Length < 4 OrElse text.Length > 30 Then Return False
        Dim y, mo, d, h, mi, s As Integer, frac As String = ""
        Dim m = DayFirst.Match(text)
        If m.Success Then
            d = CInt(m.Groups(1).Value) : mo = CInt(m.Groups(2).Value) : y = CInt(m.Groups(3).Value)
        Else
            m = YearFirst.Match(text)
            If Not m.Success Then m = Compact.Match(text)
            If m.Success Then
                y = CInt(m.Groups(1).Value) : mo = CInt(m.Groups(2).Value) : d = CInt(m.Groups(3).Value)
            Else
                m = TimeOnly.Match(text)
                If Not m.Success Then Return False
                y = 1900 : mo = 1 : d = 1
                h = CInt(m.Groups(1).Value) : mi = CInt(m.Groups(2).Value)
                If m.Groups(3).Success Then s = CInt(m.Groups(3).Value)
                If m.Groups(4).Success Then frac = m.Groups(4).Value
                Return Build(y, mo, d, h, mi, s, frac, value)
            End If
        End If
        If m.Groups(4).Success Then
            h = CInt(m.Groups(4).Value) : mi = CInt(m.Groups(5).Value)
            If m.Groups(6).Success Then s = CInt(m.Groups(6).Value)
            If m.Groups(7).Success Then frac = m.Groups(7).Value
        End If
        Return Build(y, mo, d, h, mi, s, frac, value)
    End Function

    Private Function Build(y As Integer, mo As Integer, d As Integer, h As Integer, mi As Integer, s As Integer, frac As String, ByRef value As DateTime) As Boolean
        If y < 1 OrElse mo < 1 OrElse mo > 12 OrElse d < 1 OrElse d > DateTime.DaysInMonth(y, mo) OrElse h > 23 OrElse mi > 59 OrElse s > 59 Then Return False
        value = New DateTime(y, mo, d, h, mi, s)
        ' Up to seven fraction digits are kept exactly, and Stored then writes milliseconds. SQL
        ' Server's DATETIME rounds to steps of .000, .003 or .007 seconds, so '…:00.001' becomes
        ' .000 there but stays .001 in this stub.
        If frac <> "" Then value = value.AddTicks(CLng(frac.PadRight(7, "0"c)))
        Return True
    End Function

    ''' <summary>The one form dates are stored in, so that text comparison orders them:
    ''' yyyy-MM-dd HH:mm:ss, with .fff only when there are milliseconds.</summary>
    Public Function Stored(ByVal d As DateTime) As String
        Dim s = d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        If d.Millisecond <> 0 Then s &= d.ToString(".fff", CultureInfo.InvariantCulture)
        Return s
    End Function

    ' ---- the creation scripts ----

    ''' <summary>Turns the T-SQL CREATE TABLE scripts into SQLite's: types kept by name (so results
    ''' can be typed from them), text columns COLLATE NOCASE, INT IDENTITY as INTEGER PRIMARY KEY,
    ''' plus triggers that store BIT as 0/1 and dates in the stored form, and refuse DATETIME
    ''' values before 1753 as SQL Server does.</summary>
    Public Function CreationScript(ByVal script As String) As List(Of String)
        Dim output As New List(Of String)
        script = Regex.Replace(script, "^\s*GO\s*$", ";", RegexOptions.Multiline Or Opt)
        script = Regex.Replace(script, "--[^\r\n]*", "")
        For Each stmt In script.Split(";"c)
            Dim m = Regex.Match(stmt, "^\s*CREATE\s+TABLE\s+(?:\[?dbo\]?\.)?(\[?\w+\]?)\s*\((.*)\)\s*$", Opt Or RegexOptions.Singleline)
            If Not m.Success Then
                If stmt.Trim() <> "" Then output.Add(stmt)
                Continue For
            End If
            Dim table = m.Groups(1).Value
            Dim defs As New List(Of String), fixes As New List(Of String), ranges As New List(Of String)
            For Each def In SplitTopLevel(m.Groups(2).Value, ","c)
                def = Regex.Replace(def.Trim(), "\b(NON)?CLUSTERED\b", "", Opt)
                Dim c = Regex.Match(def, "^(\[[^\]]+\]|\w+)\s+(\w+)(\s*\([^)]*\))?(.*)$", Opt Or RegexOptions.Singleline)
                If Not c.Success OrElse Regex.IsMatch(def, "^(CONSTRAINT|PRIMARY|UNIQUE|FOREIGN|CHECK)\b", Opt) Then
                    defs.Add(def)
                    Continue For
                End If
                Dim name = c.Groups(1).Value, type = c.Groups(2).Value.ToUpperInvariant(), size = c.Groups(3).Value, rest = c.Groups(4).Value
                If Regex.IsMatch(size, "MAX", Opt) Then size = ""
                If Regex.IsMatch(rest, "\bIDENTITY\b", Opt) Then
                    ' The IDENTITY seed and increment are dropped, so numbering starts at 1 and
                    ' steps by 1. Explicit values can also be inserted into the column here, while
                    ' SQL Server refuses them unless IDENTITY_INSERT is on. A new rowid is the
                    ' current largest plus one, so deleting the last row lets its number be
                    ' reused, which an IDENTITY column does not do.
                    rest = Regex.Replace(rest, "\bIDENTITY\s*(\([^)]*\))?|\bNOT\s+NULL\b|\bNULL\b|\bPRIMARY\s+KEY\b", "", Opt)
                    defs.Add((name & " INTEGER PRIMARY KEY " & rest.Trim()).Trim())
                    Continue For
                End If
                ' SQLite's NOCASE folds only ASCII letters, so 'ñ' and 'Ñ' or 'á' and 'Á' compare
                ' as different here. SQL Server's case-insensitive collations treat them as equal.
                If type.Contains("CHAR") OrElse type.Contains("TEXT") Then rest = " COLLATE NOCASE" & rest
                defs.Add(name & " " & type & size & rest)
                If type = "BIT" Then fixes.Add(name & " = (" & name & " <> 0)")
                If type = "DATETIME" OrElse type = "SMALLDATETIME" Then
                    ranges.Add("(typeof(" & name & ") = 'text' AND " & name & " < '1753-01-01')")
                End If
                If type = "DATETIME" OrElse type = "SMALLDATETIME" OrElse type = "DATETIME2" Then
                    fixes.Add(name & " = CASE WHEN typeof(" & name & ") <> 'text' THEN " & name & " WHEN " & name & " = '' THEN '1900-01-01 00:00:00' WHEN length(" & name & ") = 10 THEN " & name & " || ' 00:00:00' ELSE replace(" & name & ", 'T', ' ') END")
                End If
                If type = "DATE" Then
                    fixes.Add(name & " = CASE WHEN typeof(" & name & ") <> 'text' THEN " & name & " WHEN " & name & " = '' THEN '1900-01-01 00:00:00' ELSE substr(" & name & ", 1, 10) || ' 00:00:00' END")
                End If
            Next
            output.Add("CREATE TABLE " & table & " (" & vbLf & "    " & String.Join("," & vbLf & "    ", defs) & vbLf & ")")
            If fixes.Count > 0 Then
                Dim bare = table.Trim("["c, "]"c)
                Dim upd = "UPDATE " & table & " SET " & String.Join(", ", fixes) & " WHERE rowid = NEW.rowid; "
                If ranges.Count > 0 Then upd &= "SELECT RAISE(ABORT, 'The conversion of a varchar data type to a datetime data type resulted in an out-of-range value.') FROM " & table & " WHERE rowid = NEW.rowid AND (" & String.Join(" OR ", ranges) & "); "
                upd &= "END"
                output.Add("CREATE TRIGGER [" & bare & "_tsql_insert] AFTER INSERT ON " & table & " BEGIN " & upd)
                output.Add("CREATE TRIGGER [" & bare & "_tsql_update] AFTER UPDATE ON " & table & " BEGIN " & upd)
            End If
        Next
        Return output
    End Function

End Module
