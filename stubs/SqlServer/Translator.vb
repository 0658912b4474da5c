' Stand-in for SQL Server (not the real thing) for this project's tests and runs.
' Turns the T-SQL that src/FormTray.vb and src/mdlAyar.vb send into SQLite statements.
' It rewrites only the shapes those files use; it is not a T-SQL parser.

Public Module Translator

    Private Const Opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline

    ' Marker that stands for string literal number N while the code around it is rewritten.
    Private Const LitOpen As Char = ChrW(1)
    Private Const LitClose As Char = ChrW(2)
    Private Const LitPattern As String = "\x01\d+\x02"

    ' One T-SQL batch in, the SQLite statements to run in order out (possibly none).
    Public Function Translate(batch As String) As List(Of String)
        Dim lits As New List(Of String)
        Dim code As String = HideLiterals(batch, lits)
        code = Regex.Replace(code, "\s+", " ")

        ' [dbo].x, dbo.x, table hints
        code = Regex.Replace(code, "(\[dbo\]|\bdbo)\s*\.\s*", "", Opt)
        code = Regex.Replace(code, "\bWITH\s*\(\s*NOLOCK\s*\)", " ", Opt)

        ' IF NOT EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'x') ...) CREATE TABLE
        code = Regex.Replace(code, "\bIF\s+NOT\s+EXISTS\s*\(\s*SELECT\s+\*\s+FROM\s+sys\.objects\s+WHERE\s+object_id\s*=\s*OBJECT_ID\s*\(\s*" &
                             LitPattern & "\s*\)[^()]*(\([^()]*\))?[^()]*\)\s*CREATE\s+TABLE\b", "CREATE TABLE IF NOT EXISTS", Opt)

        ' FROM sys.objects / sys.triggers WHERE object_id = OBJECT_ID(N'x') [AND type in (N'U')]
        code = Regex.Replace(code, "\bFROM\s+sys\.(objects|tables|triggers)\s+WHERE\s+object_id\s*=\s*OBJECT_ID\s*\(\s*(" & LitPattern &
                             ")\s*\)(\s+AND\s+type\s+in\s*\(\s*(" & LitPattern & ")\s*\))?",
                             Function(m As Match) CatalogQuery(m, lits), Opt)

        ' [names] -> names; leftovers of CREATE TABLE that SQLite does not know
        code = Regex.Replace(code, "\[([^\]]*)\]", Function(m As Match) QuoteName(m.Groups(1).Value))
        code = Regex.Replace(code, "\(\s*max\s*\)", "", Opt)
        code = Regex.Replace(code, "\b(TEXTIMAGE_ON|ON)\s+PRIMARY\b", "", Opt)
        code = Regex.Replace(code, "\bgetdate\s*\(\s*\)", "datetime('now','localtime')", Opt)

        ' 'a' + x + 'b': "+" next to a string literal is concatenation
        code = Regex.Replace(code, "(" & LitClose & ")\s*\+", "$1 ||")
        code = Regex.Replace(code, "\+\s*(" & LitOpen & ")", "|| $1")

        Dim result As New List(Of String)
        Dim trig As Match = Regex.Match(code, "^\s*CREATE\s+TRIGGER\s+(\S+)\s+ON\s+(\S+)\s+(?:AFTER|FOR)\s+(INSERT|UPDATE)\s+AS\s+BEGIN\s+(.*)\bEND\s*;?\s*$", Opt)
        If trig.Success Then
            result.Add(ShowLiterals(Trigger(trig), lits))
            Return result
        End If

        code = Regex.Replace(code, "\bSET\s+NOCOUNT\s+(ON|OFF)\b", ";", Opt)
        For Each part As String In code.Split(";"c)
            Dim s As String = part.Trim()
            If s = "" Then Continue For
            ' SELECT TOP n ... -> SELECT ... LIMIT n
            Dim top As Match = Regex.Match(s, "^SELECT\s+TOP\s*\(?\s*(\d+)\s*\)?\s+", Opt)
            If top.Success Then s = "SELECT " & s.Substring(top.Length) & " LIMIT " & top.Groups(1).Value
            result.Add(ShowLiterals(s, lits))
        Next
        Return result
    End Function

    ' CREATE TRIGGER t ON tbl AFTER INSERT AS BEGIN ... FROM inserted WHERE c ... END
    ' -> an SQLite row trigger that reads the new row from tbl itself.
    Private Function Trigger(m As Match) As String
        Dim table As String = m.Groups(2).Value
        Dim body As String = Regex.Replace(m.Groups(4).Value, "\bSET\s+NOCOUNT\s+(ON|OFF)\b", ";", Opt)
        Dim sb As New StringBuilder()
        sb.Append("CREATE TRIGGER " & m.Groups(1).Value & " AFTER " & m.Groups(3).Value.ToUpperInvariant() & " ON " & table & " FOR EACH ROW BEGIN ")
        For Each part As String In body.Split(";"c)
            Dim s As String = part.Trim()
            If s = "" Then Continue For
            s = Regex.Replace(s, "\bFROM\s+inserted\s+WHERE\s+(.*)$", "FROM " & table & " WHERE rowid = NEW.rowid AND ($1)", Opt)
            s = Regex.Replace(s, "\bFROM\s+inserted\b", "FROM " & table & " WHERE rowid = NEW.rowid", Opt)
            sb.Append(s).Append("; ")
        Next
        sb.Append("END")
        Return sb.ToString()
    End Function

    ' sys.objects / sys.triggers looked up by OBJECT_ID(name): the same question asked of sqlite_master.
    Private Function CatalogQuery(m As Match, lits As List(Of String)) As String
        Dim name As String = Unquote(lits(LiteralIndex(m.Groups(2).Value)))
        name = Regex.Replace(name, "^(\[?dbo\]?\.)", "", RegexOptions.IgnoreCase).Replace("[", "").Replace("]", "")
        Dim types As String
        If m.Groups(1).Value.ToLowerInvariant() = "triggers" Then
            types = "'trigger'"
        ElseIf m.Groups(1).Value.ToLowerInvariant() = "tables" OrElse
               (m.Groups(4).Success AndAlso Unquote(lits(LiteralIndex(m.Groups(4).Value))).Trim().ToUpperInvariant() = "U") Then
            types = "'table'"
        Else
            types = "'table','view','trigger'"
        End If
        lits.Add("'" & name.Replace("'", "''") & "'")
        Return "FROM sqlite_master WHERE type IN (" & types & ") AND name = " & LitOpen & (lits.Count - 1) & LitClose & " COLLATE NOCASE"
    End Function

    Private Function QuoteName(name As String) As String
        If Regex.IsMatch(name, "^\w+$") Then Return name
        Return """" & name.Replace("""", """""") & """"
    End Function

    ' Replaces every '...' (and N'...') with a marker, so that rewriting never touches the text inside.
    Private Function HideLiterals(sql As String, lits As List(Of String)) As String
        Dim sb As New StringBuilder()
        Dim i As Integer = 0
        While i < sql.Length
            Dim c As Char = sql(i)
            If c = "'"c Then
                Dim j As Integer = i + 1
                While j < sql.Length
                    If sql(j) = "'"c Then
                        If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then
                            j += 2
                            Continue While
                        End If
                        Exit While
                    End If
                    j += 1
                End While
                Dim lit As String = sql.Substring(i, Math.Min(j + 1, sql.Length) - i)
                ' N'...' : drop the N when it is not the end of a word
                If sb.Length > 0 AndAlso Char.ToUpperInvariant(sb(sb.Length - 1)) = "N"c AndAlso
                   (sb.Length = 1 OrElse Not (Char.IsLetterOrDigit(sb(sb.Length - 2)) OrElse sb(sb.Length - 2) = "_"c)) Then
                    sb.Length -= 1
                End If
                lits.Add(lit)
                sb.Append(LitOpen).Append(lits.Count - 1).Append(LitClose)
                i = j + 1
            Else
                sb.Append(c)
                i += 1
            End If
        End While
        Return sb.ToString()
    End Function

    Private Function ShowLiterals(sql As String, lits As List(Of String)) As String
        Return Regex.Replace(sql, LitPattern, Function(m As Match) lits(LiteralIndex(m.Value)))
    End Function

    Private Function LiteralIndex(marker As String) As Integer
        Return CInt(marker.Substring(1, marker.Length - 2))
    End Function

    Private Function Unquote(lit As String) As String
        If lit.Length >= 2 AndAlso lit.StartsWith("'") AndAlso lit.EndsWith("'") Then lit = lit.Substring(1, lit.Length - 2)
        Return lit.Replace("''", "'")
    End Function

End Module
