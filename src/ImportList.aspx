<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="ImportList.aspx.vb" Inherits="Stock_Control.ImportList" MasterPageFile="~/Site.Master" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>Imports</h2>
    <asp:Label ID="lblTable" runat="server" />
    <p><asp:Button ID="btnImport" runat="server" Text="Import" /> <asp:Button ID="btnQF" runat="server" Text="QF" /></p>
</asp:Content>
