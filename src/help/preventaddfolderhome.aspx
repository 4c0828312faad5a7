<%@ Page %>
<!DOCTYPE html>
<html>
<head><title>Add Folder</title></head>
<body>
    <h2>The folder can't be added</h2>
    <p>You are not allowed to add folders to your Home Folder.</p>
    <p><a href="javascript:window.close();">Close</a></p>
</body>
</html>
