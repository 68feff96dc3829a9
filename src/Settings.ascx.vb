' Lets an editor view and change three groups of per-tab-module display settings: accordion, tabs
' and jShowOff. On the first request, the Load routines fill the text boxes, check boxes and the
' effect drop-down from the Settings collection, using built-in defaults for any key that is
' missing. When the framework calls UpdateSettings, the Save routines read the same controls back
' and write each value with ModuleController.UpdateTabModuleSetting under TabModuleId, then the
' base UpdateSettings runs. Each Load/Save pair must use the same key strings, or saved values
' will not come back on the next load.
#Region " Namespaces "
Imports System
Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports DotNetNuke
Imports DotNetNuke.Common
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Entities
Imports DotNetNuke.Services
Imports DotNetNuke.Services.Exceptions
Imports DotNetNuke.Services.Localization
Imports DotNetNuke.Services.Mail
Imports DotNetNuke.UI.Modules
#End Region

Partial Public Class Settings
    Inherits AccordionTabsSettingsBase

#Region " Event Handlers "

    ''' <summary>
    ''' Fills every control only once per visit, in the fixed order accordion, tabs, jShowOff; the
    ''' three loaders read separate keys, so their order does not matter.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' On a postback the controls keep the editor's posted values, and loading again would
            ' overwrite them with stored values. It would also append the three effect items a
            ' second time, because LoadjShowOffSettings uses Items.Add.
            If Not Page.IsPostBack Then
                Call LoadAccordionSettings()
                Call LoadTabSettings()
                Call LoadjShowOffSettings()
            End If

        Catch exc As Exception ' Module failed to load
            ' Any failure here goes to the framework's module-load exception handler instead of
            ' breaking the page.
            DotNetNuke.Services.Exceptions.Exceptions.ProcessModuleLoadException(Me, exc)
        End Try
    End Sub

    ''' <summary>
    ''' Each Save routine has its own Try, so a failure in one group is handled inside it and the
    ''' later groups and the base call still run. Within the failing group, the keys after the
    ''' failing call are not written.
    ''' </summary>
    Public Overrides Sub UpdateSettings()
        Try
            Call SaveAccordionSettings()
            Call SaveTabSettings()
            Call SavejShowOffSettings()
            ' Runs after all three groups have been written, so the base update sees the new
            ' tab-module settings.
            MyBase.UpdateSettings()
        Catch exc As Exception
            DotNetNuke.Services.Exceptions.Exceptions.ProcessModuleLoadException(Me, exc)
        End Try
    End Sub


#End Region

