<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Default.aspx.vb" Inherits="Stock_Control._Default" %>
<!DOCTYPE html>
<html>
<head><title>Stock Control</title></head>
<body>
    <form id="form1" runat="server">
    </form>
</body>
</html>
