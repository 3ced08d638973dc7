<%@ Page Language="C#" AutoEventWireup="false" Inherits="vrptsdemo.VRptsDemo" %>
<html>
<body>
    <form id="Form1" method="post" runat="server">
        <asp:Label id="Label1" runat="server" />
    </form>
</body>
</html>
