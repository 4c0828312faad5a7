' Drives the add-folder page as ./start serves it; each test arranges the database and opens a new session.
Public Class AddFolderTests

    Private Const Page As String = "/passwords/shared/addfolder.aspx"
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test has its own cookies and thus its own
    ''' session.
    ''' </summary>
    Private ReadOnly Browser As New PageSession

    Public Sub New()
        ' RESTART IDENTITY makes the first folder and the first site ID 1 in every test, which the
        ' asserts rely on; Settings keeps one row of column defaults, the row that
        ' QuerySessionStatus reads.
        PageSession.Sql("TRUNCATE SiteLocations, PasswordLists, PasswordListPermissions, TreeViewState RESTART IDENTITY; DELETE FROM Settings; INSERT INTO Settings DEFAULT VALUES")
    End Sub

    ' A folder under the home folder for user1 with the given rights, and one row a setting to change.
    Private Shared Function AddParent(ByVal permissions As String, Optional ByVal isFolder As Boolean = True, Optional ByVal siteID As Integer = 0) As Integer
        Dim id As Integer = PageSession.Sql("INSERT INTO PasswordLists (PasswordList, IsFolder, PropagatePermissions, SiteID) VALUES ('Parent', @p0, true, @p1) RETURNING PasswordListID", isFolder, siteID)
        ' The TreeViewState row has no ParentID, so UpdateTreePath stops at this folder; the 'V'
        ' row for user2 shows whether a clone copies users beyond the signed-in one.
        PageSession.Sql("INSERT INTO TreeViewState (PasswordListID) VALUES (@p0); INSERT INTO PasswordListPermissions VALUES (@p0, 'user1', @p1), (@p0, 'user2', 'V')", id, permissions)
        Return id
    End Function

    Private Shared Function Folder(ByVal column As String, Optional ByVal name As String = "Web") As String
        ' LEFT JOIN keeps a folder with no tree row; with no folder of that name Sql returns
        ' Nothing and Convert.ToString gives "", which is how a refused save shows.
        Return Convert.ToString(PageSession.Sql("SELECT " & column & "::text FROM PasswordLists p LEFT JOIN TreeViewState t USING (PasswordListID) WHERE PasswordList = @p0", name))
    End Function

    <Fact>
    Public Sub OpensWithTheSiteLocations()
        PageSession.Sql("INSERT INTO SiteLocations (SiteLocation) VALUES ('London')")
        Assert.Equal(HttpStatusCode.OK, Browser.Get(Page & "?NodeID=0").StatusCode)
        ' Internal, with value 0, comes before London as site 1.
        Assert.Matches("<option [^>]*value=""0"">Internal</option>\s*<option value=""1"">London</option>", Browser.Html)
    End Sub

    <Fact>
    Public Sub SavesATopLevelFolder()
        PageSession.Sql("INSERT INTO SiteLocations (SiteLocation) VALUES ('London')")
        Browser.Get(Page & "?NodeID=0")
        Browser.PostBack("SaveButton", "Folder", "Web", "Description", "Servers", "PreventDragDrop", "True", "AllowPermissionProp", "True",
                         "RadEditor1", "<b>Read me</b>", "Sites", "1", "APIKey", "key", "APIAllowedIPRanges", "127.0.0.1")
        ' The row's columns in table order, then ParentID 0 and Expanded; the cookie is just "1"
        ' for a top-level folder.
        Assert.Equal("(1,Web,Servers,t,t,t,t,f,""<b>Read me</b>"",1,key,127.0.0.1,0,t)", Folder("(p.*, t.ParentID, t.Expanded)"))
        Assert.Equal("A", CStr(PageSession.Sql("SELECT Permissions FROM PasswordListPermissions WHERE PasswordListID = 1 AND UserID = 'user1'")))
        Assert.Contains("FolderSaved(1, 'True');", Browser.Html)
        Assert.Equal("1", Browser.Cookies.GetCookies(Browser.Url)("TreePath").Value)
    End Sub

    <Fact>
    Public Sub SavesUnderAPropagatingFolderWithItsSiteAndPermissions()
        PageSession.Sql("INSERT INTO SiteLocations (SiteLocation) VALUES ('London'), ('Paris')")
        Dim parent As Integer = AddParent("M", siteID:=2)
        Browser.Get(Page & "?NodeID=" & parent)
        ' A propagating parent fixes the site: the list is disabled on the parent's site 2, and
        ' the new folder 2 inherits, takes site 2, and has the 'A' that AddFolder gave user1
        ' overwritten by the parent's 'M'.
        Assert.Contains("disabled", Browser.Tag("Sites"))
        Assert.Equal("2", Browser.Selected("Sites"))
        Browser.PostBack("SaveButton", "Folder", "Web")
        Assert.Equal("(t,2,1)", Folder("(InheritPermissions, SiteID, ParentID)"))
        Assert.Equal("user1 M, user2 V", CStr(PageSession.Sql("SELECT string_agg(UserID || ' ' || Permissions, ', ' ORDER BY UserID) FROM PasswordListPermissions WHERE PasswordListID = 2")))
        Assert.Equal("1/2", Browser.Cookies.GetCookies(Browser.Url)("TreePath").Value)
    End Sub

    <Fact>
    Public Sub SaveAndAddKeepsThePageForTheNextFolder()
        Browser.Get(Page & "?NodeID=0")
        Browser.PostBack("SaveAddButton", "Folder", "Web", "Description", "Servers")
        Assert.Contains("FolderSaved(1, 'False');", Browser.Html)
        Assert.Equal("", Browser.Value("Folder") & Browser.Value("Description"))
        Assert.Equal("0", Folder("ParentID"))

        ' A save goes only under the folder that the page was opened for and checked.
        Dim guest As Integer = AddParent("G")
        ' Only the address changes, not the form, so the next postback sends the form checked for
        ' the home folder to the guest folder's address.
        Browser.Url = New Uri(Browser.Url, "?NodeID=" & guest)
        Browser.PostBack("SaveAddButton", "Folder", "Web2")
        Assert.Equal("/help/preventaddfolder.aspx", Browser.Url.AbsolutePath)
        Browser.Get(Page)
        ' Without NodeID, a posted HiddenSelectedTreeNode naming the guest folder is refused as
        ' well, and Web2 is never saved.
        Browser.PostBack("SaveButton", "Folder", "Web2", "HiddenSelectedTreeNode", CStr(guest))
        Assert.Equal("/help/preventaddfolder.aspx", Browser.Url.AbsolutePath)
        Assert.Equal("", Folder("ParentID", "Web2"))
    End Sub

    <Fact>
    Public Sub GeneratesANewAPIKeyEachTime()
        Browser.Get(Page & "?NodeID=0")
        Browser.PostBack("GenerateNewKeyButton")
        Dim first As String = Browser.Value("APIKey")
        Browser.PostBack("GenerateNewKeyButton")
        ' 32 lower-case hexadecimal characters, different on each press.
        Assert.Matches("^[0-9a-f]{32}$", first)
        Assert.NotEqual(first, Browser.Value("APIKey"))
    End Sub

    <Fact>
    Public Sub AlertsOnAnEmptyFolderName()
        Browser.Get(Page & "?NodeID=0")
        Browser.PostBack("SaveButton", "Folder", "")
        Assert.Contains("alert(""Folder Name Is a Required Field."");", Browser.Html)
        ' The alert comes from RadAjaxManager.Alert with the message JSON-encoded, and nothing is
        ' written.
        Assert.Equal(0L, CLng(PageSession.Sql("SELECT count(*) FROM PasswordLists")))
    End Sub

    <Fact>
    Public Sub PermissionsNotSetByHandCannotPropagate()
        Browser.Get(Page & "?NodeID=0")
        ' The target is the second radio of ManualFolderPermissions; choosing not to set
        ' permissions by hand disables the first propagate option and checks the second.
        Browser.PostBack("ManualFolderPermissions$1", "ManualFolderPermissions", "False", "AllowPermissionProp", "True")
        Assert.Contains("disabled", Browser.Tag("AllowPermissionProp_0"))
        Assert.Contains("checked", Browser.Tag("AllowPermissionProp_1"))
    End Sub

    <Fact>
    Public Sub RefusesWhereNoFolderMayBeAdded()
        PageSession.Sql("UPDATE Settings SET NestedPasswordLists = false, CreateFoldersPasswordsHome = false")
        Browser.Get(Page & "?NodeID=" & AddParent("A", isFolder:=False))
        Assert.Equal("/help/nonfolder.aspx", Browser.Url.AbsolutePath)
        Browser.Get(Page & "?NodeID=0")
        Assert.Equal("/help/preventaddfolderhome.aspx", Browser.Url.AbsolutePath)
        Dim noRights As Integer = AddParent("A")
        PageSession.Sql("DELETE FROM PasswordListPermissions WHERE PasswordListID = @p0 AND UserID = 'user1'", noRights)
        Browser.Get(Page & "?NodeID=" & noRights)
        Assert.Equal("/help/preventaddfolder.aspx", Browser.Url.AbsolutePath)

        PageSession.Sql("UPDATE Settings SET PassiveNode = true")
        ' Settings are read into the session only when it starts, so the changed PassiveNode needs
        ' a new PageSession to take effect.
        Dim passive As New PageSession
        passive.Get(Page & "?NodeID=" & AddParent("A"))
        Assert.Contains("stLink2_Disabled", passive.Tag("SaveButton"))
        Assert.Contains("stLink2_Disabled", passive.Tag("SaveAddButton"))
    End Sub

    <Fact>
    Public Sub GuestRightsOnTheParentAreNamedOnTheRefusal()
        Browser.Get(Page & "?NodeID=" & AddParent("G"))
        ' A 'G' on the parent leads to the error page, which names the permission as Guest.
        Assert.Equal("/error/parentfolderpermissions.aspx", Browser.Url.AbsolutePath)
        Assert.Contains(">Guest</span>", Browser.Html)
    End Sub

End Class
