''' <summary>
''' The page's form as a browser holds it: the fields it would post (hidden, text, checked boxes,
''' selected options), which a test changes before it posts the form back the way a click would.
''' </summary>
Public Class BrowserForm
    Public Shared ReadOnly PageUrl As String = Environment.GetEnvironmentVariable("PAGE_URL")
    Private Shared ReadOnly Client As New HttpClient()

    Public ReadOnly Html As String
    Public ReadOnly Fields As New List(Of KeyValuePair(Of String, String))
    Private ReadOnly imageButtons As New HashSet(Of String)

    Private Sub New(html As String)
        Me.Html = html
        For Each tag As Match In Regex.Matches(html, "<input\b[^>]*>")
            Dim a = Attributes(tag.Value)
            If a.ContainsKey("disabled") OrElse Not a.ContainsKey("name") Then Continue For
            Select Case a("type")
                Case "hidden", "text"
                    Fields.Add(New KeyValuePair(Of String, String)(a("name"), If(a.GetValueOrDefault("value"), "")))
                Case "radio", "checkbox"
                    If a.ContainsKey("checked") Then Fields.Add(New KeyValuePair(Of String, String)(a("name"), a("value")))
                Case "image"
                    imageButtons.Add(a("name"))
            End Select
        Next
        For Each list As Match In Regex.Matches(html, "<select\b([^>]*)>(.*?)</select>", RegexOptions.Singleline)
            Dim name As String = Attributes(list.Groups(1).Value)("name")
            Dim options = Regex.Matches(list.Groups(2).Value, "<option\b([^>]*)>").Select(Function(o) Attributes(o.Groups(1).Value)).ToList()
            Dim selected = options.Where(Function(o) o.ContainsKey("selected")).ToList()
            If selected.Count = 0 AndAlso Not list.Groups(1).Value.Contains("multiple") Then selected = options.Take(1).ToList()
            For Each o In selected
                Fields.Add(New KeyValuePair(Of String, String)(name, o("value")))
            Next
        Next
    End Sub

    Private Shared Function Attributes(tag As String) As Dictionary(Of String, String)
        Return Regex.Matches(tag, "([\w-]+)=""([^""]*)""").ToDictionary(Function(m) m.Groups(1).Value, Function(m) WebUtility.HtmlDecode(m.Groups(2).Value))
    End Function

    Public Shared Function Open() As BrowserForm
        Return New BrowserForm(Client.GetStringAsync(PageUrl).Result)
    End Function

    ''' <summary>The texts of a select's options, in the order shown.</summary>
    Public Function Options(listName As String) As String()
        Dim list = Regex.Match(Html, "<select\b[^>]*name=""" & listName & """.*?</select>", RegexOptions.Singleline).Value
        Return Regex.Matches(list, "<option\b[^>]*>(.*?)</option>").Select(Function(m) WebUtility.HtmlDecode(m.Groups(1).Value)).ToArray()
    End Function

    Public ReadOnly Property Status As String
        Get
            Return WebUtility.HtmlDecode(Regex.Match(Html, "<span id=""StatusLabel"">(.*?)</span>").Groups(1).Value)
        End Get
    End Property

    ''' <summary>Sets a field's values, as typing, choosing or checking would; none clears it.</summary>
    Public Function SetField(name As String, ParamArray values As String()) As BrowserForm
        Fields.RemoveAll(Function(f) f.Key = name)
        Fields.AddRange(values.Select(Function(v) New KeyValuePair(Of String, String)(name, v)))
        Return Me
    End Function

    ''' <summary>Posts the form as a click of a submit or image button does.</summary>
    Public Function Click(button As String) As BrowserForm
        If imageButtons.Contains(button) Then
            Return Post({New KeyValuePair(Of String, String)(button & ".x", "5"), New KeyValuePair(Of String, String)(button & ".y", "5")})
        End If
        Return Post({New KeyValuePair(Of String, String)(button, "")})
    End Function

    ''' <summary>Posts the form as __doPostBack(target, '') does: auto-postback controls and link buttons.</summary>
    Public Function PostBack(target As String) As BrowserForm
        SetField("__EVENTTARGET", target)
        Return Post({})
    End Function

    Private Function Post(extra As KeyValuePair(Of String, String)()) As BrowserForm
        Dim response = Client.PostAsync(PageUrl, New FormUrlEncodedContent(Fields.Concat(extra))).Result
        Dim html As String = response.Content.ReadAsStringAsync().Result
        Assert.True(response.IsSuccessStatusCode, html)
        Return New BrowserForm(html)
    End Function
End Class
