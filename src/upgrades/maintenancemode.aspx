<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="maintenancemode.aspx.vb" Inherits="upgrades_maintenancemode" %>
<%@ Register TagPrefix="telerik" Namespace="Telerik.Web.UI" Assembly="Stubs" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
    <title>Maintenance Mode</title>
    <asp:Literal ID="litHead" runat="server" />
    <script type="text/javascript">
        function enableMainenanceMode() {
            var seconds = 60 * parseInt(document.getElementById('MaintenanceModeTerminate').value, 10);
            var tick = function () {
                document.getElementById('timerLabel1').innerHTML = Math.floor(seconds / 60) + ':' + ('0' + seconds % 60).slice(-2);
                if (seconds-- > 0) setTimeout(tick, 1000);
            };
            tick();
        }
    </script>
</head>
<body>
    <form id="form1" runat="server">
        <telerik:RadScriptManager ID="RadScriptManager1" runat="server" />
        <telerik:RadAjaxManager ID="RadAjaxManager1" runat="server" />
        <telerik:RadFilter ID="RadFilter1" runat="server" />
        <div id="outerPageContainer" runat="server">
            <asp:Image ID="Image1" runat="server" />
            <h1>Maintenance Mode</h1>
            <telerik:RadAjaxPanel ID="MainPanel" runat="server">
                <asp:Image ID="Image2" runat="server" />
                <p>Minutes until maintenance mode ends:
                    <asp:TextBox ID="MaintenanceModeTerminate" runat="server" />
                    <asp:RegularExpressionValidator ID="RegularExpressionValidator1" runat="server" ControlToValidate="MaintenanceModeTerminate"
                        ValidationExpression="\d+" ErrorMessage="Enter a whole number of minutes." />
                </p>
                <asp:Image ID="Image3" runat="server" />
                <asp:LinkButton ID="MaintenanceButton1" runat="server" Text="Enable Maintenance Mode" />
                <asp:LinkButton ID="ReturnButton" runat="server" Text="Return" CausesValidation="false" />
                <asp:Image ID="Image7" runat="server" />
                <asp:Label ID="timerLabel1" runat="server" />
                <asp:Timer ID="Timer1" runat="server" Interval="30000" />
                <h2>Active Users</h2>
                <telerik:RadGrid ID="RadGrid1" runat="server">
                    <MasterTableView>
                        <Columns>
                            <telerik:GridBoundColumn DataField="UsersName" HeaderText="Name" UniqueName="UsersName" />
                            <telerik:GridBoundColumn DataField="EmailAddress" HeaderText="Email Address" UniqueName="EmailAddress" />
                            <telerik:GridBoundColumn DataField="LastActive" HeaderText="Last Active" UniqueName="LastActive" />
                        </Columns>
                    </MasterTableView>
                </telerik:RadGrid>
            </telerik:RadAjaxPanel>
        </div>
    </form>
</body>
</html>
