<%@ Page Language="VB" %>
<!DOCTYPE html>
<html>
<body>
    <p><%= Server.HtmlEncode(Request("Message")) %></p>
</body>
</html>
