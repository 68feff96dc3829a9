<%@ Page Language="vb" AutoEventWireup="false" Inherits="HostSite.DefaultPage" %>
<%-- Host example: the page in which the host (DotNetNuke) shows a module. --%>
<!DOCTYPE html>
<html>
<head runat="server">
    <title>AccordionTabs</title>
    <link rel="stylesheet" href="js/jquery-ui.css" />
</head>
<body>
    <form id="Form" runat="server">
        <asp:ScriptManager ID="ScriptManager" runat="server" />
        <p class="actions"><asp:PlaceHolder ID="phActions" runat="server" /></p>
        <asp:PlaceHolder ID="phModule" runat="server" />
        <asp:Button ID="cmdUpdate" runat="server" Text="Update" Visible="false" />
    </form>
</body>
</html>
