Partial Public Class Settings

    '''<summary>
    '''pnlErrorMessages control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents pnlErrorMessages As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''lblAccordion_CssClass control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblAccordion_CssClass As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''txtAccordion_CSSClass control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtAccordion_CSSClass As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblAccordion_TabHeader control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblAccordion_TabHeader As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''txtAccordion_TabHeader control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtAccordion_TabHeader As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblAccordion_RegionToToggle control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblAccordion_RegionToToggle As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''txtAccordion_RegionSelector control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtAccordion_RegionSelector As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblAccordion_ClickToToggleSelector control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblAccordion_ClickToToggleSelector As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''txtAccordion_ClickToToogleSelector control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtAccordion_ClickToToogleSelector As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblAccordion_InitiallyHideTabs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblAccordion_InitiallyHideTabs As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''chkAccordion_InitiallyHideTabs control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkAccordion_InitiallyHideTabs As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lblAccordion_CookieDays control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblAccordion_CookieDays As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''txtAccordion_CookieDays control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtAccordion_CookieDays As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblAccordion_CookieMilleseconds control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblAccordion_CookieMilleseconds As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''txtAccordion_CookieMilleseconds control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtAccordion_CookieMilleseconds As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblTabs_CSSClass control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblTabs_CSSClass As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''txtTabs_CSSClass control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtTabs_CSSClass As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblTabs_CookieDays control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblTabs_CookieDays As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''txtTabs_CookieDays control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtTabs_CookieDays As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lblTabs_CookieMilleseconds control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblTabs_CookieMilleseconds As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''txtTabs_CookieMilleseconds control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtTabs_CookieMilleseconds As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbljShowOff_CSSClass control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbljShowOff_CSSClass As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''txtjShowOff_CSSClass control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtjShowOff_CSSClass As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbljShowOff_animatePause control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbljShowOff_animatePause As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''chkjShowOff_animatePause control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkjShowOff_animatePause As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lbljShowOff_autoPlay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbljShowOff_autoPlay As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''chkjShowOff_autoPlay control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkjShowOff_autoPlay As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lbljShowOff_changeSpeed control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbljShowOff_changeSpeed As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''txtjShowOff_changeSpeed control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtjShowOff_changeSpeed As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbljShowOff_controls control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbljShowOff_controls As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''chkjShowOff_controls control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkjShowOff_controls As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lbljShowOff_controlText control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbljShowOff_controlText As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''txtjShowOff_controlText control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtjShowOff_controlText As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''lbljShowOff_effect control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbljShowOff_effect As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''ddljShowOff_effect control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents ddljShowOff_effect As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''lbljShowOff_hoverPause control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbljShowOff_hoverPause As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''chkjShowOff_hoverPause control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkjShowOff_hoverPause As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lbljShowOff_links control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbljShowOff_links As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''chkjShowOff_links control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents chkjShowOff_links As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''lbljShowOff_speed control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lbljShowOff_speed As Global.DotNetNuke.UI.UserControls.LabelControl

    '''<summary>
    '''txtjShowOff_speed control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents txtjShowOff_speed As Global.System.Web.UI.WebControls.TextBox
End Class
