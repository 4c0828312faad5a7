Namespace Passwordstate

    Public Class Common

        ' Stand-in for the sign-in service, which this program does not hold: a session with no
        ' user yet is signed in as the user that web.config's SignInUserID names, at the home
        ' folder, and the settings row is read into the session under the names the pages read.
        Public Shared Sub QuerySessionStatus(ByVal requestedPath As String)
            Dim session As SessionState.HttpSessionState = HttpContext.Current.Session
            If session("UserID") IsNot Nothing Then Exit Sub

            session("UserID") = ConfigurationManager.AppSettings("SignInUserID")
            session("PasswordListID") = "0"
            Dim names() As String = {"NestedPasswordLists", "CreateFoldersPasswordsHome", "ShowManageFolderPermissions", "AllowPermissionProp", "CreateFParentAccess", "PassiveNode", "PasswordsLoadOnDemand"}
            Dim dt As DataTable = Query("SELECT " & String.Join(", ", names) & " FROM Settings")
            For Each name As String In names
                session(name) = dt.Rows(0)(name).ToString()
            Next
            dt.Dispose()
        End Sub

        Public Shared Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">" & Environment.NewLine &
                "body { font-family: Arial, Helvetica, sans-serif; font-size: 13px; }" & Environment.NewLine &
                ".stLink2 { display: inline-block; padding: 4px 12px; border: 1px solid #2a6ebb; background: #3c82d2; color: #fff; text-decoration: none; }" & Environment.NewLine &
                ".stLink2_Disabled { display: inline-block; padding: 4px 12px; border: 1px solid #aaa; background: #ddd; color: #888; text-decoration: none; cursor: default; }" & Environment.NewLine &
                "</style>"
        End Function

    End Class

End Namespace
