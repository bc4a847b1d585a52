<%@ Page Language="C#" AutoEventWireup="false" Inherits="MinoLix.Web.Obsalia.Dashboard" %>
<!DOCTYPE html>
<html>
<head><title>Obsalia Fulfillment Center - Your claims</title></head>
<body>
<form id="DashboardForm" runat="server">
    <h1>Your claims</h1>
    <table border="1">
        <tr><th>Promotion</th><th>Reward</th><th>Purchased</th><th>Submission</th><th>Date</th><th>Status</th><th></th></tr>
        <asp:PlaceHolder ID="Claims" runat="server" />
    </table>
    <p><asp:HyperLink ID="NewClaim" runat="server" NavigateUrl="~/Obsalia/Step1.aspx?cart=0" Text="Start a new claim" /></p>
    <p><a href="MailIn.aspx">Find a mail-in claim</a> | <a href="Register.aspx">Your details</a></p>
</form>
</body>
</html>
