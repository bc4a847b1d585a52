<%@ Page Language="C#" AutoEventWireup="false" Inherits="MinoLix.Web.Obsalia.Step1" %>
<!DOCTYPE html>
<html>
<head><title>Obsalia Fulfillment Center - Claim step 1</title></head>
<body>
<form id="Step1Form" runat="server">
    <h1>Step 1: promotion and vehicle</h1>
    <p>Promotion <asp:DropDownList ID="Promotion" runat="server" AutoPostBack="true" OnSelectedIndexChanged="Promotion_Changed" /></p>
    <p>First name <asp:TextBox ID="FirstName" runat="server" /></p>
    <p>Last name <asp:TextBox ID="LastName" runat="server" /></p>
    <p>Vehicle year <asp:DropDownList ID="VehicleYear" runat="server" AutoPostBack="true" OnSelectedIndexChanged="Year_Changed" /></p>
    <p>Make <asp:DropDownList ID="VehicleMake" runat="server" AutoPostBack="true" OnSelectedIndexChanged="Make_Changed" /></p>
    <p>Model <asp:DropDownList ID="VehicleModel" runat="server" /></p>
    <asp:PlaceHolder ID="Questions" runat="server" />
    <p><asp:CheckBox ID="OptIn" runat="server" Text="Send me news about Obsalia offers" /></p>
    <p><asp:Button ID="Continue" runat="server" Text="Continue" OnClick="Continue_Click" /></p>
    <p><asp:Label ID="Status" runat="server" /></p>
    <p><a href="Dashboard.aspx">Dashboard</a></p>
</form>
</body>
</html>