#Region " Custome Sub's "

    ''' <summary>
    ''' Each key falls back to a fixed default when absent, so a new module shows usable values, for
    ''' example "AccordionTabs" as the CSS class and "fieldset" as the region selector.
    ''' </summary>
    Protected Sub LoadAccordionSettings()
        Try
            If Settings.Contains("Accordion_CSSClass") Then
                txtAccordion_CSSClass.Text = CType(Settings("Accordion_CSSClass"), String)
            Else
                txtAccordion_CSSClass.Text = "AccordionTabs"
            End If
            If Settings.Contains("Accordion_TabHeader") Then
                txtAccordion_TabHeader.Text = CType(Settings("Accordion_TabHeader"), String)
            Else
                txtAccordion_TabHeader.Text = "dnnFormSectionHead"
            End If
            If Settings.Contains("Accordion_RegionToToggle") Then
                txtAccordion_RegionSelector.Text = CType(Settings("Accordion_RegionToToggle"), String)
            Else
                txtAccordion_RegionSelector.Text = "fieldset"
            End If
            If Settings.Contains("Accordion_ClickToToggleSelector") Then
                txtAccordion_ClickToToogleSelector.Text = CType(Settings("Accordion_ClickToToggleSelector"), String)
            Else
                txtAccordion_ClickToToogleSelector.Text = "a"
            End If
            ' Only a stored value equal to "true" after lower-casing ticks the box: "True" checks
            ' it, while "yes" or "1" leaves it clear. A missing key also leaves it clear.
            If Settings.Contains("Accordion_HideTabsOnStartup") Then
                If LCase(Settings("Accordion_HideTabsOnStartup")) = "true" Then
                    chkAccordion_InitiallyHideTabs.Checked = True
                Else
                    chkAccordion_InitiallyHideTabs.Checked = False
                End If
            Else
                chkAccordion_InitiallyHideTabs.Checked = False
            End If
            ' Both cookie values are shown as raw text and are not checked as numbers here; the
            ' defaults are "0" and "120000".
            If Settings.Contains("Accordion_CookieDays") Then
                txtAccordion_CookieDays.Text = CType(Settings("Accordion_CookieDays"), String)
            Else
                txtAccordion_CookieDays.Text = "0"
            End If
            If Settings.Contains("Accordion_CookieMilleseconds") Then
                txtAccordion_CookieMilleseconds.Text = Settings("Accordion_CookieMilleseconds").ToString
            Else
                txtAccordion_CookieMilleseconds.Text = "120000"
            End If

        Catch exc As Exception ' Module failed to load
            DotNetNuke.Services.Exceptions.Exceptions.ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
    ''' <summary>
    ''' Writes each accordion value under the same key that LoadAccordionSettings reads, so the next
    ''' load shows what was saved.
    ''' </summary>
    Protected Sub SaveAccordionSettings()
        Try
            Dim objModules As New DotNetNuke.Entities.Modules.ModuleController
            ' An empty box writes nothing, so the stored value stays. For example, if
            ' "AccordionTabs" is stored and the box is cleared and saved, the next load shows
            ' "AccordionTabs" again. A field with no stored key falls back to its default instead.
            If txtAccordion_CSSClass.Text = "" Then
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "Accordion_CSSClass", txtAccordion_CSSClass.Text)
            End If
            If txtAccordion_TabHeader.Text = "" Then
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "Accordion_TabHeader", txtAccordion_TabHeader.Text)
            End If
            If txtAccordion_RegionSelector.Text = "" Then
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "Accordion_RegionToToggle", txtAccordion_RegionSelector.Text)
            End If
            If txtAccordion_ClickToToogleSelector.Text = "" Then
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "Accordion_ClickToToggleSelector", txtAccordion_ClickToToogleSelector.Text)
            End If
            If txtAccordion_CookieDays.Text = "" Then
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "Accordion_CookieDays", txtAccordion_CookieDays.Text)
            End If
            If txtAccordion_CookieMilleseconds.Text = "" Then
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "Accordion_CookieMilleseconds", txtAccordion_CookieMilleseconds.Text)
            End If
            ' The check box is always written as "true" or "false", so clearing it is stored and
            ' LoadAccordionSettings reads it back as cleared.
            If chkAccordion_InitiallyHideTabs.Checked = True Then
                objModules.UpdateTabModuleSetting(TabModuleId, "Accordion_HideTabsOnStartup", "true")
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "Accordion_HideTabsOnStartup", "false")
            End If
        Catch exc As Exception
            DotNetNuke.Services.Exceptions.Exceptions.ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
    ''' <summary>
    ''' Same key-or-default pattern as the accordion group, with "dnnAdminTabNav" as the default CSS
    ''' class and the same cookie defaults "0" and "120000".
    ''' </summary>
    Protected Sub LoadTabSettings()
        Try
            If Settings.Contains("Tabs_CSSClass") Then
                txtTabs_CSSClass.Text = CType(Settings("Tabs_CSSClass"), String)
            Else
                txtTabs_CSSClass.Text = "dnnAdminTabNav"
            End If
            If Settings.Contains("Tabs_CookieDays") Then
                txtTabs_CookieDays.Text = CType(Settings("Tabs_CookieDays"), String)
            Else
                txtTabs_CookieDays.Text = "0"
            End If
            If Settings.Contains("Tabs_CookieMilleseconds") Then
                txtTabs_CookieMilleseconds.Text = Settings("Tabs_CookieMilleseconds").ToString
            Else
                txtTabs_CookieMilleseconds.Text = "120000"
            End If
        Catch exc As Exception
            DotNetNuke.Services.Exceptions.Exceptions.ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
    ''' <summary>
    ''' As in SaveAccordionSettings, an empty text box keeps the previously stored value rather than
    ''' clearing it.
    ''' </summary>
    Protected Sub SaveTabSettings()
        Try
            Dim objModules As New DotNetNuke.Entities.Modules.ModuleController
            If txtTabs_CSSClass.Text = "" Then
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "Tabs_CSSClass", txtTabs_CSSClass.Text)
            End If
            If txtTabs_CookieDays.Text = "" Then
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "Tabs_CookieDays", txtTabs_CookieDays.Text)
            End If
            If txtTabs_CookieMilleseconds.Text = "" Then
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "Tabs_CookieMilleseconds", txtTabs_CookieMilleseconds.Text)
            End If
        Catch exc As Exception
            DotNetNuke.Services.Exceptions.Exceptions.ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the accordion check box, every jShowOff check box defaults to ticked when its key is
    ''' missing. Only a stored "false" (or any value other than "true") clears one.
    ''' </summary>
    Protected Sub LoadjShowOffSettings()
        Try
            If Settings.Contains("jShowOff_CSSClass") Then
                txtjShowOff_CSSClass.Text = CType(Settings("jShowOff_CSSClass"), String)
            Else
                ' With no stored key the CSS class box is empty, and SavejShowOffSettings skips
                ' empty text, so the key stays absent until a class is typed.
                txtjShowOff_CSSClass.Text = ""
            End If
            If Settings.Contains("jShowOff_animatePause") Then
                If LCase(Settings("jShowOff_animatePause")) = "true" Then
                    chkjShowOff_animatePause.Checked = True
                Else
                    chkjShowOff_animatePause.Checked = False
                End If
            Else
                chkjShowOff_animatePause.Checked = True
            End If

            If Settings.Contains("jShowOff_autoPlay") Then
                If LCase(Settings("jShowOff_autoPlay")) = "true" Then
                    chkjShowOff_autoPlay.Checked = True
                Else
                    chkjShowOff_autoPlay.Checked = False
                End If
            Else
                chkjShowOff_autoPlay.Checked = True
            End If

            If Settings.Contains("jShowOff_changeSpeed") Then
                txtjShowOff_changeSpeed.Text = CType(Settings("jShowOff_changeSpeed"), String)
            Else
                txtjShowOff_changeSpeed.Text = "600"
            End If

            If Settings.Contains("jShowOff_controls") Then
                If LCase(Settings("jShowOff_controls")) = "true" Then
                    chkjShowOff_controls.Checked = True
                Else
                    chkjShowOff_controls.Checked = False
                End If
            Else
                chkjShowOff_controls.Checked = True
            End If
            If Settings.Contains("jShowOff_controlText") Then
                txtjShowOff_controlText.Text = CType(Settings("jShowOff_controlText"), String)
            Else
                ' The default is kept as one literal string with play, pause, previous and next
                ' labels, and it is stored back unchanged.
                txtjShowOff_controlText.Text = "{ play:'Play', pause:'Pause', previous:'Previous', next:'Next' }"
            End If
            ' The three items are always added in the order none, fade, slideLeft. The item that
            ' matches the stored value gets the " - Selected" suffix and its index is selected.
            ' For example, a stored "fade" gives "No Effect", "Fade between Tabs - Selected",
            ' "Slide to left between Tabs" with SelectedIndex 1.
            If Settings.Contains("jShowOff_effect") Then
                Select Case Settings("jShowOff_effect")
                    Case "none"
                        ddljShowOff_effect.Items.Add("No Effect - Selected")
                        ddljShowOff_effect.Items.Add("Fade between Tabs")
                        ddljShowOff_effect.Items.Add("Slide to left between Tabs")
                        ddljShowOff_effect.SelectedIndex = 0
                    Case "fade"
                        ddljShowOff_effect.Items.Add("No Effect")
                        ddljShowOff_effect.Items.Add("Fade between Tabs - Selected")
                        ddljShowOff_effect.Items.Add("Slide to left between Tabs")
                        ddljShowOff_effect.SelectedIndex = 1
                    Case "slideLeft"
                        ddljShowOff_effect.Items.Add("No Effect")
                        ddljShowOff_effect.Items.Add("Fade between Tabs")
                        ddljShowOff_effect.Items.Add("Slide to left between Tabs - Selected")
                        ddljShowOff_effect.SelectedIndex = 2
                    ' Any stored value other than the three known ones is shown as "No Effect",
                    ' the same as a missing key.
                    Case Else
                        ddljShowOff_effect.Items.Add("No Effect - Selected")
                        ddljShowOff_effect.Items.Add("Fade between Tabs")
                        ddljShowOff_effect.Items.Add("Slide to left between Tabs")
                        ddljShowOff_effect.SelectedIndex = 0
                End Select
            Else
                ddljShowOff_effect.Items.Add("No Effect - Selected")
                ddljShowOff_effect.Items.Add("Fade between Tabs")
                ddljShowOff_effect.Items.Add("Slide to left between Tabs")
                ddljShowOff_effect.SelectedIndex = 0
            End If
            If Settings.Contains("jShowOff_hoverPause") Then
                If LCase(Settings("jShowOff_hoverPause")) = "true" Then
                    chkjShowOff_hoverPause.Checked = True
                Else
                    chkjShowOff_hoverPause.Checked = False
                End If
            Else
                chkjShowOff_hoverPause.Checked = True
            End If
            If Settings.Contains("jShowOff_links") Then
                If LCase(Settings("jShowOff_links")) = "true" Then
                    chkjShowOff_links.Checked = True
                Else
                    chkjShowOff_links.Checked = False
                End If
            Else
                chkjShowOff_links.Checked = True
            End If
            If Settings.Contains("jShowOff_speed") Then
                txtjShowOff_speed.Text = CType(Settings("jShowOff_speed"), String)
            Else
                txtjShowOff_speed.Text = "3000"
            End If
        Catch exc As Exception
            DotNetNuke.Services.Exceptions.Exceptions.ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
    ''' <summary>
    ''' Text boxes are skipped when empty, while check boxes and the effect choice are written on
    ''' every save. The key names match those read by LoadjShowOffSettings.
    ''' </summary>
    Protected Sub SavejShowOffSettings()
        Try
            Dim objModules As New DotNetNuke.Entities.Modules.ModuleController
            If txtjShowOff_CSSClass.Text = "" Then
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_CSSClass", txtjShowOff_CSSClass.Text)
            End If
            If txtjShowOff_changeSpeed.Text = "" Then
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_changeSpeed", txtjShowOff_changeSpeed.Text)
            End If
            If txtjShowOff_speed.Text = "" Then
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_speed", txtjShowOff_speed.Text)
            End If
            If txtjShowOff_controlText.Text = "" Then
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_controlText", txtjShowOff_controlText.Text)
            End If
            If chkjShowOff_animatePause.Checked = True Then
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_animatePause", "true")
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_animatePause", "false")
            End If
            If chkjShowOff_autoPlay.Checked = True Then
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_autoPlay", "true")
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_autoPlay", "false")
            End If
            If chkjShowOff_hoverPause.Checked = True Then
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_hoverPause", "true")
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_hoverPause", "false")
            End If
            If chkjShowOff_controls.Checked = True Then
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_controls", "true")
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_controls", "false")
            End If
            If chkjShowOff_links.Checked = True Then
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_links", "true")
            Else
                objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_links", "false")
            End If
            ' SelectedItem is Nothing only when the list has no items; in that case no effect
            ' value is written.
            If IsNothing(ddljShowOff_effect.SelectedItem) = True Then

            Else
                ' Both the plain label and its " - Selected" form map to the same stored value,
                ' because the label for the stored choice carries the suffix after a load. For
                ' example, keeping "Fade between Tabs - Selected" stores "fade" again, and
                ' choosing "Slide to left between Tabs" stores "slideLeft". Labels must match the
                ' Load routine's texts exactly, or nothing is written.
                Select Case ddljShowOff_effect.SelectedItem.Text
                    Case "No Effect"
                        objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_effect", "none")
                    Case "No Effect - Selected"
                        objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_effect", "none")
                    Case "Fade between Tabs"
                        objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_effect", "fade")
                    Case "Fade between Tabs - Selected"
                        objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_effect", "fade")
                    Case "Slide to left between Tabs"
                        objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_effect", "slideLeft")
                    Case "Slide to left between Tabs - Selected"
                        objModules.UpdateTabModuleSetting(TabModuleId, "jShowOff_effect", "slideLeft")
                End Select
            End If
        Catch exc As Exception
            DotNetNuke.Services.Exceptions.Exceptions.ProcessModuleLoadException(Me, exc)
        End Try
    End Sub
#End Region

End Class
