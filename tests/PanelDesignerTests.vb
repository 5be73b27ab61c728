''' <summary>
''' The rules of PanelDesigner that the builder's jobs rest on.
''' </summary>
Public Class PanelDesignerTests
    ''' <summary>
    ''' Passed as the parent to add top-level items.
    ''' </summary>
    Private Const ROOT As String = "Panel Root"

    Private Shared Function BlankPanel() As PanelDesigner
        Dim panel As New PanelDesigner
        panel.LoadBlank()
        Return panel
    End Function

    <Fact> _
    Public Sub BlankValueRemovesTheAttributeSoTheDefaultComesBack()
        Dim panel As PanelDesigner = BlankPanel()
        panel.SetPanelProperty("GroupSpacing", "10")
        Assert.Contains("GroupSpacing=""10""", panel.GetPanel())
        panel.SetPanelProperty("GroupSpacing", "")
        Assert.DoesNotContain("GroupSpacing", panel.GetPanel())
        ' The attribute is gone yet the getter still answers "10", so the value now comes from the
        ' default.
        Assert.Equal("10", panel.GetPanelProperty("GroupSpacing"))
        panel.SetPanelProperty("BaseURL", "")
        Assert.DoesNotContain("BaseURL", panel.GetPanel())
    End Sub

    <Fact> _
    Public Sub ItemsAreFoundWhateverQuotesTheirIDsHold()
        Dim panel As PanelDesigner = BlankPanel()
        ' The last ID holds both quote kinds, which no single XPath 1.0 string literal can
        ' contain.
        For Each itemID As String In New String() {"it's", "say ""hi""", "a""b'c"}
            panel.AddNewItem(ROOT, itemID, "Caption")
            panel.SetItemProperty(itemID, "URL", itemID & ".aspx")
            Assert.Equal(itemID & ".aspx", panel.GetItemProperty(itemID, "URL"))
            panel.SetGroupProperty(itemID, "Display", "AlwaysOpen")
            Assert.Equal("AlwaysOpen", panel.GetGroupProperty(itemID, "Display"))
        Next
    End Sub

    <Fact> _
    Public Sub MoveRightNeverDropsAGroupThatHoldsItems()
        Dim panel As PanelDesigner = BlankPanel()
        panel.AddNewItem(ROOT, "Item1", "One")
        panel.AddNewItem(ROOT, "Item2", "Two")
        panel.AddNewItem("Item2", "Item3", "Three")
        Dim before As String = panel.GetPanel()
        ' Item2 holds Item3; MoveRight must return False and leave the XML byte-for-byte
        ' unchanged.
        Assert.False(panel.MoveRight("Item2"))
        Assert.Equal(before, panel.GetPanel())
    End Sub

    <Fact> _
    Public Sub MoveRightGivesTheItemAboveAGroupWhenItHasNone()
        Dim panel As PanelDesigner = BlankPanel()
        panel.AddNewItem(ROOT, "A", "A")
        panel.AddNewItem("A", "Y", "Y")
        panel.AddNewItem("A", "Z", "Z")
        panel.AddNewItem("Z", "W", "W")
        ' W starts under Z; MoveLeft lifts it into A's group, MoveUp takes it above Z next to Y,
        ' and MoveRight must then make Y a new group holding W.
        Assert.True(panel.MoveLeft("W"))
        Assert.True(panel.MoveUp("W"))
        Assert.True(panel.MoveRight("W"))
        Dim document As New System.Xml.XmlDocument
        document.LoadXml(panel.GetPanel())
        Assert.NotNull(document.SelectSingleNode("//Item[@ID='A']/Group/Item[@ID='Y']/Group/Item[@ID='W']"))
        ' Z must still follow Y inside A's group after the moves.
        Assert.NotNull(document.SelectSingleNode("//Item[@ID='A']/Group/Item[@ID='Y']/following-sibling::Item[@ID='Z']"))
    End Sub
End Class
