<%@ Page Language="VB" %>
<%-- Stand-in for the request entry screen, which is not part of this code: shows the values it was handed. --%>
<!DOCTYPE html>
<html>
<body>
    <% For Each sName As String In {"PtNo", "IpNo", "AdmDate", "AdmDoctor", "Module"} %>
    <p><%= sName %>: <%= Server.HtmlEncode(Request(sName)) %></p>
    <% Next %>
</body>
</html>
