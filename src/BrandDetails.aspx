<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="BrandDetails.aspx.vb" Inherits="Stock_Control.BrandDetails" MasterPageFile="~/Site.Master" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>Brand Details</h2>
    <table>
        <tr><td>Brand</td><td><asp:TextBox ID="txtBrand" runat="server" Width="250px" /></td></tr>
        <tr><td>Brand Manager</td><td><asp:DropDownList ID="ddlBrandManager" runat="server" DataSourceID="sdsBrandManager" DataTextField="strUserName" DataValueField="UserID" AppendDataBoundItems="True">
            <asp:ListItem Value="0" Text="- None -" /></asp:DropDownList></td></tr>
        <tr><td>Second Brand Manager</td><td><asp:DropDownList ID="ddlBrandManager2" runat="server" DataSourceID="sdsBrandManager" DataTextField="strUserName" DataValueField="UserID" AppendDataBoundItems="True">
            <asp:ListItem Value="0" Text="- None -" /></asp:DropDownList></td></tr>
        <tr><td>Lead Months</td><td><asp:TextBox ID="txtMonths" runat="server" Width="50px" Text="0" /> (0 - 12)</td></tr>
        <tr><td>Target Variance</td><td><asp:TextBox ID="txtVariance" runat="server" Width="50px" Text="2.5" /> months of cover</td></tr>
        <tr><td>Active</td><td><asp:CheckBox ID="chkActive" runat="server" Checked="True" /></td></tr>
    </table>
    <p><asp:Button ID="btnSave" runat="server" Text="Save" /> <asp:Button ID="btnClose" runat="server" Text="Close" /></p>
    <asp:Label ID="lblMessage" runat="server" ForeColor="Red" />
    <asp:SqlDataSource ID="sdsBrandManager" runat="server"
        ConnectionString="<%$ ConnectionStrings:csStockControl %>"
        SelectCommand="SELECT mstUser.UserID, mstUser.strUserName FROM mstUser INNER JOIN mstUserGroup ON mstUser.refUserGroupID = mstUserGroup.UserGroupID WHERE mstUserGroup.strUserGroup LIKE '%Brand%' ORDER BY mstUser.strUserName" />
</asp:Content>
