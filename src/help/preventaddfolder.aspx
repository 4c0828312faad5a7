<%@ Page %>
<!DOCTYPE html>
<html>
<head><title>Add Folder</title></head>
<body>
    <h2>The folder can't be added</h2>
    <p>You have no rights on the folder selected, so you can't add a folder in it.</p>
    <p><a href="javascript:window.close();">Close</a></p>
</body>
</html>
