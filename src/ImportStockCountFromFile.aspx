<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="ImportStockCountFromFile.aspx.vb" Inherits="Inventory_ImportStockCountFromFile" %>

<!DOCTYPE html>
<html>
<head>
    <meta charset="utf-8" />
    <title>Import Stock Count From File</title>
</head>
<body>
    <form id="form1" runat="server">
        <h2><asp:Label ID="lblHeader" runat="server" Text="Stock Count" /></h2>
        <p><asp:Label ID="lblImportStockCount" runat="server" Text="Import Stock Count From File" /></p>
        <p>
            <asp:Label ID="lb2" runat="server" Text="File (MaterialCode,CountAmount,Unit)" />
            <asp:FileUpload ID="FileUpload1" runat="server" />
            <asp:Button ID="btnUpload" runat="server" Text="Upload" />
            <asp:Button ID="btnImport" runat="server" Text="Import" />
        </p>
        <div id="condition" runat="server">
            <asp:CheckBox ID="chkDisplayOnlyCanNotImport" runat="server" AutoPostBack="true" Text="Display only rows that can not be imported" />
        </div>
        <div id="responseText" runat="server"></div>
        <asp:Label ID="msgResponse" runat="server" />
    </form>
</body>
</html>
