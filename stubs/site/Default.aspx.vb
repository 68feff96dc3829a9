' Host example: does the host's (DotNetNuke's) part for the module. Reads the module's manifest,
' loads the control for ?ctl= (none: the default control) with its placement from the query
' string, shows the View's actions and a link to Settings, and under Settings an Update button.
Imports System.Xml.Linq
Imports DotNetNuke.Entities.Modules

Public Class DefaultPage
    Inherits Page

    Private Const ModuleFolder As String = "~/DesktopModules/AccordionTabs/"

    Protected WithEvents phActions As PlaceHolder
    Protected WithEvents phModule As PlaceHolder
    Protected WithEvents cmdUpdate As Button
    Private moduleControl As PortalModuleBase

    Private Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        If Request.QueryString("tabmoduleid") Is Nothing Then Response.Redirect("~/Default.aspx?tabid=1&tabmoduleid=1")
        Dim key As String = If(Request.QueryString("ctl"), "")
        Dim manifest As XDocument = XDocument.Load(Server.MapPath(ModuleFolder & "AccordionTabs.dnn"))
        Dim source As String = (From control In manifest...<moduleControl> Where control.<controlKey>.Value = key Select control.<controlSrc>.Value).Single()
        moduleControl = CType(LoadControl(ModuleFolder & IO.Path.GetFileName(source)), PortalModuleBase)
        moduleControl.ID = "Module"
        moduleControl.TabId = CInt(Request.QueryString("tabid"))
        moduleControl.TabModuleId = CInt(Request.QueryString("tabmoduleid"))
        phModule.Controls.Add(moduleControl)
        If TypeOf moduleControl Is IActionable Then
            For Each action As Actions.ModuleAction In CType(moduleControl, IActionable).ModuleActions
                phActions.Controls.Add(New HyperLink With {.Text = action.Title, .NavigateUrl = action.Url})
            Next
            phActions.Controls.Add(New LiteralControl(" | "))
            phActions.Controls.Add(New HyperLink With {.Text = "Settings", .NavigateUrl = Request.RawUrl & "&ctl=Settings"})
        End If
        cmdUpdate.Visible = TypeOf moduleControl Is ModuleSettingsBase
    End Sub

    Private Sub cmdUpdate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdUpdate.Click
        CType(moduleControl, ModuleSettingsBase).UpdateSettings()
        Response.Redirect(DotNetNuke.Common.NavigateURL(moduleControl.TabId))
    End Sub

End Class
