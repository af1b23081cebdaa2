<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="UserDetails.aspx.vb" Inherits="Stock_Control.UserDetails" MasterPageFile="~/Site.Master" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>User Details</h2>
    <table>
        <tr><td>Name</td><td><asp:TextBox ID="txtUser" runat="server" Width="250px" /></td></tr>
        <tr><td>Group</td><td><asp:DropDownList ID="ddlUserType" runat="server" DataSourceID="sdsUserType" DataTextField="strUserGroup" DataValueField="UserGroupID" /></td></tr>
        <tr><td>Domain Login</td><td><asp:TextBox ID="txtDomainLogin" runat="server" Width="250px" /> (DOMAIN\user)</td></tr>
        <%-- sign-in goes through the Windows account: the password fields are kept hidden --%>
        <tr><td><asp:Label ID="lblPassword" runat="server" Text="Password" Visible="False" /></td>
            <td><asp:TextBox ID="txtPassword" runat="server" TextMode="Password" Visible="False" />
                <asp:TextBox ID="txtConfirm" runat="server" TextMode="Password" Visible="False" /></td></tr>
    </table>
    <p><asp:Button ID="btnSave" runat="server" Text="Save" /> <asp:Button ID="btnClose" runat="server" Text="Close" /></p>
    <asp:Label ID="lblMessage" runat="server" ForeColor="Red" />
    <asp:SqlDataSource ID="sdsUserType" runat="server"
        ConnectionString="<%$ ConnectionStrings:csStockControl %>"
        SelectCommand="SELECT UserGroupID, strUserGroup FROM mstUserGroup WHERE SystemStockControl = 'StockControl' ORDER BY strUserGroup" />
</asp:Content>
