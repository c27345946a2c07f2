<%@ Page AutoEventWireup="false" Inherits="login" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Sign in</title></head>
<body>
    <form id="form1" runat="server">
        <h2>Sign in</h2>
        <asp:Label ID="Label1" runat="server" Text="User ID:" AssociatedControlID="txtUserId" />
        <asp:TextBox ID="txtUserId" runat="server" /><br />
        <asp:Label ID="Label2" runat="server" Text="Password:" AssociatedControlID="txtPassword" />
        <asp:TextBox ID="txtPassword" runat="server" TextMode="Password" /><br />
        <asp:Button ID="btnLogin" runat="server" Text="Sign in" />
        <asp:Label ID="lblErrMsg" runat="server" ForeColor="Red" />
    </form>
</body>
</html>
