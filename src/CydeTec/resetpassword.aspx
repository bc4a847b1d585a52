<%@ Page Language="C#" AutoEventWireup="false" Inherits="MinoLix.Web.ResetPasswordPage" %>
<!DOCTYPE html>
<html>
<head><title>Reset your password</title></head>
<body>
<form id="ResetForm" runat="server">
    <h1>Reset your password</h1>
    <asp:Panel ID="AskPanel" runat="server">
        <p>E-mail <asp:TextBox ID="LoginNameBox" runat="server" /></p>
        <p><asp:Button ID="Send" runat="server" Text="Send me a reset link" OnClick="Send_Click" /></p>
    </asp:Panel>
    <asp:Panel ID="AnswerPanel" runat="server" Visible="false">
        <p>Security question: <asp:Label ID="Question" runat="server" /></p>
        <p>Answer <asp:TextBox ID="AnswerBox" runat="server" /></p>
        <p>New password <asp:TextBox ID="NewPasswordBox" runat="server" TextMode="Password" /></p>
        <p><asp:Button ID="Reset" runat="server" Text="Reset password" OnClick="Reset_Click" /></p>
    </asp:Panel>
    <p><asp:Label ID="Status" runat="server" /></p>
    <p><a href="../default.aspx">Sign in</a></p>
</form>
</body>
</html>
