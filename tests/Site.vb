Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Text.Json
Imports System.Text.RegularExpressions
Imports Npgsql
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>One browser session on the started site: cookies, the form's fields, post-backs and page methods.</summary>
Public Class Site
    ''' <summary>
    ''' The SITE_URL environment variable wins; when it is unset, the local address on port 8080 is
    ''' used.
    ''' </summary>
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080")
    Public Const PagePath As String = "/BloodBank/EnterBleedingDetails.aspx"
    Private ReadOnly _client As HttpClient
    Private _url As String
    ''' <summary>
    ''' Names and values of the postable controls from the last page or panel, plus hidden fields
    ''' from deltas; PostBack sends them as the form body, and entries from earlier reads stay until
    ''' overwritten or removed.
    ''' </summary>
    Public Fields As New Dictionary(Of String, String)
    Public Html As String = ""

    ''' <summary>
    ''' Each Site has its own cookie container, so sessions share no cookies; the sign-in GET stores
    ''' the login cookie that later requests carry. Its status is not checked, and signIn False
    ''' leaves the session anonymous.
    ''' </summary>
    Public Sub New(Optional signIn As Boolean = True)
        _client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With {.BaseAddress = New Uri(BaseUrl)}
        If signIn Then
            _client.GetAsync("/Login.aspx?UserCode=admin&HoCode=HO1&OutletCode=OU1&ReturnUrl=/").Wait()
        End If
    End Sub

    ''' <summary>GETs the form; DonorID 1 / screening 1 is the screened donor not yet bled.</summary>
    Public Function Open(Optional query As String = "DonorID=1&ScreeningCode=1") As String
        ' The address is kept so PostBack posts to the same path and query string, as the form
        ' itself does.
        _url = PagePath & "?" & query
        Dim answer = _client.GetAsync(_url).Result
        Assert.Equal(HttpStatusCode.OK, answer.StatusCode)
        Html = answer.Content.ReadAsStringAsync().Result
        ' Fields is filled from the full page so later post-backs carry the view state and other
        ' hidden inputs.
        ReadFields(Html)
        Return Html
    End Function

    ''' <summary>An UpdatePanel post-back of a button, as the page's script manager sends it; answers the delta.</summary>
    Public Function PostBack(target As String, Optional changes As Dictionary(Of String, String) = Nothing) As String
        ' A copy, so changes never alter Fields; a change replaces a read value or adds a new one.
        Dim body As New Dictionary(Of String, String)(Fields)
        If changes IsNot Nothing Then
            For Each change In changes
                body(change.Key) = change.Value
            Next
        End If
        ' The ScriptManager1 value names the panel UPDpanel and the triggering control; together
        ' with __ASYNCPOST and the X-MicrosoftAjax header, ASP.NET AJAX answers with a delta
        ' instead of a full page.
        body("ScriptManager1") = "UPDpanel|" & target
        body("__EVENTTARGET") = target
        body("__EVENTARGUMENT") = ""
        body("__ASYNCPOST") = "true"
        Dim request As New HttpRequestMessage(HttpMethod.Post, _url) With {.Content = New FormUrlEncodedContent(body)}
        request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Dim answer = _client.SendAsync(request).Result
        Assert.Equal(HttpStatusCode.OK, answer.StatusCode)
        Dim delta = answer.Content.ReadAsStringAsync().Result
        ' After this, Html is the panel markup, so InputValue, InputTag and SelectedOption only
        ' see that panel's controls.
        ReadDelta(delta)
        Return delta
    End Function

    ''' <summary>POSTs a page method as the page's script does; answers the "d" member.</summary>
    Public Function PageMethod(name As String, args As Object) As JsonElement
        ' The args are serialized as one JSON object whose properties become the method's
        ' parameters; ASP.NET wraps the return value in "d".
        Dim content As New StringContent(JsonSerializer.Serialize(args), Encoding.UTF8, "application/json")
        Dim answer = _client.PostAsync(PagePath & "/" & name, content).Result
        Assert.Equal(HttpStatusCode.OK, answer.StatusCode)
        Return JsonDocument.Parse(answer.Content.ReadAsStringAsync().Result).RootElement.GetProperty("d")
    End Function

    ''' <summary>The value attribute of the input with that id in the last page or panel.</summary>
    Public Function InputValue(id As String) As String
        Dim tag = InputTag(id)
        ' A missing input fails the test here instead of reading as empty; an input without a
        ' value attribute reads as "".
        Assert.True(tag <> "", "no input " & id)
        Return If(Attribute(tag, "value"), "")
    End Function

    Public Function InputTag(id As String) As String
        ' Returns the first input tag whose id attribute is exactly id, or "" when none is found.
        Return Regex.Match(Html, "<input[^>]*\bid=""" & id & """[^>]*>").Value
    End Function

    Public Function SelectedOption(id As String) As String
        ' The lazy match stops at the first </select> after the opening tag, so only that list's
        ' options are searched.
        Return ChosenOption(Regex.Match(Html, "<select[^>]*\bid=""" & id & """[\s\S]*?</select>").Value)
    End Function

    Private Shared Function ChosenOption(list As String) As String
        ' The option marked selected wins; otherwise the first option, which is what a browser
        ' shows and posts for a single-choice list.
        Dim chosen = Regex.Match(list, "<option[^>]*selected=""selected""[^>]*>")
        If Not chosen.Success Then chosen = Regex.Match(list, "<option[^>]*>")
        Return Attribute(chosen.Value, "value")
    End Function

    Private Sub ReadFields(markup As String)
        For Each tag As Match In Regex.Matches(markup, "<input\b[^>]*>")
            Dim name = Attribute(tag.Value, "name")
            Dim kind = Attribute(tag.Value, "type")
            ' Unnamed inputs are ignored, and buttons and submits are left out so that only the
            ' targeted control acts as the event source; checkboxes are never posted from Fields.
            If name Is Nothing OrElse kind = "button" OrElse kind = "submit" OrElse kind = "checkbox" Then Continue For
            ' Browsers do not post disabled controls, so one that turns disabled in a later panel
            ' is dropped from Fields.
            If tag.Value.Contains("disabled=") Then
                Fields.Remove(name)
            Else
                Fields(name) = If(Attribute(tag.Value, "value"), "")
            End If
        Next
        ' Only selects with a name in their opening tag are read; each posts its chosen option's
        ' value.
        For Each list As Match In Regex.Matches(markup, "<select\b[^>]*name=""([^""]+)""[^>]*>([\s\S]*?)</select>")
            Fields(list.Groups(1).Value) = ChosenOption(list.Groups(2).Value)
        Next
        ' Text areas post their HTML-decoded content, as a browser would.
        For Each area As Match In Regex.Matches(markup, "<textarea\b[^>]*name=""([^""]+)""[^>]*>([\s\S]*?)</textarea>")
            Fields(area.Groups(1).Value) = WebUtility.HtmlDecode(area.Groups(2).Value)
        Next
    End Sub

    ''' <summary>Reads the partial post-back's answer (length|type|id|content|...): the panel and hidden fields.</summary>
    Private Sub ReadDelta(delta As String)
        ' Each record is length, type and id separated by "|", then exactly length characters of
        ' content and a closing "|", so content may itself contain "|". E.g.
        ' "5|hiddenField|__VIEWSTATE|abcde|" gives id __VIEWSTATE and content abcde, and at moves
        ' to 32, just past the closing bar.
        Dim at = 0
        While at < delta.Length
            Dim lengthEnd = delta.IndexOf("|"c, at)
            Dim length = Integer.Parse(delta.Substring(at, lengthEnd - at))
            Dim typeEnd = delta.IndexOf("|"c, lengthEnd + 1)
            Dim kind = delta.Substring(lengthEnd + 1, typeEnd - lengthEnd - 1)
            Dim idEnd = delta.IndexOf("|"c, typeEnd + 1)
            Dim id = delta.Substring(typeEnd + 1, idEnd - typeEnd - 1)
            Dim content = delta.Substring(idEnd + 1, length)
            ' Only panel and hidden-field records are used; records of any other type are skipped.
            If kind = "updatePanel" Then
                Html = content
                ReadFields(content)
            ElseIf kind = "hiddenField" Then
                ' Hidden fields such as the view state are refreshed so the next post-back sends
                ' the current ones.
                Fields(id) = content
            End If
            at = idEnd + 1 + length + 1
        End While
    End Sub

    Private Shared Function Attribute(tag As String, name As String) As String
        ' The word boundary keeps a name from matching the tail of a longer word; only
        ' double-quoted values are found, the first match wins, and an absent attribute gives
        ' Nothing.
        Dim found = Regex.Match(tag, "\b" & name & "=""([^""]*)""")
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The bag number the next new bleeding gets, in 8 digits.</summary>
    Public Shared Function NextBagNo() As String
        ' bag_no is read as an integer, so its leading zeros are dropped; one is added and the sum
        ' is padded back to 8 digits, e.g. 00000001 becomes 00000002.
        Return CStr(Scalar("SELECT lpad((max(bag_no::int) + 1)::text, 8, '0') FROM bleeding"))
    End Function

    ''' <summary>
    ''' Opens a new connection on each call and returns the first column of the first row; values
    ''' are bound in order as unnamed, positional parameters.
    ''' </summary>
    Public Shared Function Scalar(sql As String, ParamArray values As Object()) As Object
        ' The database is always the local one, whatever SITE_URL points to.
        Using connection As New NpgsqlConnection("Host=127.0.0.1;Port=5432;Database=bloodbank;Username=bloodbank;Password=bloodbank")
            connection.Open()
            Using command As New NpgsqlCommand(sql, connection)
                For Each value In values
                    command.Parameters.Add(New NpgsqlParameter With {.Value = value})
                Next
                Return command.ExecuteScalar()
            End Using
        End Using
    End Function
End Class
