<%@ Control Language="vb" AutoEventWireup="false" Inherits="DotNetNuke.Modules.AccordionTabs.View" CodeBehind="View.ascx.vb" %>
<asp:Panel ID="pnlAccordion" runat="server" />
