' Part of the OLE DB / Jet stand-in (see OleDb.vb): turns the Jet SQL and parameter values the
' pages give into what SQLite takes.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Global.System.Data.OleDb

    Friend Module JetSql

        Private ReadOnly SelectTop As New Regex("\bselect\s+top\s+(\d+)\s+", RegexOptions.IgnoreCase)

        ' Numbers the placeholders ?, @name and @[name] outside quoted text as @p0, @p1, ... and
        ' moves each "select top n" to a "limit n" at the end of its own (sub)query.
        Friend Function Translate(ByVal sql As String, ByRef placeholders As Integer) As String
            Dim result As New StringBuilder()
            Dim quote As Char = Nothing
            Dim i As Integer = 0
            placeholders = 0
            While i < sql.Length
                Dim c As Char = sql(i)
                If quote <> Nothing Then
                    If c = quote Then quote = Nothing
                ElseIf c = "'"c OrElse c = """"c Then
                    quote = c
                ElseIf c = "?"c OrElse c = "@"c Then
                    If c = "@"c AndAlso i + 1 < sql.Length AndAlso sql(i + 1) = "["c Then
                        i = sql.IndexOf("]"c, i)
                    ElseIf c = "@"c Then
                        While i + 1 < sql.Length AndAlso (Char.IsLetterOrDigit(sql(i + 1)) OrElse sql(i + 1) = "_"c)
                            i += 1
                        End While
                    End If
                    result.Append("@p" & placeholders)
                    placeholders += 1
                    i += 1
                    Continue While
                End If
                result.Append(c)
                i += 1
            End While

            Dim text As String = result.ToString()
            Dim top As Match = SelectTop.Match(text)
            While top.Success
                Dim limitAt As Integer = EndOfQuery(text, top.Index + top.Length)
                text = text.Substring(0, top.Index) & "select " & text.Substring(top.Index + top.Length, limitAt - top.Index - top.Length) & _
                    " limit " & top.Groups(1).Value & text.Substring(limitAt)
                top = SelectTop.Match(text)
            End While
            Return text
        End Function

        ' The position of the parenthesis that closes the query starting at start, or the end.
        Private Function EndOfQuery(ByVal sql As String, ByVal start As Integer) As Integer
            Dim depth As Integer = 0
            Dim quote As Char = Nothing
            For i As Integer = start To sql.Length - 1
                Dim c As Char = sql(i)
                If quote <> Nothing Then
                    If c = quote Then quote = Nothing
                ElseIf c = "'"c OrElse c = """"c Then
                    quote = c
                ElseIf c = "("c Then
                    depth += 1
                ElseIf c = ")"c Then
                    If depth = 0 Then Return i
                    depth -= 1
                End If
            Next
            Return sql.Length
        End Function

        ' Jet stores date text given for a Date/Time column as a date: text in the current
        ' culture's general date pattern (what Now.ToString gives) is stored in a sortable form.
        Friend Function ToStored(ByVal value As Object) As Object
            Dim d As DateTime
            If value Is Nothing Then Return DBNull.Value
            If TypeOf value Is String AndAlso DateTime.TryParseExact(CStr(value), _
                    CultureInfo.CurrentCulture.DateTimeFormat.GetAllDateTimePatterns("G"c), _
                    CultureInfo.CurrentCulture, DateTimeStyles.None, d) Then
                Return d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            End If
            Return value
        End Function

    End Module

End Namespace
