Namespace Passwordstate

    ' Password lists and folders, their permissions for the signed-in user, and their place in the tree.
    ' IDs come in as the pages hand them: query string text, session values or numbers; "" is the home folder, 0.
    Public Class PasswordList

        ''' <summary>
        ''' Val reads the leading number of the text, so "" and Nothing give 0 (the home folder),
        ''' "12" gives 12 and text without leading digits gives 0; CInt then rounds a fraction,
        ''' "3.7" to 4.
        ''' </summary>
        Private Shared Function ToID(ByVal id As Object) As Integer
            Return CInt(Val(Convert.ToString(id)))
        End Function

        ''' <summary>
        ''' The value that Common.QuerySessionStatus sets; with none it is Nothing, sent as NULL,
        ''' and UserID = NULL matches no permission row.
        ''' </summary>
        Private Shared Function UserID() As String
            Return CStr(HttpContext.Current.Session("UserID"))
        End Function

        ' The ID where a branch's search starts: id itself, or with includeSelf False its parent.
        Private Const StartID As String = "(CASE WHEN @includeSelf THEN @id ELSE (SELECT ParentID FROM TreeViewState WHERE PasswordListID = @id) END)"

        Public Shared Function CheckIfFolder(ByVal passwordListID As Object) As Boolean
            ' 0 counts as a folder with no lookup; any other ID needs a PasswordLists row with
            ' IsFolder, so an unknown ID gives False.
            Return Scalar("SELECT @id = 0 OR EXISTS (SELECT 1 FROM PasswordLists WHERE PasswordListID = @id AND IsFolder)", "id", ToID(passwordListID))
        End Function

        ' Whether the signed-in user holds any permission on it.
        Public Shared Function CheckPasswordListRights(ByVal passwordListID As Object) As Boolean
            ' Any row counts, whatever its letter, so a 'G' row passes here too.
            Using dt As DataTable = CheckPasswordListFolderPermission(passwordListID)
                Return dt.Rows.Count > 0
            End Using
        End Function

        Public Shared Function CheckPasswordListFolderPermission(ByVal passwordListID As Object) As DataTable
            ' At most one row, since the ON CONFLICT (PasswordListID, UserID) in
            ' CloneFolderPermissions needs a unique index on that pair.
            Return Query("SELECT Permissions FROM PasswordListPermissions WHERE PasswordListID = @id AND UserID = @userID", "id", ToID(passwordListID), "userID", UserID())
        End Function

        ' The folder whose permissions the branch uses: the first, going up the tree, that does not inherit them.
        Public Shared Function QueryParentFolderPropagatingPermissions(ByVal passwordListID As Object, ByVal includeSelf As Boolean) As DataTable
            ' The walk starts at StartID and climbs through TreeViewState to each parent while the
            ' current row inherits, so it stops at the first row that does not, the only one the
            ' final SELECT keeps. Example: folder 5 inherits and its parent 3 does not; with
            ' includeSelf True the branch is 5 then 3, and 3 comes back. If every row on the way
            ' up inherits, or the start ID has no row, the table is empty.
            Return Query("WITH RECURSIVE branch AS (" &
                         "SELECT PasswordListID, PropagatePermissions, InheritPermissions FROM PasswordLists WHERE PasswordListID = " & StartID &
                         " UNION ALL SELECT p.PasswordListID, p.PropagatePermissions, p.InheritPermissions FROM branch b" &
                         " JOIN TreeViewState t ON t.PasswordListID = b.PasswordListID JOIN PasswordLists p ON p.PasswordListID = t.ParentID WHERE b.InheritPermissions)" &
                         " SELECT PasswordListID, PropagatePermissions FROM branch WHERE NOT InheritPermissions",
                         "id", ToID(passwordListID), "includeSelf", includeSelf)
        End Function

        Public Shared Function QueryParentFolderSiteID(ByVal passwordListID As Object, ByVal includeSelf As Boolean) As String
            ' COALESCE gives 0 when the start ID has no row, and ::text fits the String return; a
            ' child read with includeSelf False under a parent with SiteID 2 gives "2".
            Return Scalar("SELECT COALESCE((SELECT SiteID FROM PasswordLists WHERE PasswordListID = " & StartID & "), 0)::text",
                          "id", ToID(passwordListID), "includeSelf", includeSelf)
        End Function

        ' Adds the folder with administrator rights for the signed-in user, and returns its PasswordListID.
        Public Shared Function AddFolder(ByVal folderName As String, ByVal description As String, ByVal preventDragDrop As Boolean, ByVal manualPermissions As Boolean,
                                         ByVal propagatePermissions As Boolean, ByVal guide As String, ByVal siteID As Object, ByVal apiKey As String, ByVal apiAllowedIPRanges As String) As Integer
            ' The folder and its 'A' row go in one statement, so both are written or neither; the
            ' outer RETURNING hands back the new ID. No TreeViewState row is made here:
            ' AddTreeViewStateRecord must follow before UpdateTreePath can find the folder.
            Return Scalar("WITH folder AS (INSERT INTO PasswordLists (PasswordList, Description, IsFolder, PreventDragDrop, ManualPermissions, PropagatePermissions, Guide, SiteID, APIKey, APIAllowedIPRanges)" &
                          " VALUES (@name, @description, true, @preventDragDrop, @manualPermissions, @propagatePermissions, @guide, @siteID, @apiKey, @apiAllowedIPRanges) RETURNING PasswordListID)" &
                          " INSERT INTO PasswordListPermissions (PasswordListID, UserID, Permissions) SELECT PasswordListID, @userID, 'A' FROM folder RETURNING PasswordListID",
                          "name", folderName, "description", description, "preventDragDrop", preventDragDrop, "manualPermissions", manualPermissions,
                          "propagatePermissions", propagatePermissions, "guide", guide, "siteID", ToID(siteID), "apiKey", apiKey, "apiAllowedIPRanges", apiAllowedIPRanges, "userID", UserID())
        End Function

        Public Shared Sub SetPasswordListInheritPermissions(ByVal passwordListID As Object)
            ' Once set, QueryParentFolderPropagatingPermissions climbs past this folder to those
            ' above it.
            Execute("UPDATE PasswordLists SET InheritPermissions = true WHERE PasswordListID = @id", "id", ToID(passwordListID))
        End Sub

        ' Gives the folder toPasswordListID the permissions of fromPasswordListID; with replaceExisting, in place of its own.
        Public Shared Sub CloneFolderPermissions(ByVal fromPasswordListID As Object, ByVal folderName As String, ByVal toPasswordListID As Object, ByVal replaceExisting As Boolean)
            ' With replaceExisting False the DELETE matches nothing. ON CONFLICT overwrites the
            ' letter of a user the target already has, and users only on the target stay. Example:
            ' target {user1 A}, source {user1 M, user2 V} gives {user1 M, user2 V}.
            Execute("DELETE FROM PasswordListPermissions WHERE PasswordListID = @toID AND @replaceExisting;" &
                    " INSERT INTO PasswordListPermissions (PasswordListID, UserID, Permissions) SELECT @toID, UserID, Permissions FROM PasswordListPermissions WHERE PasswordListID = @fromID" &
                    " ON CONFLICT (PasswordListID, UserID) DO UPDATE SET Permissions = EXCLUDED.Permissions",
                    "fromID", ToID(fromPasswordListID), "toID", ToID(toPasswordListID), "replaceExisting", replaceExisting)
        End Sub

        Public Shared Sub AddTreeViewStateRecord(ByVal passwordListID As Object, ByVal parentID As Object)
            ' A parentID of "" or Nothing becomes 0, the top of the tree.
            Execute("INSERT INTO TreeViewState (PasswordListID, ParentID) VALUES (@id, @parentID)", "id", ToID(passwordListID), "parentID", ToID(parentID))
        End Sub

        Public Shared Sub UpdateTreeViewExpandStatus(ByVal passwordListID As Object, ByVal expanded As Boolean)
            Execute("UPDATE TreeViewState SET Expanded = @expanded WHERE PasswordListID = @id", "id", ToID(passwordListID), "expanded", expanded)
        End Sub

        ' Writes the IDs from the top of the tree down to passwordListID, joined by "/", into the TreePath cookie.
        Public Shared Sub UpdateTreePath(ByVal passwordListID As Object)
            ' Depth grows toward the top until a parent has no TreeViewState row, and ordering by
            ' depth descending puts the top first. Example: 2 under 1, where 1's parent has no
            ' row, gives (2,0), (1,1) and "1/2".
            Dim path As Object = Scalar("WITH RECURSIVE path AS (SELECT PasswordListID, ParentID, 0 AS depth FROM TreeViewState WHERE PasswordListID = @id" &
                                        " UNION ALL SELECT t.PasswordListID, t.ParentID, p.depth + 1 FROM path p JOIN TreeViewState t ON t.PasswordListID = p.ParentID)" &
                                        " SELECT string_agg(PasswordListID::text, '/' ORDER BY depth DESC) FROM path", "id", ToID(passwordListID))
            ' With no TreeViewState row for id, string_agg gives NULL, returned as DBNull, which
            ' Convert.ToString turns into an empty cookie value.
            HttpContext.Current.Response.Cookies("TreePath").Value = Convert.ToString(path)
        End Sub

    End Class

End Namespace
