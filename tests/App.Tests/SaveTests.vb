Imports Npgsql

''' <summary>Moving members between the lists, Save with the checked roles, and Cancel.</summary>
Public Class SaveTests
    ''' <summary>
    ''' Runs SQL on the PAGE_DB database and joins each row's columns with "|", a DBNull giving an
    ''' empty string; a DELETE gives an empty list.
    ''' </summary>
    Private Shared Function Rows(sql As String) As List(Of String)
        Dim result As New List(Of String)
        Using connection As New NpgsqlConnection(Environment.GetEnvironmentVariable("PAGE_DB"))
            connection.Open()
            Using reader = New NpgsqlCommand(sql, connection).ExecuteReader()
                While reader.Read()
                    result.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader(i).ToString())))
                End While
            End Using
        End Using
        Return result
    End Function

    ''' <summary>
    ''' Searches with the search box's initial "*", which matches every user of the first site, then
    ''' selects the given values and moves them to the new members.
    ''' </summary>
    Private Shared Function WithNewMembers(ParamArray users As String()) As BrowserForm
        Return BrowserForm.Open().Click("SearchButton").SetField("SearchResultsListBox", users).Click("AddUserButton")
    End Function

    <Fact>
    Public Sub MovesSelectedItemsBothWaysSortedAndOnce()
        Dim page = WithNewMembers("U:psmithers", "U:jsmith")
        Assert.Equal({"John Smith (jsmith)", "Paul Smithers (psmithers)"}, page.Options("NewMembersListBox"))
        Assert.Equal({"Mary Jones (mjones)"}, page.Options("SearchResultsListBox"))
        page = page.SetField("NewMembersListBox", "U:jsmith").Click("RemoveUserButton")
        Assert.Equal({"Paul Smithers (psmithers)"}, page.Options("NewMembersListBox"))
        Assert.Equal({"John Smith (jsmith)", "Mary Jones (mjones)"}, page.Options("SearchResultsListBox"))
        ' The new search lists psmithers again; adding it a second time leaves one copy, since
        ' MoveSelectedItems skips a value the target already holds.
        page = page.Click("SearchButton").SetField("SearchResultsListBox", "U:psmithers").Click("AddUserButton")
        Assert.Equal({"Paul Smithers (psmithers)"}, page.Options("NewMembersListBox"))
    End Sub

    <Fact>
    Public Sub SavesEachNewMemberWithTheCheckedLeafRoles()
        Rows("DELETE FROM SecurityAdministrators")
        ' Choosing the group option posts back as its auto-postback would, and SearchScope_Changed
        ' clears the results while jsmith stays among the new members.
        Dim page = WithNewMembers("U:jsmith").SetField("SearchForRadioButton", "Security Group").PostBack("SearchForRadioButton$1")
        page = page.Click("SearchButton").SetField("SearchResultsListBox", "G:1").Click("AddUserButton")
        ' Feature Access under the first root, the second root with its one role, Reporting under the third.
        page = page.SetField("RadTreeView1", "0_14", "1", "1_0", "2_6").PostBack("SaveButton")
        Assert.Equal("Status: 2 Security Administrator(s) added.", page.Status)
        Assert.Empty(page.Options("NewMembersListBox"))
        ' Roles keeps only checked leaves in tree order: 0_14, 1_0 and 2_6, while root "1" is
        ' dropped because it has children. Ascending order puts the user's null SecurityGroupID
        ' last.
        Assert.Equal({"|1|1|PS Menu Access;RS Site Locations;PR Reporting", "jsmith||1|PS Menu Access;RS Site Locations;PR Reporting"},
                     Rows("SELECT UserID, SecurityGroupID, SiteID, Roles FROM SecurityAdministrators ORDER BY SecurityGroupID"))
    End Sub

    <Fact>
    Public Sub ReportsAndStoresNothingWithoutNewMemberOrRole()
        Dim stored = Rows("SELECT * FROM SecurityAdministrators")
        Assert.Equal("Status: Please add at least one User or Security Group.",
                     BrowserForm.Open().SetField("RadTreeView1", "0_2").PostBack("SaveButton").Status)
        ' With a member but no box checked, the tree posts nothing, so every node is cleared and
        ' Save stops at the role check, keeping the member listed.
        Dim page = WithNewMembers("U:mjones").PostBack("SaveButton")
        Assert.Equal("Status: Please select at least one Role.", page.Status)
        Assert.Equal({"Mary Jones (mjones)"}, page.Options("NewMembersListBox"))
        Assert.Equal(stored, Rows("SELECT * FROM SecurityAdministrators"))
    End Sub

    <Fact>
    Public Sub CancelShowsThePageAsOnFirstOpening()
        Dim page = WithNewMembers("U:mjones").SetField("RadTreeView1", "2", "2_0").SetField("SearchForRadioButton", "Security Group")
        page = page.PostBack("CancelButton")
        ' Cancel redirects, and HttpClient follows with a GET, so the result is a first load;
        ' fields named with "__", such as the view state, differ between loads and are left out.
        Assert.Equal(BrowserForm.Open().Fields.Where(Function(f) Not f.Key.StartsWith("__")), page.Fields.Where(Function(f) Not f.Key.StartsWith("__")))
        Assert.Empty(page.Options("NewMembersListBox"))
        Assert.Empty(page.Options("SearchResultsListBox"))
    End Sub
End Class
