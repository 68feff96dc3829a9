''' <summary>The Settings screen through the host example that the test command starts.</summary>
Public Class SettingsTests

    Private ReadOnly controller As New AccordionTabController

    <Fact>
    Public Sub OpensWithTheDefaultsForWhatIsUnset()
        ' A fresh placement has no saved settings, so every field shows its default.
        Dim page As New Browser(Browser.NewPlacement(), "Settings")
        ' AddressOf page.Value reads each control ID in turn, and the results are compared with
        ' the expected values position by position.
        Assert.Equal({"AccordionTabs", "dnnFormSectionHead", "fieldset", "a", "0", "120000"},
                     {"txtAccordion_CSSClass", "txtAccordion_TabHeader", "txtAccordion_RegionSelector", "txtAccordion_ClickToToogleSelector", "txtAccordion_CookieDays", "txtAccordion_CookieMilleseconds"}.Select(AddressOf page.Value))
        Assert.Equal({"dnnAdminTabNav", "", "600", "3000"}, {"txtTabs_CSSClass", "txtjShowOff_CSSClass", "txtjShowOff_changeSpeed", "txtjShowOff_speed"}.Select(AddressOf page.Value))
        Assert.Null(page.Value("chkAccordion_InitiallyHideTabs"))
        Assert.Equal("on", page.Value("chkjShowOff_autoPlay"))
        ' The option value read here includes the Selected suffix.
        Assert.Equal("No Effect - Selected", page.Value("ddljShowOff_effect"))
        Assert.Contains("<label class='dnnLabel'>Hide Tabs on Startup</label>", page.Html)
    End Sub

    <Fact>
    Public Sub SavesWhatTheViewThenUsesAndKeepsAnEmptiedValue()
        Dim placement As Integer = Browser.NewPlacement()
        ' One tab gives the View something to render after the save.
        controller.InsertTab(New AccordionTab With {.ModuleID = placement, .TitleOfTab = "one", .ContentOfTab = "first", .IsVisible = True, .SortOrder = 1})
        Dim page As New Browser(placement, "Settings")
        ' chkAccordion_InitiallyHideTabs is absent while unchecked, so on reaches it under the
        ' Module$ fallback name. Nothing unchecks autoPlay.
        page.PostBack("cmdUpdate", "txtAccordion_CSSClass", "MyAccordion", "chkAccordion_InitiallyHideTabs", "on",
                      "txtTabs_CSSClass", "MyTabs", "txtjShowOff_speed", "5000", "txtjShowOff_CSSClass", "MySlider", "chkjShowOff_autoPlay", Nothing,
                      "ddljShowOff_effect", "Fade between Tabs")
        ' Saving redirects back to the View address.
        Assert.Equal("/Default.aspx?tabid=1&tabmoduleid=" & placement, page.Url)
        Assert.Contains("<div class='MyAccordion' ID='AccordionTabs_" & placement & "'><h2 class='dnnFormSectionHead'>", page.Html)
        ' Hiding tabs on startup adds the HideAllPanels script, which the default View leaves out.
        Assert.Contains("function HideAllPanels()", page.Html)

        ' Reopening Settings shows what was stored, not what was posted.
        page = New Browser(placement, "Settings")
        Assert.Equal({"MyAccordion", "MyTabs", "5000"}, {"txtAccordion_CSSClass", "txtTabs_CSSClass", "txtjShowOff_speed"}.Select(AddressOf page.Value))
        Assert.Equal({"on", Nothing}, {page.Value("chkAccordion_InitiallyHideTabs"), page.Value("chkjShowOff_autoPlay")})
        Assert.Equal("Fade between Tabs - Selected", page.Value("ddljShowOff_effect"))

        ' With the slider style stored, the View renders the saved autoPlay, speed, class and
        ' effect. Fade between Tabs appears as fade.
        controller.InsertDisplayStyle(New DisplayStyle With {.ModuleID = placement, .DisplayStyle = "'jShowOff' - Content Slider"})
        Assert.Contains("jshowoff({animatePause: true,autoPlay: false,changeSpeed: 600,", New Browser(placement).Html)
        Assert.Contains("cssClass: 'MySlider',effect: 'fade',hoverPause: true,links: true,speed: 5000});", New Browser(placement).Html)

        ' An emptied class box keeps MySlider, while the changed effect is saved as slideLeft.
        ' page.Html here is the View reached after the redirect.
        page.PostBack("cmdUpdate", "txtjShowOff_CSSClass", "", "ddljShowOff_effect", "Slide to left between Tabs")
        Assert.Contains("cssClass: 'MySlider'", page.Html)
        Assert.Contains("effect: 'slideLeft'", page.Html)
    End Sub

End Class
