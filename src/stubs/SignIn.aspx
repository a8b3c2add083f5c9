<%@ Page AutoEventWireup="false" Inherits="SignIn" %>
<!DOCTYPE html>
<%-- A stand-in for the larger program's sign-in page. --%>
<html>
<body>
    <form method="post">User name <input name="user" /> <button>Sign in</button></form>
</body>
</html>
