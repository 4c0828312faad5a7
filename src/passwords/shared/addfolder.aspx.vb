Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports Telerik.Web.UI
Imports Passwordstate

Partial Class passwords_shared_addfolder
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Runs its checks only on the first GET; postbacks from the save buttons rely on the session
    ''' values and the control visibility set here. Each failed check ends the request through
    ''' Response.Redirect, so later steps never run for a refused user.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Page.IsPostBack Then

            Common.QuerySessionStatus(Me.Page.Request.Url.AbsolutePath)
            ' Cleared before any check so that a redirect below leaves no parent ID from an
            ' earlier visit; RefuseUncheckedParent then turns away any save that was not preceded
            ' by a load that passed every check.
            Session.Remove("AddFolderParentID")

            litHead.Text = System.Environment.NewLine & Common.ReturnCSSStyling()

            Dim addingToHomeFolder As Boolean = False
            ' Reset on each first load so a value from an earlier page visit cannot carry over;
            ' the home folder path keeps it False.
            Session("InheritingPermissions") = False

            ' Fills the site combo before the parent's site is looked up further down, because
            ' that lookup selects an item by value and needs the items to exist.
            QuerySites()


            ' Check to see if adding folder to "Home Folder"
            If Not Request.QueryString("NodeID") = "" Then
                ' A NodeID of "0" means the new folder goes at the top of the user's home folder,
                ' where permissions are set by hand instead of inherited.
                If Request.QueryString("NodeID") = "0" Then
                    addingToHomeFolder = True
                End If

                ' When nested password lists are turned off, a folder may only be added beneath
                ' another folder, so a non-folder target is sent to a help page.
                If Session("NestedPasswordLists") = False Then
                    If Not PasswordList.CheckIfFolder(Request.QueryString("NodeID")) Then Response.Redirect("/help/nonfolder.aspx")
                End If
            Else
                ' Without a NodeID in the query string, the target comes from the session's
                ' current PasswordListID; the same two-way choice repeats in every later lookup.
                If Session("PasswordListID") = "0" Then
                    addingToHomeFolder = True
                End If

                If Session("NestedPasswordLists") = False Then
                    If Not PasswordList.CheckIfFolder(Session("PasswordListID")) Then Response.Redirect("/help/nonfolder.aspx")
                End If
            End If


            ' Check to see if permissions have been inherited or not - if so, remove buttons that allow setting of permissions
            ' Also - is this person allow to create folders / passwords in their "Home Folder"?
            If addingToHomeFolder = True Then

                FolderPermissionsDescriptionDiv.Visible = True
                ManualFolderPermissionsDiv.Visible = True
                PropagatePermissionsDiv.Visible = True
                InheritPermissionsDiv.Visible = False

                ' The session value is compared as the string "False", so any other value lets the
                ' home folder add go ahead.
                If Session("CreateFoldersPasswordsHome") = "False" Then
                    Response.Redirect("/help/preventaddfolderhome.aspx")
                End If

            Else
                ' Inheriting is assumed first; the query rows below overwrite it, and if no rows
                ' come back it stays True.
                Session("InheritingPermissions") = True
                Dim dt As New DataTable
                If Not Request.QueryString("NodeID") = "" Then
                    dt = PasswordList.QueryParentFolderPropagatingPermissions(Request.QueryString("NodeID"), True)
                Else
                    dt = PasswordList.QueryParentFolderPropagatingPermissions(Session("PasswordListID"), True)
                End If
                If dt.Rows.Count = 0 Then
                    ' nothing to see here.....
                Else
                    ' With several rows, the values from the last row are the ones left in
                    ' session.
                    For Each dr As DataRow In dt.Rows
                        Session("InheritingPermissions") = dr("PropagatePermissions")
                        Session("TopLevelFolderID") = dr("PasswordListID")
                    Next
                End If
                dt.Dispose()

                ' Inheriting parents show only the inherit notice, while non-inheriting parents
                ' offer manual permissions and propagation.
                If Session("InheritingPermissions") = True Then
                    FolderPermissionsDescriptionDiv.Visible = False
                    ManualFolderPermissionsDiv.Visible = False
                    PropagatePermissionsDiv.Visible = False
                    InheritPermissionsDiv.Visible = True
                Else
                    FolderPermissionsDescriptionDiv.Visible = False
                    ManualFolderPermissionsDiv.Visible = True
                    PropagatePermissionsDiv.Visible = True
                    InheritPermissionsDiv.Visible = False
                End If


                '' Check to see if there are any folders the person can create the current folder in
                If Not Request.QueryString("NodeID") = "" Then
                    If Not PasswordList.CheckPasswordListRights(Request.QueryString("NodeID")) Then
                        Response.Redirect("/help/preventaddfolder.aspx")
                    End If
                Else
                    If Not PasswordList.CheckPasswordListRights(Session("PasswordListID")) Then
                        Response.Redirect("/help/preventaddfolder.aspx")
                    End If
                End If

            End If

            ' These two switches run after both branches, so they override whatever visibility was
            ' set above.
            If Session("ShowManageFolderPermissions") = False Then
                ManageFolderPermissionsDiv.Visible = False
            End If

            If Session("AllowPermissionProp") = False Then
                FolderPermissionsDescriptionDiv.Visible = False
                PropagatePermissionsDiv.Visible = False
                InheritPermissionsDiv.Visible = False
            End If


            If addingToHomeFolder = False Then

                ' set the Site Location to the same as the parent folder - if it is an internal folder, then just leave the internal option
                Dim siteIDValue As String = ""
                If Not Request.QueryString("NodeID") = "" Then
                    siteIDValue = PasswordList.QueryParentFolderSiteID(Request.QueryString("NodeID"), True)
                Else
                    siteIDValue = PasswordList.QueryParentFolderSiteID(Session("PasswordListID"), True)
                End If

                ' A site ID of "0" is the Internal entry added by QuerySites, so the combo stays
                ' editable with Internal preselected; any other site is locked to match the
                ' parent.
                If siteIDValue <> "0" Then
                    Sites.SelectedValue = siteIDValue
                    Sites.Enabled = False
                    Sites.ToolTip = "You cannot change the Site Location, as the Parent Folder already has the Site Location set."
                End If

            End If


            If addingToHomeFolder = False Then

                ' Work out permissions here, and send back to UI

                Dim pldt As New DataTable
                Dim folderPermissions As String = ""
                If Not Request.QueryString("NodeID") = "" Then
                    pldt = PasswordList.CheckPasswordListFolderPermission(Request.QueryString("NodeID"))
                Else
                    pldt = PasswordList.CheckPasswordListFolderPermission(Session("PasswordListID"))
                End If
                If pldt.Rows.Count = 0 Then
                    ' nothing to see here.....
                Else
                    ' Only the last row's Permissions code is kept; an empty result leaves it as
                    ' "", which matches none of the checks below.
                    For Each pldr As DataRow In pldt.Rows
                        folderPermissions = pldr("Permissions")
                    Next
                End If
                pldt.Dispose()

                Dim permission As String = ""
                ' A "G" code blocks the add outright, whatever the user's other settings.
                If folderPermissions = "G" Then
                    permission = "Guest"
                    Response.Redirect("/error/parentfolderpermissions.aspx?Permissions=" & permission)
                End If

                ' Expects a "View:Modify" pair such as "True:False", which gives parentFolderView
                ' "True" and parentFolderModify "False"; a value with no colon would fail on s(1).
                Dim s() As String = Session("CreateFParentAccess").Split(New Char() {":"c})
                Dim parentFolderView As String = s(0)
                Dim parentFolderModify As String = s(1)

                ' Example: code "V" with the pair "False:True" redirects with Permissions=View,
                ' while code "M" with the same pair passes.
                If folderPermissions = "V" And parentFolderView = "False" Then
                    permission = "View"
                    Response.Redirect("/error/parentfolderpermissions.aspx?Permissions=" & permission)
                End If
                If folderPermissions = "M" And parentFolderModify = "False" Then
                    permission = "Modify"
                    Response.Redirect("/error/parentfolderpermissions.aspx?Permissions=" & permission)
                End If


            End If

            ' Both save buttons are disabled, and their client click handlers are cleared so no
            ' script still fires on click.
            If Session("PassiveNode") = True Then
                SaveButton.Enabled = False
                SaveButton.OnClientClick = Nothing
                SaveButton.CssClass = "stLink2_Disabled"
                SaveAddButton.Enabled = False
                SaveAddButton.OnClientClick = Nothing
                SaveAddButton.CssClass = "stLink2_Disabled"
            End If

            ' The folder that passed the checks above: the only one a save may add the folder under
            Session("AddFolderParentID") = If(Request.QueryString("NodeID") = "", Session("PasswordListID"), Request.QueryString("NodeID"))

        End If
    End Sub

    Protected Sub GenerateNewKeyButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles GenerateNewKeyButton.Click
        ' Fills the API key box with a newly generated value; nothing is stored until a save
        ' button is pressed.
        APIKey.Text = RandomPassword.Generate(True, False, 32, 32, False, False, True, False, False, True, "abcdef", False, "", 1, 8, "P", "D", 0, "", False, "")
    End Sub


    ''' <summary>
    ''' Adds rows at a rising index so the combo keeps the database order, then puts Internal (value
    ''' "0", selected) at index 0 above them.
    ''' </summary>
    Sub QuerySites()

        Dim dt As DataTable = SiteLocation.QuerySiteLocations(New String() {""})
        Dim counter As Integer = 0

        For Each dr As DataRow In dt.Rows
            Dim siteItem As New Telerik.Web.UI.RadComboBoxItem
            ' The loop below loads the combo box with the site locations from the database
            siteItem.Text = dr("SiteLocation").ToString
            siteItem.Value = dr("SiteID")
            Sites.Items.Insert(counter, siteItem)
            counter = counter + 1
        Next

        ' Add the Internal item to the top of the list
        Dim internalItem As New Telerik.Web.UI.RadComboBoxItem
        internalItem.Text = "Internal"
        internalItem.Value = "0"
        internalItem.Selected = True
        Sites.Items.Insert(0, internalItem)

        ' Bind the combo box
        Sites.DataBind()

        dt.Dispose()

    End Sub


    ' Sends a save away unless its parent (NodeID, else the hidden tree node) is the folder that the first load checked
    Sub RefuseUncheckedParent()
        ' Uses the same source order as the save handlers: NodeID from the query string, else the
        ' hidden tree node text.
        Dim parentID As String = If(Request.QueryString("NodeID") = "", HiddenSelectedTreeNode.Text, Request.QueryString("NodeID"))
        ' Val compares the IDs as numbers. For example, a load with NodeID=12 stores 12, and a
        ' save whose hidden node reads "15" with no NodeID gives 15 <> 12, so it is redirected.
        If Session("AddFolderParentID") Is Nothing OrElse Val(parentID) <> Val(Session("AddFolderParentID")) Then Response.Redirect("/help/preventaddfolder.aspx")
    End Sub


    ''' <summary>
    ''' The name check comes before RefuseUncheckedParent, so an empty name only raises an alert and
    ''' the page stays open.
    ''' </summary>
    Protected Sub SaveButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveButton.Click

        ' Force the user to add a name for the folder
        If Folder.Text = "" Then
            RadAjaxManager1.Alert("Folder Name Is a Required Field.")
            Exit Sub
        End If

        RefuseUncheckedParent()

        ' AddFolder returns the new folder's ID, which every later call in this handler keys on.
        Dim intReturn As Integer = PasswordList.AddFolder(Folder.Text, Description.Text, Convert.ToBoolean(PreventDragDrop.SelectedValue), Convert.ToBoolean(ManualFolderPermissions.SelectedValue), Convert.ToBoolean(AllowPermissionProp.SelectedValue), RadEditor1.Content, Sites.SelectedValue, APIKey.Text, APIAllowedIPRanges.Text)
        ' The permissions are cloned from the top-level folder recorded at load, not from the
        ' direct parent.
        If Session("InheritingPermissions") = True Then
            PasswordList.SetPasswordListInheritPermissions(intReturn)
            PasswordList.CloneFolderPermissions(Session("TopLevelFolderID"), Folder.Text, intReturn, True)
        End If

        If Not Request.QueryString("NodeID") = "" Then
            PasswordList.AddTreeViewStateRecord(intReturn, Request.QueryString("NodeID"))
            ' ParentNodeID is set only when load-on-demand is the string "True".
            If Session("PasswordsLoadOnDemand") = "True" Then Session("ParentNodeID") = Request.QueryString("NodeID")
        Else
            PasswordList.AddTreeViewStateRecord(intReturn, HiddenSelectedTreeNode.Text)
            If Session("PasswordsLoadOnDemand") = "True" Then Session("ParentNodeID") = HiddenSelectedTreeNode.Text
        End If

        ' Expand the Node
        PasswordList.UpdateTreeViewExpandStatus(intReturn, True)

        ' Put New ID into Session State variable 
        Session("PasswordListID") = intReturn

        ' Update Tree Path in Cookie
        PasswordList.UpdateTreePath(intReturn)

        ' Example: new ID 57 gives "FolderSaved(57, 'True');"; the "add another" path passes
        ' 'False' instead.
        Dim s As String = "FolderSaved(" & intReturn & ", 'True');"
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "CloseWindow", s, True)
    End Sub


    ''' <summary>
    ''' Follows the same steps as SaveButton_Click but leaves PasswordListID alone and clears the
    ''' fields, so AddFolderParentID still matches the next save under the same parent.
    ''' </summary>
    Protected Sub SaveAddButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveAddButton.Click

        ' Force the user to add a name for the folder
        If Folder.Text = "" Then
            RadAjaxManager1.Alert("Folder Name is a Required Field.")
            Exit Sub
        End If

        RefuseUncheckedParent()

        Dim intReturn As Integer = PasswordList.AddFolder(Folder.Text, Description.Text, Convert.ToBoolean(PreventDragDrop.SelectedValue), Convert.ToBoolean(ManualFolderPermissions.SelectedValue), Convert.ToBoolean(AllowPermissionProp.SelectedValue), RadEditor1.Content, Sites.SelectedValue, APIKey.Text, APIAllowedIPRanges.Text)
        If Session("InheritingPermissions") = True Then
            PasswordList.SetPasswordListInheritPermissions(intReturn)
            PasswordList.CloneFolderPermissions(Session("TopLevelFolderID"), Folder.Text, intReturn, True)
        End If

        If Not Request.QueryString("NodeID") = "" Then
            PasswordList.AddTreeViewStateRecord(intReturn, Request.QueryString("NodeID"))
        Else
            PasswordList.AddTreeViewStateRecord(intReturn, HiddenSelectedTreeNode.Text)
        End If

        ' Expand the Node
        If Not HiddenSelectedTreeNode.Text = "0" Then
            If Not Request.QueryString("NodeID") = "" Then
                PasswordList.UpdateTreeViewExpandStatus(Request.QueryString("NodeID"), True)
            Else
                PasswordList.UpdateTreeViewExpandStatus(HiddenSelectedTreeNode.Text, True)
            End If
        End If

        ' Update Tree Path in Cookie
        PasswordList.UpdateTreePath(intReturn)

        ' Only the name and description are cleared; the other inputs keep their values for the
        ' next folder.
        Folder.Text = ""
        Description.Text = ""

        Dim s As String = "FolderSaved(" & intReturn & ", 'False');"
        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "CloseWindow", s, True)

    End Sub


    Protected Sub ManualFolderPermissions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ManualFolderPermissions.SelectedIndexChanged

        ' When manual permissions are off, propagation is forced to False and locked, so the save
        ' handlers pass False for it.
        If CType(ManualFolderPermissions.SelectedValue, Boolean) = True Then
            AllowPermissionProp.Enabled = True
        Else
            AllowPermissionProp.SelectedValue = False
            AllowPermissionProp.Enabled = False
        End If

    End Sub


End Class
