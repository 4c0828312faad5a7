<%@ Page %>
<!DOCTYPE html>
<html>
<head><title>Add Folder</title></head>
<body>
    <h2>The folder can't be added</h2>
    <p>The folder can't be added here, as the item selected is a password list, not a folder.</p>
    <p><a href="javascript:window.close();">Close</a></p>
</body>
</html>
