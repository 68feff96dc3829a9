''' <summary>The Edit screen through postbacks to the host example that the test command starts.</summary>
Public Class EditTests

    Private ReadOnly controller As New AccordionTabController
    ''' <summary>
    ''' EditWithTabs sets this, and Stored and Titles read it, so those helpers only work after
    ''' EditWithTabs in the same test.
    ''' </summary>
    Private placement As Integer

    Private Function EditWithTabs(ByVal ParamArray titles As String()) As Browser
        placement = Browser.NewPlacement()
        For i As Integer = 0 To titles.Length - 1
            ' SortOrder i + 1 keeps the argument order. Titles starting with hidden are stored as
            ' not visible.
            controller.InsertTab(New AccordionTab With {.ModuleID = placement, .TitleOfTab = titles(i), .ContentOfTab = "content " & i, .IsVisible = Not titles(i).StartsWith("hidden"), .SortOrder = i + 1})
        Next
        Return New Browser(placement, "Edit")
    End Function

    Private Function Stored() As AccordionTab()
        Return controller.GetTabs(placement).Cast(Of AccordionTab).ToArray()
    End Function

    Private Function Titles() As String()
        Return Stored().Select(Function(t) t.TitleOfTab).ToArray()
    End Function

    <Fact>
    Public Sub ListsTheTabsAndLoadsTheFirstOrTheSelectedOne()
        Dim page As Browser = EditWithTabs("one", "hidden two")
        Dim ids As Integer() = Stored().Select(Function(t) t.ItemID).ToArray()
        ' The dropdown option for a hidden tab carries its ItemID as value and a Not Visible
        ' prefix on its text.
        Assert.Matches("value=""" & ids(1) & """[^>]*>\[Not Visible] - hidden two</option>", page.Html)
        Assert.Matches("<li[^>]*class=""SortedItem""[^>]*>one</li>", page.Html)
        ' With nothing selected yet, the first tab fills the existing-tab fields.
        Assert.Equal({"one", "content 0"}, {page.Value("txtExistingTabTitle"), page.Value("txtExistingTabContents")})
        Assert.Equal("on", page.Value("chkExistingTabVisible"))

        ' The change pair sets the dropdown value. Since lstCurrentTabs is not a submit button, it
        ' is raised through __EVENTTARGET.
        page.PostBack("lstCurrentTabs", "lstCurrentTabs", ids(1).ToString())
        Assert.Equal({"hidden two", "content 1"}, {page.Value("txtExistingTabTitle"), page.Value("txtExistingTabContents")})
        ' Nothing here means the visibility box is unchecked, matching the hidden tab.
        Assert.Null(page.Value("chkExistingTabVisible"))
        Assert.Contains(">2</span>", page.Html)
    End Sub

    <Fact>
    Public Sub AddsATabLastAndRefusesAnEmptyTitle()
        Dim page As Browser = EditWithTabs("one")
        ' With an empty title the content lost must not be stored either.
        page.PostBack("cmdAddTab", "txtNewTabTitle", "", "txtNewTabContent", "lost")
        Assert.Contains("Please enter in a title for your new accordion tab.", page.Html)
        Assert.Equal({"one"}, Titles())

        ' Nothing removes chkNewTabVisible, so the tab is added hidden. The title with spaces and
        ' an ampersand checks trimming and encoding.
        page.PostBack("cmdAddTab", "txtNewTabTitle", " Fish & Chips ", "txtNewTabContent", "<p>hot</p>", "chkNewTabVisible", Nothing)
        Dim added As AccordionTab = Stored()(1)
        ' The title is stored trimmed and HTML-encoded, and the content encoded too. SortOrder 2
        ' places the new tab after the one existing tab.
        Assert.Equal({"Fish &amp; Chips", "&lt;p&gt;hot&lt;/p&gt;", "2"}, {added.TitleOfTab, added.ContentOfTab, added.SortOrder.ToString()})
        Assert.False(added.IsVisible)
        Assert.Contains(">[Not Visible] - Fish &amp; Chips</li>", page.Html)
        ' The new-title box is emptied after a successful add.
        Assert.Equal("", page.Value("txtNewTabTitle"))
        ' The hidden tab must not appear on the View.
        Assert.DoesNotContain("Fish", New Browser(placement).Html)
    End Sub

    <Fact>
    Public Sub ChangesTheSelectedTabInItsPlaceAndRefusesAnEmptyTitle()
        Dim page As Browser = EditWithTabs("one", "two", "three")
        Dim second As AccordionTab = Stored()(1)
        page.PostBack("lstCurrentTabs", "lstCurrentTabs", second.ItemID.ToString())
        ' The earlier selection keeps the second tab chosen, so the modify acts on it.
        page.PostBack("cmdModifyTab", "txtExistingTabTitle", "")
        Assert.Contains("Please enter in a title for your modified accordion tab.", page.Html)
        Assert.Equal("two", controller.GetTab(placement, second.ItemID).TitleOfTab)

        page.PostBack("cmdModifyTab", "txtExistingTabTitle", "zwei", "txtExistingTabContents", "<i>2</i>", "chkExistingTabVisible", Nothing)
        Assert.Equal({"one", "zwei", "three"}, Titles())
        Dim changed As AccordionTab = Stored()(1)
        ' SortOrder stays 2, so a modified tab keeps its place.
        Assert.Equal({"&lt;i&gt;2&lt;/i&gt;", "2"}, {changed.ContentOfTab, changed.SortOrder.ToString()})
        Assert.False(changed.IsVisible)
    End Sub

    <Fact>
    Public Sub RemovesTheSelectedTabThenDeletesAll()
        Dim page As Browser = EditWithTabs("one", "two", "three")
        page.PostBack("lstCurrentTabs", "lstCurrentTabs", Stored()(1).ItemID.ToString())
        page.PostBack("cmdRemoveTab")
        Assert.Equal({"one", "three"}, Titles())
        ' After the removal, the first remaining tab, one, is loaded into the fields.
        Assert.Equal("one", page.Value("txtExistingTabTitle"))
        Assert.DoesNotContain(">two</option>", page.Html)

        page.PostBack("cmdDeleteAllTabs")
        Assert.Empty(Stored())
        ' With no tabs left, the fields are emptied and the sortable list has no items.
        Assert.Equal("", page.Value("txtExistingTabTitle"))
        Assert.DoesNotContain("class=""SortedItem""", page.Html)
    End Sub

    <Fact>
    Public Sub StoresTheDraggedOrderAndAsksForADragFirst()
        Dim page As Browser = EditWithTabs("one", "two", "three")
        Dim ids As Integer() = Stored().Select(Function(t) t.ItemID).ToArray()
        ' Without a posted drag result, nothing is reordered and a prompt to drag appears instead.
        page.PostBack("cmdUpdateSort")
        Assert.Contains("Drag at least one tab to a new place", page.Html)
        Assert.DoesNotContain("Drag the tabs into the order you want", page.Html)
        Assert.Equal({"one", "two", "three"}, Titles())

        ' Each entry is ItemID:position. ids(2) at 1 puts three first, and the saved SortOrder
        ' runs 1 to 3.
        page.PostBack("cmdUpdateSort", "txtSortedResults", String.Format("{2}:1|{0}:2|{1}:3|", ids(0), ids(1), ids(2)))
        Assert.Equal({"three", "one", "two"}, Titles())
        Assert.Equal({1, 2, 3}, Stored().Select(Function(t) t.SortOrder))

        ' Where the dropdown's items are collected too, the second half follows the dragged list,
        ' its count running on from 4; it is saved from 1.
        page.PostBack("cmdUpdateSort", "txtSortedResults", String.Format("{2}:1|{0}:2|{1}:3|{1}:4|{2}:5|{0}:6|", ids(0), ids(1), ids(2)))
        ' The first half, three, one, two, is ignored. The second half at 4, 5, 6, which is two,
        ' three, one, is what gets saved, as 1, 2, 3.
        Assert.Equal({"two", "three", "one"}, Titles())
        Assert.Equal({1, 2, 3}, Stored().Select(Function(t) t.SortOrder))
        ' The sortable list is rebuilt in the saved order, with two first.
        Assert.Matches("<ul id=""Module_listCurrentTabs"">\s*<li[^>]*>two</li>", page.Html)
    End Sub

    <Fact>
    Public Sub StoresTheChosenDisplayStyleAndTheViewUsesIt()
        Dim page As Browser = EditWithTabs("one")
        ' A dropdown change posts the style at once, without a separate save button.
        page.PostBack("ddlDisplayStyle", "ddlDisplayStyle", "Tabs")
        Assert.Equal({"Tabs"}, controller.GetDisplayStyles(placement).Cast(Of DisplayStyle).Select(Function(s) s.DisplayStyle))
        Assert.Contains(">Tabs - Selected</option>", page.Html)
        Assert.Contains("<p>The tabs are now shown as:</p><p><strong>Tabs</strong></p>", page.Html)
        ' The View then renders its tabs with the dnnTabs script.
        Assert.Contains(".dnnTabs(", New Browser(placement).Html)

        page.PostBack("ddlDisplayStyle", "ddlDisplayStyle", "'jShowOff' - Content Slider")
        ' A second choice replaces the stored style rather than adding a row, so exactly one entry
        ' remains.
        Assert.Equal({"'jShowOff' - Content Slider"}, controller.GetDisplayStyles(placement).Cast(Of DisplayStyle).Select(Function(s) s.DisplayStyle))
        Assert.Contains(".jshowoff({", New Browser(placement).Html)
    End Sub

    <Fact>
    Public Sub CloseReturnsToThePage()
        Dim page As Browser = EditWithTabs("one")
        page.PostBack("cmdCloseEdit")
        ' Url is taken from the final request, so this shows Close redirected back to the View
        ' address.
        Assert.Equal("/Default.aspx?tabid=1&tabmoduleid=" & placement, page.Url)
        ' The View renders the tab as an accordion heading link.
        Assert.Contains("<a href='#'>one</a>", page.Html)
    End Sub

End Class
