<%@ Page Language="C#" AutoEventWireup="false" Inherits="MinoLix.Web.Obsalia.Step3" %>
<!DOCTYPE html>
<html>
<head><title>Obsalia Fulfillment Center - Claim step 3</title></head>
<body>
<form id="Step3Form" runat="server" enctype="multipart/form-data">
    <h1>Step 3: documents and submission</h1>
    <h2>Terms and conditions</h2>
    <p><asp:Label ID="Terms" runat="server" /></p>
    <p><asp:CheckBox ID="Agree" runat="server" Text="I agree to the terms and conditions" /></p>
    <asp:Panel ID="LeaguePanel" runat="server" Visible="false">
        <h2>Soccer league</h2>
        <p><asp:Label ID="LeagueDetails" runat="server" /></p>
    </asp:Panel>
    <h2>How will you send your receipt?</h2>
    <asp:RadioButtonList ID="SubmitMethod" runat="server">
        <asp:ListItem Value="1" Text="Upload" />
        <asp:ListItem Value="2" Text="Fax" />
        <asp:ListItem Value="3" Text="Mail-in" />
    </asp:RadioButtonList>
    <p>Documents (up to three):
        <asp:FileUpload ID="Document1" runat="server" /> <asp:FileUpload ID="Document2" runat="server" /> <asp:FileUpload ID="Document3" runat="server" /></p>
    <p><asp:Button ID="SaveButton" runat="server" Text="Save" OnClick="Save_Click" /></p>
    <asp:PlaceHolder ID="Documents" runat="server" />
    <h2>Your mailing address</h2>
    <p><asp:Label ID="CurrentAddress" runat="server" /></p>
    <p><asp:Button ID="CheckAddress" runat="server" Text="Check my address" OnClick="CheckAddress_Click" /></p>
    <asp:RadioButtonList ID="AddressChoice" runat="server" Visible="false" />
    <p><asp:Button ID="Submit" runat="server" Text="Submit my claim" OnClick="Submit_Click" /></p>
    <p><asp:Label ID="Status" runat="server" /></p>
    <p><a href="Step2.aspx">Back to step 2</a></p>
</form>
</body>
</html>
