''' <summary>
''' Checks AccordionTabs and DisplayStyles as plain in-memory lists. Items keep the order they were
''' added in, and Remove takes a zero-based position and does nothing when the position is out of
''' range. The indexer gives Nothing for any position outside the list instead of throwing.
''' </summary>
Public Class CollectionTests

    <Fact>
    Public Sub TabsKeepTheirOrderAndIgnoreAnIndexOutOfRange()
        Dim tabs As New AccordionTabs
        For id As Integer = 1 To 3
            tabs.Add(New AccordionTab With {.ItemID = id})
        Next
        tabs.Remove(3)
        tabs.Remove(-1)
        Assert.Equal({1, 2, 3}, tabs.Cast(Of AccordionTab).Select(Function(t) t.ItemID))
        ' Removing position 1 from IDs 1, 2, 3 drops ID 2. Remove(3) left ID 3 alone, so Remove
        ' works by position, not by ItemID.
        tabs.Remove(1)
        Assert.Equal({1, 3}, tabs.Cast(Of AccordionTab).Select(Function(t) t.ItemID))
        Assert.Equal(3, tabs(1).ItemID)
        Assert.Null(tabs(2))
        Assert.Null(tabs(-1))
    End Sub

    <Fact>
    Public Sub DisplayStylesKeepTheirOrderAndGiveNothingOutOfRange()
        Dim styles As New DisplayStyles
        Assert.Null(styles(0))
        styles.Add(New DisplayStyle With {.DisplayStyle = "Tabs"})
        styles.Add(New DisplayStyle With {.DisplayStyle = "Accordion"})
        styles.Remove(2)
        Assert.Equal({"Tabs", "Accordion"}, styles.Cast(Of DisplayStyle).Select(Function(s) s.DisplayStyle))
        styles.Remove(0)
        Assert.Equal("Accordion", styles(0).DisplayStyle)
        Assert.Null(styles(1))
    End Sub

End Class
