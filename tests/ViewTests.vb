''' <summary>The View through the host example that the test command starts, with tabs and styles stored through AccordionTabController.</summary>
Public Class ViewTests

    Private ReadOnly controller As New AccordionTabController

    ''' <summary>
    ''' Rows go in as Second, Concealed, First with SortOrder 2, 3, 1, so the order shown must come
    ''' from SortOrder. Concealed is hidden. Second's content is stored HTML-encoded and expected
    ''' back decoded into a bold tag. A Nothing style stores no style row.
    ''' </summary>
    Private Function PlacementWithTabs(ByVal style As String) As Integer
        Dim placement As Integer = Browser.NewPlacement()
        controller.InsertTab(New AccordionTab With {.ModuleID = placement, .TitleOfTab = "Second", .ContentOfTab = "&lt;b&gt;two&lt;/b&gt;", .IsVisible = True, .SortOrder = 2})
        controller.InsertTab(New AccordionTab With {.ModuleID = placement, .TitleOfTab = "Concealed", .ContentOfTab = "secret", .IsVisible = False, .SortOrder = 3})
        controller.InsertTab(New AccordionTab With {.ModuleID = placement, .TitleOfTab = "First", .ContentOfTab = "one", .IsVisible = True, .SortOrder = 1})
        If style IsNot Nothing Then controller.InsertDisplayStyle(New DisplayStyle With {.ModuleID = placement, .DisplayStyle = style})
        Return placement
    End Function

    <Fact>
    Public Sub WithNoTabsThePromptToAddTabsShows()
        ' A fresh placement has no tabs stored.
        Dim page As New Browser(Browser.NewPlacement())
        Assert.Contains("You have not defined any Tabs to show.", page.Html)
    End Sub

    ''' <summary>
    ''' No style, Accordion and an unknown name must all give the accordion.
    ''' </summary>
    <Theory>
    <InlineData(Nothing)>
    <InlineData("Accordion")>
    <InlineData("Unknown")>
    Public Sub TheAccordionShowsVisibleTabsInOrderWithDefaultSettings(ByVal style As String)
        Dim placement As Integer = PlacementWithTabs(style)
        Dim html As String = New Browser(placement).Html
        Assert.Contains("<div class='AccordionTabs' ID='AccordionTabs_" & placement & "'>" &
                        "<h2 class='dnnFormSectionHead'><a href='#'>First</a></h2><fieldset class='dnnClear'>one</fieldset>" &
                        "<h2 class='dnnFormSectionHead'><a href='#'>Second</a></h2><fieldset class='dnnClear'><b>two</b></fieldset></div>", html)
        ' With no settings saved, the script carries the default selectors and cookie values.
        Assert.Contains("clickToToggleSelector: 'h2.dnnFormSectionHead a',sectionHeadSelector: '.dnnFormSectionHead',regionToToggleSelector: 'fieldset',clickToToggleIsolatedSelector: 'a',cookieDays: 0,cookieMilleseconds: 120000", html)
        Assert.DoesNotContain("Concealed", html)
        ' HideAllPanels appears only when hiding tabs on startup is set.
        Assert.DoesNotContain("HideAllPanels", html)
    End Sub

    <Fact>
    Public Sub TheTabStripShowsLinksThenPanels()
        Dim placement As Integer = PlacementWithTabs("Tabs")
        ' The IDs come in SortOrder: ids(0) is First and ids(1) is Second, while Concealed, at
        ' ids(2), is hidden.
        Dim ids As Integer() = controller.GetTabs(placement).Cast(Of AccordionTab).Select(Function(t) t.ItemID).ToArray()
        Dim html As String = New Browser(placement).Html
        ' Links and panels share this prefix; for placement 4201 and ItemID 7 the anchor is
        ' Tab_ModuleID_4201_TabID_7.
        Dim prefix As String = "Tab_ModuleID_" & placement & "_TabID_"
        Assert.Contains("<ul class='dnnAdminTabNav'><li><a href='#" & prefix & ids(0) & "'>First</a></li><li><a href='#" & prefix & ids(1) & "'>Second</a></li></ul>" &
                        "<div id='" & prefix & ids(0) & "' class='dnnClear'>one</div>", html)
        Assert.Contains(".dnnTabs({cookieDays: 0,cookieMilleseconds: 120000});", html)
        Assert.DoesNotContain("secret", html)
    End Sub

    <Fact>
    Public Sub TheContentSliderShowsSlidesWithItsDefaultOptions()
        Dim placement As Integer = PlacementWithTabs("'jShowOff' - Content Slider")
        Dim html As String = New Browser(placement).Html
        Assert.Contains("title='First'>one</div>", html)
        ' The slider plugin's script is written into the page itself.
        Assert.Contains("$.fn.jshowoff=function", html)
        ' With no settings saved, every jshowoff option takes its default, including an empty
        ' cssClass and effect none.
        Assert.Contains("$('#AccordionTabs_" & placement & "').jshowoff({animatePause: true,autoPlay: true,changeSpeed: 600,controls: true," &
                        "controlText: { play:'Play', pause:'Pause', previous:'Previous', next:'Next' },cssClass: '',effect: 'none',hoverPause: true,links: true,speed: 3000});", html)
        Assert.DoesNotContain("secret", html)
    End Sub

    <Fact>
    Public Sub TheEditContentActionLeadsToTheEditControl()
        Dim page As New Browser(Browser.NewPlacement())
        Dim link As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(page.Html, "<a href=""([^""]+)"">Edit Content</a>")
        Assert.True(link.Success, page.Html)
        ' The href is decoded because the page writes its ampersands encoded.
        page.Open(Net.WebUtility.HtmlDecode(link.Groups(1).Value))
        ' The final URL shows the action opened the Edit control.
        Assert.Contains("ctl=Edit", page.Url)
        Assert.Contains("id=""dnnEditTabs""", page.Html)
    End Sub

End Class
