Imports System.Net
Imports Npgsql

' Drives the running site as a browser does: the page's form fields go back with each postback.
Public Class Site
    Public Const PageUrl As String = "http://127.0.0.1:8080/Insurance/AddInsPreRequest.aspx"
    ''' <summary>
    ''' The cookie container keeps the session cookie between requests, so one Site acts as one
    ''' signed-in browser.
    ''' </summary>
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})

    Public Function SignIn(Optional query As String = "") As String
        ' The page path plus query becomes ReturnUrl. After sign-in HttpClient follows the
        ' redirect, so the page's HTML is returned.
        Dim signInUrl = "http://127.0.0.1:8080/Login.aspx?ReturnUrl=" & Uri.EscapeDataString(New Uri(PageUrl & query).PathAndQuery)
        Dim response = client.PostAsync(signInUrl, New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"UserCode", "TESTER"}})).Result
        Return response.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>
    ''' Starts from what the last page would post, hidden state included, and then applies
    ''' name/value pairs in order. A name the page lacks is added. changes needs an even length, or
    ''' changes(i + 1) throws.
    ''' </summary>
    Public Function Post(html As String, ParamArray changes() As String) As String
        Dim form = Fields(html)
        For i = 0 To changes.Length - 1 Step 2
            form(changes(i)) = changes(i + 1)
        Next
        Dim response = client.PostAsync(PageUrl, New FormUrlEncodedContent(form)).Result
        Return response.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
    End Function

    ' What a browser posts: enabled inputs (checked radios only, no buttons), selects and text areas.
    Private Shared Function Fields(html As String) As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)
        ' An input without a type counts as text. Unnamed, disabled, submit and button inputs are
        ' skipped, as browsers do not post them. An unchecked radio is skipped, so only the chosen
        ' value of a radio group goes back.
        For Each m As Match In Regex.Matches(html, "<input\b[^>]*>")
            Dim tag = m.Value, name = Attr(tag, "name"), type = If(Attr(tag, "type"), "text")
            If name Is Nothing OrElse tag.Contains("disabled") OrElse type = "submit" OrElse type = "button" Then Continue For
            If type = "radio" AndAlso Not tag.Contains("checked") Then Continue For
            form(name) = If(Attr(tag, "value"), "")
        Next
        ' Takes the first option marked selected, otherwise the first option, as a browser does
        ' for a single select. A select with no options posts an empty string.
        For Each m As Match In Regex.Matches(html, "<select\b[^>]*name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim chosen = Regex.Match(m.Groups(2).Value, "<option[^>]*selected[^>]*value=""([^""]*)""")
            form(m.Groups(1).Value) = If(chosen.Success, chosen, Regex.Match(m.Groups(2).Value, "value=""([^""]*)""")).Groups(1).Value
        Next
        For Each m As Match In Regex.Matches(html, "<textarea\b[^>]*name=""([^""]*)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            ' The line break right after <textarea> is dropped, as HTML parsing does, and entities
            ' are decoded.
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value.TrimStart(ChrW(13), ChrW(10)))
        Next
        Return form
    End Function

    Private Shared Function Attr(tag As String, name As String) As String
        ' The leading \s means name must start a new attribute, so a longer attribute ending in
        ' the same word does not match. Only double-quoted values are read.
        Dim m = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ' The value of the input with this id; Nothing when the page does not render it.
    Public Shared Function Value(html As String, id As String) As String
        ' Looks for the exact id. An input that is rendered without a value gives "", and one that
        ' is not rendered gives Nothing, so tests can tell a missing box from an empty one.
        Dim m = Regex.Match(html, "<input\b[^>]*\sid=""" & id & """[^>]*>")
        Return If(m.Success, If(Attr(m.Value, "value"), ""), Nothing)
    End Function

    Public Shared Function Text(html As String, id As String) As String
        ' Takes the text up to the first </div> after the id, decodes entities and trims it. A
        ' missing id gives "".
        Return WebUtility.HtmlDecode(Regex.Match(html, "id=""" & id & """[^>]*>(.*?)</div>", RegexOptions.Singleline).Groups(1).Value).Trim()
    End Function

    ' The messages that the server sends to the page's ShowError.
    Public Shared Function Messages(html As String) As String()
        ' Returns the second quoted argument of each ShowError call, in page order.
        Return Regex.Matches(html, "ShowError\('[^']*','([^']*)'\)").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Public Shared Function Query(sql As String, ParamArray values() As Object) As List(Of Object())
        ' Opens its own connection to the test database, apart from the site's.
        Using con As New NpgsqlConnection("Host=127.0.0.1;Database=insprereq;Username=insprereq;Password=insprereq")
            con.Open()
            Using cmd As New NpgsqlCommand(sql, con)
                For Each v In values
                    cmd.Parameters.Add(New NpgsqlParameter With {.Value = v})
                Next
                Dim rows As New List(Of Object())
                Using reader = cmd.ExecuteReader()
                    While reader.Read()
                        ' The upper bound FieldCount - 1 gives FieldCount slots. GetValues puts
                        ' DBNull in NULL columns, which is what the out-patient save test compares
                        ' against.
                        Dim row(reader.FieldCount - 1) As Object
                        reader.GetValues(row)
                        rows.Add(row)
                    End While
                End Using
                Return rows
            End Using
        End Using
    End Function
End Class
