<%@ Page AutoEventWireup="false" Inherits="passwords_shared_addfolder" ValidateRequest="false" %>
<%@ Register Assembly="Telerik.Web.UI" Namespace="Telerik.Web.UI" TagPrefix="telerik" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
    <title>Add Folder</title>
    <asp:Literal ID="litHead" runat="server" />
    <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">
        <script type="text/javascript">
            // Called once a folder is saved: 'True' closes the window, 'False' keeps the page for the next folder.
            function FolderSaved(folderID, closeWindow) {
                if (closeWindow == 'True') {
                    window.close();
                }
            }

            // With no NodeID, the new folder goes under the folder saved last: the last ID of the TreePath cookie.
            window.addEventListener('load', function () {
                var node = document.getElementById('HiddenSelectedTreeNode');
                var path = document.cookie.match(/(?:^|; )TreePath=([^;]*)/);
                if (node.value == '' && path && path[1] != '') {
                    node.value = decodeURIComponent(path[1]).split('/').pop();
                }
            });
        </script>
    </telerik:RadCodeBlock>
</head>
<body>
    <form id="form1" runat="server">
        <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
        <telerik:RadAjaxManager ID="RadAjaxManager1" runat="server" />
        <telerik:RadAjaxPanel ID="MainPanel" runat="server">
            <h2><asp:Image ID="Image2" runat="server" AlternateText="" Visible="false" />Add Folder</h2>
            <telerik:RadTabStrip ID="RadTabStrip1" runat="server">
                <a href="#FolderDetailsPage">Folder Details</a> | <a href="#GuidePage">Guide</a> | <a href="#APIKeyPage">API Key</a>
            </telerik:RadTabStrip>
            <telerik:RadMultiPage ID="RadMultiPage1" runat="server">
                <telerik:RadPageView ID="FolderDetailsPage" runat="server">
                    <h3>Folder Details</h3>
                    <p><asp:Label ID="Label12" runat="server" AssociatedControlID="Sites" Text="Site Location:" />
                        <telerik:RadComboBox ID="Sites" runat="server" /></p>
                    <p><asp:Label ID="Label1" runat="server" AssociatedControlID="Folder" Text="Folder Name:" />
                        <asp:TextBox ID="Folder" runat="server" MaxLength="255" Width="300px" />
                        <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="Folder" ErrorMessage="Folder Name is a Required Field." Text="*" /></p>
                    <p><asp:Label ID="Label3" runat="server" AssociatedControlID="Description" Text="Description:" />
                        <asp:TextBox ID="Description" runat="server" MaxLength="255" Width="300px" /></p>
                    <p>Prevent Drag and Drop:
                        <asp:RadioButtonList ID="PreventDragDrop" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                            <asp:ListItem Value="True">Yes</asp:ListItem>
                            <asp:ListItem Value="False" Selected="True">No</asp:ListItem>
                        </asp:RadioButtonList></p>
                    <div id="FolderPermissionsDescriptionDiv" runat="server">
                        <p>This folder is in your Home Folder: set its permissions by hand, and choose whether its permissions propagate to the folders and password lists below it.</p>
                    </div>
                    <div id="ManualFolderPermissionsDiv" runat="server">
                        <p>Set Permissions Manually:
                            <asp:RadioButtonList ID="ManualFolderPermissions" runat="server" AutoPostBack="true" RepeatDirection="Horizontal" RepeatLayout="Flow">
                                <asp:ListItem Value="True" Selected="True">Yes</asp:ListItem>
                                <asp:ListItem Value="False">No</asp:ListItem>
                            </asp:RadioButtonList></p>
                    </div>
                    <div id="PropagatePermissionsDiv" runat="server">
                        <p>Propagate Permissions to Nested Folders and Password Lists:
                            <asp:RadioButtonList ID="AllowPermissionProp" runat="server" RepeatDirection="Horizontal" RepeatLayout="Flow">
                                <asp:ListItem Value="True">Yes</asp:ListItem>
                                <asp:ListItem Value="False" Selected="True">No</asp:ListItem>
                            </asp:RadioButtonList></p>
                    </div>
                    <div id="InheritPermissionsDiv" runat="server">
                        <p>This folder will inherit its permissions from the folder above it.</p>
                    </div>
                    <div id="ManageFolderPermissionsDiv" runat="server">
                        <p>Once the folder is saved, its permissions can be managed from the folder's menu.</p>
                    </div>
                </telerik:RadPageView>
                <telerik:RadPageView ID="GuidePage" runat="server">
                    <h3>Guide</h3>
                    <telerik:RadEditor ID="RadEditor1" runat="server" Rows="10" Columns="80" />
                </telerik:RadPageView>
                <telerik:RadPageView ID="APIKeyPage" runat="server">
                    <h3>API Key</h3>
                    <p><asp:Label ID="Label2" runat="server" AssociatedControlID="APIKey" Text="API Key:" />
                        <asp:TextBox ID="APIKey" runat="server" Width="300px" />
                        <asp:LinkButton ID="GenerateNewKeyButton" runat="server" CausesValidation="false" Text="Generate New Key" /></p>
                    <p>Allowed IP Ranges:
                        <asp:TextBox ID="APIAllowedIPRanges" runat="server" Width="300px" /></p>
                </telerik:RadPageView>
            </telerik:RadMultiPage>
            <p>
                <asp:LinkButton ID="SaveButton" runat="server" CssClass="stLink2" Text="Save" />
                <asp:LinkButton ID="SaveAddButton" runat="server" CssClass="stLink2" Text="Save &amp; Add Another" />
                <asp:LinkButton ID="CancelButton" runat="server" CssClass="stLink2" CausesValidation="false" OnClientClick="window.close(); return false;" Text="Cancel" />
            </p>
            <asp:TextBox ID="HiddenSelectedTreeNode" runat="server" style="display: none" />
            <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
        </telerik:RadAjaxPanel>
    </form>
</body>
</html>
