<%@ Control Language="vb" AutoEventWireup="false" Inherits="DotNetNuke.Modules.AccordionTabs.Edit" CodeBehind="Edit.ascx.vb" %>
<%@ Register TagPrefix="dnn" TagName="Label" Src="~/controls/LabelControl.ascx" %>
<%@ Register TagPrefix="dnn" TagName="TextEditor" Src="~/controls/TextEditor.ascx" %>
<asp:Panel ID="pnlErrorMessages" runat="server" CssClass="dnnFormMessage dnnFormValidationSummary" />
<div class="dnnForm" id="dnnEditTabs">
    <h2 class="dnnFormSectionHead"><a href="#">Current Tabs</a></h2>
    <fieldset>
        <div id="divInstructions" runat="server" class="dnnFormMessage dnnFormInfo" />
        <div class="dnnFormItem">
            <dnn:Label ID="lblCurrentTabs" runat="server" />
            <asp:DropDownList ID="lstCurrentTabs" runat="server" AutoPostBack="true" />
        </div>
        <ul class="dnnActions dnnClear">
            <li><asp:LinkButton ID="cmdRemoveTab" runat="server" CssClass="dnnSecondaryAction" Text="Remove Selected Tab" /></li>
            <li><asp:LinkButton ID="cmdDeleteAllTabs" runat="server" CssClass="dnnSecondaryAction" Text="Delete All Tabs" /></li>
        </ul>
    </fieldset>
    <h2 class="dnnFormSectionHead"><a href="#">Add a Tab</a></h2>
    <fieldset>
        <div class="dnnFormItem">
            <dnn:Label ID="lblNewTabTitle" runat="server" />
            <asp:TextBox ID="txtNewTabTitle" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lblNewTabContents" runat="server" />
            <dnn:TextEditor ID="txtNewTabContent" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lblIsNewTabVisible" runat="server" />
            <asp:CheckBox ID="chkNewTabVisible" runat="server" Checked="true" />
        </div>
        <ul class="dnnActions dnnClear">
            <li><asp:LinkButton ID="cmdAddTab" runat="server" CssClass="dnnPrimaryAction" Text="Add Tab" /></li>
        </ul>
    </fieldset>
    <h2 class="dnnFormSectionHead"><a href="#">Change the Selected Tab</a></h2>
    <fieldset>
        <div class="dnnFormItem">
            <dnn:Label ID="lblExistingTabTitle" runat="server" />
            <asp:TextBox ID="txtExistingTabTitle" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lblExistingTabContents" runat="server" />
            <dnn:TextEditor ID="txtExistingTabContents" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lblIsExistingTabVisible" runat="server" />
            <asp:CheckBox ID="chkExistingTabVisible" runat="server" />
        </div>
        <div class="dnnFormItem">
            <dnn:Label ID="lblExistingSort" runat="server" />
            <asp:Label ID="lblExistingSortPosition" runat="server" />
        </div>
        <ul class="dnnActions dnnClear">
            <li><asp:LinkButton ID="cmdModifyTab" runat="server" CssClass="dnnPrimaryAction" Text="Update Tab" /></li>
        </ul>
    </fieldset>
    <h2 class="dnnFormSectionHead"><a href="#">Sort the Tabs</a></h2>
    <fieldset>
        <div id="divSortInstructions" runat="server" class="dnnFormMessage dnnFormInfo" />
        <div class="dnnFormItem">
            <dnn:Label ID="lblSortOrder" runat="server" />
            <asp:BulletedList ID="listCurrentTabs" runat="server" />
            <asp:HiddenField ID="txtSortedResults" runat="server" />
        </div>
        <ul class="dnnActions dnnClear">
            <li><asp:LinkButton ID="cmdUpdateSort" runat="server" CssClass="dnnPrimaryAction" Text="Update Sort" /></li>
        </ul>
    </fieldset>
    <h2 class="dnnFormSectionHead"><a href="#">Display Style</a></h2>
    <fieldset>
        <div id="divDisplayInstructions" runat="server" class="dnnFormMessage dnnFormInfo" />
        <div class="dnnFormItem">
            <dnn:Label ID="lblHowToDisplayTabs" runat="server" />
            <asp:DropDownList ID="ddlDisplayStyle" runat="server" AutoPostBack="true" />
        </div>
    </fieldset>
</div>
<ul class="dnnActions dnnClear">
    <li><asp:LinkButton ID="cmdCloseEdit" runat="server" CssClass="dnnSecondaryAction" Text="Close" /></li>
</ul>
<asp:Panel ID="panelJQueryCode" runat="server" />
