<%@ Page AutoEventWireup="false" Inherits="SMS_frmpopup" %>
<!DOCTYPE html>
<html>
<head runat="server"><title>Contact list</title></head>
<body>
    <form id="form1" runat="server">
        <h3>Contact list</h3>
        <asp:CheckBoxList ID="chkContacts" runat="server" />
        <asp:Button ID="btnOK" runat="server" Text="OK" />
        <asp:Label ID="lblErrMsg" runat="server" ForeColor="Red" />
    </form>
</body>
</html>
