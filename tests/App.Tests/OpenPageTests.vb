<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class OpenPageTests
    <Fact>
    Public Sub OpensWithSitesSearchBoxRolesAndHeadScript()
        Dim page = BrowserForm.Open()
        Assert.Matches("<title>\s*Add New Security Administrator\s*</title>", page.Html)
        ' Page_Load fills Sites from SiteLocations ordered by name, so this checks both the seeded
        ' sites and their order.
        Assert.Equal({"Internal", "London Office", "New York Office"}, page.Options("Sites"))
        ' A lone "*" becomes the pattern "%" in SearchButton_Click, so a search without typing
        ' lists every user of the site.
        Assert.Equal("*", page.Fields.Single(Function(f) f.Key = "SearchTextBox").Value)
        Assert.Equal("User", page.Fields.Single(Function(f) f.Key = "SearchForRadioButton").Value)
        Assert.Empty(page.Options("SearchResultsListBox"))
        Assert.Empty(page.Options("NewMembersListBox"))
        ' Three roots and their 45 roles, each with a check box.
        Assert.Equal(48, Regex.Matches(page.Html, "<input type=""checkbox"" name=""RadTreeView1""").Count)
        ' The vbCrLf and the spaces tie this check to the exact layout of the head script.
        Assert.Contains("listBox1 = $find(""SearchResultsListBox"");" & vbCrLf & "            listBox2 = $find(""NewMembersListBox"");", page.Html)
        Assert.Contains("function viewSecurityGroupMembership()", page.Html)
        Assert.Equal("Status: ", page.Status)
    End Sub
End Class
