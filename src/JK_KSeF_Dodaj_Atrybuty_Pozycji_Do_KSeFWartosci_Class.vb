''' <summary>
''' Adds one Key/Value object to a JSON array that it finds by searching the text, without parsing
''' the JSON. When the search key is absent, it inserts a new one-element array right after the
''' first "{". Otherwise it scans from the first "[" after the key to the matching "]" and inserts
''' the entry before that bracket. Keys and values go through JsonEscape first.
''' </summary>
Public Class JK_KSeF_Dodaj_Atrybuty_Pozycji_Do_KSeFWartosci_Class

    Public Function Jeszcze_NIE_GOTOWE_AddDescriptionSecure(json As String, searchKey As String, key As String, value As String) As String
        Try
            Dim index As Integer = json.IndexOf(searchKey)
            If index = -1 Then
                ' With no searchKey present, a new array goes right after the first "{". A
                ' comma follows it only when another member comes next.
                Dim newBlock As String = $"{searchKey}: [{{""Key"": ""{JsonEscape(key)}"", ""Value"": ""{JsonEscape(value)}""}}]"
                Dim insertIndex = json.IndexOf("{"c)
                If insertIndex = -1 Then Return json
                If Not json.Substring(insertIndex + 1).TrimStart().StartsWith("}") Then newBlock &= ","
                json = json.Insert(insertIndex + 1, newBlock)
                Return json
            End If
            ' szukaj pierwszej [ po AdditionalDescriptions
            Dim start As Integer = json.IndexOf("[", index)
            If start = -1 Then Return json

            Dim level As Integer = 0
            Dim end_ As Integer = -1
            Dim inString As Boolean = False
            Dim escaped As Boolean = False

            ' Counts bracket depth from the opening "[" (depth 1) and stops where the depth
            ' returns to 0. Quotes toggle inString, and the character after a backslash inside a
            ' string is skipped, so brackets and escaped quotes in text are not counted. For
            ' [{"Key": "a]"}], the "]" inside "a]" is ignored and end_ lands on the last
            ' character.
            For i As Integer = start To json.Length - 1
                Dim c As Char = json(i)

                ' obsługa stringów (żeby nie zliczać nawiasów w tekście)
                If inString AndAlso escaped Then
                    escaped = False
                ElseIf inString AndAlso c = "\"c Then
                    escaped = True
                ElseIf c = """"c Then
                    inString = Not inString
                End If

                If Not inString Then
                    If c = "["c Then level += 1
                    If c = "]"c Then level -= 1

                    If level = 0 Then
                        end_ = i
                        Exit For
                    End If
                End If
            Next

            If end_ = -1 Then Return json

            Dim newEntry As String = $"{{""Key"": ""{JsonEscape(key)}"", ""Value"": ""{JsonEscape(value)}""}}"
            ' sprawdź czy tablica ma elementy (żeby dodać przecinek)
            Dim content As String = json.Substring(start + 1, end_ - start - 1).Trim()
            ' An empty array such as "[ ]" trims to "", so the entry goes in bare; "[{...}]" gets
            ' a leading comma.
            If content.Length > 0 Then newEntry = "," & newEntry
            ' Inserting at end_ places the entry just before the closing bracket, so it becomes
            ' the last element.
            json = json.Insert(end_, newEntry)
            Return json
        Catch ex As Exception
            ' Any exception returns the input unchanged, because json is reassigned only
            ' immediately before each successful return.
            Return json
        End Try
    End Function

    Private Function JsonEscape(text As String) As String
        If String.IsNullOrEmpty(text) Then Return ""
        ' Backslashes are doubled first, so the backslashes added later for quotes, CR, LF and tab
        ' are not doubled again.
        Return text.Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace(vbTab, "\t")
    End Function

End Class
