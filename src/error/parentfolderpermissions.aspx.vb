' Tells the user which permission on the parent folder stopped the new folder.
Public Class error_parentfolderpermissions
    Inherits System.Web.UI.Page

    Protected WithEvents Permission As Global.System.Web.UI.WebControls.Label

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Permission.Text = HttpUtility.HtmlEncode(Request.QueryString("Permissions"))
    End Sub

End Class
