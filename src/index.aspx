<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="index.aspx.vb" Inherits="Stock_Control.index" %>
<!DOCTYPE html>
<html>
<head><title>Stock Control - Log in</title></head>
<body style="font-family: Arial, sans-serif; font-size: 12px;">
    <form id="form1" runat="server">
        <h2>Stock Control</h2>
        <p>You are signed in with your Windows account; press Log in to enter.</p>
        <table>
            <tr><td>User</td><td><asp:TextBox ID="txtUser" runat="server" /></td></tr>
            <tr><td>Password</td><td><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" /></td></tr>
        </table>
        <asp:Button ID="btnLogin" runat="server" Text="Log in" />
        <p><asp:Label ID="lblMessage" runat="server" /></p>
    </form>
</body>
</html>
