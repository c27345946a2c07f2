<%@ Page AutoEventWireup="false" Inherits="SMS_frmbasic" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="ajaxToolkit" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>Basic SMS</title>
    <script type="text/javascript">
        function popWin() {
            window.open('frmpopup.aspx', 'ContactList', 'width=500,height=400,scrollbars=yes');
            return true;
        }
        // Run after every load and partial update. Mono writes the onClick that Page_Load gives the
        // contact list item onto its input beside the postback's onclick, and browsers drop the
        // second one; this puts popWin on the item's cell, as the .NET rendering's wrapper has it.
        function pageLoad() {
            document.getElementById('radSentTo_1').parentNode.onclick = popWin;
        }
        function showLength(text) {
            document.getElementById('lblCharLength').innerHTML = text.length + ' characters.';
        }
    </script>
</head>
<body>
    <h2><asp:Label ID="Label12" runat="server" Text="Basic SMS" /></h2>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <asp:Panel ID="Panel1" runat="server">
            <asp:Label ID="Label9" runat="server" Text="Sender:" />
            <asp:DropDownList ID="ddlSender" runat="server" AutoPostBack="true" OnSelectedIndexChanged="ddlSender_SelectedIndexChanged" />
            <asp:UpdatePanel ID="UpdatePanel7" runat="server"><ContentTemplate>
                <asp:Label ID="Label4" runat="server" Text="Send to:" />
                <asp:RadioButtonList ID="radSentTo" runat="server" AutoPostBack="true" RepeatDirection="Horizontal">
                    <asp:ListItem Value="0" Text="Type numbers" />
                    <asp:ListItem Value="1" Text="Contact list" />
                </asp:RadioButtonList>
            </ContentTemplate></asp:UpdatePanel>
            <asp:UpdatePanel ID="UpdatePanel11" runat="server"><ContentTemplate>
                <asp:Label ID="Label16" runat="server" Text="Country:" />
                <asp:DropDownList ID="ddlMobileNet" runat="server" AutoPostBack="true" />
            </ContentTemplate></asp:UpdatePanel>
            <asp:UpdatePanel ID="UpdatePanel12" runat="server"><ContentTemplate>
                <asp:Label ID="Label17" runat="server" Text="Mobile number:" />
                <asp:Label ID="lblMobileNet" runat="server" />
                <asp:TextBox ID="txtMobileNum" runat="server" />
                <asp:Label ID="lblExample" runat="server" Text="(e.g. 123456789)" />
                <asp:Button ID="btnAdd" runat="server" Text="Add" />
                <ajaxToolkit:FilteredTextBoxExtender ID="FilteredTextBoxExtender1" runat="server" TargetControlID="txtMobileNum" FilterType="Numbers" />
            </ContentTemplate></asp:UpdatePanel>
        </asp:Panel>
        <asp:Panel ID="Panel3" runat="server">
            <asp:UpdatePanel ID="UpdatePanel13" runat="server"><ContentTemplate>
                <asp:Label ID="Label18" runat="server" Text="Recipients:" /><br />
                <asp:ListBox ID="lstContactList" runat="server" SelectionMode="Multiple" Rows="6" Width="200px" />
                <asp:Button ID="btnRemove" runat="server" Text="Remove" /><br />
                <asp:Label ID="lblCountList" runat="server" />
            </ContentTemplate></asp:UpdatePanel>
        </asp:Panel>
        <asp:Panel ID="Panel5" runat="server">
            <asp:UpdatePanel ID="UpdatePanel2" runat="server"><ContentTemplate>
                <asp:Label ID="Label19" runat="server" Text="Type:" />
                <asp:RadioButtonList ID="RadType" runat="server" RepeatDirection="Horizontal">
                    <asp:ListItem Value="0" Text="Normal" />
                    <asp:ListItem Value="1" Text="Scheduled" />
                </asp:RadioButtonList>
            </ContentTemplate></asp:UpdatePanel>
            <asp:UpdatePanel ID="UpdatePanel15" runat="server"><ContentTemplate>
                <asp:Label ID="Label1" runat="server" Text="Message header:" />
                <asp:Label ID="lblMsgHeader" runat="server" />
                <asp:Label ID="lblHeaderLength" runat="server" />
            </ContentTemplate></asp:UpdatePanel>
        </asp:Panel>
        <asp:Panel ID="Panel2" runat="server">
            <asp:UpdatePanel ID="UpdatePanel3" runat="server"><ContentTemplate>
                <asp:Label ID="Label20" runat="server" Text="Message type:" />
                <asp:RadioButtonList ID="radMsgType" runat="server" AutoPostBack="true" RepeatDirection="Horizontal">
                    <asp:ListItem Value="0" Text="Text (160 characters per SMS)" />
                    <asp:ListItem Value="1" Text="Unicode (70 characters per SMS)" />
                </asp:RadioButtonList>
            </ContentTemplate></asp:UpdatePanel>
            <asp:UpdatePanel ID="UpdatePanel16" runat="server"><ContentTemplate>
                <asp:Label ID="Label21" runat="server" Text="Message:" />
                <asp:Label ID="lblMsgLength" runat="server" /><br />
                <asp:TextBox ID="txtMsg" runat="server" TextMode="MultiLine" Rows="5" Columns="50" /><br />
                <asp:Label ID="lblCharLength" runat="server" />
            </ContentTemplate></asp:UpdatePanel>
        </asp:Panel>
        <asp:Panel ID="Panel6" runat="server">
            <asp:UpdatePanel ID="UpdatePanel4" runat="server"><ContentTemplate>
                <asp:Button ID="btnSend" runat="server" Text="Send" OnClick="btnSend_Click" />
                <asp:Button ID="btnReset" runat="server" Text="Reset" OnClick="btnReset_Click1" />
            </ContentTemplate></asp:UpdatePanel>
            <asp:UpdatePanel ID="UpdatePanel18" runat="server"><ContentTemplate>
                <asp:Label ID="lblErrMsg" runat="server" ForeColor="Red" />
                <asp:Label ID="lblSuccessMsg" runat="server" ForeColor="Green" />
            </ContentTemplate></asp:UpdatePanel>
        </asp:Panel>
        <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
    </form>
</body>
</html>
