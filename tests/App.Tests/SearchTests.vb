''' <summary>Searching, switching Search For or the site location, and a security group's members.</summary>
Public Class SearchTests
    ''' <summary>
    ''' Opens the form and chooses a Search For kind. The kind's postback is raised through its item
    ''' name: "$1" is Security Group here, and the switching test posts "$0" for User.
    ''' </summary>
    Private Shared Function SearchFor(kind As String) As BrowserForm
        Return BrowserForm.Open().SetField("SearchForRadioButton", kind).PostBack("SearchForRadioButton$1")
    End Function

    <Fact>
    Public Sub FindsTheMatchingUsersOfTheChosenSiteOnly()
        ' "smi*" is a trailing wildcard. With Sites left at its initial value, it matches two
        ' users, and their list text is "Name (login)".
        Dim page = BrowserForm.Open().SetField("SearchTextBox", "smi*").Click("SearchButton")
        Assert.Equal({"John Smith (jsmith)", "Paul Smithers (psmithers)"}, page.Options("SearchResultsListBox"))
        ' The upper-case "BWHITE" still finds "bwhite", so the match ignores case. Site "2"
        ' narrows the results to that site's users.
        page = page.SetField("SearchTextBox", "BWHITE").SetField("Sites", "2").Click("SearchButton")
        Assert.Equal({"Bob White (bwhite)"}, page.Options("SearchResultsListBox"))
    End Sub

    <Fact>
    Public Sub FindsTheSecurityGroupsOfTheChosenSite()
        ' "*" lists every group of the initial site.
        Dim page = SearchFor("Security Group").SetField("SearchTextBox", "*").Click("SearchButton")
        Assert.Equal({"Auditors", "Helpdesk", "Security Team"}, page.Options("SearchResultsListBox"))
        ' "*help*" on site 2 returns only "London Helpdesk", not the first site's "Helpdesk".
        page = page.SetField("SearchTextBox", "*help*").SetField("Sites", "2").Click("SearchButton")
        Assert.Equal({"London Helpdesk"}, page.Options("SearchResultsListBox"))
    End Sub

    <Fact>
    Public Sub ReportsEmptySearchTextInsteadOfSearching()
        Dim page = BrowserForm.Open().SetField("SearchTextBox", "").Click("SearchButton")
        Assert.Equal("Status: Please enter the text to search for.", page.Status)
        Assert.Empty(page.Options("SearchResultsListBox"))
    End Sub

    <Fact>
    Public Sub SwitchingKindOrSiteClearsResultsAndViewDetailsFollowsSecurityGroup()
        ' A search with the form's initial text returns three users. View Details stays disabled
        ' while the kind is User.
        Dim page = BrowserForm.Open().Click("SearchButton")
        Assert.Equal(3, page.Options("SearchResultsListBox").Length)
        Assert.Matches("<input type=""image"" name=""ViewDetailsButton""[^>]*disabled=""disabled""", page.Html)
        ' Switching to Security Group empties the results and enables View Details.
        page = page.SetField("SearchForRadioButton", "Security Group").PostBack("SearchForRadioButton$1")
        Assert.Empty(page.Options("SearchResultsListBox"))
        Assert.DoesNotMatch("<input type=""image"" name=""ViewDetailsButton""[^>]*disabled=""disabled""", page.Html)
        page = page.SetField("Sites", "2").Click("SearchButton")
        Assert.Equal({"London Helpdesk"}, page.Options("SearchResultsListBox"))
        ' A postback from Sites empties the results, just as switching kind does.
        page = page.SetField("Sites", "1").PostBack("Sites")
        Assert.Empty(page.Options("SearchResultsListBox"))
        page = page.SetField("SearchForRadioButton", "User").PostBack("SearchForRadioButton$0")
        Assert.Matches("<input type=""image"" name=""ViewDetailsButton""[^>]*disabled=""disabled""", page.Html)
    End Sub

    <Fact>
    Public Sub ViewDetailsListsTheSelectedGroupsMembers()
        Dim page = SearchFor("Security Group").Click("SearchButton")
        ' List values such as "G:1" select a group. Its members are joined with ", ", and an empty
        ' group reports "has no members".
        Assert.Equal("Status: Members of Helpdesk: John Smith (jsmith), Mary Jones (mjones)",
                     page.SetField("SearchResultsListBox", "G:1").Click("ViewDetailsButton").Status)
        Assert.Equal("Status: Auditors has no members.", page.SetField("SearchResultsListBox", "G:3").Click("ViewDetailsButton").Status)
    End Sub
End Class
