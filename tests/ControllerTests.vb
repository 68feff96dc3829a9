Imports DotNetNuke.Modules.AccordionTabs.Data

''' <summary>Through AccordionTabController, against the SQL Server stand-in that the test command starts.</summary>
Public Class ControllerTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own controller.
    ''' </summary>
    Private ReadOnly controller As New AccordionTabController

    ''' <summary>
    ''' Rows left under the number are cleared first. Each title is then stored with SortOrder
    ''' counting down, so c, b, a get 3, 2, 1 and are listed as a, b, c. Only the second title is
    ''' stored hidden.
    ''' </summary>
    Private Function NewModule(ByVal moduleId As Integer, ByVal ParamArray titles As String()) As Integer
        controller.DeleteAllTabs(moduleId)
        controller.DeleteAllDisplayStyles(moduleId)
        For i As Integer = 0 To titles.Length - 1
            controller.InsertTab(New AccordionTab With {.ModuleID = moduleId, .TitleOfTab = titles(i), .ContentOfTab = titles(i) & " content", .IsVisible = i <> 1, .SortOrder = titles.Length - i})
        Next
        Return moduleId
    End Function

    Private Shared Function Titles(ByVal tabs As AccordionTabs) As String()
        Return tabs.Cast(Of AccordionTab).Select(Function(t) t.TitleOfTab).ToArray()
    End Function

    <Fact>
    Public Sub TabsAreListedBySortOrderBothWays()
        ' Each module number in this class belongs to one test, so no other test here touches
        ' these rows.
        Dim moduleId As Integer = NewModule(101, "c", "b", "a")
        Assert.Equal({"a", "b", "c"}, Titles(controller.GetTabs(moduleId)))
        Assert.Equal({"c", "b", "a"}, Titles(controller.GetTabsReverse(moduleId)))
        Dim first As AccordionTab = controller.GetTabs(moduleId)(0)
        ' a was inserted last, at 3 - 2 = 1, so it leads the list.
        Assert.Equal({moduleId, 1}, {first.ModuleID, first.SortOrder})
        Assert.Equal("a content", first.ContentOfTab)
        ' Index 1 is b, the title inserted at i = 1 and so stored hidden.
        Assert.False(controller.GetTabs(moduleId)(1).IsVisible)
    End Sub

    <Fact>
    Public Sub ATabIsFetchedChangedResortedAndDeleted()
        Dim moduleId As Integer = NewModule(102, "one", "two")
        ' one and two get SortOrder 2 and 1, so index 1 of the sorted list is one.
        Dim tab As AccordionTab = controller.GetTabs(moduleId)(1)
        Assert.Equal("one", controller.GetTab(moduleId, tab.ItemID).TitleOfTab)

        ' A 5000-character body checks that long content comes back whole.
        tab.TitleOfTab = "first" : tab.ContentOfTab = New String("x"c, 5000) : tab.IsVisible = False
        controller.ModifyTab(tab)
        Dim changed As AccordionTab = controller.GetTab(moduleId, tab.ItemID)
        Assert.Equal({"first", tab.ContentOfTab}, {changed.TitleOfTab, changed.ContentOfTab})
        Assert.False(changed.IsVisible)
        ' A write that the database refuses is reported, not dropped.
        Assert.Throws(Of System.Data.SqlClient.SqlException)(Sub() controller.ModifyTab(New AccordionTab With {.ModuleID = moduleId, .ItemID = tab.ItemID, .ContentOfTab = "no title"}))
        Assert.Throws(Of System.Data.SqlClient.SqlException)(Sub() controller.InsertTab(New AccordionTab With {.ModuleID = moduleId, .ContentOfTab = "no title"}))

        ' Only the IDs and SortOrder are given. SortOrder 0 moves first ahead of two, and the next
        ' check shows the title was not overwritten by the unset fields.
        controller.ModifyTabSortOrder(New AccordionTab With {.ModuleID = moduleId, .ItemID = tab.ItemID, .SortOrder = 0})
        Assert.Equal({"first", "two"}, Titles(controller.GetTabs(moduleId)))
        Assert.Equal("first", controller.GetTab(moduleId, tab.ItemID).TitleOfTab)

        controller.DeleteTab(moduleId, tab.ItemID)
        ' GetTab gives Nothing for a deleted row instead of throwing.
        Assert.Null(controller.GetTab(moduleId, tab.ItemID))
        Assert.Equal({"two"}, Titles(controller.GetTabs(moduleId)))
        controller.DeleteAllTabs(moduleId)
        Assert.Empty(controller.GetTabs(moduleId))
    End Sub

    <Fact>
    Public Sub ModulesAreKeptApart()
        NewModule(103, "mine")
        NewModule(104, "other")
        Assert.Equal({"mine"}, Titles(controller.GetTabs(103)))
        controller.DeleteAllTabs(104)
        Assert.Equal({"mine"}, Titles(controller.GetTabs(103)))
        ' A real ItemID under another module number gives Nothing, so lookups are bounded by
        ' module as well as by item.
        Assert.Null(controller.GetTab(104, controller.GetTabs(103)(0).ItemID))
    End Sub

    <Fact>
    Public Sub DisplayStylesAreStoredChangedAndDeleted()
        ' Without titles, NewModule only clears the module.
        Dim moduleId As Integer = NewModule(105)
        controller.InsertDisplayStyle(New DisplayStyle With {.ModuleID = moduleId, .DisplayStyle = "Tabs"})
        controller.InsertDisplayStyle(New DisplayStyle With {.ModuleID = moduleId, .DisplayStyle = "Accordion", .DisplayStyleNotes = "notes"})
        Dim styles As DisplayStyles = controller.GetDisplayStyles(moduleId)
        Assert.Equal({"Tabs", "Accordion"}, styles.Cast(Of DisplayStyle).Select(Function(s) s.DisplayStyle))
        ' Notes left unset come back as an empty string, not Nothing.
        Assert.Equal("", styles(0).DisplayStyleNotes)

        ' A value containing single quotes checks that quoting survives the stored round trip.
        styles(0).DisplayStyle = "'jShowOff' - Content Slider"
        controller.UpdateDisplayStyle(styles(0))
        Dim updated As DisplayStyle = CType(controller.GetDisplayStyle(moduleId, styles(0).DisplayStyleID), DisplayStyle)
        Assert.Equal("'jShowOff' - Content Slider", updated.DisplayStyle)

        controller.DeleteDisplayStyle(styles(1))
        ' styles(1) still holds its DisplayStyleID after deletion, so looking that ID up shows the
        ' row is gone.
        Assert.Null(controller.GetDisplayStyle(moduleId, styles(1).DisplayStyleID))
        controller.DeleteAllDisplayStyles(moduleId)
        Assert.Empty(controller.GetDisplayStyles(moduleId))
    End Sub

    <Fact>
    Public Sub TheConfiguredProviderIsTheInstance()
        Dim provider As SqlDataProvider = Assert.IsType(Of SqlDataProvider)(DataProvider.Instance())
        ' DataProvider.Instance must resolve to SqlDataProvider, with its owner and qualifier read
        ' as dbo. and dnn_.
        Assert.Equal({"dbo.", "dnn_"}, {provider.DatabaseOwner, provider.ObjectQualifier})
    End Sub

End Class
