<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="BrandList.aspx.vb" Inherits="Stock_Control.BrandList" MasterPageFile="~/Site.Master" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>Brands</h2>
    <asp:Label ID="lblMessage" runat="server" ForeColor="Red" />
    <p>Brand <asp:TextBox ID="txtBrand" runat="server" />
        Status <asp:DropDownList ID="ddlStatus" runat="server" AutoPostBack="True">
            <asp:ListItem Value="-1" Text="All" />
            <asp:ListItem Value="1" Text="Active" />
            <asp:ListItem Value="0" Text="Inactive" />
        </asp:DropDownList>
        <asp:Button ID="btnSearch" runat="server" Text="Search" /></p>
    <asp:GridView ID="gvBrand" runat="server" DataSourceID="sdsBrand" AutoGenerateColumns="False" AllowPaging="True" DataKeyNames="BrandID">
        <Columns>
            <asp:HyperLinkField HeaderText="Brand" DataTextField="strBrand" DataNavigateUrlFields="BrandID" DataNavigateUrlFormatString="BrandDetails.aspx?BID={0}" />
            <asp:BoundField HeaderText="Brand Manager" DataField="strUserName" />
            <asp:BoundField HeaderText="Lead Months" DataField="intLeadMonths" />
            <asp:BoundField HeaderText="Variance" DataField="dblVariance" />
            <asp:CheckBoxField HeaderText="Active" DataField="blnActive" />
            <asp:CommandField ShowDeleteButton="True" />
        </Columns>
    </asp:GridView>
    <p><asp:Button ID="btnAdd" runat="server" Text="Add Brand" /></p>
    <asp:SqlDataSource ID="sdsBrand" runat="server" DataSourceMode="DataSet"
        ConnectionString="<%$ ConnectionStrings:csStockControl %>"
        SelectCommand="SELECT mstBrand.BrandID, mstBrand.strBrand, mstUser.strUserName, mstBrand.intLeadMonths, mstBrand.dblVariance, mstBrand.blnActive FROM mstBrand LEFT OUTER JOIN mstUser ON mstBrand.refBrandManagerID = mstUser.UserID ORDER BY mstBrand.strBrand"
        DeleteCommand="DELETE FROM mstBrand WHERE BrandID = @BrandID">
        <DeleteParameters>
            <asp:Parameter Name="BrandID" Type="Int32" />
        </DeleteParameters>
    </asp:SqlDataSource>
</asp:Content>
