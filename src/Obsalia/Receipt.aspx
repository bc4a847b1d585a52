<%@ Page Language="C#" AutoEventWireup="false" Inherits="MinoLix.Web.Obsalia.Receipt" %>
<!DOCTYPE html>
<html>
<head><title>Obsalia Fulfillment Center - Receipt</title></head>
<body>
<form id="ReceiptForm" runat="server">
    <h1>Thank you, your claim is submitted</h1>
    <p>Claim number: <asp:Label ID="SubmissionID" runat="server" /></p>
    <p><asp:Label ID="Consumer" runat="server" /></p>
    <p>Vehicle: <asp:Label ID="Vehicle" runat="server" /></p>
    <p>Tires: <asp:Label ID="Tires" runat="server" /></p>
    <p>Promotion: <asp:Label ID="PromotionNumber" runat="server" /></p>
    <p>Documents: <asp:Label ID="Method" runat="server" /></p>
    <p><asp:Label ID="MailTo" runat="server" /></p>
    <p><asp:Label ID="League" runat="server" /></p>
    <p><asp:ImageButton ID="Banner" runat="server" ImageUrl="~/Obsalia/images/confirmation-banner.png" AlternateText="CydeTec" OnClick="Banner_Click" /></p>
    <p><asp:Label ID="Status" runat="server" /></p>
    <p><a href="Dashboard.aspx">Dashboard</a></p>
</form>
</body>
</html>
