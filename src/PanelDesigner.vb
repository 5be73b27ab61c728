Option Strict On
Option Explicit On 

''' <summary>
''' Holds one XML document per instance. The layout the methods expect is as follows. The Panel root
''' holds one Group, each top-level Item holds a Group of its own, and items added under another
''' item go into that item's Group. Group properties are read from an item's first child, so that
''' child must be the Group.
''' </summary>
Public Class PanelDesigner
    Private xmlPanel As New Xml.XmlDocument
    ''' <summary>
    ''' Keys are a prefix (_panel, _group or _item) followed by the attribute name, so the
    ''' Get*Property methods find a default by concatenation. Hashtable.Add throws on a duplicate
    ''' key, so each key may be listed only once.
    ''' </summary>
    Private DefaultValue As New Hashtable

    ''' <summary>
    ''' Reserved ID meaning the document element. FindNode never searches for it, so an item whose
    ''' ID equals this string can never be found.
    ''' </summary>
    Private Const PANEL_ROOT_ITEM_ID As String = "Panel Root"

    Private Const MATCH_PATH_AND_QUERY As String = "MatchPathAndQuery"
    Private Const MATCH_PATH_ONLY As String = "MatchPathOnly"

    '******************************************************************
    '*  Panel Designer Constructor
    '******************************************************************
    Sub New()
        InitializeDefaultValues()
    End Sub

    '******************************************************************
    '*  InitializeDefaultValues
    '*
    '*  This function initializes the default values for all the
    '*  properties of the Panel and Panel groups.  This allows us to
    '*  be able to only store properties in the .config file that are
    '*  different from the default values of the controls.
    '******************************************************************
    Private Sub InitializeDefaultValues()
        ' Panel
        DefaultValue.Add("_panelScriptPath", "/BelleviaPanelBuilder/Scripts")
        DefaultValue.Add("_panelImagePath", "")
        DefaultValue.Add("_panelCssFile", "/BelleviaPanelBuilder/BelleviaPanelStyles.css")
        DefaultValue.Add("_panelBaseURL", "")
        DefaultValue.Add("_panelTargetFrame", "")
        ' All defaults are strings, booleans included as "True" or "False", because they are
        ' returned in place of attribute text.
        DefaultValue.Add("_panelHighlightPath", "False")
        DefaultValue.Add("_panelPathFindingMethod", MATCH_PATH_AND_QUERY)
        DefaultValue.Add("_panelSelectedItemID", "")
        DefaultValue.Add("_panelAutoScrollHorizontal", "False")
        DefaultValue.Add("_panelAutoScrollVertical", "False")
        DefaultValue.Add("_panelAutoScrollTimeout", "300")
        DefaultValue.Add("_panelSmoothTimeout", "2")
        DefaultValue.Add("_panelSmoothIncrement", "20")
        DefaultValue.Add("_panelMultiGroupOpen", "True")
        DefaultValue.Add("_panelGroupDrag", "False")
        DefaultValue.Add("_panelClientPersistence", "False")
        DefaultValue.Add("_panelAutoFillFrame", "False")
        DefaultValue.Add("_panelGroupSlip", "False")
        DefaultValue.Add("_panelGroupSlipTimeout", "2")
        DefaultValue.Add("_panelGroupSlipIncrement", "20")
        DefaultValue.Add("_panelShowHide", "False")
        DefaultValue.Add("_panelShowHideOnClick", "False")
        DefaultValue.Add("_panelShowHidePosition", "Left")
        DefaultValue.Add("_panelShowTimeout", "300")
        DefaultValue.Add("_panelHideTimeout", "300")
        DefaultValue.Add("_panelPanelSlip", "False")
        DefaultValue.Add("_panelPanelSlipTimeout", "2")
        DefaultValue.Add("_panelPanelSlipIncrement", "20")
        DefaultValue.Add("_panelPanelOverlay", "False")
        DefaultValue.Add("_panelShowHideItemCaption", "Panel")
        DefaultValue.Add("_panelShowHideItemImage", "")
        DefaultValue.Add("_panelShowHideItemImageOver", "")
        DefaultValue.Add("_panelShowHideItemCssClass", "BelleviaGroupHeader")
        DefaultValue.Add("_panelShowHideItemOverCssClass", "BelleviaGroupHeader")
        DefaultValue.Add("_panelShowHideItemVerticalAlign", "Middle")
        DefaultValue.Add("_panelPanelWidth", "100")
        DefaultValue.Add("_panelGroupHeight", "")
        DefaultValue.Add("_panelGroupSpacing", "10")
        DefaultValue.Add("_panelSubgroupInitiallyOpen", "Default")
        DefaultValue.Add("_panelSubgroupIndentLeft", "10")
        DefaultValue.Add("_panelPanelCssClass", "")
        DefaultValue.Add("_panelGroupHeaderCssClass", "")
        DefaultValue.Add("_panelGroupHeaderOpenCssClass", "")
        DefaultValue.Add("_panelGroupHeaderSelectCssClass", "")
        DefaultValue.Add("_panelDisabledGroupHeaderCssClass", "")
        DefaultValue.Add("_panelGroupHeaderWidth", "")
        DefaultValue.Add("_panelGroupHeaderHeight", "")
        DefaultValue.Add("_panelGroupHeaderLeftIcon", "")
        DefaultValue.Add("_panelGroupHeaderLeftIconOpen", "")
        DefaultValue.Add("_panelGroupHeaderLeftIconWidth", "")
        DefaultValue.Add("_panelGroupHeaderRightIcon", "")
        DefaultValue.Add("_panelGroupHeaderRightIconOpen", "")
        DefaultValue.Add("_panelGroupHeaderRightIconWidth", "")
        DefaultValue.Add("_panelDefaultGroupCssClass", "")
        DefaultValue.Add("_panelDefaultDisabledItemCssClass", "")
        DefaultValue.Add("_panelDefaultItemCssClass", "")
        DefaultValue.Add("_panelDefaultItemOverCssClass", "")
        DefaultValue.Add("_panelDefaultItemSelectCssClass", "")
        DefaultValue.Add("_panelDefaultItemApplyCaptionOnly", "Default")
        DefaultValue.Add("_panelDefaultItemNowrap", "Default")
        DefaultValue.Add("_panelDefaultItemAlign", "Default")
        DefaultValue.Add("_panelDefaultItemOver", "Default")
        DefaultValue.Add("_panelDefaultItemWidth", "")
        DefaultValue.Add("_panelDefaultItemHeight", "")
        DefaultValue.Add("_panelDefaultLeftIcon", "")
        DefaultValue.Add("_panelDefaultLeftIconClosed", "")
        DefaultValue.Add("_panelDefaultLeftIconOpen", "")
        DefaultValue.Add("_panelDefaultLeftIconOver", "")
        DefaultValue.Add("_panelDefaultLeftIconSelect", "")
        DefaultValue.Add("_panelDefaultLeftIconWidth", "")
        DefaultValue.Add("_panelDefaultRightIcon", "")
        DefaultValue.Add("_panelDefaultRightIconClosed", "")
        DefaultValue.Add("_panelDefaultRightIconOpen", "")
        DefaultValue.Add("_panelDefaultRightIconOver", "")
        DefaultValue.Add("_panelDefaultRightIconSelect", "")
        DefaultValue.Add("_panelDefaultRightIconWidth", "")
        DefaultValue.Add("_panelDefaultAboveIcon", "")
        DefaultValue.Add("_panelDefaultAboveIconOver", "")
        DefaultValue.Add("_panelDefaultAboveIconSelect", "")
        DefaultValue.Add("_panelDefaultAboveIconHeight", "")
        DefaultValue.Add("_panelDefaultBelowIcon", "")
        DefaultValue.Add("_panelDefaultBelowIconOver", "")
        DefaultValue.Add("_panelDefaultBelowIconSelect", "")
        DefaultValue.Add("_panelDefaultBelowIconHeight", "")

        ' Group
        DefaultValue.Add("_groupDisplay", "InitiallyOpen")
        DefaultValue.Add("_groupFilter", "None")
        DefaultValue.Add("_groupTransition", "None")
        DefaultValue.Add("_groupMarquee", "False")
        DefaultValue.Add("_groupHtmlContent", "")
        DefaultValue.Add("_groupGroupHeight", "")
        DefaultValue.Add("_groupHideScrollBars", "False")
        DefaultValue.Add("_groupAdjustHeightOnItemClick", "False")
        DefaultValue.Add("_groupGroupCssClass", "")
        DefaultValue.Add("_groupDisabledItemCssClass", "")
        DefaultValue.Add("_groupDefaultItemCssClass", "")
        DefaultValue.Add("_groupDefaultItemOverCssClass", "")
        DefaultValue.Add("_groupDefaultItemSelectCssClass", "")
        DefaultValue.Add("_groupDefaultItemApplyCaptionOnly", "Default")
        DefaultValue.Add("_groupDefaultItemNowrap", "Default")
        DefaultValue.Add("_groupDefaultItemAlign", "Default")
        DefaultValue.Add("_groupDefaultItemOver", "Default")
        DefaultValue.Add("_groupDefaultItemWidth", "")
        DefaultValue.Add("_groupDefaultItemHeight", "")
        DefaultValue.Add("_groupDefaultLeftIcon", "")
        DefaultValue.Add("_groupDefaultLeftIconClosed", "")
        DefaultValue.Add("_groupDefaultLeftIconOpen", "")
        DefaultValue.Add("_groupDefaultLeftIconOver", "")
        DefaultValue.Add("_groupDefaultLeftIconSelect", "")
        DefaultValue.Add("_groupDefaultLeftIconWidth", "")
        DefaultValue.Add("_groupDefaultRightIcon", "")
        DefaultValue.Add("_groupDefaultRightIconClosed", "")
        DefaultValue.Add("_groupDefaultRightIconOpen", "")
        DefaultValue.Add("_groupDefaultRightIconOver", "")
        DefaultValue.Add("_groupDefaultRightIconSelect", "")
        DefaultValue.Add("_groupDefaultRightIconWidth", "")
        DefaultValue.Add("_groupDefaultAboveIcon", "")
        DefaultValue.Add("_groupDefaultAboveIconOver", "")
        DefaultValue.Add("_groupDefaultAboveIconSelect", "")
        DefaultValue.Add("_groupDefaultAboveIconHeight", "")
        DefaultValue.Add("_groupDefaultBelowIcon", "")
        DefaultValue.Add("_groupDefaultBelowIconOver", "")
        DefaultValue.Add("_groupDefaultBelowIconSelect", "")
        DefaultValue.Add("_groupDefaultBelowIconHeight", "")

        ' Group Filter
        DefaultValue.Add("_groupFilter_Transparent_Opacity", "50")
        ' Reached when GetGroupProperty is called with a name such as
        ' "Filter_Transparent_Opacity", which maps to "_groupFilter_Transparent_Opacity" and
        ' returns "50" when the attribute is absent.
        DefaultValue.Add("_groupFilter_Rotation_Rotation", "3")
        DefaultValue.Add("_groupFilter_DropShadow_Color", "#999999")
        DefaultValue.Add("_groupFilter_DropShadow_OffsetX", "5")
        DefaultValue.Add("_groupFilter_DropShadow_OffsetY", "5")
        DefaultValue.Add("_groupFilter_Gradient_GradientType", "0")
        DefaultValue.Add("_groupFilter_Gradient_StartColor", "#6699ff")
        DefaultValue.Add("_groupFilter_Gradient_EndColor", "#ccffcc")
        DefaultValue.Add("_groupFilter_Shadow_Direction", "135")
        DefaultValue.Add("_groupFilter_Shadow_Color", "#999999")
        DefaultValue.Add("_groupFilter_Shadow_Strength", "5")

        ' Group Transition
        DefaultValue.Add("_groupTransition_Fade_Overlap", "0.50")
        DefaultValue.Add("_groupTransition_GradientWipe_GradientSize", "0.50")
        DefaultValue.Add("_groupTransition_GradientWipe_WipeStyle", "0")
        DefaultValue.Add("_groupTransition_GradientWipe_Motion", "Forward")
        DefaultValue.Add("_groupTransition_Iris_IrisStyle", "Circle")
        DefaultValue.Add("_groupTransition_Iris_Motion", "Out")
        DefaultValue.Add("_groupTransition_Pixelate_MaxSquare", "5")
        DefaultValue.Add("_groupTransition_RandomDissolve_Duration", "0.50")
        DefaultValue.Add("_groupTransition_Wheel_Spokes", "2")

        ' Group Marquee
        DefaultValue.Add("_groupMarquee_Behavior", "Scroll")
        DefaultValue.Add("_groupMarquee_Dir", "LTR")
        DefaultValue.Add("_groupMarquee_Direction", "Left")
        DefaultValue.Add("_groupMarquee_Loop", "-1")
        DefaultValue.Add("_groupMarquee_ScrollAmount", "6")
        DefaultValue.Add("_groupMarquee_ScrollAmountOver", "0")
        DefaultValue.Add("_groupMarquee_ScrollDelay", "85")
        DefaultValue.Add("_groupMarquee_Hspace", "0")
        DefaultValue.Add("_groupMarquee_Vspace", "0")
        DefaultValue.Add("_groupMarquee_Width", "")
        DefaultValue.Add("_groupMarquee_Height", "")
        DefaultValue.Add("_groupMarquee_CssClass", "")

        ' Item
        DefaultValue.Add("_itemID", "")
        DefaultValue.Add("_itemCaption", "")
        DefaultValue.Add("_itemType", "Text")
        DefaultValue.Add("_itemServerControlID", "")
        DefaultValue.Add("_itemImage", "")
        DefaultValue.Add("_itemImageOpen", "")
        DefaultValue.Add("_itemImageOver", "")
        DefaultValue.Add("_itemImageSelect", "")
        DefaultValue.Add("_itemImageToolTip", "")
        DefaultValue.Add("_itemItemApplyCaptionOnly", "Default")
        DefaultValue.Add("_itemItemNowrap", "Default")
        DefaultValue.Add("_itemItemAlign", "Default")
        DefaultValue.Add("_itemItemOver", "Default")
        DefaultValue.Add("_itemImageWidth", "")
        DefaultValue.Add("_itemImageHeight", "")
        DefaultValue.Add("_itemHotKey", "")
        DefaultValue.Add("_itemClientCall", "")
        DefaultValue.Add("_itemPostBackValue", "")
        DefaultValue.Add("_itemURL", "")
        DefaultValue.Add("_itemTarget", "")
        DefaultValue.Add("_itemSubgroupInitiallyOpen", "Default")
        DefaultValue.Add("_itemSubgroupIndentLeft", "")
        DefaultValue.Add("_itemItemCssClass", "")
        DefaultValue.Add("_itemItemOpenCssClass", "")
        DefaultValue.Add("_itemItemOverCssClass", "")
        DefaultValue.Add("_itemItemSelectCssClass", "")
        DefaultValue.Add("_itemItemWidth", "")
        DefaultValue.Add("_itemItemHeight", "")
        DefaultValue.Add("_itemItemToolTip", "")
        DefaultValue.Add("_itemItemStatus", "")
        DefaultValue.Add("_itemLeftIcon", "")
        DefaultValue.Add("_itemLeftIconClosed", "")
        DefaultValue.Add("_itemLeftIconOpen", "")
        DefaultValue.Add("_itemLeftIconOver", "")
        DefaultValue.Add("_itemLeftIconSelect", "")
        DefaultValue.Add("_itemLeftIconWidth", "")
        DefaultValue.Add("_itemRightIcon", "")
        DefaultValue.Add("_itemRightIconClosed", "")
        DefaultValue.Add("_itemRightIconOpen", "")
        DefaultValue.Add("_itemRightIconOver", "")
        DefaultValue.Add("_itemRightIconSelect", "")
        DefaultValue.Add("_itemRightIconWidth", "")
        DefaultValue.Add("_itemAboveIcon", "")
        DefaultValue.Add("_itemAboveIconOver", "")
        DefaultValue.Add("_itemAboveIconSelect", "")
        DefaultValue.Add("_itemAboveIconHeight", "")
        DefaultValue.Add("_itemBelowIcon", "")
        DefaultValue.Add("_itemBelowIconOver", "")
        DefaultValue.Add("_itemBelowIconSelect", "")
        DefaultValue.Add("_itemBelowIconHeight", "")
        DefaultValue.Add("_itemEnabled", "True")
        DefaultValue.Add("_itemVisible", "True")
    End Sub

    '******************************************************************
    '*  LoadBlank
    '*
    '*  This function just goes ahead and loads up a blank XML
    '*  document with the required namespace specified.
    '******************************************************************
    Public Sub LoadBlank()
        ' Replaces whatever document was loaded. The root starts with no children, and the first
        ' AddNewItem under the panel root creates its Group.
        xmlPanel.LoadXml("<?xml version=""1.0"" encoding=""utf-8""?>" & _
            "<Panel xmlns=""http://schemas.bellevia.com/WebControls/" & _
            "UltimatePanel""></Panel>")
    End Sub

    '******************************************************************
    '* LoadXml
    '*
    '*  This function loads the XML Document with XML text parameter
    '******************************************************************
    Public Sub LoadXml(ByVal PanelSource As String)
        ' Replaces the current document. Malformed text raises an XmlException.
        xmlPanel.LoadXml(PanelSource)
    End Sub

    '******************************************************************
    '*  Load
    '*
    '*  This function loads the XmlPanel XML document with the values
    '*  stored in a config file.
    '******************************************************************
    Public Sub Load(ByVal filename As String)
        xmlPanel.Load(filename)
    End Sub

    '******************************************************************
    '*  Save
    '*
    '*  This function saves the XmlPanel XML document in the config
    '*  file specified by the filename parameter.
    '******************************************************************
    Public Sub Save(ByVal filename As String)
        xmlPanel.Save(filename)
    End Sub

    '******************************************************************
    '*  GetPanel
    '*
    '*  This function gets the XmlPanel XML document string.
    '******************************************************************
    Public Function GetPanel() As String
        ' Includes the XML declaration when the document has one, as documents made by LoadBlank
        ' do.
        Return xmlPanel.OuterXml
    End Function


    '******************************************************************
    '*          XML HELPER FUNCTIONS
    '******************************************************************

    '******************************************************************
    '*  GetXMLAttribute
    '*
    '*  This function gets the value of an XML attribute, or if the
    '*  attribute is not found, then it returns the default value
    '*  associated by that particular property's name.
    '******************************************************************
    Private Function GetXMLAttribute(ByVal name As String, _
            ByVal node As Xml.XmlNode, ByVal defaultName As String) _
            As String
        ' node must be an element, because Attributes is Nothing for other node types. An
        ' attribute that is present but empty returns "" rather than the default.
        Dim xmlName As Xml.XmlNode = node.Attributes.GetNamedItem(name)
        If Not (xmlName Is Nothing) Then
            Return xmlName.InnerText
        Else
            ' For example, GetPanelProperty("GroupSpacing") on a Panel element without that
            ' attribute returns "10" from "_panelGroupSpacing".
            Return CStr(DefaultValue(defaultName))
        End If
    End Function


    '******************************************************************
    '*  SetXMLAttribute
    '*
    '*  This function sets the value of an XML attribute, and if the
    '*  attribute is not found, then it creates the attribute with its
    '*  new value.  If the value specified is blank, then the attribute
    '*  is removed if it is present.
    '******************************************************************
    Private Sub SetXMLAttribute(ByVal name As String, ByVal value As _
            String, ByVal node As Xml.XmlNode)
        Dim xmlName As Xml.XmlNode = node.Attributes.GetNamedItem(name)
        If Not (xmlName Is Nothing) Then
            ' Blank means remove, so a later read returns the default instead of "". After
            ' SetPanelProperty("PanelWidth", "") the call GetPanelProperty("PanelWidth") gives
            ' "100". A non-blank value equal to the default is still written out.
            If value = "" Then
                node.Attributes.RemoveNamedItem(name)
            Else
                xmlName.InnerText = value
            End If
        ElseIf Not (value = "") Then
            xmlName = node.OwnerDocument.CreateAttribute(name)
            xmlName.InnerText = value
            node.Attributes.SetNamedItem(xmlName)
        End If
    End Sub


    '******************************************************************
    '*  AddXMLAttribute
    '*
    '*  This function adds an XML attribute into an existing XML node.
    '******************************************************************
    Private Sub AddXMLAttribute(ByVal name As String, ByVal value As _
            String, ByVal node As Xml.XmlNode)
        Dim xmlName As Xml.XmlAttribute
        ' Unlike SetXMLAttribute, this writes even a blank value. SetNamedItem replaces an
        ' existing attribute of the same name.
        xmlName = node.OwnerDocument.CreateAttribute(name)
        xmlName.InnerText = value
        node.Attributes.SetNamedItem(xmlName)
    End Sub


    '******************************************************************
    '*  AddXMLElement
    '*
    '*  This function adds an XML element into an existing XML node.
    '******************************************************************
    Private Function AddXMLElement(ByVal name As String, ByVal node As _
            Xml.XmlNode) As Xml.XmlNode
        Dim value As Xml.XmlElement
        ' The element is appended as the last child, after any existing siblings.
        value = node.OwnerDocument.CreateElement(name)
        node.AppendChild(value)
        Return value
    End Function

    '******************************************************************
    '*  AddNewGroup
    '*
    '*  This function adds a new group XML subnode into the node
    '******************************************************************
    Private Function AddNewGroup(ByVal node As Xml.XmlNode) As _
            Xml.XmlNode
        Return AddXMLElement("Group", node)
    End Function

    '******************************************************************
    '*******			ITEM FUNCTIONS
    '******************************************************************

    '******************************************************************
    '*  AddNewItem
    '*
    '*  This function adds a new item into the XML document
    '*  indicated by the item at the ID parentID in the XML
    '*  Document.
    '******************************************************************
    Public Sub AddNewItem(ByVal parentID As String, ByVal itemID As _
            String, ByVal itemName As String)
        Dim newItem, parent As Xml.XmlNode
        ' Top-level items hang off the document element. Any other parent is looked up by ID, and
        ' an unknown ID leaves parent as Nothing so the next test throws.
        If parentID = PANEL_ROOT_ITEM_ID Then
            parent = xmlPanel.DocumentElement
        Else
            parent = FindNode(parentID)
        End If
        ' A parent with no children gets its Group created here. Otherwise its first child is
        ' taken to be that Group, so the Group must stay first.
        If Not (parent.HasChildNodes) Then
            parent = AddNewGroup(parent)
        Else
            parent = parent.FirstChild
        End If
        ' New items go to the end of the group.
        newItem = AddXMLElement("Item", parent)
        AddXMLAttribute("ID", itemID, newItem)
        AddXMLAttribute("Caption", itemName, newItem)
        ' Only top-level items get their own empty Group. Nested items are created without one,
        ' which MoveRight relies on. GetGroupProperty and SetGroupProperty therefore need a
        ' top-level item or one given a Group by MoveLeft.
        If parentID = PANEL_ROOT_ITEM_ID Then
            AddNewGroup(newItem)
        End If
    End Sub

    '******************************************************************
    '*  RemoveItem
    '*
    '*  This function removes an item from the XML document.
    '******************************************************************
    Public Sub RemoveItem(ByVal itemID As String)
        ' The item's whole subtree, including its Group and nested items, goes with it. If the ID
        ' is unknown, removing is Nothing and the next line throws.
        Dim removing As Xml.XmlNode = FindNode(itemID)
        Dim parent As Xml.XmlNode = removing.ParentNode
        parent.RemoveChild(removing)
        ' Only the top-level Group is dropped when it empties, which restores the LoadBlank shape
        ' so the next root AddNewItem recreates it. An empty Group inside an item is kept, since
        ' it is that item's own Group.
        If (parent.ParentNode Is xmlPanel.DocumentElement) AndAlso (Not parent.HasChildNodes) Then
            parent.ParentNode.RemoveChild(parent)
        End If
    End Sub


    '******************************************************************
    '*  MoveUp
    '*
    '*  This function moves an item up by doing an insert before of
    '*  the item that occurs right before the item specified by itemID.
    '*  If no movement occurs it returns False, and True otherwise.
    '******************************************************************
    Public Function MoveUp(ByVal itemID As String) As Boolean
        Dim moving As Xml.XmlNode = FindNode(itemID)
        ' Moves only within the same parent. An item first in its group stays put and never
        ' crosses into another group.
        If Not (moving.PreviousSibling Is Nothing) Then
            Dim parent As Xml.XmlNode = moving.ParentNode
            Dim target As Xml.XmlNode = moving.PreviousSibling
            ' InsertBefore detaches moving from its current position first, so this swaps the two
            ' siblings.
            parent.InsertBefore(moving, target)
            Return True
        End If
        Return False
    End Function

    '******************************************************************
    '*  MoveDown
    '*
    '*  This function moves an item down by doing an insert after of
    '*  the item that occurs right after the item specified by itemID.
    '*  If no movement occurs it returns False, and True otherwise.
    '******************************************************************
    Public Function MoveDown(ByVal itemID As String) As Boolean
        Dim moving As Xml.XmlNode = FindNode(itemID)
        ' Mirror of MoveUp: returns False for the last item in its group.
        If Not (moving.NextSibling Is Nothing) Then
            Dim parent As Xml.XmlNode = moving.ParentNode
            Dim target As Xml.XmlNode = moving.NextSibling
            parent.InsertAfter(moving, target)
            Return True
        End If
        Return False
    End Function

    '******************************************************************
    '*  MoveLeft
    '*
    '*  This function moves an item left out of a group, if and only
    '*  if the parent of a group is not the root Panel node.
    '******************************************************************
    Public Function MoveLeft(ByVal itemID As String) As Boolean
        Dim moving As Xml.XmlNode = FindNode(itemID)
        ' moving.ParentNode is its Group, and that Group's parent is the owning item. When the
        ' owner is the document element, the item is already top-level.
        If Not (moving.ParentNode.ParentNode Is xmlPanel.DocumentElement) Then
            Dim grandparent As Xml.XmlNode = moving.ParentNode.ParentNode.ParentNode
            Dim target As Xml.XmlNode = moving.ParentNode.ParentNode
            ' Places the item right after the item that owned it, inside the owner's containing
            ' Group. The Group it leaves stays in place even if it is now empty.
            grandparent.InsertAfter(moving, target)
            ' Appends an empty Group so the moved item can hold children and take group properties
            ' like a top-level item. It goes after any children the item already has.
            AddNewGroup(moving)
            Return True
        Else
            Return False
        End If
    End Function

    '******************************************************************
    '*  MoveRight
    '*
    '*  This function moves an item right into a group by placing it
    '*  (the node actually, since the group is just a wrapper already)
    '*  as the last child of the node being preceeded by moving
    '*  specified by itemID.  No movement occurs if the moving node
    '*  has no preceeding children.  Only nodes with child groups
    '*  can be moved.
    '******************************************************************
    Public Function MoveRight(ByVal itemID As String) As Boolean
        Dim moving As Xml.XmlNode = FindNode(itemID)
        ' Needs a previous sibling to move under and a child, its Group, to discard.
        If (moving.PreviousSibling Is Nothing) Or _
            (Not moving.HasChildNodes) Then
            Return False
        End If
        ' Refuses items whose Group holds children, so nested items are never lost when the Group
        ' is removed below.
        If moving.FirstChild.HasChildNodes Then
            Return False
        End If
        Dim target As Xml.XmlNode = moving.PreviousSibling
        Dim group As Xml.XmlNode = moving.FirstChild
        ' The moved item's empty Group is discarded, matching items added under a non-root parent.
        moving.RemoveChild(group)
        ' The previous sibling's first child is its Group; a sibling with no children gets its
        ' Group created here, as in AddNewItem. AppendChild detaches moving from its old group.
        If Not (target.HasChildNodes) Then
            target = AddNewGroup(target)
        Else
            target = target.FirstChild
        End If
        target.AppendChild(moving)
        Return True
    End Function

    '******************************************************************
    '*  FindNode
    '*
    '*  This function efficiently finds a node by searching by the
    '*  XPATH represented by the ID of the Item that is desired.
    '******************************************************************
    Private Function FindNode(ByVal itemID As String) As Xml.XmlNode
        ' The reserved root ID never reaches XPath.
        If itemID = PANEL_ROOT_ITEM_ID Then
            Return xmlPanel.DocumentElement
        End If
        Dim search As String
        ' XPath 1.0 string literals have no escape, so the ID is wrapped in whichever quote it
        ' lacks. When it holds both kinds, it is split at each double quote and rebuilt with
        ' concat(): a"b'c becomes concat("a", '"', "b'c"). Such an ID always contains a double
        ' quote, so concat() gets at least three arguments.
        If InStr(itemID, """") = 0 Then
            search = "//*[local-name()='Item'][@ID=""" & itemID & """]"
        ElseIf InStr(itemID, "'") = 0 Then
            search = "//*[local-name()='Item'][@ID='" & itemID & "']"
        Else
            search = "//*[local-name()='Item'][@ID=concat(""" & Replace(itemID, """", """, '""', """) & """)]"
        End If
        ' Searches all depths and returns the first match in document order, so IDs must be
        ' unique. Items match by local name, in no namespace as AddNewItem makes them or in the
        ' panel's default namespace as a file may hold them. An unmatched ID returns Nothing.
        Return xmlPanel.DocumentElement.SelectSingleNode(search)
    End Function


    '******************************************************************
    '*              APIs to obtain item information
    '******************************************************************

    '******************************************************************
    '*  GetItemID
    '*
    '*  This function obtains the ID of a particular xml node
    '******************************************************************
    Public Function GetItemID(ByVal node As Xml.XmlNode) As String
        Return GetXMLAttribute("ID", node, "_itemID")
    End Function

    '******************************************************************
    '*  GetItemName
    '*
    '*  This function obtains the Name of a particular xml node
    '******************************************************************
    Public Function GetItemName(ByVal node As Xml.XmlNode) As String
        Return GetXMLAttribute("Caption", node, "_itemCaption")
    End Function

    '******************************************************************
    '*  SetPanelProperty
    '*
    '*  This function is an easy to use method with which to set panel
    '*  level properties.
    '******************************************************************
    Public Sub SetPanelProperty(ByVal name As String, ByVal value As String)
        Dim node As Xml.XmlNode = xmlPanel.DocumentElement
        SetXMLAttribute(name, value, node)
    End Sub

    '******************************************************************
    '*  GetPanelProperty
    '*
    '*  This function is an easy to use method with which to get panel
    '*  level properties.
    '******************************************************************
    Public Function GetPanelProperty(ByVal name As String) As String
        Dim node As Xml.XmlNode = xmlPanel.DocumentElement
        ' The default key is "_panel" plus the name, so "SmoothTimeout" falls back to
        ' _panelSmoothTimeout, "2".
        Return GetXMLAttribute(name, node, "_panel" & name)
    End Function

    '******************************************************************
    '*  SetGroupProperty
    '*
    '*  This function is an easy to use method with which to set group
    '*  level properties.
    '******************************************************************
    Public Sub SetGroupProperty(ByVal itemID As String, ByVal name As String, ByVal value As String)
        ' This gets the Group node, which is the root node for the item
        ' specified by itemID
        Dim node As Xml.XmlNode = FindNode(itemID).FirstChild
        ' For the panel root ID this is the top-level Group. For an item without a Group, node is
        ' Nothing and this call throws.
        SetXMLAttribute(name, value, node)
    End Sub

    '******************************************************************
    '*  GetGroupProperty
    '*
    '*  This function is an easy to use method with which to get group
    '*  level properties.
    '******************************************************************
    Public Function GetGroupProperty(ByVal itemID As String, ByVal name As String) As String
        ' This gets the Group node, which is the root node for the item
        ' specified by itemID
        Dim node As Xml.XmlNode = FindNode(itemID).FirstChild
        ' Names map to "_group" plus the name, so "Display" falls back to "InitiallyOpen" and
        ' "Marquee_ScrollDelay" to "85".
        Return GetXMLAttribute(name, node, "_group" & name)
    End Function

    '******************************************************************
    '*  SetItemProperty
    '*
    '*  This function is an easy to use method with which to set item
    '*  properties.
    '******************************************************************
    Public Sub SetItemProperty(ByVal itemID As String, ByVal name As String, ByVal value As String)
        Dim node As Xml.XmlNode = FindNode(itemID)
        ' A blank value removes the attribute, so the item then reads its default.
        SetXMLAttribute(name, value, node)
    End Sub

    '******************************************************************
    '*  GetItemProperty
    '*
    '*  This function is an easy to use method with which to get item
    '*  properties.
    '******************************************************************
    Public Function GetItemProperty(ByVal itemID As String, _
            ByVal name As String) As String
        Dim node As Xml.XmlNode = FindNode(itemID)
        ' Names map to "_item" plus the name, so item CSS is "ItemCssClass" (key
        ' _itemItemCssClass) and "Enabled" falls back to "True".
        Return GetXMLAttribute(name, node, "_item" & name)
    End Function

End Class
