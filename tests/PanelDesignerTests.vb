Imports System.Text.RegularExpressions

''' <summary>
''' The rules of PanelDesigner that the builder's jobs rest on.
''' </summary>
Public Class PanelDesignerTests
    Private Const ROOT As String = "Panel Root"

    Private Shared Function BlankPanel() As PanelDesigner
        Dim panel As New PanelDesigner
        panel.LoadBlank()
        Return panel
    End Function

    ' An element emptied by a move or a removal serializes as <Group></Group>, a new one as <Group />.
    Private Shared Function Shape(ByVal panel As PanelDesigner) As String
        Return Regex.Replace(panel.GetPanel(), "<(\w+)([^>]*)></\1>", "<$1$2 />")
    End Function

    <Fact> _
    Public Sub BlankValueRemovesTheAttributeSoTheDefaultComesBack()
        Dim panel As PanelDesigner = BlankPanel()
        panel.SetPanelProperty("GroupSpacing", "10")
        Assert.Contains("GroupSpacing=""10""", panel.GetPanel())
        panel.SetPanelProperty("GroupSpacing", "")
        Assert.DoesNotContain("GroupSpacing", panel.GetPanel())
        Assert.Equal("10", panel.GetPanelProperty("GroupSpacing"))
        panel.SetPanelProperty("BaseURL", "")
        Assert.DoesNotContain("BaseURL", panel.GetPanel())
    End Sub

    <Fact> _
    Public Sub ItemsAreFoundWhateverQuotesTheirIDsHold()
        Dim panel As PanelDesigner = BlankPanel()
        For Each itemID As String In New String() {"it's", "say ""hi""", "a""b'c"}
            panel.AddNewItem(ROOT, itemID, "Caption")
            panel.SetItemProperty(itemID, "URL", itemID & ".aspx")
            Assert.Equal(itemID & ".aspx", panel.GetItemProperty(itemID, "URL"))
            panel.SetGroupProperty(itemID, "Display", "AlwaysOpen")
            Assert.Equal("AlwaysOpen", panel.GetGroupProperty(itemID, "Display"))
        Next
    End Sub

    <Fact> _
    Public Sub OnlyTopLevelItemsGetAGroupUntilTheyHoldItems()
        Dim panel As PanelDesigner = BlankPanel()
        panel.AddNewItem(ROOT, "Item1", "Top")
        panel.AddNewItem("Item1", "Item2", "Nested")
        Assert.Contains("<Item ID=""Item1"" Caption=""Top""><Group><Item ID=""Item2"" Caption=""Nested"" /></Group></Item>", panel.GetPanel())
        panel.AddNewItem("Item2", "Item3", "Deeper")
        Assert.Contains("<Item ID=""Item2"" Caption=""Nested""><Group><Item ID=""Item3"" Caption=""Deeper"" /></Group></Item>", panel.GetPanel())
    End Sub

    <Fact> _
    Public Sub RemovingTheLastTopLevelItemRestoresTheBlankPanel()
        Dim panel As PanelDesigner = BlankPanel()
        Dim blank As String = panel.GetPanel()
        panel.AddNewItem(ROOT, "Item1", "One")
        panel.AddNewItem("Item1", "Item2", "Two")
        panel.RemoveItem("Item2")
        Assert.Contains("<Item ID=""Item1"" Caption=""One""><Group /></Item>", Shape(panel))
        panel.RemoveItem("Item1")
        Assert.Equal(blank, panel.GetPanel())
        panel.AddNewItem(ROOT, "Item3", "Three")
        Assert.Contains("<Group xmlns=""""><Item ID=""Item3"" Caption=""Three""><Group /></Item></Group>", Shape(panel))
    End Sub

    <Fact> _
    Public Sub MoveRightNeverDropsAGroupThatHoldsItems()
        Dim panel As PanelDesigner = BlankPanel()
        panel.AddNewItem(ROOT, "Item1", "One")
        panel.AddNewItem(ROOT, "Item2", "Two")
        panel.AddNewItem("Item2", "Item3", "Three")
        Dim before As String = panel.GetPanel()
        Assert.False(panel.MoveRight("Item2"))
        Assert.Equal(before, panel.GetPanel())
        Assert.False(panel.MoveRight("Item1"))
        Assert.True(panel.MoveLeft("Item3"))
        Assert.Contains("<Item ID=""Item2"" Caption=""Two""><Group /></Item><Item ID=""Item3"" Caption=""Three""><Group /></Item>", Shape(panel))
        Assert.True(panel.MoveRight("Item2"))
        Assert.Contains("<Item ID=""Item1"" Caption=""One""><Group><Item ID=""Item2"" Caption=""Two"" /></Group></Item>", Shape(panel))
    End Sub
End Class
