<%@ Page AutoEventWireup="false" Inherits="error_parentfolderpermissions" %>
<!DOCTYPE html>
<html>
<head><title>Add Folder</title></head>
<body>
    <h2>The folder can't be added</h2>
    <p>Your permissions on the parent folder are <asp:Label ID="Permission" runat="server" />, which don't let you add a folder in it.</p>
    <p><a href="javascript:window.close();">Close</a></p>
</body>
</html>
