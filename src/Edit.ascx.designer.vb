Option Strict On
Option Explicit On

Partial Public Class Edit
    
    '''<summary>
    '''pnlErrorMessages control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlErrorMessages As Global.System.Web.UI.WebControls.Panel
    
    '''<summary>
    '''divInstructions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divInstructions As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''lblCurrentTabs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblCurrentTabs As Global.DotNetNuke.UI.UserControls.LabelControl
    
    '''<summary>
    '''lstCurrentTabs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lstCurrentTabs As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''cmdRemoveTab control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdRemoveTab As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''cmdDeleteAllTabs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdDeleteAllTabs As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''lblNewTabTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblNewTabTitle As Global.DotNetNuke.UI.UserControls.LabelControl
    
    '''<summary>
    '''txtNewTabTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtNewTabTitle As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''lblNewTabContents control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblNewTabContents As Global.DotNetNuke.UI.UserControls.LabelControl
    
    '''<summary>
    '''txtNewTabContent control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtNewTabContent As Global.DotNetNuke.UI.UserControls.TextEditor
    
    '''<summary>
    '''lblIsNewTabVisible control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblIsNewTabVisible As Global.DotNetNuke.UI.UserControls.LabelControl
    
    '''<summary>
    '''chkNewTabVisible control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkNewTabVisible As Global.System.Web.UI.WebControls.CheckBox
    
    '''<summary>
    '''cmdAddTab control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdAddTab As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''lblExistingTabTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExistingTabTitle As Global.DotNetNuke.UI.UserControls.LabelControl
    
    '''<summary>
    '''txtExistingTabTitle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtExistingTabTitle As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''lblExistingTabContents control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExistingTabContents As Global.DotNetNuke.UI.UserControls.LabelControl
    
    '''<summary>
    '''txtExistingTabContents control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtExistingTabContents As Global.DotNetNuke.UI.UserControls.TextEditor
    
    '''<summary>
    '''lblIsExistingTabVisible control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblIsExistingTabVisible As Global.DotNetNuke.UI.UserControls.LabelControl
    
    '''<summary>
    '''chkExistingTabVisible control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkExistingTabVisible As Global.System.Web.UI.WebControls.CheckBox
    
    '''<summary>
    '''lblExistingSort control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExistingSort As Global.DotNetNuke.UI.UserControls.LabelControl
    
    '''<summary>
    '''lblExistingSortPosition control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblExistingSortPosition As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''cmdModifyTab control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdModifyTab As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''divSortInstructions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divSortInstructions As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''lblSortOrder control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblSortOrder As Global.DotNetNuke.UI.UserControls.LabelControl
    
    '''<summary>
    '''listCurrentTabs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents listCurrentTabs As Global.System.Web.UI.WebControls.BulletedList
    
    '''<summary>
    '''txtSortedResults control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtSortedResults As Global.System.Web.UI.WebControls.HiddenField
    
    '''<summary>
    '''cmdUpdateSort control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdUpdateSort As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''divDisplayInstructions control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents divDisplayInstructions As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    
    '''<summary>
    '''lblHowToDisplayTabs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblHowToDisplayTabs As Global.DotNetNuke.UI.UserControls.LabelControl
    
    '''<summary>
    '''ddlDisplayStyle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddlDisplayStyle As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''cmdCloseEdit control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cmdCloseEdit As Global.System.Web.UI.WebControls.LinkButton
    
    '''<summary>
    '''panelJQueryCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents panelJQueryCode As Global.System.Web.UI.WebControls.Panel
End Class
