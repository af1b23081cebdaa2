<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Import.aspx.vb" Inherits="Stock_Control.Import" MasterPageFile="~/Site.Master" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>Import</h2>
    <p>Period <asp:DropDownList ID="ddlPeriod" runat="server" DataSourceID="sdsPeriod" DataTextField="strPeriod" DataValueField="strPeriod" /></p>
    <p>Cognos 14 extract (comma-separated: doctype, docno, cusno, cusname, rep, period, movement, prodcode,
       proddesc, packs, packsize, units, ninelce, ordernum, nett, measure, gsv, nett ex)<br />
       <asp:FileUpload ID="fuFile" runat="server" /></p>
    <p><asp:Button ID="btnImport" runat="server" Text="Import" /> <a href="ImportList.aspx">Import list</a></p>
    <asp:Label ID="lblMessage" runat="server" ForeColor="Red" />
    <asp:SqlDataSource ID="sdsPeriod" runat="server" ConnectionString="<%$ ConnectionStrings:csStockControl %>"
        SelectCommand="SELECT strPeriod FROM mstPeriod ORDER BY strPeriod DESC" />
</asp:Content>
