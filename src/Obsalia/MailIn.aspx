<%@ Page Language="C#" AutoEventWireup="false" Inherits="MinoLix.Web.Obsalia.MailIn" %>
<!DOCTYPE html>
<html>
<head><title>Obsalia Fulfillment Center - Find a mail-in claim</title></head>
<body>
<form id="MailInForm" runat="server">
    <h1>Find a mail-in claim</h1>
    <p>First name <asp:TextBox ID="FirstName" runat="server" /></p>
    <p>Last name <asp:TextBox ID="LastName" runat="server" /></p>
    <p>Zip <asp:TextBox ID="Zip" runat="server" /></p>
    <p>Phone <asp:TextBox ID="Phone" runat="server" /></p>
    <p><asp:Button ID="Search" runat="server" Text="Search" OnClick="Search_Click" /></p>
    <p><asp:Label ID="Status" runat="server" /></p>
    <p><asp:Button ID="Link" runat="server" Text="Add these claims to my account" OnClick="Link_Click" Visible="false" /></p>
    <p><a href="Dashboard.aspx">Dashboard</a></p>
</form>
</body>
</html>
