<%@ Page Language="C#" AutoEventWireup="false" Inherits="MinoLix.Web.DefaultPage" %>
<!DOCTYPE html>
<html>
<head><title>Obsalia Fulfillment Center - Sign in</title></head>
<body>
<form id="SignInForm" runat="server">
    <h1>Sign in</h1>
    <p>E-mail <asp:TextBox ID="LoginName" runat="server" /></p>
    <p>Password <asp:TextBox ID="Password" runat="server" TextMode="Password" /></p>
    <p><asp:Button ID="SignIn" runat="server" Text="Sign in" OnClick="SignIn_Click" /></p>
    <p><asp:Label ID="Status" runat="server" /></p>
    <p><a href="Obsalia/Register.aspx">Register</a> | <a href="Obsalia/resetpassword.aspx">Forgot your password?</a>
       | <a href="Obsalia/MailIn.aspx">Find a mail-in claim</a></p>
</form>
</body>
</html>
