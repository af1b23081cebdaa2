<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Home.aspx.vb" Inherits="Stock_Control.Home" MasterPageFile="~/Site.Master" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>Stock Control</h2>
    <p>Plan BMA and orders per product and month on the <a href="ProductPeriod.aspx">stock grid</a>,
       keep <a href="BrandList.aspx">brands</a> and <a href="UserList.aspx">users</a>,
       run the monthly <a href="ImportList.aspx">imports</a> and the <a href="BMAReport.aspx">variance report</a>.</p>
</asp:Content>
