<%@ Control Language="vb" AutoEventWireup="false" Inherits="DotNetNuke.Modules.AccordionTabs.Settings" CodeBehind="Settings.ascx.vb" %>
<%@ Register TagPrefix="dnn" TagName="Label" Src="~/controls/LabelControl.ascx" %>
<asp:Panel ID="pnlErrorMessages" runat="server" CssClass="dnnFormMessage dnnFormValidationSummary" Visible="false" />
<div class="dnnForm" id="dnnAccordionTabsSettings">
    <h2 class="dnnFormSectionHead"><a href="#">Accordion</a></h2>
    <fieldset>
        <div class="dnnFormItem">
            <dnn:Label ID="lblAccordion_CssClass" runat="server" />
            <asp:TextBox ID="txtAccordion_CSSClass" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lblAccordion_TabHeader" runat="server" />
            <asp:TextBox ID="txtAccordion_TabHeader" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lblAccordion_RegionToToggle" runat="server" />
            <asp:TextBox ID="txtAccordion_RegionSelector" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lblAccordion_ClickToToggleSelector" runat="server" />
            <asp:TextBox ID="txtAccordion_ClickToToogleSelector" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lblAccordion_InitiallyHideTabs" runat="server" />
            <asp:CheckBox ID="chkAccordion_InitiallyHideTabs" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lblAccordion_CookieDays" runat="server" />
            <asp:TextBox ID="txtAccordion_CookieDays" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lblAccordion_CookieMilleseconds" runat="server" />
            <asp:TextBox ID="txtAccordion_CookieMilleseconds" runat="server" />
        </div>
    </fieldset>
    <h2 class="dnnFormSectionHead"><a href="#">Tabs</a></h2>
    <fieldset>
        <div class="dnnFormItem">
            <dnn:Label ID="lblTabs_CSSClass" runat="server" />
            <asp:TextBox ID="txtTabs_CSSClass" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lblTabs_CookieDays" runat="server" />
            <asp:TextBox ID="txtTabs_CookieDays" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lblTabs_CookieMilleseconds" runat="server" />
            <asp:TextBox ID="txtTabs_CookieMilleseconds" runat="server" />
        </div>
    </fieldset>
    <h2 class="dnnFormSectionHead"><a href="#">'jShowOff' - Content Slider</a></h2>
    <fieldset>
        <div class="dnnFormItem">
            <dnn:Label ID="lbljShowOff_CSSClass" runat="server" />
            <asp:TextBox ID="txtjShowOff_CSSClass" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lbljShowOff_animatePause" runat="server" />
            <asp:CheckBox ID="chkjShowOff_animatePause" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lbljShowOff_autoPlay" runat="server" />
            <asp:CheckBox ID="chkjShowOff_autoPlay" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lbljShowOff_changeSpeed" runat="server" />
            <asp:TextBox ID="txtjShowOff_changeSpeed" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lbljShowOff_controls" runat="server" />
            <asp:CheckBox ID="chkjShowOff_controls" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lbljShowOff_controlText" runat="server" />
            <asp:TextBox ID="txtjShowOff_controlText" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lbljShowOff_effect" runat="server" />
            <asp:DropDownList ID="ddljShowOff_effect" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lbljShowOff_hoverPause" runat="server" />
            <asp:CheckBox ID="chkjShowOff_hoverPause" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lbljShowOff_links" runat="server" />
            <asp:CheckBox ID="chkjShowOff_links" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lbljShowOff_speed" runat="server" />
            <asp:TextBox ID="txtjShowOff_speed" runat="server" />
        </div>
    </fieldset>
</div>
