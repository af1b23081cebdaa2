<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="BMAReport.aspx.vb" Inherits="Stock_Control.BMAReport" MasterPageFile="~/Site.Master" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>Variance Report</h2>
    <asp:Label ID="lblReport" runat="server" Text="Months of stock cover for twelve months from the period: the products outside their brand's target variance (+/- 0.5), or all." />
    <p>Brand Manager <asp:DropDownList ID="ddlBM" runat="server" DataSourceID="sdsBM" DataTextField="strUserName" DataValueField="strUserName" />
       Brand <asp:DropDownList ID="ddlBrand" runat="server" DataSourceID="sdsBrand" DataTextField="strBrand" DataValueField="BrandID" />
       Period <asp:DropDownList ID="ddlPeriod" runat="server" DataSourceID="sdsPeriod" DataTextField="strPeriod" DataValueField="strPeriod" />
       <asp:CheckBox ID="chkAll" runat="server" Text="All" />
       <asp:Button ID="btnView" runat="server" Text="View" />
       <asp:Button ID="btnExport" runat="server" Text="Export" Enabled="False" /></p>
    <asp:GridView ID="gvReport" runat="server" AutoGenerateColumns="True" Visible="False" />
    <asp:SqlDataSource ID="sdsBM" runat="server" ConnectionString="<%$ ConnectionStrings:csStockControl %>"
        SelectCommand="SELECT DISTINCT mstUser.strUserName FROM mstUser INNER JOIN mstBrand ON mstBrand.refBrandManagerID = mstUser.UserID ORDER BY mstUser.strUserName" />
    <asp:SqlDataSource ID="sdsBrand" runat="server" ConnectionString="<%$ ConnectionStrings:csStockControl %>"
        SelectCommand="SELECT BrandID, strBrand FROM mstBrand WHERE blnActive = 1 ORDER BY strBrand" />
    <asp:SqlDataSource ID="sdsPeriod" runat="server" ConnectionString="<%$ ConnectionStrings:csStockControl %>"
        SelectCommand="SELECT strPeriod FROM mstPeriod ORDER BY strPeriod" />
    <%-- btnView runs this itself, with the brand manager and brand filter put right after WHERE --%>
    <asp:SqlDataSource ID="sdsReport" runat="server" DataSourceMode="DataSet" ConnectionString="<%$ ConnectionStrings:csStockControl %>"
        SelectCommand="SELECT 0 AS [#], mstBrand.strBrand AS Brand, mstUser.strUserName AS [Brand Manager], LEFT(mstProduct.strProdCode, 5) AS Code, mstProduct.strLongProdDesc AS Product, mstBrand.dblVariance AS [Target Variance], mstBrand.intLeadMonths AS [Lead Months], CAST(0 AS float) AS dblMC1, CAST(0 AS float) AS dblMC2, CAST(0 AS float) AS dblMC3, CAST(0 AS float) AS dblMC4, CAST(0 AS float) AS dblMC5, CAST(0 AS float) AS dblMC6, CAST(0 AS float) AS dblMC7, CAST(0 AS float) AS dblMC8, CAST(0 AS float) AS dblMC9, CAST(0 AS float) AS dblMC10, CAST(0 AS float) AS dblMC11, CAST(0 AS float) AS dblMC12 FROM mstProduct INNER JOIN mstBrand ON mstProduct.refBrandID = mstBrand.BrandID LEFT OUTER JOIN mstUser ON mstBrand.refBrandManagerID = mstUser.UserID WHERE mstProduct.strProdCode LIKE '%F%' AND mstProduct.blnActive = 1 AND mstBrand.blnActive = 1 ORDER BY mstBrand.strBrand, mstProduct.strLongProdDesc" />
</asp:Content>
