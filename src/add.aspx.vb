' Builds, in code, the complete control tree of the page for adding security administrators, and
' keeps some state shared by every request to it. The constructor fills shared fields with the
' page's string resource and file dependency list the first time it runs. FrameworkInitialize then
' points the page at that resource, calls BuildControlTree and attaches the dependencies.
' BuildControlTree adds the doctype, head, body and form in render order. Each Build function
' creates one control, stores it in the matching page member, sets its properties and nests the
' results of further Build functions under it through IParserAccessor. The layout offers a site
' chooser and a search, a results list and a new-members list joined by move buttons, a checkbox
' tree of roles, Ajax rules naming what re-renders after each action, and Save and Cancel links.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page type derived from admin_securityadmins_add. The members that the Build functions
    ''' assign, such as litHead or SearchResultsListBox, are not declared here, so they come from
    ''' that base class, and the base class's code works against the controls stored in them.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class admin_securityadmins_add_aspx
        Inherits Global.admin_securityadmins_add

        ''' <summary>
        ''' Becomes True once the first instance has filled the two fields below, so later instances
        ''' skip that work. All three fields are Shared, so they are common to every request that
        ''' the application domain serves.
        ''' </summary>
        Private Shared initialized As Boolean
        ''' <summary>
        ''' Handle from ReadStringResource. FrameworkInitialize passes it to
        ''' SetStringResourcePointer, and RenderRadCodeBlock2 then copies byte ranges of it to the
        ''' response.
        ''' </summary>
        Private Shared stringResource As Object
        ''' <summary>
        ''' Wrapped list of the files this page depends on. It is built once and attached to every
        ''' instance in FrameworkInitialize.
        ''' </summary>
        Private Shared fileDependencies As Object

        ''' <summary>
        ''' Runs for every request that creates the page. The path and script timeout are set on
        ''' each instance. The resource and dependency list are read only while initialized is still
        ''' False.
        ''' </summary>
        Public Sub New()
            ' Relative URLs that this page's controls resolve, such as the '~' image and
            ' stylesheet paths, are resolved from this app-relative location.
            Me.AppRelativeVirtualPath = "~/admin/securityadmins/add.aspx"
            ' Once initialized is True, each later instance reuses the values the first instance
            ' stored in the Shared fields.
            If Not initialized Then
                ' Loads the resource attached to this page type a single time. All instances then
                ' share the one handle.
                stringResource = Me.ReadStringResource()
                ' The markup file and its code file. The wrapped list is built once and attached
                ' to each instance in FrameworkInitialize.
                fileDependencies = Me.GetWrappedFileDependencies(New String() {"~/admin/securityadmins/add.aspx", "~/admin/securityadmins/add.aspx.vb"})
                ' Raised after both fields are assigned, so the flag is set only once the values
                ' it guards exist.
                initialized = True
            End If
            ' ScriptTimeout is measured in seconds. 30,000,000 / 86,400 is about 347 days, so this
            ' limit does not cut short a request in practice. ASP.NET enforces the limit only when
            ' debug compilation is off.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off binding of page event handlers by name, such as Page_Load.
        ''' Only handlers attached explicitly, for example through Handles clauses, run for page
        ''' events.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                ' Any handler that relies on name-based wiring alone would never be called while
                ' this stays False.
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Opening text of the response: blank lines, the HTML5 doctype and the html start tag.
        ''' BuildControlTree adds this first, so nothing may render ahead of it.
        ''' </summary>
        Private Function BuildDocTypeLiteral() As LiteralControl
            ' The html tag opened here is closed by BuildDocumentCloseLiteral, the last child of
            ' the page.
            Return New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf)
        End Function

        ''' <summary>
        ''' Inline CSS, the first child of the head. The loadingImage class floats and pads the two
        ''' loading images built by BuildControlloadingImage1 and BuildControlloadingImage2. The
        ''' style1 class fixes a box at 25 by 25 pixels.
        ''' </summary>
        Private Function BuildStyleLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & vbCrLf & "<style type=""text/css"">" & vbCrLf & ".loadingImage" & vbCrLf & "{" & vbCrLf & "    float: left;" & vbCrLf & "    padding-top: 5px;" & vbCrLf & "    padding-left: 5px;" & vbCrLf & "}" & vbCrLf & ".style1" & vbCrLf & "    {" & vbCrLf & "        height: 25px;" & vbCrLf & "        width: 25px;" & vbCrLf & "    }" & vbCrLf & "</style>" & vbCrLf)
        End Function

        ''' <summary>
        ''' Stylesheet link. HtmlLink resolves the leading '~' in Href against the application root
        ''' when it renders, unlike the script paths in BuildScriptsLiteral, which are written
        ''' exactly as given.
        ''' </summary>
        Private Function BuildStylesheetLink() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "~/App_Themes/stylesheet-8000.css"
            ' HtmlLink exposes only Href as a property, so rel and type are set through
            ' IAttributeAccessor and render as plain attributes of the link tag.
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Two script tags with root-relative src paths, loaded in the order shown: the jQuery
        ''' file, then the site library. They sit ahead of RadCodeBlock2 in the head, so they load
        ''' before the script text that its render method writes.
        ''' </summary>
        Private Function BuildScriptsLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/jquery-3.4.1.min.js""></script>" & vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/cs_library-8692.min.js""></script>" & vbCrLf)
        End Function

        ''' <summary>
        ''' Empty title element. Setting the page's Title property later fills this element, because
        ''' it is the head's title.
        ''' </summary>
        Private Function BuildTitle() As HtmlTitle
            Return New HtmlTitle()
        End Function

        ''' <summary>
        ''' Head placeholder that renders nothing until its Text is set. It is kept in litHead so
        ''' page code can add markup to the head on each request.
        ''' </summary>
        Private Function BuildControllitHead() As Literal
            Dim literal As New Literal()
            litHead = literal
            literal.ID = "litHead"
            Return literal
        End Function

        ''' <summary>
        ''' Code block whose output comes from RenderRadCodeBlock2 rather than from child controls.
        ''' SetRenderMethodDelegate makes the control call that method at render time.
        ''' </summary>
        Private Function BuildControlRadCodeBlock2() As Telerik.Web.UI.RadCodeBlock
            Dim codeBlock As New Telerik.Web.UI.RadCodeBlock()
            RadCodeBlock2 = codeBlock
            codeBlock.ID = "RadCodeBlock2"
            codeBlock.SetRenderMethodDelegate(New RenderMethod(AddressOf RenderRadCodeBlock2))
            Return codeBlock
        End Function

        ''' <summary>
        ''' Writes script text around the client IDs of the two list boxes. It runs at render time,
        ''' after the whole tree exists, so both lists are already built even though the head is
        ''' built before the body, and their ClientID values are final.
        ''' </summary>
        Private Sub RenderRadCodeBlock2(writer As HtmlTextWriter, parameterContainer As Control)
            ' Copies 1138 bytes starting at offset 0 of the shared string resource. This only
            ' works because FrameworkInitialize set the resource pointer before rendering begins.
            Me.WriteUTF8ResourceString(writer, 0, 1138, True)
            ' ClientID is the id the browser sees, which may differ from the server ID
            ' "SearchResultsListBox" when the control sits inside naming containers.
            writer.Write(SearchResultsListBox.ClientID)
            ' Closes the quoted argument that received the first list's ID, then starts a $find
            ' call for the second list and stores its result in listBox2. The resource slices and
            ' this text must stay in step, or the emitted script breaks.
            writer.Write(""");" & vbCrLf & "            listBox2 = $find(""")
            writer.Write(NewMembersListBox.ClientID)
            ' The second slice starts where the first ended, at offset 1138, and runs 1590 bytes,
            ' through offset 1138 + 1590 − 1 = 2727.
            Me.WriteUTF8ResourceString(writer, 1138, 1590, True)
        End Sub

        ''' <summary>
        ''' Builds the head. The order of the AddParsedSubObject calls is the render order: inline
        ''' style, stylesheet link, scripts, title, litHead, then the script code block.
        ''' </summary>
        Private Function BuildControlHead1() As HtmlHead
            ' The argument is the tag name this element renders with.
            Dim head As New HtmlHead("head")
            Head1 = head
            head.ID = "Head1"
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(BuildStyleLiteral())
            parser.AddParsedSubObject(BuildStylesheetLink())
            parser.AddParsedSubObject(BuildScriptsLiteral())
            parser.AddParsedSubObject(BuildTitle())
            parser.AddParsedSubObject(BuildControllitHead())
            parser.AddParsedSubObject(BuildControlRadCodeBlock2())
            Return head
        End Function

        ''' <summary>
        ''' Opens the body. The body is closed by BuildDocumentCloseLiteral after the form.
        ''' </summary>
        Private Function BuildBodyOpenLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    ")
        End Function

        Private Function BuildFormLeadingLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "    ")
        End Function

        ''' <summary>
        ''' Script manager placed first inside the form, ahead of the Ajax manager and the Ajax
        ''' panels that depend on a script manager being on the page.
        ''' </summary>
        Private Function BuildControlRadScriptManager1() As Telerik.Web.UI.RadScriptManager
            Dim scriptManager As New Telerik.Web.UI.RadScriptManager()
            RadScriptManager1 = scriptManager
            scriptManager.ID = "RadScriptManager1"
            ' Measured in seconds: 3600 lets an asynchronous postback run for up to one hour
            ' before the client stops waiting.
            scriptManager.AsyncPostBackTimeout = 3600
            Return scriptManager
        End Function

        Private Function BuildScriptManagerTrailingLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "    ")
        End Function

        ''' <summary>
        ''' Target of the SearchButton rule. Re-rendering MainPanel refreshes everything built
        ''' inside it, because BuildControlMainPanel nests the whole visible page body there.
        ''' </summary>
        Private Function BuildSearchButtonUpdatedMainPanel() As Telerik.Web.UI.AjaxUpdatedControl
            Dim updated As New Telerik.Web.UI.AjaxUpdatedControl()
            updated.ControlID = "MainPanel"
            Return updated
        End Function

        Private Sub BuildSearchButtonUpdatedControls(collection As Telerik.Web.UI.AjaxUpdatedControlsCollection)
            collection.Add(BuildSearchButtonUpdatedMainPanel())
        End Sub

        ''' <summary>
        ''' Ajax rule: a postback from the control whose ID is in AjaxControlID is sent
        ''' asynchronously, and only the controls listed in UpdatedControls are re-rendered. Every
        ''' ID used in these rules must match the ID set in that control's Build function.
        ''' </summary>
        Private Function BuildSearchButtonAjaxSetting() As Telerik.Web.UI.AjaxSetting
            Dim setting As New Telerik.Web.UI.AjaxSetting()
            setting.AjaxControlID = "SearchButton"
            BuildSearchButtonUpdatedControls(setting.UpdatedControls)
            Return setting
        End Function

        ''' <summary>
        ''' Target ID for the AddUserButton rule. It must equal the ID set in
        ''' BuildControlSearchResultsListBox.
        ''' </summary>
        Private Function BuildAddUserUpdatedSearchResults() As Telerik.Web.UI.AjaxUpdatedControl
            Dim updated As New Telerik.Web.UI.AjaxUpdatedControl()
            updated.ControlID = "SearchResultsListBox"
            Return updated
        End Function

        Private Function BuildAddUserUpdatedNewMembers() As Telerik.Web.UI.AjaxUpdatedControl
            Dim updated As New Telerik.Web.UI.AjaxUpdatedControl()
            updated.ControlID = "NewMembersListBox"
            Return updated
        End Function

        Private Function BuildAddUserUpdatedAddUserButton() As Telerik.Web.UI.AjaxUpdatedControl
            Dim updated As New Telerik.Web.UI.AjaxUpdatedControl()
            updated.ControlID = "AddUserButton"
            Return updated
        End Function

        ''' <summary>
        ''' After AddUserButton posts back, both lists and the button itself are redrawn, so moved
        ''' items and the button's new state reach the browser without a full page load.
        ''' </summary>
        Private Sub BuildAddUserUpdatedControls(collection As Telerik.Web.UI.AjaxUpdatedControlsCollection)
            collection.Add(BuildAddUserUpdatedSearchResults())
            collection.Add(BuildAddUserUpdatedNewMembers())
            collection.Add(BuildAddUserUpdatedAddUserButton())
        End Sub

        ''' <summary>
        ''' Rule started by AddUserButton. It refreshes three controls, not the whole MainPanel.
        ''' </summary>
        Private Function BuildAddUserAjaxSetting() As Telerik.Web.UI.AjaxSetting
            Dim setting As New Telerik.Web.UI.AjaxSetting()
            setting.AjaxControlID = "AddUserButton"
            BuildAddUserUpdatedControls(setting.UpdatedControls)
            Return setting
        End Function

        ''' <summary>
        ''' Target of the rule for the results list. Only the add button is redrawn, for example to
        ''' change its state.
        ''' </summary>
        Private Function BuildSearchResultsUpdatedAddUserButton() As Telerik.Web.UI.AjaxUpdatedControl
            Dim updated As New Telerik.Web.UI.AjaxUpdatedControl()
            updated.ControlID = "AddUserButton"
            Return updated
        End Function

        Private Sub BuildSearchResultsUpdatedControls(collection As Telerik.Web.UI.AjaxUpdatedControlsCollection)
            collection.Add(BuildSearchResultsUpdatedAddUserButton())
        End Sub

        ''' <summary>
        ''' A postback raised by SearchResultsListBox redraws AddUserButton alone. The list itself
        ''' and the rest of MainPanel are left as they are.
        ''' </summary>
        Private Function BuildSearchResultsAjaxSetting() As Telerik.Web.UI.AjaxSetting
            Dim setting As New Telerik.Web.UI.AjaxSetting()
            setting.AjaxControlID = "SearchResultsListBox"
            BuildSearchResultsUpdatedControls(setting.UpdatedControls)
            Return setting
        End Function

        ''' <summary>
        ''' Target of the RemoveUserButton rule. Unlike the add rule, it redraws the whole
        ''' MainPanel.
        ''' </summary>
        Private Function BuildRemoveUserUpdatedMainPanel() As Telerik.Web.UI.AjaxUpdatedControl
            Dim updated As New Telerik.Web.UI.AjaxUpdatedControl()
            updated.ControlID = "MainPanel"
            Return updated
        End Function

        Private Sub BuildRemoveUserUpdatedControls(collection As Telerik.Web.UI.AjaxUpdatedControlsCollection)
            collection.Add(BuildRemoveUserUpdatedMainPanel())
        End Sub

        ''' <summary>
        ''' Rule started by RemoveUserButton. Since MainPanel contains both lists and both buttons,
        ''' they are all refreshed along with the rest of the form body.
        ''' </summary>
        Private Function BuildRemoveUserAjaxSetting() As Telerik.Web.UI.AjaxSetting
            Dim setting As New Telerik.Web.UI.AjaxSetting()
            setting.AjaxControlID = "RemoveUserButton"
            BuildRemoveUserUpdatedControls(setting.UpdatedControls)
            Return setting
        End Function

        ''' <summary>
        ''' Adds the four rules, one for each control that starts an asynchronous postback. A
        ''' control not named here posts back according to its own setup.
        ''' </summary>
        Private Sub BuildAjaxSettings(settings As Telerik.Web.UI.AjaxSettingsCollection)
            settings.Add(BuildSearchButtonAjaxSetting())
            settings.Add(BuildAddUserAjaxSetting())
            settings.Add(BuildSearchResultsAjaxSetting())
            settings.Add(BuildRemoveUserAjaxSetting())
        End Sub

        ''' <summary>
        ''' Ajax manager that holds the rules from BuildAjaxSettings. It is placed after the script
        ''' manager inside the form.
        ''' </summary>
        Private Function BuildControlRadAjaxManager1() As Telerik.Web.UI.RadAjaxManager
            Dim ajaxManager As New Telerik.Web.UI.RadAjaxManager()
            RadAjaxManager1 = ajaxManager
            ' Skin values are applied before ID and the other settings, so anything set explicitly
            ' afterwards overrides the skin. Every skinned control below follows the same order.
            ajaxManager.ApplyStyleSheetSkin(Me)
            ajaxManager.ID = "RadAjaxManager1"
            ' The timeout is supplied as the string "3600" through IAttributeAccessor rather than
            ' through a typed property, unlike on RadScriptManager1.
            CType(ajaxManager, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
            BuildAjaxSettings(ajaxManager.AjaxSettings)
            Return ajaxManager
        End Function

        ''' <summary>
        ''' Opens the outer page container around MainPanel. The closing div is in
        ''' BuildOuterContainerCloseLiteral, which the form adds right after MainPanel.
        ''' </summary>
        Private Function BuildOuterContainerLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "     <div id=""outerPageContainer"" class=""outerPageContainer"">" & vbCrLf & "        ")
        End Function

        ''' <summary>
        ''' First content inside MainPanel. It opens the inner and padding containers and the title
        ''' div, which Image2 and the title text then fill. The matching closing tags come from
        ''' BuildContainersCloseLiteral at the end of MainPanel, so both must change together.
        ''' </summary>
        Private Function BuildInnerContainerLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "        <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">" & vbCrLf & "            <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf & "    <div class=""title"">")
        End Function

        ''' <summary>
        ''' 16-pixel icon at the start of the title, aligned on the text baseline.
        ''' </summary>
        Private Function BuildControlImage2() As Image
            Dim img As New Image()
            Image2 = img
            img.ApplyStyleSheetSkin(Me)
            img.ID = "Image2"
            img.ImageUrl = "~/images/black-security-admins-16.png"
            img.ImageAlign = ImageAlign.Baseline
            Return img
        End Function

        ''' <summary>
        ''' Finishes the title div, draws a 300-pixel rule and opens the full-size layout table
        ''' whose first cell holds the intro text.
        ''' </summary>
        Private Function BuildTitleTextLiteral() As LiteralControl
            Return New LiteralControl("&nbsp;&nbsp;Add New Security Administrator</div> " & vbCrLf & "    <div class=""line"" style=""width: 300px;""></div>  " & vbCrLf & vbCrLf & "       <table cellpadding=""0"" cellspacing=""0"" style=""width: 100%; height: 100%;"">" & vbCrLf & "             <tr>" & vbCrLf & "                <td>" & vbCrLf & "                ")
        End Function

        ''' <summary>
        ''' Intro sentence shown under the title. It becomes the only child of RadCodeBlock1.
        ''' </summary>
        Private Function BuildIntroLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "                To add new Security Administrators, simply search and select the required Users or Security Groups, and set appropriate Roles as required.<br /><br />" & vbCrLf & "                ")
        End Function

        ''' <summary>
        ''' Code block that wraps only the static intro text. It is kept in RadCodeBlock1 for page
        ''' code.
        ''' </summary>
        Private Function BuildControlRadCodeBlock1() As Telerik.Web.UI.RadCodeBlock
            Dim codeBlock As New Telerik.Web.UI.RadCodeBlock()
            RadCodeBlock1 = codeBlock
            codeBlock.ID = "RadCodeBlock1"
            Dim parser As IParserAccessor = codeBlock
            parser.AddParsedSubObject(BuildIntroLiteral())
            Return codeBlock
        End Function

        ''' <summary>
        ''' Starts the second layout row: an 855-pixel table and a form table whose first row is
        ''' labelled "Site Location". The combo box is placed into its open cell.
        ''' </summary>
        Private Function BuildSiteLocationLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "            <tr>" & vbCrLf & "                <td>" & vbCrLf & "                <table cellpadding=""0"" cellspacing=""0"" style=""width: 855px;"">" & vbCrLf & "                <tr><td>" & vbCrLf & "                    <table style=""padding-bottom: 10px;"">" & vbCrLf & "                    <tr>" & vbCrLf & "                        <td style=""width: 75px; vertical-align: top;"">Site Location</td>" & vbCrLf & "                        <td style=""width: 10px; vertical-align: top;"">&nbsp;:&nbsp;</td>" & vbCrLf & "                        <td style=""vertical-align: top;"">" & vbCrLf & "                            ")
        End Function

        ''' <summary>
        ''' Site chooser. No items are added here, so it stays empty until page code fills it.
        ''' </summary>
        Private Function BuildControlSites() As Telerik.Web.UI.RadComboBox
            Dim combo As New Telerik.Web.UI.RadComboBox()
            Sites = combo
            combo.ApplyStyleSheetSkin(Me)
            combo.ID = "Sites"
            combo.Skin = "Metro"
            ' Box and drop-down are both 420 pixels wide so the list lines up under the box. Lists
            ' longer than 300 pixels scroll, and NoWrap keeps long names on one line.
            combo.Width = New Unit(420.0, UnitType.Pixel)
            combo.MaxHeight = New Unit(300.0, UnitType.Pixel)
            combo.DropDownWidth = New Unit(420.0, UnitType.Pixel)
            combo.NoWrap = True
            ' A change of site posts back at once, and CausesValidation False means no page
            ' validators run first.
            combo.AutoPostBack = True
            combo.CausesValidation = False
            ' Contains keeps items that hold the typed text anywhere. For example, typing "lon"
            ' keeps both "London" and "Barcelona".
            combo.Filter = Telerik.Web.UI.RadComboBoxFilter.Contains
            ' With custom text off, only an existing item can be chosen, and MarkFirstMatch False
            ' leaves the first match unhighlighted while typing.
            combo.AllowCustomText = False
            combo.MarkFirstMatch = False
            Return combo
        End Function

        ''' <summary>
        ''' Closes the site row and starts the search row, whose first cell is filled by Label1.
        ''' </summary>
        Private Function BuildSearchLabelCellLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                    <tr>" & vbCrLf & "                        <td style=""vertical-align: middle;"">")
        End Function

        Private Function BuildControlLabel1() As Label
            Dim lbl As New Label()
            Label1 = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "Label1"
            lbl.Text = "Search"
            Return lbl
        End Function

        Private Function BuildSearchTextCellLiteral() As LiteralControl
            Return New LiteralControl("&nbsp;</td>" & vbCrLf & "                        <td style=""width: 15px; vertical-align: top;"">&nbsp;:&nbsp;</td>" & vbCrLf & "                        <td>")
        End Function

        ''' <summary>
        ''' Search box. It starts with "*" as its text, so a search run without typing submits that
        ''' character.
        ''' </summary>
        Private Function BuildControlSearchTextBox() As TextBox
            Dim box As New TextBox()
            SearchTextBox = box
            box.ApplyStyleSheetSkin(Me)
            box.ID = "SearchTextBox"
            box.Width = New Unit(416.0, UnitType.Pixel)
            ' MaxLength renders as the browser's maxlength attribute, which limits typing to 50
            ' characters but is not a check on the server.
            box.MaxLength = 50
            box.Text = "*"
            ' Enter (keyCode 13) clicks the element whose id is exactly 'SearchButton' and returns
            ' false, so the browser's default Enter submit does not happen. This only works while
            ' the button renders with that id.
            CType(box, IAttributeAccessor).SetAttribute("onkeydown", "if (event.keyCode == 13) { document.getElementById('SearchButton').click(); return false; }")
            Return box
        End Function

        Private Function BuildSearchSpacerLiteral() As LiteralControl
            Return New LiteralControl("&nbsp;")
        End Function

        ''' <summary>
        ''' Search trigger. Its Ajax rule redraws MainPanel. The image path is root-relative, not
        ''' '~'-based.
        ''' </summary>
        Private Function BuildControlSearchButton() As ImageButton
            Dim button As New ImageButton()
            SearchButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "SearchButton"
            button.ImageAlign = ImageAlign.AbsMiddle
            button.ImageUrl = "/images/search.gif"
            button.CausesValidation = False
            ' The client script has no return statement, so it never cancels the click.
            ' showLoadingPanel runs and the postback then proceeds.
            button.OnClientClick = "showLoadingPanel(this);"
            Return button
        End Function

        ''' <summary>
        ''' Closes the search row and opens the "Search For" row, whose last cell holds the radio
        ''' list.
        ''' </summary>
        Private Function BuildSearchForLiteral() As LiteralControl
            Return New LiteralControl("</td>" & vbCrLf & "                    </tr>" & vbCrLf & "                    <tr>" & vbCrLf & "                        <td style=""vertical-align: middle;"">Search For</td>" & vbCrLf & "                        <td style=""width: 15px; vertical-align: top;"">&nbsp;:&nbsp;</td>" & vbCrLf & "                        <td>" & vbCrLf & "                            ")
        End Function

        ''' <summary>
        ''' Selected True makes User the initial choice. Value equals Text, so page code reading the
        ''' selected value gets "User" or "Security Group".
        ''' </summary>
        Private Function BuildUserListItem() As ListItem
            Dim item As New ListItem()
            item.Selected = True
            item.Value = "User"
            item.Text = "User"
            Return item
        End Function

        Private Function BuildSecurityGroupListItem() As ListItem
            Dim item As New ListItem()
            item.Value = "Security Group"
            item.Text = "Security Group"
            Return item
        End Function

        Private Sub BuildSearchForItems(items As ListItemCollection)
            items.Add(BuildUserListItem())
            items.Add(BuildSecurityGroupListItem())
        End Sub

        ''' <summary>
        ''' Choice between searching users and security groups. Items sit side by side, and changing
        ''' the choice posts back straight away.
        ''' </summary>
        Private Function BuildControlSearchForRadioButton() As RadioButtonList
            Dim radioList As New RadioButtonList()
            SearchForRadioButton = radioList
            radioList.ApplyStyleSheetSkin(Me)
            radioList.ID = "SearchForRadioButton"
            radioList.RepeatDirection = RepeatDirection.Horizontal
            radioList.AutoPostBack = True
            BuildSearchForItems(radioList.Items)
            Return radioList
        End Function

        ''' <summary>
        ''' Closes the form table, draws an 828-pixel rule and opens the three-column area whose
        ''' first cell is headed "Search Results".
        ''' </summary>
        Private Function BuildSearchResultsHeaderLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                    </tr>" & vbCrLf & "                   </table>" & vbCrLf & "    " & vbCrLf & "                    <div class=""line"" style=""padding-bottom: 10px; width: 828px;""></div>  " & vbCrLf & vbCrLf & "                </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr><td><br />" & vbCrLf & "                <table>" & vbCrLf & "                        <tr>" & vbCrLf & "                            <td style=""width: 240px; vertical-align: top;""><b>Search Results</b>")
        End Function

        ''' <summary>
        ''' Invisible spacer, 0 pixels wide and 16 pixels tall. It gives the header line the same
        ''' height as the 16-pixel button beside it.
        ''' </summary>
        Private Function BuildControlVertSpacingImage1() As Image
            Dim img As New Image()
            VertSpacingImage1 = img
            img.ApplyStyleSheetSkin(Me)
            img.ID = "VertSpacingImage1"
            img.ImageUrl = "~/images/spacer.gif"
            img.ImageAlign = ImageAlign.TextTop
            img.Width = New Unit(0.0, UnitType.Pixel)
            img.Height = New Unit(16.0, UnitType.Pixel)
            Return img
        End Function

        ''' <summary>
        ''' Starts disabled, so only page code can turn it on. Once enabled, OnClientClick uses
        ''' return, so if viewSecurityGroupMembership() returns false the postback is cancelled.
        ''' </summary>
        Private Function BuildControlViewDetailsButton() As ImageButton
            Dim button As New ImageButton()
            ViewDetailsButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "ViewDetailsButton"
            button.ImageUrl = "~/images/grey-view-members-16.png"
            button.ImageAlign = ImageAlign.TextTop
            button.AlternateText = "Click to view membership of the selected Security Group"
            button.Width = New Unit(16.0, UnitType.Pixel)
            button.Height = New Unit(16.0, UnitType.Pixel)
            button.CausesValidation = False
            button.OnClientClick = "return viewSecurityGroupMembership();"
            button.Enabled = False
            ' The 135-pixel left padding, set through the style attribute, moves the icon toward
            ' the right of the 240-pixel header cell.
            CType(button, IAttributeAccessor).SetAttribute("style", "padding-left: 135px;")
            Return button
        End Function

        Private Function BuildSearchResultsPanelLeadingLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "                            ")
        End Function

        Private Function BuildSearchResultsListLeadingLiteral() As LiteralControl
            Return New LiteralControl(" " & vbCrLf & "                                 ")
        End Function

        ''' <summary>
        ''' Left-hand list of search results. Its client ID is written into the head script by
        ''' RenderRadCodeBlock2, and the AddUserButton rule redraws it.
        ''' </summary>
        Private Function BuildControlSearchResultsListBox() As Telerik.Web.UI.RadListBox
            Dim listBox As New Telerik.Web.UI.RadListBox()
            SearchResultsListBox = listBox
            listBox.ApplyStyleSheetSkin(Me)
            listBox.ID = "SearchResultsListBox"
            ' Sized 369 by 240 pixels, the same as NewMembersListBox, so the two columns line up.
            listBox.Height = New Unit(369.0, UnitType.Pixel)
            listBox.Width = New Unit(240.0, UnitType.Pixel)
            listBox.Skin = "Metro"
            ' Multiple selection lets several results move in one click. Ascending sort keeps the
            ' items in alphabetical order.
            listBox.SelectionMode = Telerik.Web.UI.ListBoxSelectionMode.Multiple
            listBox.Sort = Telerik.Web.UI.RadListBoxSort.Ascending
            Return listBox
        End Function

        Private Function BuildSearchResultsListTrailingLiteral() As LiteralControl
            Return New LiteralControl("   " & vbCrLf & "                            ")
        End Function

        ''' <summary>
        ''' Ajax panel around the results list. Its three children render in this order: leading
        ''' spacing, list, trailing spacing.
        ''' </summary>
        Private Function BuildControlRadAjaxPanel1() As Telerik.Web.UI.RadAjaxPanel
            Dim panel As New Telerik.Web.UI.RadAjaxPanel()
            RadAjaxPanel1 = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "RadAjaxPanel1"
            panel.Width = New Unit(200.0, UnitType.Pixel)
            ' Top padding goes through the style attribute. RadAjaxPanel2 has no such padding.
            CType(panel, IAttributeAccessor).SetAttribute("style", "padding-top: 3px;")
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(BuildSearchResultsListLeadingLiteral())
            parser.AddParsedSubObject(BuildControlSearchResultsListBox())
            parser.AddParsedSubObject(BuildSearchResultsListTrailingLiteral())
            Return panel
        End Function

        ''' <summary>
        ''' Closes the results cell and opens the second column. A small table puts the move buttons
        ''' beside the "New Security Administrators" list.
        ''' </summary>
        Private Function BuildNewMembersHeaderLiteral() As LiteralControl
            Return New LiteralControl(" " & vbCrLf & "                            </td>" & vbCrLf & "                            <td style=""vertical-align: top;"">" & vbCrLf & "                            <table style=""border-width: 0px; vertical-align: top;"" border=""0px"" cellpadding=""0px"" cellspacing=""0px"">" & vbCrLf & "                                <tr>" & vbCrLf & "                                    <td style=""height: 18px; width: 20px; vertical-align: top;""></td>" & vbCrLf & "                                    <td></td>" & vbCrLf & "                                    <td style=""height: 18px; vertical-align: top;""><b>New Security Administrators</b></td>" & vbCrLf & vbTab & "                            </tr>" & vbCrLf & vbTab & "                            <tr>" & vbCrLf & "                                <td>" & vbCrLf & "                                    <div style=""text-align: center;"" >" & vbCrLf & "                                        ")
        End Function

        ''' <summary>
        ''' '&gt;&gt;' button that moves selected results into the new-members list. Its Ajax rule
        ''' redraws both lists and the button itself.
        ''' </summary>
        Private Function BuildControlAddUserButton() As Telerik.Web.UI.RadButton
            Dim button As New Telerik.Web.UI.RadButton()
            AddUserButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "AddUserButton"
            button.Width = New Unit(24.0, UnitType.Pixel)
            button.Height = New Unit(24.0, UnitType.Pixel)
            button.Skin = "Metro"
            button.Text = ">>"
            button.CausesValidation = False
            ' Set to True explicitly. The SearchResultsListBox rule redraws this button so that
            ' page code can change its state.
            button.Enabled = True
            CType(button, IAttributeAccessor).SetAttribute("style", "margin-bottom: 5px; padding-left: 2px;")
            Return button
        End Function

        Private Function BuildMoveButtonsSeparatorLiteral() As LiteralControl
            Return New LiteralControl("<br />" & vbCrLf & "                                        ")
        End Function

        ''' <summary>
        ''' '&lt;&lt;' button that moves items back out of the new-members list. Its Ajax rule
        ''' redraws all of MainPanel.
        ''' </summary>
        Private Function BuildControlRemoveUserButton() As Telerik.Web.UI.RadButton
            Dim button As New Telerik.Web.UI.RadButton()
            RemoveUserButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "RemoveUserButton"
            button.Width = New Unit(24.0, UnitType.Pixel)
            button.Height = New Unit(24.0, UnitType.Pixel)
            button.Skin = "Metro"
            button.Text = "<<"
            button.CausesValidation = False
            ' Same size and style as AddUserButton, so the pair stacks evenly in the centred div.
            CType(button, IAttributeAccessor).SetAttribute("style", "margin-bottom: 5px; padding-left: 2px;")
            Return button
        End Function

        ''' <summary>
        ''' Closes the button cell and opens the 240-pixel cell that holds RadAjaxPanel2.
        ''' </summary>
        Private Function BuildNewMembersCellLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                     </div>" & vbCrLf & "                                </td>" & vbCrLf & "                                <td>&nbsp;</td>" & vbCrLf & "                                <td style=""width: 240px; vertical-align: top;"">" & vbCrLf & "                                    ")
        End Function

        Private Function BuildNewMembersListLeadingLiteral() As LiteralControl
            Return New LiteralControl(" " & vbCrLf & "                                        ")
        End Function

        ''' <summary>
        ''' Right-hand list of chosen users or groups. Its client ID is read into listBox2 by the
        ''' head script.
        ''' </summary>
        Private Function BuildControlNewMembersListBox() As Telerik.Web.UI.RadListBox
            Dim listBox As New Telerik.Web.UI.RadListBox()
            NewMembersListBox = listBox
            listBox.ApplyStyleSheetSkin(Me)
            listBox.ID = "NewMembersListBox"
            listBox.Height = New Unit(369.0, UnitType.Pixel)
            listBox.Width = New Unit(240.0, UnitType.Pixel)
            listBox.Skin = "Metro"
            ' Same multiple selection and ascending sort as the results list, so items stay in
            ' alphabetical order whichever way they move.
            listBox.SelectionMode = Telerik.Web.UI.ListBoxSelectionMode.Multiple
            listBox.Sort = Telerik.Web.UI.RadListBoxSort.Ascending
            Return listBox
        End Function

        Private Function BuildNewMembersListTrailingLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                    ")
        End Function

        ''' <summary>
        ''' Ajax panel around the new-members list. Its children render as leading spacing, list,
        ''' trailing spacing.
        ''' </summary>
        Private Function BuildControlRadAjaxPanel2() As Telerik.Web.UI.RadAjaxPanel
            Dim panel As New Telerik.Web.UI.RadAjaxPanel()
            RadAjaxPanel2 = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "RadAjaxPanel2"
            panel.Width = New Unit(200.0, UnitType.Pixel)
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(BuildNewMembersListLeadingLiteral())
            parser.AddParsedSubObject(BuildControlNewMembersListBox())
            parser.AddParsedSubObject(BuildNewMembersListTrailingLiteral())
            Return panel
        End Function

        ''' <summary>
        ''' Closes the list column and opens the 350-pixel roles column. Its box is 320 by 364
        ''' pixels with overflow-y auto, so a taller tree scrolls inside it.
        ''' </summary>
        Private Function BuildRolesHeaderLiteral() As LiteralControl
            Return New LiteralControl(" " & vbCrLf & "                                </td>" & vbCrLf & vbTab & "                            </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                            </td>" & vbCrLf & "                            <td style=""width: 350px; vertical-align: top; padding-left: 10px;"">" & vbCrLf & "                                <strong>Select Roles</strong>" & vbCrLf & "                                <div style=""width: 320px; height: 364px; padding-top: 5px; overflow-y: auto; border: 1px; border-style:solid; border-color: lightgray;"">" & vbCrLf & "                                ")
        End Function

        Private Function BuildRolesTreeLeadingLiteral() As LiteralControl
            Return New LiteralControl(" " & vbCrLf & "                                " & vbCrLf & "                                    ")
        End Function

        ''' <summary>
        ''' Each child node shows Text but carries Value for code that reads checked roles. Under
        ''' the first root, Value is Text with a "PS " prefix, "RS " under the second and "PR "
        ''' under the third. For example, the label "Auditing" gives "PS Auditing" or "PR Auditing"
        ''' depending on its root.
        ''' </summary>
        Private Function BuildPsAccountDiscoveryNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Account Discovery"
            node.Value = "PS Account Discovery"
            node.ImageUrl = "~/images/black-discover-hosts-16.png"
            Return node
        End Function

        Private Function BuildPsActiveDirectoryDomainsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Active Directory Domains"
            node.Value = "PS Active Directory Domains"
            node.ImageUrl = "~/images/black-active-directory-16.png"
            Return node
        End Function

        ''' <summary>
        ''' Shares its label with a node under the third root. Only the prefix on Value tells the
        ''' two apart.
        ''' </summary>
        Private Function BuildPsAuditingNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Auditing"
            node.Value = "PS Auditing"
            node.ImageUrl = "~/images/black-auditing-16.png"
            Return node
        End Function

        ''' <summary>
        ''' Uses the same reporting icon as the Reporting node.
        ''' </summary>
        Private Function BuildPsAuditingGraphsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Auditing Graphs"
            node.Value = "PS Auditing Graphs"
            node.ImageUrl = "~/images/black-reporting-16.png"
            Return node
        End Function

        Private Function BuildPsAuthorizedWebServersNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Authorized Web Servers"
            node.Value = "PS Authorized Web Servers"
            node.ImageUrl = "~/images/black-web-servers-16.png"
            Return node
        End Function

        Private Function BuildPsBackupsAndUpgradesNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Backups and Upgrades"
            node.Value = "PS Backups and Upgrades"
            node.ImageUrl = "~/images/black-backups-16.png"
            Return node
        End Function

        Private Function BuildPsBadPasswordsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Bad Passwords"
            node.Value = "PS Bad Passwords"
            node.ImageUrl = "~/images/black-bad-passwords-16.png"
            Return node
        End Function

        Private Function BuildPsBrowserExtensionSettingsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Browser Extension Settings"
            node.Value = "PS Browser Extension Settings"
            node.ImageUrl = "~/images/black-internet-16.png"
            Return node
        End Function

        Private Function BuildPsEmailNotificationGroupsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Email Notification Groups"
            node.Value = "PS Email Notification Groups"
            node.ImageUrl = "~/images/black-notification-groups-16.png"
            Return node
        End Function

        Private Function BuildPsEmailTemplatesNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Email Templates"
            node.Value = "PS Email Templates"
            node.ImageUrl = "~/images/black-email-templates-16.png"
            Return node
        End Function

        Private Function BuildPsEmergencyAccessNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Emergency Access"
            node.Value = "PS Emergency Access"
            node.ImageUrl = "~/images/black-emergency-access-16.png"
            Return node
        End Function

        ''' <summary>
        ''' Uses the same credentials icon as the Remote Session Management node.
        ''' </summary>
        Private Function BuildPsEncryptionKeysNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Encryption Keys"
            node.Value = "PS Encryption Keys"
            node.ImageUrl = "~/images/black-credentials-16.png"
            Return node
        End Function

        Private Function BuildPsErrorConsoleNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Error Console"
            node.Value = "PS Error Console"
            node.ImageUrl = "~/images/black-warning-16.png"
            Return node
        End Function

        Private Function BuildPsExportAllPasswordsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Export All Passwords"
            node.Value = "PS Export All Passwords"
            node.ImageUrl = "~/images/black-export-16.png"
            Return node
        End Function

        ''' <summary>
        ''' Value here does not follow the label: it is "PS Menu Access", not "PS Feature Access".
        ''' Code matching roles by Value must use this string.
        ''' </summary>
        Private Function BuildPsFeatureAccessNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Feature Access"
            node.Value = "PS Menu Access"
            node.ImageUrl = "~/images/black-feature-access-16.png"
            Return node
        End Function

        Private Function BuildPsHighAvailabilityNodesNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "High Availability Nodes"
            node.Value = "PS High Availability Nodes"
            node.ImageUrl = "~/images/black-building-16.png"
            Return node
        End Function

        ''' <summary>
        ''' The ampersand is part of both Text and Value, so code matching this role must include
        ''' "&amp;".
        ''' </summary>
        Private Function BuildPsHostTypesNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Host Types & Operating Systems"
            node.Value = "PS Host Types & Operating Systems"
            node.ImageUrl = "~/images/black-hosts-os-16.png"
            Return node
        End Function

        Private Function BuildPsImagesAndAccountTypesNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Images and Account Types"
            node.Value = "PS Images and Account Types"
            node.ImageUrl = "~/images/black-custom-images-16.png"
            Return node
        End Function

        Private Function BuildPsLicenseInformationNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "License Information"
            node.Value = "PS License Information"
            node.ImageUrl = "~/images/black-licensing-16.png"
            Return node
        End Function

        Private Function BuildPsPasswordFoldersNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Password Folders"
            node.Value = "PS Password Folders"
            node.ImageUrl = "~/images/black-password-folders-16.png"
            Return node
        End Function

        Private Function BuildPsPasswordGeneratorPoliciesNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Password Generator Policies"
            node.Value = "PS Password Generator Policies"
            node.ImageUrl = "~/images/black-password-generators-16.png"
            Return node
        End Function

        Private Function BuildPsPasswordListsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Password Lists"
            node.Value = "PS Password Lists"
            node.ImageUrl = "~/images/black-password-lists-16.png"
            Return node
        End Function

        Private Function BuildPsPasswordListTemplatesNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Password List Templates"
            node.Value = "PS Password List Templates"
            node.ImageUrl = "~/images/black-password-list-templates-16.png"
            Return node
        End Function

        Private Function BuildPsPasswordStrengthPoliciesNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Password Strength Policies"
            node.Value = "PS Password Strength Policies"
            node.ImageUrl = "~/images/black-strength-policies-16.png"
            Return node
        End Function

        Private Function BuildPsPrivilegedAccountCredentialsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Privileged Account Credentials"
            node.Value = "PS Privileged Account Credentials"
            node.ImageUrl = "~/images/black-privileged-accounts-16.png"
            Return node
        End Function

        Private Function BuildPsPowerShellScriptsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "PowerShell Scripts"
            node.Value = "PS PowerShell Scripts"
            node.ImageUrl = "~/images/black-powershell-16.png"
            Return node
        End Function

        ''' <summary>
        ''' Value is "PS Remote Sessions" while the label reads "Remote Session Management".
        ''' Matching code must use the Value string.
        ''' </summary>
        Private Function BuildPsRemoteSessionsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Remote Session Management"
            node.Value = "PS Remote Sessions"
            node.ImageUrl = "~/images/black-credentials-16.png"
            Return node
        End Function

        Private Function BuildPsReportingNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Reporting"
            node.Value = "PS Reporting"
            node.ImageUrl = "~/images/black-reporting-16.png"
            Return node
        End Function

        ''' <summary>
        ''' Role for the same section whose icon heads this page's title.
        ''' </summary>
        Private Function BuildPsSecurityAdministratorsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Security Administrators"
            node.Value = "PS Security Administrators"
            node.ImageUrl = "~/images/black-security-admins-16.png"
            Return node
        End Function

        Private Function BuildPsSecurityGroupsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Security Groups"
            node.Value = "PS Security Groups"
            node.ImageUrl = "~/images/black-security-groups-16.png"
            Return node
        End Function

        Private Function BuildPsSystemSettingsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "System Settings"
            node.Value = "PS System Settings"
            node.ImageUrl = "~/images/black-system-settings-16.png"
            Return node
        End Function

        Private Function BuildPsUserAccountsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "User Accounts"
            node.Value = "PS User Accounts"
            node.ImageUrl = "~/images/black-user-accounts-16.png"
            Return node
        End Function

        Private Function BuildPsUserAccountPoliciesNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "User Account Policies"
            node.Value = "PS User Account Policies"
            node.ImageUrl = "~/images/black-user-account-policies-16.png"
            Return node
        End Function

        ''' <summary>
        ''' Adds 33 child nodes. The order of these calls is the order in which they appear under
        ''' the first root.
        ''' </summary>
        Private Sub BuildAdministrationNodes(nodes As Telerik.Web.UI.RadTreeNodeCollection)
            nodes.Add(BuildPsAccountDiscoveryNode())
            nodes.Add(BuildPsActiveDirectoryDomainsNode())
            nodes.Add(BuildPsAuditingNode())
            nodes.Add(BuildPsAuditingGraphsNode())
            nodes.Add(BuildPsAuthorizedWebServersNode())
            nodes.Add(BuildPsBackupsAndUpgradesNode())
            nodes.Add(BuildPsBadPasswordsNode())
            nodes.Add(BuildPsBrowserExtensionSettingsNode())
            nodes.Add(BuildPsEmailNotificationGroupsNode())
            nodes.Add(BuildPsEmailTemplatesNode())
            nodes.Add(BuildPsEmergencyAccessNode())
            nodes.Add(BuildPsEncryptionKeysNode())
            nodes.Add(BuildPsErrorConsoleNode())
            nodes.Add(BuildPsExportAllPasswordsNode())
            nodes.Add(BuildPsFeatureAccessNode())
            nodes.Add(BuildPsHighAvailabilityNodesNode())
            nodes.Add(BuildPsHostTypesNode())
            nodes.Add(BuildPsImagesAndAccountTypesNode())
            nodes.Add(BuildPsLicenseInformationNode())
            nodes.Add(BuildPsPasswordFoldersNode())
            nodes.Add(BuildPsPasswordGeneratorPoliciesNode())
            nodes.Add(BuildPsPasswordListsNode())
            nodes.Add(BuildPsPasswordListTemplatesNode())
            nodes.Add(BuildPsPasswordStrengthPoliciesNode())
            nodes.Add(BuildPsPrivilegedAccountCredentialsNode())
            nodes.Add(BuildPsPowerShellScriptsNode())
            nodes.Add(BuildPsRemoteSessionsNode())
            nodes.Add(BuildPsReportingNode())
            nodes.Add(BuildPsSecurityAdministratorsNode())
            nodes.Add(BuildPsSecurityGroupsNode())
            nodes.Add(BuildPsSystemSettingsNode())
            nodes.Add(BuildPsUserAccountsNode())
            nodes.Add(BuildPsUserAccountPoliciesNode())
        End Sub

        ''' <summary>
        ''' First root. Its Value "1" identifies it. Because the tree sets CheckChildNodes, checking
        ''' it checks all 33 children, and Expanded True shows them on first render.
        ''' </summary>
        Private Function BuildAdministrationRootNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Passwordstate Administration"
            node.Value = "1"
            node.ImageUrl = "~/images/black-system-settings-16.png"
            node.Expanded = True
            BuildAdministrationNodes(node.Nodes)
            Return node
        End Function

        ''' <summary>
        ''' Only child of the second root. Its Value carries the "RS " prefix.
        ''' </summary>
        Private Function BuildRsSiteLocationsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Site Locations"
            node.Value = "RS Site Locations"
            node.ImageUrl = "~/images/black-building-16.png"
            Return node
        End Function

        ''' <summary>
        ''' Adds the single node under the second root.
        ''' </summary>
        Private Sub BuildRemoteSiteNodes(nodes As Telerik.Web.UI.RadTreeNodeCollection)
            nodes.Add(BuildRsSiteLocationsNode())
        End Sub

        ''' <summary>
        ''' Second root, with Value "2". Checking it checks its one child.
        ''' </summary>
        Private Function BuildRemoteSiteRootNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Remote Site Administration"
            node.Value = "2"
            node.ImageUrl = "~/images/black-system-settings-16.png"
            node.Expanded = True
            BuildRemoteSiteNodes(node.Nodes)
            Return node
        End Function

        ''' <summary>
        ''' First of the third root's children. Their Values carry the "PR " prefix.
        ''' </summary>
        Private Function BuildPrActiveDirectoryDomainsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Active Directory Domains"
            node.Value = "PR Active Directory Domains"
            node.ImageUrl = "~/images/black-active-directory-16.png"
            Return node
        End Function

        Private Function BuildPrAuditingNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Auditing"
            node.Value = "PR Auditing"
            node.ImageUrl = "~/images/black-auditing-16.png"
            Return node
        End Function

        Private Function BuildPrAuditingGraphsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Auditing Graphs"
            node.Value = "PR Auditing Graphs"
            node.ImageUrl = "~/images/black-reporting-16.png"
            Return node
        End Function

        Private Function BuildPrBadPasswordsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Bad Passwords"
            node.Value = "PR Bad Passwords"
            node.ImageUrl = "~/images/black-bad-passwords-16.png"
            Return node
        End Function

        ''' <summary>
        ''' Label differs from the first root's "Password Strength Policies", but both use the same
        ''' strength-policy icon.
        ''' </summary>
        Private Function BuildPrPasswordPoliciesNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Password Policies"
            node.Value = "PR Password Policies"
            node.ImageUrl = "~/images/black-strength-policies-16.png"
            Return node
        End Function

        Private Function BuildPrPrivilegedAccountCredentialsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Privileged Account Credentials"
            node.Value = "PR Privileged Account Credentials"
            node.ImageUrl = "~/images/black-privileged-accounts-16.png"
            Return node
        End Function

        Private Function BuildPrReportingNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Reporting"
            node.Value = "PR Reporting"
            node.ImageUrl = "~/images/black-reporting-16.png"
            Return node
        End Function

        Private Function BuildPrSecurityGroupsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Security Groups"
            node.Value = "PR Security Groups"
            node.ImageUrl = "~/images/black-security-groups-16.png"
            Return node
        End Function

        Private Function BuildPrSystemSettingsNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "System Settings"
            node.Value = "PR System Settings"
            node.ImageUrl = "~/images/black-system-settings-16.png"
            Return node
        End Function

        Private Function BuildPrUserAccountManagementNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "User Account Management"
            node.Value = "PR User Account Management"
            node.ImageUrl = "~/images/black-user-accounts-16.png"
            Return node
        End Function

        Private Function BuildPrVerificationPoliciesNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Verification Policies"
            node.Value = "PR Verification Policies"
            node.ImageUrl = "~/images/black-user-account-policies-16.png"
            Return node
        End Function

        ''' <summary>
        ''' Adds 11 child nodes under the third root, in display order.
        ''' </summary>
        Private Sub BuildResetPortalNodes(nodes As Telerik.Web.UI.RadTreeNodeCollection)
            nodes.Add(BuildPrActiveDirectoryDomainsNode())
            nodes.Add(BuildPrAuditingNode())
            nodes.Add(BuildPrAuditingGraphsNode())
            nodes.Add(BuildPrBadPasswordsNode())
            nodes.Add(BuildPrPasswordPoliciesNode())
            nodes.Add(BuildPrPrivilegedAccountCredentialsNode())
            nodes.Add(BuildPrReportingNode())
            nodes.Add(BuildPrSecurityGroupsNode())
            nodes.Add(BuildPrSystemSettingsNode())
            nodes.Add(BuildPrUserAccountManagementNode())
            nodes.Add(BuildPrVerificationPoliciesNode())
        End Sub

        ''' <summary>
        ''' Third root, with Value "3". It is expanded at start, and checking it checks its 11
        ''' children.
        ''' </summary>
        Private Function BuildResetPortalRootNode() As Telerik.Web.UI.RadTreeNode
            Dim node As New Telerik.Web.UI.RadTreeNode()
            node.ApplyStyleSheetSkin(Me)
            node.Text = "Password Reset Portal Administration"
            node.Value = "3"
            node.ImageUrl = "~/images/black-system-settings-16.png"
            node.Expanded = True
            BuildResetPortalNodes(node.Nodes)
            Return node
        End Function

        ''' <summary>
        ''' Adds the three roots in the order they appear: first with 33 children, second with 1,
        ''' third with 11.
        ''' </summary>
        Private Sub BuildRoleRootNodes(nodes As Telerik.Web.UI.RadTreeNodeCollection)
            nodes.Add(BuildAdministrationRootNode())
            nodes.Add(BuildRemoteSiteRootNode())
            nodes.Add(BuildResetPortalRootNode())
        End Sub

        ''' <summary>
        ''' Collapsing uses the OutQuint easing over 100 milliseconds.
        ''' </summary>
        Private Sub BuildCollapseAnimation(animation As Telerik.Web.UI.AnimationSettings)
            animation.Type = Telerik.Web.UI.AnimationType.OutQuint
            animation.Duration = 100
        End Sub

        ''' <summary>
        ''' Only the duration is set for expanding, so its easing keeps the control's default while
        ''' timing matches the collapse.
        ''' </summary>
        Private Sub BuildExpandAnimation(animation As Telerik.Web.UI.AnimationSettings)
            animation.Duration = 100
        End Sub

        ''' <summary>
        ''' Role picker. Every node shows a checkbox, and CheckChildNodes makes checking a parent
        ''' check all nodes beneath it.
        ''' </summary>
        Private Function BuildControlRadTreeView1() As Telerik.Web.UI.RadTreeView
            Dim tree As New Telerik.Web.UI.RadTreeView()
            RadTreeView1 = tree
            tree.ApplyStyleSheetSkin(Me)
            tree.ID = "RadTreeView1"
            tree.Skin = "Metro"
            tree.CausesValidation = False
            tree.CheckChildNodes = True
            tree.CheckBoxes = True
            ' Highlighting is limited to one node at a time. This is separate from checking, which
            ' may cover any number of nodes.
            tree.MultipleSelect = False
            ' The browser tries these font names in the order listed.
            tree.Font.Names = New String() {"'Segoe UI'", "Tahoma", "arial", "sans-serif"}
            ' 13-pixel text, wrapped in FontUnit from a pixel Unit.
            tree.Font.Size = New FontUnit(New Unit(13.0, UnitType.Pixel))
            BuildRoleRootNodes(tree.Nodes)
            BuildCollapseAnimation(tree.CollapseAnimation)
            BuildExpandAnimation(tree.ExpandAnimation)
            Return tree
        End Function

        Private Function BuildRolesTreeTrailingLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "                                            ")
        End Function

        ''' <summary>
        ''' Ajax panel around the role tree. It has 5 pixels of top padding set through the style
        ''' attribute.
        ''' </summary>
        Private Function BuildControlRadAjaxPanel3() As Telerik.Web.UI.RadAjaxPanel
            Dim panel As New Telerik.Web.UI.RadAjaxPanel()
            RadAjaxPanel3 = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "RadAjaxPanel3"
            CType(panel, IAttributeAccessor).SetAttribute("style", "padding-top: 5px;")
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(BuildRolesTreeLeadingLiteral())
            parser.AddParsedSubObject(BuildControlRadTreeView1())
            parser.AddParsedSubObject(BuildRolesTreeTrailingLiteral())
            Return panel
        End Function

        ''' <summary>
        ''' Closes the three columns and opens an 828-pixel footer table. Its left cell holds the
        ''' status label and its right cell the links.
        ''' </summary>
        Private Function BuildStatusRowLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & vbCrLf & "                                    </div>" & vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                    </table>" & vbCrLf & "                </td>" & vbCrLf & "                </tr>" & vbCrLf & "                <tr><td>" & vbCrLf & "                <table style=""width: 828px; padding-top: 3px;"">" & vbCrLf & "                   <tr><td><div style=""text-align: left"">")
        End Function

        ''' <summary>
        ''' Status text line. It starts as "Status: " for page code to extend or replace.
        ''' </summary>
        Private Function BuildControlStatusLabel() As Label
            Dim lbl As New Label()
            StatusLabel = lbl
            lbl.ApplyStyleSheetSkin(Me)
            lbl.ID = "StatusLabel"
            lbl.Text = "Status: "
            Return lbl
        End Function

        ''' <summary>
        ''' Ends the status cell and opens the right-aligned cell for Save and Cancel.
        ''' </summary>
        Private Function BuildButtonsCellLiteral() As LiteralControl
            Return New LiteralControl("</div></td>" & vbCrLf & "                   <td><div style=""text-align: right"">" & vbCrLf & "                    ")
        End Function

        Private Function BuildSaveTextLiteral() As LiteralControl
            Return New LiteralControl("Save")
        End Function

        ''' <summary>
        ''' Save link. CausesValidation is left at its default of True, so any validators on the
        ''' page run before the click is handled, unlike for CancelButton.
        ''' </summary>
        Private Function BuildControlSaveButton() As LinkButton
            Dim button As New LinkButton()
            SaveButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "SaveButton"
            button.CssClass = "stLink2"
            Dim parser As IParserAccessor = button
            ' The visible word comes from a child literal rather than the Text property.
            parser.AddParsedSubObject(BuildSaveTextLiteral())
            Return button
        End Function

        Private Function BuildButtonsSeparatorLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "                    ")
        End Function

        Private Function BuildCancelTextLiteral() As LiteralControl
            Return New LiteralControl("Cancel")
        End Function

        ''' <summary>
        ''' Cancel link with the same stLink2 class. CausesValidation False lets it post back even
        ''' when other inputs are invalid.
        ''' </summary>
        Private Function BuildControlCancelButton() As LinkButton
            Dim button As New LinkButton()
            CancelButton = button
            button.ApplyStyleSheetSkin(Me)
            button.ID = "CancelButton"
            button.CssClass = "stLink2"
            button.CausesValidation = False
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(BuildCancelTextLiteral())
            Return button
        End Function

        ''' <summary>
        ''' Closes the footer cell, the footer table and the outer layout tables opened earlier in
        ''' MainPanel.
        ''' </summary>
        Private Function BuildTableCloseLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                       </td>" & vbCrLf & "                   </tr>" & vbCrLf & "                </table>" & vbCrLf & "                </td>" & vbCrLf & "            </tr>" & vbCrLf & "                </table>" & vbCrLf & "                </td></tr>" & vbCrLf & "        </table>" & vbCrLf & "          ")
        End Function

        ''' <summary>
        ''' Spinner shown inside RadAjaxLoadingPanel1. Its loadingImage class comes from the inline
        ''' style in the head.
        ''' </summary>
        Private Function BuildControlloadingImage1() As Image
            Dim img As New Image()
            loadingImage1 = img
            img.ApplyStyleSheetSkin(Me)
            img.ID = "loadingImage1"
            img.ImageUrl = "~/images/loading.gif"
            img.CssClass = "loadingImage"
            Return img
        End Function

        ''' <summary>
        ''' Loading panel, 220 by 300 pixels, holding loadingImage1. None of the Ajax rules built
        ''' here names it, so it shows only where page code or client script assigns it.
        ''' </summary>
        Private Function BuildControlRadAjaxLoadingPanel1() As Telerik.Web.UI.RadAjaxLoadingPanel
            Dim loadingPanel As New Telerik.Web.UI.RadAjaxLoadingPanel()
            RadAjaxLoadingPanel1 = loadingPanel
            loadingPanel.ApplyStyleSheetSkin(Me)
            loadingPanel.ID = "RadAjaxLoadingPanel1"
            loadingPanel.Width = New Unit(220.0, UnitType.Pixel)
            loadingPanel.Height = New Unit(300.0, UnitType.Pixel)
            Dim parser As IParserAccessor = loadingPanel
            parser.AddParsedSubObject(BuildControlloadingImage1())
            Return loadingPanel
        End Function

        Private Function BuildLoadingPanelsSeparatorLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "          ")
        End Function

        Private Function BuildControlloadingImage2() As Image
            Dim img As New Image()
            loadingImage2 = img
            img.ApplyStyleSheetSkin(Me)
            img.ID = "loadingImage2"
            img.ImageUrl = "~/images/loading.gif"
            img.CssClass = "loadingImage"
            Return img
        End Function

        ''' <summary>
        ''' Second loading panel, with the same size and its own spinner image.
        ''' </summary>
        Private Function BuildControlRadAjaxLoadingPanel2() As Telerik.Web.UI.RadAjaxLoadingPanel
            Dim loadingPanel As New Telerik.Web.UI.RadAjaxLoadingPanel()
            RadAjaxLoadingPanel2 = loadingPanel
            loadingPanel.ApplyStyleSheetSkin(Me)
            loadingPanel.ID = "RadAjaxLoadingPanel2"
            loadingPanel.Width = New Unit(220.0, UnitType.Pixel)
            loadingPanel.Height = New Unit(300.0, UnitType.Pixel)
            Dim parser As IParserAccessor = loadingPanel
            parser.AddParsedSubObject(BuildControlloadingImage2())
            Return loadingPanel
        End Function

        ''' <summary>
        ''' Closes the padding and inner containers opened by BuildInnerContainerLiteral.
        ''' </summary>
        Private Function BuildContainersCloseLiteral() As LiteralControl
            Return New LiteralControl("      " & vbCrLf & "       </div>" & vbCrLf & "            </div>" & vbCrLf & "      ")
        End Function

        ''' <summary>
        ''' Ajax panel that holds the whole visible body at 100% width and height. The SearchButton
        ''' and RemoveUserButton rules redraw it.
        ''' </summary>
        Private Function BuildControlMainPanel() As Telerik.Web.UI.RadAjaxPanel
            Dim panel As New Telerik.Web.UI.RadAjaxPanel()
            MainPanel = panel
            panel.ApplyStyleSheetSkin(Me)
            panel.ID = "MainPanel"
            panel.Width = New Unit(100.0, UnitType.Percentage)
            panel.Height = New Unit(100.0, UnitType.Percentage)
            panel.CssClass = "mainPanel"
            ' Adds 38 children. Many literals carry half-open tags, so the order of these calls
            ' decides whether the emitted HTML nests correctly.
            Dim parser As IParserAccessor = panel
            parser.AddParsedSubObject(BuildInnerContainerLiteral())
            parser.AddParsedSubObject(BuildControlImage2())
            parser.AddParsedSubObject(BuildTitleTextLiteral())
            parser.AddParsedSubObject(BuildControlRadCodeBlock1())
            parser.AddParsedSubObject(BuildSiteLocationLiteral())
            parser.AddParsedSubObject(BuildControlSites())
            parser.AddParsedSubObject(BuildSearchLabelCellLiteral())
            parser.AddParsedSubObject(BuildControlLabel1())
            parser.AddParsedSubObject(BuildSearchTextCellLiteral())
            parser.AddParsedSubObject(BuildControlSearchTextBox())
            parser.AddParsedSubObject(BuildSearchSpacerLiteral())
            parser.AddParsedSubObject(BuildControlSearchButton())
            parser.AddParsedSubObject(BuildSearchForLiteral())
            parser.AddParsedSubObject(BuildControlSearchForRadioButton())
            parser.AddParsedSubObject(BuildSearchResultsHeaderLiteral())
            parser.AddParsedSubObject(BuildControlVertSpacingImage1())
            parser.AddParsedSubObject(BuildControlViewDetailsButton())
            parser.AddParsedSubObject(BuildSearchResultsPanelLeadingLiteral())
            parser.AddParsedSubObject(BuildControlRadAjaxPanel1())
            parser.AddParsedSubObject(BuildNewMembersHeaderLiteral())
            parser.AddParsedSubObject(BuildControlAddUserButton())
            parser.AddParsedSubObject(BuildMoveButtonsSeparatorLiteral())
            parser.AddParsedSubObject(BuildControlRemoveUserButton())
            parser.AddParsedSubObject(BuildNewMembersCellLiteral())
            parser.AddParsedSubObject(BuildControlRadAjaxPanel2())
            parser.AddParsedSubObject(BuildRolesHeaderLiteral())
            parser.AddParsedSubObject(BuildControlRadAjaxPanel3())
            parser.AddParsedSubObject(BuildStatusRowLiteral())
            parser.AddParsedSubObject(BuildControlStatusLabel())
            parser.AddParsedSubObject(BuildButtonsCellLiteral())
            parser.AddParsedSubObject(BuildControlSaveButton())
            parser.AddParsedSubObject(BuildButtonsSeparatorLiteral())
            parser.AddParsedSubObject(BuildControlCancelButton())
            parser.AddParsedSubObject(BuildTableCloseLiteral())
            parser.AddParsedSubObject(BuildControlRadAjaxLoadingPanel1())
            parser.AddParsedSubObject(BuildLoadingPanelsSeparatorLiteral())
            parser.AddParsedSubObject(BuildControlRadAjaxLoadingPanel2())
            parser.AddParsedSubObject(BuildContainersCloseLiteral())
            Return panel
        End Function

        ''' <summary>
        ''' Closes the outer container div opened by BuildOuterContainerLiteral.
        ''' </summary>
        Private Function BuildOuterContainerCloseLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "    </div>" & vbCrLf & "    ")
        End Function

        ''' <summary>
        ''' Server form. Every control built under it posts back through it, with the script manager
        ''' placed first among its children.
        ''' </summary>
        Private Function BuildControlform1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(BuildFormLeadingLiteral())
            parser.AddParsedSubObject(BuildControlRadScriptManager1())
            parser.AddParsedSubObject(BuildScriptManagerTrailingLiteral())
            parser.AddParsedSubObject(BuildControlRadAjaxManager1())
            parser.AddParsedSubObject(BuildOuterContainerLiteral())
            parser.AddParsedSubObject(BuildControlMainPanel())
            parser.AddParsedSubObject(BuildOuterContainerCloseLiteral())
            Return form
        End Function

        ''' <summary>
        ''' Closes the body and the html element opened in the first literal.
        ''' </summary>
        Private Function BuildDocumentCloseLiteral() As LiteralControl
            Return New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>")
        End Function

        ''' <summary>
        ''' Called once per instance by FrameworkInitialize with the page itself. It adds the five
        ''' top-level children in render order.
        ''' </summary>
        Private Sub BuildControlTree(page As admin_securityadmins_add_aspx)
            ' Always encrypts view state in every response, whatever the controls request.
            page.ViewStateEncryptionMode = ViewStateEncryptionMode.Always
            ' Runs before any control is created, so the page's culture settings are already in
            ' place while the tree is built.
            InitializeCulture()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(BuildDocTypeLiteral())
            parser.AddParsedSubObject(BuildControlHead1())
            parser.AddParsedSubObject(BuildBodyOpenLiteral())
            parser.AddParsedSubObject(BuildControlform1())
            parser.AddParsedSubObject(BuildDocumentCloseLiteral())
        End Sub

        ''' <summary>
        ''' Order matters here. The base runs first, the resource pointer must be set before
        ''' RenderRadCodeBlock2 writes from it, the tree is built, dependencies are attached and
        ''' input validation is switched on.
        ''' </summary>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Gives this instance the shared resource, with a maximum offset of 0.
            Me.SetStringResourcePointer(stringResource, 0)
            BuildControlTree(Me)
            ' Attaches the shared dependency list built in the constructor to this instance.
            Me.AddWrappedFileDependencies(fileDependencies)
            ' Turns on request validation. Form values, query string and cookies are checked when
            ' first read, so a search text such as "<b>" would raise
            ' HttpRequestValidationException.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Fixed hash that identifies this page type. ASP.NET ties the page's view state to this
        ''' value, so changing it makes view state posted earlier fail to load.
        ''' </summary>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1790768681
        End Function

        ''' <summary>
        ''' Hands the request to the base page, which runs the full page life cycle, including
        ''' FrameworkInitialize.
        ''' </summary>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
