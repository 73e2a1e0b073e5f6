<%@ Page Language="VB" %>
<%-- Stand-in for the hospital system's sign-in, which is not part of this code: keeps the typed user code in the session. --%>
<%
    If Request.Form("UserCode") <> "" Then
        Session("UserCode") = Request.Form("UserCode")
        Response.Redirect("issuetopatientpatientselect.aspx" & Request.Url.Query)
    End If
%>
<!DOCTYPE html>
<html>
<body>
    <form method="post">User code <input name="UserCode" /> <button>Sign in</button></form>
</body>
</html>
