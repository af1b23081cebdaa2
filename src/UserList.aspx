<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="UserList.aspx.vb" Inherits="Stock_Control.UserList" MasterPageFile="~/Site.Master" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>Users</h2>
    <asp:Label ID="lblMessage" runat="server" ForeColor="Red" />
    <p>Name <asp:TextBox ID="strUser" runat="server" /> <asp:Button ID="btnSearch" runat="server" Text="Search" /></p>
    <asp:GridView ID="gvUser" runat="server" DataSourceID="sdsUser" AutoGenerateColumns="False" AllowPaging="True" DataKeyNames="UserID">
        <Columns>
            <asp:HyperLinkField HeaderText="Name" DataTextField="strUserName" DataNavigateUrlFields="UserID" DataNavigateUrlFormatString="UserDetails.aspx?UID={0}" />
            <asp:BoundField HeaderText="Domain Login" DataField="strDomainLogin" />
            <asp:BoundField HeaderText="Group" DataField="strUserGroup" />
            <asp:BoundField HeaderText="Last User" DataField="strLastUser" />
            <asp:BoundField HeaderText="Last Edit" DataField="dtStamp" />
        </Columns>
    </asp:GridView>
    <p><asp:Button ID="btnAdd" runat="server" Text="Add User" /></p>
    <asp:SqlDataSource ID="sdsUser" runat="server" DataSourceMode="DataSet"
        ConnectionString="<%$ ConnectionStrings:csStockControl %>"
        SelectCommand="SELECT mstUser.UserID, mstUser.strUserName, mstUser.strDomainLogin, mstUserGroup.strUserGroup, mstUser.strLastUser, mstUser.dtStamp FROM mstUser LEFT OUTER JOIN mstUserGroup ON mstUser.refUserGroupID = mstUserGroup.UserGroupID ORDER BY mstUser.strUserName" />
</asp:Content>
