' One browser session on the running page (./start), and the database behind it.
Public Class PageSession

    Public Const ConnectionString As String = "Host=127.0.0.1;Port=5432;Database=passwords;Username=passwords;Password=passwords"
    ''' <summary>
    ''' Shared with the handler, so the session cookie and TreePath go back on each request and the
    ''' tests can read them.
    ''' </summary>
    Public ReadOnly Cookies As New CookieContainer
    Private ReadOnly Client As HttpClient
    Public Html As String
    ''' <summary>
    ''' Html and Url hold the last response's body and final address; HttpClient follows redirects,
    ''' which is how the tests see the help pages that a refusal leads to.
    ''' </summary>
    Public Url As Uri

    Public Sub New()
        Client = New HttpClient(New HttpClientHandler With {.CookieContainer = Cookies}) With {
            .BaseAddress = New Uri("http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080"))}
    End Sub

    Public Function [Get](ByVal path As String) As HttpResponseMessage
        Return Keep(Client.GetAsync(path).Result)
    End Function

    ' Posts the form back as a browser would, with the given fields changed, and __EVENTTARGET set.
    Public Function PostBack(ByVal target As String, ParamArray changes() As String) As HttpResponseMessage
        Dim fields As New Dictionary(Of String, String) From {{"__EVENTTARGET", target}}
        For Each m As Match In Regex.Matches(Html, "<input ([^>]*)>")
            Dim a As String = m.Groups(1).Value
            ' Disabled inputs and unchecked radios are left out, as a browser leaves them; hidden
            ' fields such as the view state go back unchanged.
            If a.Contains("disabled") OrElse (a.Contains("type=""radio""") AndAlso Not a.Contains("checked")) Then Continue For
            fields(Attribute(a, "name")) = Attribute(a, "value")
        Next
        For Each m As Match In Regex.Matches(Html, "<select name=""(\w+)""([^>]*)>")
            If Not m.Groups(2).Value.Contains("disabled") Then fields(m.Groups(1).Value) = Selected(m.Groups(1).Value)
        Next
        For i As Integer = 0 To changes.Length - 1 Step 2
            fields(changes(i)) = changes(i + 1)
        Next
        ' Set again because the page's own hidden __EVENTTARGET input, read above with an empty
        ' value, overwrote the first one.
        fields("__EVENTTARGET") = target
        ' Posts to Url, so pointing Url elsewhere sends the same form to another address.
        Return Keep(Client.PostAsync(Url, New FormUrlEncodedContent(fields)).Result)
    End Function

    Private Function Keep(ByVal response As HttpResponseMessage) As HttpResponseMessage
        Html = response.Content.ReadAsStringAsync().Result
        Url = response.RequestMessage.RequestUri
        Return response
    End Function

    Private Shared Function Attribute(ByVal attributes As String, ByVal name As String) As String
        ' A missing attribute gives an empty string.
        Return WebUtility.HtmlDecode(Regex.Match(attributes, "\b" & name & "=""([^""]*)""").Groups(1).Value)
    End Function

    Public Function Tag(ByVal id As String) As String
        Return Regex.Match(Html, "<\w+ [^>]*id=""" & id & """[^>]*>").Value
    End Function

    Public Function Value(ByVal id As String) As String
        Return Attribute(Tag(id), "value")
    End Function

    Public Function Selected(ByVal id As String) As String
        Dim list As String = Regex.Match(Html, "<select name=""" & id & """.*?</select>", RegexOptions.Singleline).Value
        ' Takes the option whose markup has selected="selected" before value; with none, the
        ' result is "".
        Return Regex.Match(list, "<option selected=""selected"" value=""([^""]*)""").Groups(1).Value
    End Function

    ' Runs SQL with parameters @p0, @p1...; returns the first column of the first row.
    Public Shared Function Sql(ByVal text As String, ParamArray values() As Object) As Object
        ' With no rows this is Nothing; a NULL value comes back as DBNull.
        Using connection As New NpgsqlConnection(ConnectionString)
            connection.Open()
            Dim command As New NpgsqlCommand(text, connection)
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("p" & i, values(i))
            Next
            Return command.ExecuteScalar()
        End Using
    End Function

End Class
