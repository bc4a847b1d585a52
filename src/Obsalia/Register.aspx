<%@ Page Language="C#" AutoEventWireup="false" Inherits="MinoLix.Web.Obsalia.Register" %>
<!DOCTYPE html>
<html>
<head><title>Obsalia Fulfillment Center - Your details</title></head>
<body>
<form id="RegisterForm" runat="server">
    <h1>Your details</h1>
    <p>First name <asp:TextBox ID="FirstName" runat="server" /></p>
    <p>Last name <asp:TextBox ID="LastName" runat="server" /></p>
    <p>E-mail <asp:TextBox ID="EmailAddress" runat="server" /></p>
    <p>Password <asp:TextBox ID="Password" runat="server" TextMode="Password" /></p>
    <p>Security question <asp:TextBox ID="SecurityQuestion" runat="server" /></p>
    <p>Answer <asp:TextBox ID="SecurityQuestionAnswer" runat="server" /></p>
    <p>Address <asp:TextBox ID="Address" runat="server" /></p>
    <p>Apartment or suite <asp:TextBox ID="ApartmentSuite" runat="server" /></p>
    <p>City <asp:TextBox ID="City" runat="server" /></p>
    <p>State <asp:TextBox ID="State" runat="server" MaxLength="2" /></p>
    <p>Zip <asp:TextBox ID="Zip" runat="server" /></p>
    <p>Phone <asp:TextBox ID="Phone" runat="server" /></p>
    <p><asp:Button ID="Save" runat="server" Text="Save" OnClick="Save_Click" /></p>
    <p><asp:Label ID="Status" runat="server" /></p>
    <p><a href="../default.aspx">Sign in</a> | <a href="Dashboard.aspx">Dashboard</a></p>
</form>
</body>
</html>
