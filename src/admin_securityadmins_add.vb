''' <summary>
''' Code-behind of ~/admin/securityadmins/add.aspx: searches the users and security groups of a site
''' location, collects the new security administrators and stores them with the checked roles. The
''' generated class ASP.admin_securityadmins_add_aspx builds the controls into these fields; it turns
''' off automatic event wiring, so every handler is joined with Handles.
''' </summary>
Public Class admin_securityadmins_add
    Inherits System.Web.UI.Page

    Protected WithEvents litHead As Literal
    Protected WithEvents RadCodeBlock2 As RadCodeBlock
    Protected WithEvents Head1 As HtmlHead
    Protected WithEvents RadScriptManager1 As RadScriptManager
    Protected WithEvents RadAjaxManager1 As RadAjaxManager
    Protected WithEvents Image2 As Image
    Protected WithEvents RadCodeBlock1 As RadCodeBlock
    Protected WithEvents Sites As RadComboBox
    Protected WithEvents Label1 As Label
    Protected WithEvents SearchTextBox As TextBox
    Protected WithEvents SearchButton As ImageButton
    Protected WithEvents SearchForRadioButton As RadioButtonList
    Protected WithEvents VertSpacingImage1 As Image
    Protected WithEvents ViewDetailsButton As ImageButton
    Protected WithEvents SearchResultsListBox As RadListBox
    Protected WithEvents RadAjaxPanel1 As RadAjaxPanel
    Protected WithEvents AddUserButton As RadButton
    Protected WithEvents RemoveUserButton As RadButton
    Protected WithEvents NewMembersListBox As RadListBox
    Protected WithEvents RadAjaxPanel2 As RadAjaxPanel
    Protected WithEvents RadTreeView1 As RadTreeView
    Protected WithEvents RadAjaxPanel3 As RadAjaxPanel
    Protected WithEvents StatusLabel As Label
    Protected WithEvents SaveButton As LinkButton
    Protected WithEvents CancelButton As LinkButton
    Protected WithEvents loadingImage1 As Image
    Protected WithEvents RadAjaxLoadingPanel1 As RadAjaxLoadingPanel
    Protected WithEvents loadingImage2 As Image
    Protected WithEvents RadAjaxLoadingPanel2 As RadAjaxLoadingPanel
    Protected WithEvents MainPanel As RadAjaxPanel
    Protected WithEvents form1 As HtmlForm

    ''' <summary>
    ''' Runs the SQL with its values as parameters @p0, @p1, ... and returns the rows it gives.
    ''' </summary>
    Private Shared Function Query(sql As String, ParamArray values As Object()) As List(Of Object())
        Dim rows As New List(Of Object())
        Using connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("AdminDatabase").ConnectionString)
            connection.Open()
            Using command As New NpgsqlCommand(sql, connection)
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("p" & i, values(i))
                Next
                Using reader = command.ExecuteReader()
                    While reader.Read()
                        Dim row(reader.FieldCount - 1) As Object
                        reader.GetValues(row)
                        rows.Add(row)
                    End While
                End Using
            End Using
        End Using
        Return rows
    End Function

    Private ReadOnly Property SearchingForUsers As Boolean
        Get
            Return SearchForRadioButton.SelectedValue = "User"
        End Get
    End Property

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        Page.Title = "Add New Security Administrator"
        If IsPostBack Then
            StatusLabel.Text = "Status: "
        Else
            For Each row In Query("SELECT SiteLocation, SiteID FROM SiteLocations ORDER BY SiteLocation")
                Sites.Items.Add(New RadComboBoxItem With {.Text = row(0), .Value = row(1).ToString()})
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the search results with the users (by name or user ID) or the security groups (by name)
    ''' of the chosen site that match the search text, "*" standing for any run of characters.
    ''' </summary>
    Protected Sub SearchButton_Click(sender As Object, e As ImageClickEventArgs) Handles SearchButton.Click
        Dim text As String = SearchTextBox.Text.Trim()
        If text = "" Then
            StatusLabel.Text = "Status: Please enter the text to search for."
            Return
        End If
        Dim pattern As String = text.Replace("\", "\\").Replace("%", "\%").Replace("_", "\_").Replace("*", "%")
        Dim rows As List(Of Object())
        If SearchingForUsers Then
            rows = Query("SELECT FirstName || ' ' || Surname || ' (' || UserID || ')', 'U:' || UserID FROM UserAccounts " &
                         "WHERE SiteID = @p0 AND (FirstName || ' ' || Surname ILIKE @p1 OR FirstName ILIKE @p1 OR Surname ILIKE @p1 OR UserID ILIKE @p1)",
                         CInt(Sites.SelectedValue), pattern)
        Else
            rows = Query("SELECT SecurityGroupName, 'G:' || SecurityGroupID FROM SecurityGroups WHERE SiteID = @p0 AND SecurityGroupName ILIKE @p1",
                         CInt(Sites.SelectedValue), pattern)
        End If
        SearchResultsListBox.Items.Clear()
        For Each row In rows
            SearchResultsListBox.Items.Add(New RadListBoxItem With {.Text = row(0), .Value = row(1)})
        Next
    End Sub

    ''' <summary>
    ''' Another kind or site: the results shown no longer fit, and View Details is for security groups.
    ''' </summary>
    Protected Sub SearchScope_Changed(sender As Object, e As EventArgs) Handles SearchForRadioButton.SelectedIndexChanged, Sites.SelectedIndexChanged
        SearchResultsListBox.Items.Clear()
        ViewDetailsButton.Enabled = Not SearchingForUsers
    End Sub

    ''' <summary>
    ''' Mono marks a disabled ImageButton with the aspNetDisabled class alone; the attribute disables
    ''' it in the browser too.
    ''' </summary>
    Protected Sub Page_PreRender(sender As Object, e As EventArgs) Handles Me.PreRender
        If ViewDetailsButton.Enabled Then ViewDetailsButton.Attributes.Remove("disabled") Else ViewDetailsButton.Attributes("disabled") = "disabled"
    End Sub

    Protected Sub ViewDetailsButton_Click(sender As Object, e As ImageClickEventArgs) Handles ViewDetailsButton.Click
        Dim group As RadListBoxItem = SearchResultsListBox.SelectedItems.FirstOrDefault()
        If group Is Nothing Then Return
        Dim members = Query("SELECT u.FirstName || ' ' || u.Surname || ' (' || u.UserID || ')' FROM SecurityGroupMembers m " &
                            "JOIN UserAccounts u ON u.UserID = m.UserID WHERE m.SecurityGroupID = @p0 ORDER BY 1",
                            CInt(group.Value.Substring(2)))
        If members.Count = 0 Then
            StatusLabel.Text = "Status: " & group.Text & " has no members."
        Else
            StatusLabel.Text = "Status: Members of " & group.Text & ": " & String.Join(", ", members.Select(Function(row) row(0)))
        End If
    End Sub

    Protected Sub AddUserButton_Click(sender As Object, e As EventArgs) Handles AddUserButton.Click
        MoveSelectedItems(SearchResultsListBox, NewMembersListBox)
    End Sub

    Protected Sub RemoveUserButton_Click(sender As Object, e As EventArgs) Handles RemoveUserButton.Click
        MoveSelectedItems(NewMembersListBox, SearchResultsListBox)
    End Sub

    Private Shared Sub MoveSelectedItems(source As RadListBox, target As RadListBox)
        For Each item In source.SelectedItems
            source.Items.Remove(item)
            item.Selected = False
            If target.FindItemByValue(item.Value) Is Nothing Then target.Items.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' Stores each new member as a security administrator of the chosen site with the checked roles;
    ''' the roots only group the roles, so the values of checked leaf nodes are stored.
    ''' </summary>
    Protected Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        Dim roles As String = String.Join(";", RadTreeView1.CheckedNodes.Where(Function(node) node.Nodes.Count = 0).Select(Function(node) node.Value))
        If NewMembersListBox.Items.Count = 0 Then
            StatusLabel.Text = "Status: Please add at least one User or Security Group."
            Return
        End If
        If roles = "" Then
            StatusLabel.Text = "Status: Please select at least one Role."
            Return
        End If
        For Each item In NewMembersListBox.Items
            Dim isUser As Boolean = item.Value.StartsWith("U:")
            Dim id As String = item.Value.Substring(2)
            Query("INSERT INTO SecurityAdministrators (UserID, SecurityGroupID, SiteID, Roles) VALUES (@p0, @p1, @p2, @p3)",
                  If(isUser, CObj(id), DBNull.Value), If(isUser, DBNull.Value, CObj(CInt(id))), CInt(Sites.SelectedValue), roles)
        Next
        StatusLabel.Text = "Status: " & NewMembersListBox.Items.Count & " Security Administrator(s) added."
        NewMembersListBox.Items.Clear()
    End Sub

    Protected Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Response.Redirect(Request.Path)
    End Sub
End Class
