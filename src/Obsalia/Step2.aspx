<%@ Page Language="C#" AutoEventWireup="false" Inherits="MinoLix.Web.Obsalia.Step2" %>
<!DOCTYPE html>
<html>
<head><title>Obsalia Fulfillment Center - Claim step 2</title></head>
<body>
<form id="Step2Form" runat="server">
    <h1>Step 2: purchase</h1>
    <p>Purchase date (yyyy-mm-dd) <asp:TextBox ID="PurchaseDate" runat="server" /></p>
    <p>Invoice number <asp:TextBox ID="InvoiceNumber" runat="server" /></p>
    <p>Dealer state <asp:DropDownList ID="DealerState" runat="server" AutoPostBack="true" OnSelectedIndexChanged="State_Changed" /></p>
    <p>City <asp:DropDownList ID="DealerCity" runat="server" AutoPostBack="true" OnSelectedIndexChanged="City_Changed" /></p>
    <p>Dealer <asp:DropDownList ID="DealerName" runat="server" AutoPostBack="true" OnSelectedIndexChanged="Name_Changed" /></p>
    <p>Location <asp:DropDownList ID="DealerLocation" runat="server" /></p>
    <p>Dealer not listed <asp:TextBox ID="DealerNameOther" runat="server" /></p>
    <p>Tire model <asp:DropDownList ID="TireModel" runat="server" AutoPostBack="true" OnSelectedIndexChanged="TireModel_Changed" /></p>
    <p>Tire size <asp:DropDownList ID="TireSize" runat="server" /></p>
    <p>Other tire model <asp:TextBox ID="TireModelOther" runat="server" /> size <asp:TextBox ID="TireSizeOther" runat="server" /></p>
    <p>Vehicle year <asp:DropDownList ID="VehicleYear" runat="server" AutoPostBack="true" OnSelectedIndexChanged="Year_Changed" /></p>
    <p>Make <asp:DropDownList ID="VehicleMake" runat="server" AutoPostBack="true" OnSelectedIndexChanged="Make_Changed" /></p>
    <p>Model <asp:DropDownList ID="VehicleModel" runat="server" /></p>
    <asp:Panel ID="BrandPanel" runat="server" Visible="false"><p>Dealer brand <asp:DropDownList ID="Brand" runat="server" /></p></asp:Panel>
    <asp:Panel ID="SoccerPanel" runat="server" Visible="false">
        <p>Soccer league <asp:DropDownList ID="SoccerLeague" runat="server" /></p>
        <p>Rebate code <asp:TextBox ID="SoccerRebateCode" runat="server" /></p>
    </asp:Panel>
    <p><asp:Button ID="Continue" runat="server" Text="Continue" OnClick="Continue_Click" /></p>
    <p><asp:Label ID="Status" runat="server" /></p>
    <p><a href="Step1.aspx">Back to step 1</a></p>
</form>
</body>
</html>
