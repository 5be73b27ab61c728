Imports System.Xml
Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Bellevia.WebControls

Imports Microsoft.Web.UI.WebControls

''' <summary>
''' Code-behind page for an interactive panel editor. The whole panel definition is XML held by the
''' panel field, a PanelDesigner. That object is rebuilt from the txtXml text box on each postback
''' and written back to it after each change, so the text box is what carries edits between
''' requests. The tree view mirrors the XML nesting, and its selected node decides which property
''' tab is enabled. The multipage holds the property controls, looked up by ID. Panels can be opened
''' and saved as XML files or as rows in three database tables.
''' </summary>
Public Class PanelBuilder  '''''''''''''''''''''''''''''   System.Web.UI.Page
    Inherits System.Web.UI.Page

    '''''''''''''''''''  WebForm Designer References ''''''''''''''''''''''''''''''''''''
    Protected WithEvents ibOpenDB As System.Web.UI.WebControls.ImageButton
    Protected WithEvents imgBellevia As System.Web.UI.WebControls.Image
    Protected WithEvents lblHeader As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Round-trips the serialized panel XML between requests. Page_Load reads it back into panel
    ''' and SavePanelXml rewrites it, so a change that never reaches this box is lost on the next
    ''' postback.
    ''' </summary>
    Protected WithEvents txtXml As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Holds the number used to build new item IDs ("Item" plus the number). It is reset to 0 for a
    ''' blank panel and set to the highest existing number after a file or database load.
    ''' </summary>
    Protected WithEvents txtItemCount As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblPanelSource As System.Web.UI.WebControls.Label
    Protected WithEvents lblStatus As System.Web.UI.WebControls.Label
    Protected WithEvents lblDHTMLPanel As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Tree of groups and items whose node IDs are the panel's item IDs; its single top-level node
    ''' is the root created by ClearTreeView.
    ''' </summary>
    Protected WithEvents tv As Microsoft.Web.UI.WebControls.TreeView
    ''' <summary>
    ''' Tabs are enabled through Items indices 0, 2 and 4, while SelectedIndex is set to 0, 1 and 2
    ''' for the same three cases; RefreshTabs keeps that pairing.
    ''' </summary>
    Protected WithEvents ts As Microsoft.Web.UI.WebControls.TabStrip
    ''' <summary>
    ''' Container searched with FindControl for each property control; the control IDs double as
    ''' property names (see SetPanelProperty, SetGroupProperty and SetItemProperty).
    ''' </summary>
    Protected WithEvents mp As Microsoft.Web.UI.WebControls.MultiPage
    Protected WithEvents txtPanelCss As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblPanelCss As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Path typed for opening and saving panel XML files; its value goes straight to File.Exists,
    ''' panel.Load and panel.Save on the server side.
    ''' </summary>
    Protected WithEvents BrowseText As System.Web.UI.HtmlControls.HtmlInputText
    Protected WithEvents ibAddItem As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ibDelete As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ibMoveUp As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ibMoveDown As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ibMoveLeft As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ibMoveRight As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ibRefreshPanel As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ibSavePanel As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ibOpenPanel As System.Web.UI.WebControls.ImageButton
    Protected WithEvents ibNewPanel As System.Web.UI.WebControls.ImageButton
    Protected WithEvents lblPanelTree As System.Web.UI.WebControls.Label
    Protected WithEvents imgLblLeft2 As System.Web.UI.WebControls.Image
    Protected WithEvents imgLblLeft1 As System.Web.UI.WebControls.Image
    Protected WithEvents imgLblLeft3 As System.Web.UI.WebControls.Image
    Protected WithEvents imgLblLeft4 As System.Web.UI.WebControls.Image
    Protected WithEvents lblCopyright As System.Web.UI.WebControls.Label
    ''' <summary>
    ''' Receives the panel XML and CSS in Page_PreRender. In ibOpenDB_Click it is also the binding
    ''' target whose PanelSourceXml becomes the loaded panel.
    ''' </summary>
    Protected WithEvents up As Bellevia.WebControls.UltimatePanel

    ''' <summary>
    ''' ID of the tree's root node. Held in selectedItemID, it means the panel itself is selected,
    ''' and any node whose parent has this ID is treated as a group header.
    ''' </summary>
    Const PANEL_ROOT_ITEM_ID As String = "Panel Root"
    ''' <summary>
    ''' The two texts offered by the path-finding dropdown; a stored PathFindingMethod must equal
    ''' one of them for LoadPanelProperties to select it.
    ''' </summary>
    Const MATCH_PATH_AND_QUERY As String = "MatchPathAndQuery"
    Const MATCH_PATH_ONLY As String = "MatchPathOnly"

    ''' <summary>
    ''' Created fresh with each page instance, so it is empty until LoadBlankPanel, a load handler
    ''' or LoadPanelXml in Page_Load fills it.
    ''' </summary>
    Private panel As New PanelDesigner
    ''' <summary>
    ''' Not kept between requests. Page_Load restores it from the tree's selected node, and handlers
    ''' change it before RefreshPage so the rebuilt tree reselects the matching node.
    ''' </summary>
    Private selectedItemID As String
    ''' <summary>
    ''' Numbers the group rows written by SaveGroupToDB. It starts at 0 with each page instance, so
    ''' one save yields Group1, Group2 and so on in the order groups are visited.
    ''' </summary>
    Private groupCount As Integer = 0

    ''' <summary>
    ''' Made visible by SavePanelXml or a CSS edit. It is hidden only after a new panel, a
    ''' successful load, or a save.
    ''' </summary>
    Protected WithEvents lblPanelModified As System.Web.UI.WebControls.Label
    Protected WithEvents ibSaveDB As System.Web.UI.WebControls.ImageButton
    Protected WithEvents lblPanelProperties As System.Web.UI.WebControls.Label
    Protected WithEvents lblConnStr As System.Web.UI.WebControls.Label
    Protected WithEvents imgLblLeft5 As System.Web.UI.WebControls.Image
    Protected WithEvents imgLblLeft6 As System.Web.UI.WebControls.Image
    Protected WithEvents txtPanelID As System.Web.UI.WebControls.TextBox
    ''' <summary>
    ''' Connection string and panel ID typed by the user; both must be non-empty before either
    ''' database button does anything.
    ''' </summary>
    Protected WithEvents txtConnStr As System.Web.UI.WebControls.TextBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs before the control event handlers, so on a postback panel and selectedItemID are
    ''' already rebuilt when a handler runs. Dropdown items are added only on the first request;
    ''' later requests keep them through view state.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call InitializeControls()
        If Not Page.IsPostBack Then
            Call InitializeTabs()
            Call LoadBlankPanel()
        Else
            Call LoadPanelXml()
            ' The tree reports its selection as an index string; the ID of that node is the item
            ' ID that all property handlers act on.
            selectedItemID = tv.GetNodeFromIndex(tv.SelectedNodeIndex).ID
            ' Cleared on every postback so a status message is shown only for the request that set
            ' it.
            lblStatus.Text = ""
        End If
    End Sub
 
    ''' <summary>
    ''' Runs after all event handlers, so the control receives the XML and CSS as they stand after
    ''' the last change made during the request.
    ''' </summary>
    Private Sub Page_PreRender(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.PreRender
        up.PanelSourceXml = txtXml.Text    ' always sets XML value from textbox since textbox could be changed from CSS tabstrip
        up.PanelCssText = txtPanelCss.Text ' always sets CSS value from textarea since textarea could be changed manually
    End Sub

    ''''''' Initialize Controls '''''''''''''''''
    Private Sub InitializeControls()
        ' Runs on every request, before any panel work. It names the page and pins the footer
        ' label to a fixed absolute position above other content through a high z-index.
        Page.ID = "BelleviaPanelBuilder"
        lblCopyright.Text = "© 2002-2004 Bellevia LLC. All rights reserved."
        lblCopyright.Visible = True
        lblCopyright.Font.Name = "Verdana"
        lblCopyright.Font.Size = FontUnit.Point(8)
        lblCopyright.BackColor = Color.White
        lblCopyright.ForeColor = Color.SteelBlue
        lblCopyright.Style.Add("POSITION", "absolute")
        lblCopyright.Style.Add("LEFT", "5px")
        lblCopyright.Style.Add("TOP", "598px")
        lblCopyright.Style.Add("Z-INDEX", "999")
    End Sub

    ''''''' Load Panel '''''''''''''''''
    Private Sub LoadBlankPanel()
        ' Order matters here. RefreshPage goes through SavePanelXml, which shows the modified
        ' label whenever txtXml still holds an older panel, so the label is hidden last.
        ' LoadPanelProperties runs after the tree rebuild and refills the CSS box from the panel's
        ' CSS file, if one is named.
        panel.LoadBlank()                     ' load blank panel
        txtPanelCss.Text = ""                 ' reset panel Css file
        ' With the counter at 0, the first item added gets the ID Item1.
        txtItemCount.Text = "0"               ' initialize item ID
        selectedItemID = PANEL_ROOT_ITEM_ID   ' initialize selected item ID
        Call RefreshPage()                    ' refresh page
        Call LoadPanelProperties()            ' initialize Panel Property inputs
        lblPanelModified.Visible = False      ' remove "Modified" text
    End Sub

    Private Sub LoadPanelXml()
        ' Rebuilds panel from the XML the browser posted back in txtXml; each postback handler
        ' then works on this copy.
        panel.LoadXml(txtXml.Text)
    End Sub

    ''' <summary>
    ''' Writes the current panel XML back to txtXml. This method can set the modified label but
    ''' never clears it. For example, moving an item changes the XML, so the comparison fails and
    ''' the label appears, while rewriting unchanged XML leaves the label as it was.
    ''' </summary>
    Private Sub SavePanelXml()
        If txtXml.Text <> panel.GetPanel Then ' if txtXml.Text is not the same as panelXml ...
            lblPanelModified.Visible = True
        End If
        txtXml.Text = panel.GetPanel          ' save XML to textbox
    End Sub

    ''' <summary>
    ''' The order is required. SavePanelXml runs first so txtXml holds the new XML. The tree rebuild
    ''' then selects the node matching selectedItemID, and RefreshTabs reads that tree selection.
    ''' </summary>
    Private Sub RefreshPage()
        Call SavePanelXml()
        Call LoadPanelIntoTreeView()
        Call RefreshTabs()
    End Sub

    ''' <summary>
    ''' Chooses the tab from the depth of the selected node. The root shows panel properties. A
    ''' child of the root is a group header and loads both group and item properties. Anything
    ''' deeper loads item properties only.
    ''' </summary>
    Private Sub RefreshTabs()
        Dim thisNode As Microsoft.Web.UI.WebControls.TreeNode
        Dim selectedNodeIndex As String
        selectedNodeIndex = tv.SelectedNodeIndex
        ' Index "0" is the first top-level node, which is the root added by ClearTreeView.
        If selectedNodeIndex = "0" Then
            ''''''''''''''''''''''''''''  Panel Tab '''''''''''''''''''''''''''''
            ts.SelectedIndex = 0
            ts.Items(0).Enabled = True ' Panel Tab
            ts.Items(2).Enabled = False ' Group Tab
            ts.Items(4).Enabled = False ' Item Tab
        Else
            ' Safe to take Parent here because any node other than index "0" sits below the root.
            thisNode = tv.GetNodeFromIndex(tv.SelectedNodeIndex).Parent
            If thisNode.ID = PANEL_ROOT_ITEM_ID Then ' if parentItemID = "Panel Root" then it's a group
                ''''''''''''''''''''''' Group Tab '''''''''''''''''''''''''''
                Call LoadGroupProperties(selectedItemID)
                ' A group header is also an item, so its caption, icon and link fields are loaded
                ' alongside the group settings.
                Call LoadItemProperties(selectedItemID)
                ts.SelectedIndex = 1
                ts.Items(0).Enabled = False ' Panel Tab
                ts.Items(2).Enabled = True ' Group Tab
                ts.Items(4).Enabled = True ' Item Tab
            Else
                ''''''''''''''''''''''' Item Tab ''''''''''''''''''''''''''
                Call LoadItemProperties(selectedItemID)
                ' Deeper items and subgroup headers both land here; LoadItemProperties itself
                ' tells subgroups from plain items.
                ts.SelectedIndex = 2
                ts.Items(0).Enabled = False ' Panel Tab
                ts.Items(2).Enabled = False ' Group Tab
                ts.Items(4).Enabled = True ' Item Tab
            End If
        End If
    End Sub

    ''''''' Initialize Panel Tabs '''''''''''''''''
    Private Sub InitializeTabs()
        ' Called only on the first request. The Load*Properties methods select entries with
        ' FindByText, so each value a panel stores for a dropdown property must appear among these
        ' texts exactly. Otherwise FindByText returns Nothing and setting Selected throws.
        Call InitializePanelTab()
        Call InitializeGroupTab()
        Call InitializeItemTab()
    End Sub

    ''' <summary>
    ''' Each FindControl result is assigned straight to a DropDownList variable, relying on late
    ''' conversion from Control. The first text added to each list is its initial selection until
    ''' LoadPanelProperties selects the stored value.
    ''' </summary>
    Private Sub InitializePanelTab()
        Dim ddl As DropDownList
        ddl = mp.FindControl("ddlPanel_HighlightPath")               ' Panel_HighlightPath
        ddl.Items.Add("False")
        ddl.Items.Add("True")
        ddl = mp.FindControl("ddlPanel_PathFindingMethod")           ' Panel_PathFindingMethod
        ddl.Items.Add(MATCH_PATH_AND_QUERY)
        ddl.Items.Add(MATCH_PATH_ONLY)
        ddl = mp.FindControl("ddlPanel_AutoScrollHorizontal")        ' Panel_AutoScrollHorizontal
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlPanel_AutoScrollVertical")          ' Panel_AutoScrollVertical
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlPanel_ClientPersistence")           ' Panel_ClientPersistence
        ddl.Items.Add("False")
        ddl.Items.Add("True")
        ddl = mp.FindControl("ddlPanel_MultiGroupOpen")              ' Panel_MultiGroupOpen
        ddl.Items.Add("False")
        ddl.Items.Add("True")
        ddl = mp.FindControl("ddlPanel_GroupDrag")                   ' Panel_GroupDrag
        ddl.Items.Add("False")
        ddl.Items.Add("True")
        ddl = mp.FindControl("ddlPanel_AutoFillFrame")               ' Panel_AutoFillFrame
        ddl.Items.Add("False")
        ddl.Items.Add("True")
        ddl = mp.FindControl("ddlPanel_GroupSlip")                   ' Panel_GroupSlip
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlPanel_ShowHide")                    ' Panel_ShowHide
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlPanel_ShowHideOnClick")             ' Panel_ShowHideOnClick
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlPanel_ShowHidePosition")            ' Panel_ShowHidePosition
        ddl.Items.Add("Left")
        ddl.Items.Add("Right")
        ddl = mp.FindControl("ddlPanel_PanelSlip")                   ' Panel_PanelSlip
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlPanel_ShowHideItemVerticalAlign")   ' Panel_ShowHideItemVerticalAlign
        ddl.Items.Add("Top")
        ddl.Items.Add("Middle")
        ddl.Items.Add("Bottom")
        ddl = mp.FindControl("ddlPanel_SubgroupInitiallyOpen")       ' Panel_SubgroupInitiallyOpen
        ' "Default" is an ordinary choice here; it is stored in the panel as this literal text
        ' like any other entry.
        ddl.Items.Add("Default")
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlPanel_PanelOverlay")                ' Panel_PanelOverlay
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlPanel_DefaultItemApplyCaptionOnly") ' Panel_DefaultItemApplyCaptionOnly
        ddl.Items.Add("Default")
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlPanel_DefaultItemNowrap")           ' Panel_DefaultItemNowrap
        ddl.Items.Add("Default")
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlPanel_DefaultItemAlign")            ' Panel_DefaultItemAlign
        ddl.Items.Add("Default")
        ddl.Items.Add("Left")
        ddl.Items.Add("Center")
        ddl.Items.Add("Right")
        ddl = mp.FindControl("ddlPanel_DefaultItemOver")             ' Panel_DefaultItemOver
        ddl.Items.Add("Default")
        ddl.Items.Add("Item")
        ddl.Items.Add("Row")
    End Sub

    ''''''' Initialize Group Tabs '''''''''''''''''
    Private Sub InitializeGroupTab()
        Dim ddl As DropDownList
        ddl = mp.FindControl("ddlGroup_Display")
        ddl.Items.Add("InitiallyOpen")
        ddl.Items.Add("InitiallyClosed")
        ddl.Items.Add("AlwaysOpen")
        ddl.Items.Add("AlwaysClosed")
        ddl = mp.FindControl("ddlGroup_Filter")
        ddl.Items.Add("None")
        ddl.Items.Add("Transparent")
        ddl.Items.Add("Rotation")
        ddl.Items.Add("DropShadow")
        ddl.Items.Add("Gradient")
        ddl.Items.Add("Shadow")
        ' ddl is passed ByRef and reassigned inside these helpers, so afterwards it points at the
        ' last sub-dropdown filled; the next FindControl assignment replaces it before it is used
        ' again.
        Call InitializeFilterBasicImage(ddl)
        Call InitializeFilterGradient(ddl)
        ddl = mp.FindControl("ddlGroup_Transition")
        ddl.Items.Add("None")
        ddl.Items.Add("Fade")
        ddl.Items.Add("GradientWipe")
        ddl.Items.Add("Iris")
        ddl.Items.Add("Pixelate")
        ddl.Items.Add("RandomDissolve")
        ddl.Items.Add("Wheel")
        Call InitializeTransitionGradientWipe(ddl)
        Call InitializeTransitionIris(ddl)
        ddl = mp.FindControl("ddlGroup_Marquee")
        ddl.Items.Add("False")
        ddl.Items.Add("True")
        Call InitializeMarquee(ddl)
        ddl = mp.FindControl("ddlGroup_HideScrollBars")
        ddl.Items.Add("False")
        ddl.Items.Add("True")
        ddl = mp.FindControl("ddlGroup_AdjustHeightOnItemClick")
        ddl.Items.Add("False")
        ddl.Items.Add("True")
        ddl = mp.FindControl("ddlGroup_DefaultItemApplyCaptionOnly")
        ddl.Items.Add("Default")
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlGroup_DefaultItemNowrap")
        ddl.Items.Add("Default")
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlGroup_DefaultItemAlign")
        ddl.Items.Add("Default")
        ddl.Items.Add("Left")
        ddl.Items.Add("Center")
        ddl.Items.Add("Right")
        ddl = mp.FindControl("ddlGroup_DefaultItemOver")
        ddl.Items.Add("Default")
        ddl.Items.Add("Item")
        ddl.Items.Add("Row")
    End Sub

    ''' <summary>
    ''' Fills the rotation choice of the Rotation filter. The values are text, and
    ''' LoadGroupProperties matches them against the stored text.
    ''' </summary>
    Private Sub InitializeFilterBasicImage(ByRef ddl As DropDownList)
        ddl = mp.FindControl("ddlGroup_Filter_Rotation_Rotation")
        ddl.Items.Add("0")
        ddl.Items.Add("1")
        ddl.Items.Add("2")
        ddl.Items.Add("3")
    End Sub

    ''' <summary>
    ''' Fills the gradient-type choice that is shown only when the Gradient filter is chosen.
    ''' </summary>
    Private Sub InitializeFilterGradient(ByRef ddl As DropDownList)
        ddl = mp.FindControl("ddlGroup_Filter_Gradient_GradientType")
        ddl.Items.Add("0")
        ddl.Items.Add("1")
    End Sub

    ''' <summary>
    ''' Fills the two GradientWipe transition settings; LoadGroupProperties reads them only when
    ''' that transition is chosen.
    ''' </summary>
    Private Sub InitializeTransitionGradientWipe(ByRef ddl As DropDownList)
        ddl = mp.FindControl("ddlGroup_Transition_GradientWipe_WipeStyle")
        ddl.Items.Add("0")
        ddl.Items.Add("1")
        ddl = mp.FindControl("ddlGroup_Transition_GradientWipe_Motion")
        ddl.Items.Add("Forward")
        ddl.Items.Add("Reverse")
    End Sub

    ''' <summary>
    ''' Fills the Iris transition's style and motion lists. "Out" is added first, so it is
    ''' preselected until a stored value is applied.
    ''' </summary>
    Private Sub InitializeTransitionIris(ByRef ddl As DropDownList)
        ddl = mp.FindControl("ddlGroup_Transition_Iris_IrisStyle")
        ddl.Items.Add("Circle")
        ddl.Items.Add("Cross")
        ddl.Items.Add("Diamond")
        ddl.Items.Add("Plus")
        ddl.Items.Add("Square")
        ddl.Items.Add("Star")
        ddl = mp.FindControl("ddlGroup_Transition_Iris_Motion")
        ddl.Items.Add("Out")
        ddl.Items.Add("In")
    End Sub

    ''' <summary>
    ''' Fills the marquee settings, which LoadGroupProperties reads and shows only when Marquee is
    ''' "True".
    ''' </summary>
    Private Sub InitializeMarquee(ByRef ddl As DropDownList)
        ddl = mp.FindControl("ddlGroup_Marquee_Behavior")
        ddl.Items.Add("Scroll")
        ddl.Items.Add("Alternate")
        ddl.Items.Add("Slide")
        ddl = mp.FindControl("ddlGroup_Marquee_Dir")
        ddl.Items.Add("LTR")
        ddl.Items.Add("RTL")
        ddl = mp.FindControl("ddlGroup_Marquee_Direction")
        ddl.Items.Add("Left")
        ddl.Items.Add("Right")
        ddl.Items.Add("Down")
        ddl.Items.Add("Up")
    End Sub

    ''''''' Initialize Item Tabs '''''''''''''''''
    Private Sub InitializeItemTab()
        ' Index 0 of ddlItem_Type must stay "Text", because ddlItemType_OnSelectedIndexChanged
        ' falls back to index 0 when it rejects ServerControl.
        Dim ddl As DropDownList
        ddl = mp.FindControl("ddlItem_Type")
        ddl.Items.Add("Text")
        ddl.Items.Add("Image")
        ddl.Items.Add("ServerControl")
        ddl = mp.FindControl("ddlItem_SubgroupInitiallyOpen")
        ddl.Items.Add("Default")
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlItem_ItemApplyCaptionOnly")
        ddl.Items.Add("Default")
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlItem_ItemNowrap")
        ddl.Items.Add("Default")
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlItem_ItemAlign")
        ddl.Items.Add("Default")
        ddl.Items.Add("Left")
        ddl.Items.Add("Center")
        ddl.Items.Add("Right")
        ddl = mp.FindControl("ddlItem_ItemOver")
        ddl.Items.Add("Default")
        ddl.Items.Add("Item")
        ddl.Items.Add("Row")
        ddl = mp.FindControl("ddlItem_Enabled")
        ddl.Items.Add("True")
        ddl.Items.Add("False")
        ddl = mp.FindControl("ddlItem_Visible")
        ddl.Items.Add("True")
        ddl.Items.Add("False")
    End Sub

    ''''''' Load PanelTree '''''''''''''''''
    Private Sub ClearTreeView()
        ' The new root carries PANEL_ROOT_ITEM_ID, which RefreshTabs, LoadItemProperties and the
        ' type check rely on to recognise group headers.
        Dim newPanelRoot As Microsoft.Web.UI.WebControls.TreeNode = New Microsoft.Web.UI.WebControls.TreeNode
        tv.Nodes(0).Remove() ' Remove since it always will re-insert one
        newPanelRoot.ID = PANEL_ROOT_ITEM_ID
        newPanelRoot.Text = "Panel"
        tv.Nodes.Add(newPanelRoot)
    End Sub

    ''' <summary>
    ''' The document element is the panel, and its first child is the top-level group whose children
    ''' are the group headers. LoadGroup then follows the nesting item, group, item. For example,
    ''' panel &gt; group &gt; item A &gt; group &gt; item B puts A under the root and B under A.
    ''' </summary>
    Private Sub LoadPanelIntoTreeView()
        Dim xmlDoc As XmlDocument = New XmlDocument()
        Dim firstGroupNode As XmlNode
        Call ClearTreeView()
        xmlDoc.LoadXml(panel.GetPanel())
        firstGroupNode = xmlDoc.DocumentElement.FirstChild
        ' A panel with no groups leaves only the root node in the tree.
        If Not firstGroupNode Is Nothing Then
            Call LoadGroup(firstGroupNode, tv.Nodes(0))
        End If
    End Sub

    ''' <summary>
    ''' Adds one tree node under parent for each child of groupNode, using the item's ID and name.
    ''' For an item with children, only the first child is visited, as the item's subgroup, and its
    ''' items become child nodes. The recursion depth follows the XML nesting.
    ''' </summary>
    Private Sub LoadGroup(ByVal groupNode As XmlNode, ByVal parent As Microsoft.Web.UI.WebControls.TreeNode)
        Dim i, GroupNodesCount As Integer
        Dim itemID As String
        Dim itemName As String
        Dim itemNode As XmlNode
        Dim groupNodes As XmlNodeList
        Dim newNode As Microsoft.Web.UI.WebControls.TreeNode
        groupNodes = groupNode.ChildNodes
        GroupNodesCount = groupNodes.Count
        For i = 0 To GroupNodesCount - 1
            itemNode = groupNodes(i)
            itemID = panel.GetItemID(itemNode)
            itemName = panel.GetItemName(itemNode)
            ' Placeholder shown in the tree only; the item's stored name stays empty.
            If itemName = "" Then
                itemName = "[Blank]"
            End If
            newNode = New Microsoft.Web.UI.WebControls.TreeNode
            newNode.ID = itemID
            newNode.Text = itemName
            parent.Nodes.Add(newNode)
            ' Nodes are recreated on each refresh, so the selection is restored by matching the
            ' stored item ID. If IDs repeat, the last match in visiting order wins.
            If newNode.ID = selectedItemID Then
                tv.SelectedNodeIndex = newNode.GetNodeIndex
            End If
            If itemNode.HasChildNodes Then
                Call LoadGroup(itemNode.FirstChild, newNode)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads the CSS file named by the panel into the CSS text box. The virtual path is mapped to a
    ''' server path. A missing file leaves the box with its current text, and an exception's message
    ''' goes to the status label. In every case, Finally hands the box content to up.
    ''' </summary>
    Private Sub InitializePanelCssText(cssFile As String)
        Try
            cssFile = MapPath(cssFile)
            If File.Exists(cssFile) Then
                Dim r As StreamReader = New StreamReader(cssFile)
                Dim css As String = r.ReadToEnd
                r.Close
                txtPanelCss.Text = css
            End If
        Catch e As System.Exception
            lblStatus.Text = e.Message
        Finally
            up.PanelCssText = txtPanelCss.Text
        End Try
    End Sub

    ''''''' Load Panel Properties '''''''''''''''''
    Private Sub LoadPanelProperties()
        ' Copies the panel-level properties from panel into their controls. Dropdowns follow one
        ' pattern: SelectedIndex = -1 clears the previous choice, then FindByText marks the stored
        ' one. This leaves exactly one entry selected; without the clear, two entries could end up
        ' marked.
        Dim ddl As DropDownList
        CType(mp.FindControl("txtPanel_ScriptPath"), TextBox).Text = panel.GetPanelProperty("ScriptPath")
        CType(mp.FindControl("txtPanel_ImagePath"), TextBox).Text = panel.GetPanelProperty("ImagePath")
        CType(mp.FindControl("txtPanel_CssFile"), TextBox).Text = panel.GetPanelProperty("CssFile")
        ' Side effect: the CSS text box is also reloaded from the named file.
        InitializePanelCssText(panel.GetPanelProperty("CssFile"))
        CType(mp.FindControl("txtPanel_BaseURL"), TextBox).Text = panel.GetPanelProperty("BaseURL")
        CType(mp.FindControl("txtPanel_TargetFrame"), TextBox).Text = panel.GetPanelProperty("TargetFrame")
        ddl = mp.FindControl("ddlPanel_HighlightPath")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("HighlightPath")).Selected = True   ' get value from XML NOT from dropdownlist
        ddl = mp.FindControl("ddlPanel_PathFindingMethod")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("PathFindingMethod")).Selected = True
        CType(mp.FindControl("txtPanel_SelectedItemID"), TextBox).Text = panel.GetPanelProperty("SelectedItemID")
        ddl = mp.FindControl("ddlPanel_AutoScrollHorizontal")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("AutoScrollHorizontal")).Selected = True
        ddl = mp.FindControl("ddlPanel_AutoScrollVertical")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("AutoScrollVertical")).Selected = True
        CType(mp.FindControl("txtPanel_AutoScrollTimeout"), TextBox).Text = panel.GetPanelProperty("AutoScrollTimeout")
        CType(mp.FindControl("txtPanel_SmoothTimeout"), TextBox).Text = panel.GetPanelProperty("SmoothTimeout")
        CType(mp.FindControl("txtPanel_SmoothIncrement"), TextBox).Text = panel.GetPanelProperty("SmoothIncrement")
        ddl = mp.FindControl("ddlPanel_MultiGroupOpen")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("MultiGroupOpen")).Selected = True
        ddl = mp.FindControl("ddlPanel_GroupDrag")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("GroupDrag")).Selected = True
        ddl = mp.FindControl("ddlPanel_ClientPersistence")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("ClientPersistence")).Selected = True
        ddl = mp.FindControl("ddlPanel_AutoFillFrame")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("AutoFillFrame")).Selected = True
        ddl = mp.FindControl("ddlPanel_GroupSlip")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("GroupSlip")).Selected = True
        CType(mp.FindControl("txtPanel_GroupSlipTimeout"), TextBox).Text = panel.GetPanelProperty("GroupSlipTimeout")
        CType(mp.FindControl("txtPanel_GroupSlipIncrement"), TextBox).Text = panel.GetPanelProperty("GroupSlipIncrement")
        ddl = mp.FindControl("ddlPanel_ShowHide")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("ShowHide")).Selected = True
        ''''''''''''''''' This code is to handle control browsing behavoir ''''''''''
        If ddl.SelectedItem.Text = "True" Then
            CType(mp.FindControl("pnlPanel_ShowHide"), Panel).Visible = True
        Else
            CType(mp.FindControl("pnlPanel_ShowHide"), Panel).Visible = False
        End If
        ''''''''''''''''''''''''''''''''''''''''''''
        ddl = mp.FindControl("ddlPanel_ShowHideOnClick")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("ShowHideOnClick")).Selected = True
        ddl = mp.FindControl("ddlPanel_ShowHidePosition")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("ShowHidePosition")).Selected = True
        CType(mp.FindControl("txtPanel_ShowTimeout"), TextBox).Text = panel.GetPanelProperty("ShowTimeout")
        CType(mp.FindControl("txtPanel_HideTimeout"), TextBox).Text = panel.GetPanelProperty("HideTimeout")
        ddl = mp.FindControl("ddlPanel_PanelSlip")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("PanelSlip")).Selected = True
        CType(mp.FindControl("txtPanel_PanelSlipTimeout"), TextBox).Text = panel.GetPanelProperty("PanelSlipTimeout")
        CType(mp.FindControl("txtPanel_PanelSlipIncrement"), TextBox).Text = panel.GetPanelProperty("PanelSlipIncrement")
        ddl = mp.FindControl("ddlPanel_PanelOverlay")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("PanelOverlay")).Selected = True
        CType(mp.FindControl("txtPanel_ShowHideItemCaption"), TextBox).Text = panel.GetPanelProperty("ShowHideItemCaption")
        CType(mp.FindControl("txtPanel_ShowHideItemImage"), TextBox).Text = panel.GetPanelProperty("ShowHideItemImage")
        CType(mp.FindControl("txtPanel_ShowHideItemImageOver"), TextBox).Text = panel.GetPanelProperty("ShowHideItemImageOver")
        CType(mp.FindControl("txtPanel_ShowHideItemCssClass"), TextBox).Text = panel.GetPanelProperty("ShowHideItemCssClass")
        CType(mp.FindControl("txtPanel_ShowHideItemOverCssClass"), TextBox).Text = panel.GetPanelProperty("ShowHideItemOverCssClass")
        ddl = mp.FindControl("ddlPanel_ShowHideItemVerticalAlign")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("ShowHideItemVerticalAlign")).Selected = True
        CType(mp.FindControl("txtPanel_PanelWidth"), TextBox).Text = panel.GetPanelProperty("PanelWidth")
        CType(mp.FindControl("txtPanel_GroupHeight"), TextBox).Text = panel.GetPanelProperty("GroupHeight")
        CType(mp.FindControl("txtPanel_GroupSpacing"), TextBox).Text = panel.GetPanelProperty("GroupSpacing")
        ddl = mp.FindControl("ddlPanel_SubgroupInitiallyOpen")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("SubgroupInitiallyOpen")).Selected = True
        CType(mp.FindControl("txtPanel_SubgroupIndentLeft"), TextBox).Text = panel.GetPanelProperty("SubgroupIndentLeft")
        CType(mp.FindControl("txtPanel_PanelCssClass"), TextBox).Text = panel.GetPanelProperty("PanelCssClass")
        CType(mp.FindControl("txtPanel_GroupHeaderCssClass"), TextBox).Text = panel.GetPanelProperty("GroupHeaderCssClass")
        CType(mp.FindControl("txtPanel_GroupHeaderOpenCssClass"), TextBox).Text = panel.GetPanelProperty("GroupHeaderOpenCssClass")
        CType(mp.FindControl("txtPanel_GroupHeaderSelectCssClass"), TextBox).Text = panel.GetPanelProperty("GroupHeaderSelectCssClass")
        CType(mp.FindControl("txtPanel_DisabledGroupHeaderCssClass"), TextBox).Text = panel.GetPanelProperty("DisabledGroupHeaderCssClass")
        CType(mp.FindControl("txtPanel_GroupHeaderWidth"), TextBox).Text = panel.GetPanelProperty("GroupHeaderWidth")
        CType(mp.FindControl("txtPanel_GroupHeaderHeight"), TextBox).Text = panel.GetPanelProperty("GroupHeaderHeight")
        CType(mp.FindControl("txtPanel_GroupHeaderLeftIcon"), TextBox).Text = panel.GetPanelProperty("GroupHeaderLeftIcon")
        CType(mp.FindControl("txtPanel_GroupHeaderLeftIconOpen"), TextBox).Text = panel.GetPanelProperty("GroupHeaderLeftIconOpen")
        CType(mp.FindControl("txtPanel_GroupHeaderLeftIconWidth"), TextBox).Text = panel.GetPanelProperty("GroupHeaderLeftIconWidth")
        CType(mp.FindControl("txtPanel_GroupHeaderRightIcon"), TextBox).Text = panel.GetPanelProperty("GroupHeaderRightIcon")
        CType(mp.FindControl("txtPanel_GroupHeaderRightIconOpen"), TextBox).Text = panel.GetPanelProperty("GroupHeaderRightIconOpen")
        CType(mp.FindControl("txtPanel_GroupHeaderRightIconWidth"), TextBox).Text = panel.GetPanelProperty("GroupHeaderRightIconWidth")
        CType(mp.FindControl("txtPanel_DefaultGroupCssClass"), TextBox).Text = panel.GetPanelProperty("DefaultGroupCssClass")
        CType(mp.FindControl("txtPanel_DefaultDisabledItemCssClass"), TextBox).Text = panel.GetPanelProperty("DefaultDisabledItemCssClass")
        CType(mp.FindControl("txtPanel_DefaultItemCssClass"), TextBox).Text = panel.GetPanelProperty("DefaultItemCssClass")
        CType(mp.FindControl("txtPanel_DefaultItemOverCssClass"), TextBox).Text = panel.GetPanelProperty("DefaultItemOverCssClass")
        CType(mp.FindControl("txtPanel_DefaultItemSelectCssClass"), TextBox).Text = panel.GetPanelProperty("DefaultItemSelectCssClass")
        ddl = mp.FindControl("ddlPanel_DefaultItemApplyCaptionOnly")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("DefaultItemApplyCaptionOnly")).Selected = True
        ddl = mp.FindControl("ddlPanel_DefaultItemNowrap")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("DefaultItemNowrap")).Selected = True
        ddl = mp.FindControl("ddlPanel_DefaultItemAlign")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("DefaultItemAlign")).Selected = True
        ddl = mp.FindControl("ddlPanel_DefaultItemOver")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetPanelProperty("DefaultItemOver")).Selected = True
        CType(mp.FindControl("txtPanel_DefaultItemWidth"), TextBox).Text = panel.GetPanelProperty("DefaultItemWidth")
        CType(mp.FindControl("txtPanel_DefaultItemHeight"), TextBox).Text = panel.GetPanelProperty("DefaultItemHeight")
        CType(mp.FindControl("txtPanel_DefaultLeftIcon"), TextBox).Text = panel.GetPanelProperty("DefaultLeftIcon")
        CType(mp.FindControl("txtPanel_DefaultLeftIconClosed"), TextBox).Text = panel.GetPanelProperty("DefaultLeftIconClosed")
        CType(mp.FindControl("txtPanel_DefaultLeftIconOpen"), TextBox).Text = panel.GetPanelProperty("DefaultLeftIconOpen")
        CType(mp.FindControl("txtPanel_DefaultLeftIconOver"), TextBox).Text = panel.GetPanelProperty("DefaultLeftIconOver")
        CType(mp.FindControl("txtPanel_DefaultLeftIconSelect"), TextBox).Text = panel.GetPanelProperty("DefaultLeftIconSelect")
        CType(mp.FindControl("txtPanel_DefaultLeftIconWidth"), TextBox).Text = panel.GetPanelProperty("DefaultLeftIconWidth")
        CType(mp.FindControl("txtPanel_DefaultRightIcon"), TextBox).Text = panel.GetPanelProperty("DefaultRightIcon")
        CType(mp.FindControl("txtPanel_DefaultRightIconClosed"), TextBox).Text = panel.GetPanelProperty("DefaultRightIconClosed")
        CType(mp.FindControl("txtPanel_DefaultRightIconOpen"), TextBox).Text = panel.GetPanelProperty("DefaultRightIconOpen")
        CType(mp.FindControl("txtPanel_DefaultRightIconOver"), TextBox).Text = panel.GetPanelProperty("DefaultRightIconOver")
        CType(mp.FindControl("txtPanel_DefaultRightIconSelect"), TextBox).Text = panel.GetPanelProperty("DefaultRightIconSelect")
        CType(mp.FindControl("txtPanel_DefaultRightIconWidth"), TextBox).Text = panel.GetPanelProperty("DefaultRightIconWidth")
        CType(mp.FindControl("txtPanel_DefaultAboveIcon"), TextBox).Text = panel.GetPanelProperty("DefaultAboveIcon")
        CType(mp.FindControl("txtPanel_DefaultAboveIconOver"), TextBox).Text = panel.GetPanelProperty("DefaultAboveIconOver")
        CType(mp.FindControl("txtPanel_DefaultAboveIconSelect"), TextBox).Text = panel.GetPanelProperty("DefaultAboveIconSelect")
        CType(mp.FindControl("txtPanel_DefaultAboveIconHeight"), TextBox).Text = panel.GetPanelProperty("DefaultAboveIconHeight")
        CType(mp.FindControl("txtPanel_DefaultBelowIcon"), TextBox).Text = panel.GetPanelProperty("DefaultBelowIcon")
        CType(mp.FindControl("txtPanel_DefaultBelowIconOver"), TextBox).Text = panel.GetPanelProperty("DefaultBelowIconOver")
        CType(mp.FindControl("txtPanel_DefaultBelowIconSelect"), TextBox).Text = panel.GetPanelProperty("DefaultBelowIconSelect")
        CType(mp.FindControl("txtPanel_DefaultBelowIconHeight"), TextBox).Text = panel.GetPanelProperty("DefaultBelowIconHeight")
    End Sub

    ''''''' Load Group Properties '''''''''''''''''
    Private Sub LoadGroupProperties(itemID As String)
        ' Fills the group tab for itemID. For Filter and Transition, all settings panels are
        ' hidden first, then only the chosen kind's panel is shown and filled. Switching kind
        ' therefore never leaves another kind's settings on screen.
        Dim ddl As DropDownList
        Dim GroupFilterSelected As String
        Dim GroupTransitionSelected As String
        ddl = mp.FindControl("ddlGroup_Display")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetGroupProperty(itemID, "Display")).Selected = True
        ddl = mp.FindControl("ddlGroup_Filter")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetGroupProperty(itemID, "Filter")).Selected = True
        ' Hidden before the selection is checked, so "None" or an unlisted value leaves every
        ' filter panel hidden.
        CType(mp.FindControl("pnlGroup_Filter_Transparent_"), Panel).Visible = False
        CType(mp.FindControl("pnlGroup_Filter_Rotation_"), Panel).Visible = False
        CType(mp.FindControl("pnlGroup_Filter_DropShadow_"), Panel).Visible = False
        CType(mp.FindControl("pnlGroup_Filter_Gradient_"), Panel).Visible = False
        CType(mp.FindControl("pnlGroup_Filter_Shadow_"), Panel).Visible = False
        ' Only the chosen filter's settings are read; hidden fields keep whatever text they last
        ' had.
        GroupFilterSelected = ddl.SelectedItem.Text
        If GroupFilterSelected <> "None" Then
            If GroupFilterSelected = "Transparent" Then
                CType(mp.FindControl("pnlGroup_Filter_Transparent_"), Panel).Visible = True
                CType(mp.FindControl("txtGroup_Filter_Transparent_Opacity"), TextBox).Text = panel.GetGroupProperty(itemID, "Filter_Transparent_Opacity")
            ElseIf GroupFilterSelected = "Rotation" Then
                CType(mp.FindControl("pnlGroup_Filter_Rotation_"), Panel).Visible = True
                ddl = mp.FindControl("ddlGroup_Filter_Rotation_Rotation")
                ddl.SelectedIndex = -1
                ddl.Items.FindByText(panel.GetGroupProperty(itemID, "Filter_Rotation_Rotation")).Selected = True
            ElseIf GroupFilterSelected = "DropShadow" Then
                CType(mp.FindControl("pnlGroup_Filter_DropShadow_"), Panel).Visible = True
                CType(mp.FindControl("txtGroup_Filter_DropShadow_Color"), TextBox).Text = panel.GetGroupProperty(itemID, "Filter_DropShadow_Color")
                CType(mp.FindControl("txtGroup_Filter_DropShadow_OffsetX"), TextBox).Text = panel.GetGroupProperty(itemID, "Filter_DropShadow_OffsetX")
                CType(mp.FindControl("txtGroup_Filter_DropShadow_OffsetY"), TextBox).Text = panel.GetGroupProperty(itemID, "Filter_DropShadow_OffsetY")
            ElseIf GroupFilterSelected = "Gradient" Then
                CType(mp.FindControl("pnlGroup_Filter_Gradient_"), Panel).Visible = True
                ddl = mp.FindControl("ddlGroup_Filter_Gradient_GradientType")
                ddl.SelectedIndex = -1
                ddl.Items.FindByText(panel.GetGroupProperty(itemID, "Filter_Gradient_GradientType")).Selected = True
                CType(mp.FindControl("txtGroup_Filter_Gradient_StartColor"), TextBox).Text = panel.GetGroupProperty(itemID, "Filter_Gradient_StartColor")
                CType(mp.FindControl("txtGroup_Filter_Gradient_EndColor"), TextBox).Text = panel.GetGroupProperty(itemID, "Filter_Gradient_EndColor")
            ElseIf GroupFilterSelected = "Shadow" Then
                CType(mp.FindControl("pnlGroup_Filter_Shadow_"), Panel).Visible = True
                CType(mp.FindControl("txtGroup_Filter_Shadow_Direction"), TextBox).Text = panel.GetGroupProperty(itemID, "Filter_Shadow_Direction")
                CType(mp.FindControl("txtGroup_Filter_Shadow_Color"), TextBox).Text = panel.GetGroupProperty(itemID, "Filter_Shadow_Color")
                CType(mp.FindControl("txtGroup_Filter_Shadow_Strength"), TextBox).Text = panel.GetGroupProperty(itemID, "Filter_Shadow_Strength")
            End If
        End If
        ddl = mp.FindControl("ddlGroup_Transition")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetGroupProperty(itemID, "Transition")).Selected = True
        CType(mp.FindControl("pnlGroup_Transition_Fade_"), Panel).Visible = False
        CType(mp.FindControl("pnlGroup_Transition_GradientWipe_"), Panel).Visible = False
        CType(mp.FindControl("pnlGroup_Transition_Iris_"), Panel).Visible = False
        CType(mp.FindControl("pnlGroup_Transition_Pixelate_"), Panel).Visible = False
        CType(mp.FindControl("pnlGroup_Transition_RandomDissolve_"), Panel).Visible = False
        CType(mp.FindControl("pnlGroup_Transition_Wheel_"), Panel).Visible = False
        ' Same approach as the filter. For example, "Iris" shows only the Iris panel and selects
        ' its stored style and motion.
        GroupTransitionSelected = ddl.SelectedItem.Text
        If GroupTransitionSelected <> "None" Then
            If GroupTransitionSelected = "Fade" Then
                CType(mp.FindControl("pnlGroup_Transition_Fade_"), Panel).Visible = True
                CType(mp.FindControl("txtGroup_Transition_Fade_Overlap"), TextBox).Text = panel.GetGroupProperty(itemID, "Transition_Fade_Overlap")
            ElseIf GroupTransitionSelected = "GradientWipe" Then
                CType(mp.FindControl("pnlGroup_Transition_GradientWipe_"), Panel).Visible = True
                CType(mp.FindControl("txtGroup_Transition_GradientWipe_GradientSize"), TextBox).Text = panel.GetGroupProperty(itemID, "Transition_GradientWipe_GradientSize")
                ddl = mp.FindControl("ddlGroup_Transition_GradientWipe_WipeStyle")
                ddl.SelectedIndex = -1
                ddl.Items.FindByText(panel.GetGroupProperty(itemID, "Transition_GradientWipe_WipeStyle")).Selected = True
                ddl = mp.FindControl("ddlGroup_Transition_GradientWipe_Motion")
                ddl.SelectedIndex = -1
                ddl.Items.FindByText(panel.GetGroupProperty(itemID, "Transition_GradientWipe_Motion")).Selected = True
            ElseIf GroupTransitionSelected = "Iris" Then
                CType(mp.FindControl("pnlGroup_Transition_Iris_"), Panel).Visible = True
                ddl = mp.FindControl("ddlGroup_Transition_Iris_IrisStyle")
                ddl.SelectedIndex = -1
                ddl.Items.FindByText(panel.GetGroupProperty(itemID, "Transition_Iris_IrisStyle")).Selected = True
                ddl = mp.FindControl("ddlGroup_Transition_Iris_Motion")
                ddl.SelectedIndex = -1
                ddl.Items.FindByText(panel.GetGroupProperty(itemID, "Transition_Iris_Motion")).Selected = True
            ElseIf GroupTransitionSelected = "Pixelate" Then
                CType(mp.FindControl("pnlGroup_Transition_Pixelate_"), Panel).Visible = True
                CType(mp.FindControl("txtGroup_Transition_Pixelate_MaxSquare"), TextBox).Text = panel.GetGroupProperty(itemID, "Transition_Pixelate_MaxSquare")
            ElseIf GroupTransitionSelected = "RandomDissolve" Then
                CType(mp.FindControl("pnlGroup_Transition_RandomDissolve_"), Panel).Visible = True
                CType(mp.FindControl("txtGroup_Transition_RandomDissolve_Duration"), TextBox).Text = panel.GetGroupProperty(itemID, "Transition_RandomDissolve_Duration")
            ElseIf GroupTransitionSelected = "Wheel" Then
                CType(mp.FindControl("pnlGroup_Transition_Wheel_"), Panel).Visible = True
                CType(mp.FindControl("txtGroup_Transition_Wheel_Spokes"), TextBox).Text = panel.GetGroupProperty(itemID, "Transition_Wheel_Spokes")
            End If
        End If
        ddl = mp.FindControl("ddlGroup_Marquee")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetGroupProperty(itemID, "Marquee")).Selected = True
        ''''''''''''''''' This code is to handle control browsing behavoir ''''''''''
        If ddl.SelectedItem.Text = "True" Then
            CType(mp.FindControl("pnlGroup_Marquee"), Panel).Visible = True
            ddl = mp.FindControl("ddlGroup_Marquee_Behavior")
            ddl.SelectedIndex = -1
            ddl.Items.FindByText(panel.GetGroupProperty(itemID, "Marquee_Behavior")).Selected = True
            ddl = mp.FindControl("ddlGroup_Marquee_Dir")
            ddl.SelectedIndex = -1
            ddl.Items.FindByText(panel.GetGroupProperty(itemID, "Marquee_Dir")).Selected = True
            ddl = mp.FindControl("ddlGroup_Marquee_Direction")
            ddl.SelectedIndex = -1
            ddl.Items.FindByText(panel.GetGroupProperty(itemID, "Marquee_Direction")).Selected = True
            CType(mp.FindControl("txtGroup_Marquee_Loop"), TextBox).Text = panel.GetGroupProperty(itemID, "Marquee_Loop")
            CType(mp.FindControl("txtGroup_Marquee_ScrollAmount"), TextBox).Text = panel.GetGroupProperty(itemID, "Marquee_ScrollAmount")
            CType(mp.FindControl("txtGroup_Marquee_ScrollAmountOver"), TextBox).Text = panel.GetGroupProperty(itemID, "Marquee_ScrollAmountOver")
            CType(mp.FindControl("txtGroup_Marquee_ScrollDelay"), TextBox).Text = panel.GetGroupProperty(itemID, "Marquee_ScrollDelay")
            CType(mp.FindControl("txtGroup_Marquee_Hspace"), TextBox).Text = panel.GetGroupProperty(itemID, "Marquee_Hspace")
            CType(mp.FindControl("txtGroup_Marquee_Vspace"), TextBox).Text = panel.GetGroupProperty(itemID, "Marquee_Vspace")
            CType(mp.FindControl("txtGroup_Marquee_Width"), TextBox).Text = panel.GetGroupProperty(itemID, "Marquee_Width")
            CType(mp.FindControl("txtGroup_Marquee_Height"), TextBox).Text = panel.GetGroupProperty(itemID, "Marquee_Height")
            CType(mp.FindControl("txtGroup_Marquee_CssClass"), TextBox).Text = panel.GetGroupProperty(itemID, "Marquee_CssClass")
        Else
            CType(mp.FindControl("pnlGroup_Marquee"), Panel).Visible = False
        End If
        ''''''''''''''''''''''''''''''''''''''''''''
        CType(mp.FindControl("txtGroup_HtmlContent"), TextBox).Text = panel.GetGroupProperty(itemID, "HtmlContent")
        ' These group fields are loaded regardless of filter, transition or marquee choices.
        CType(mp.FindControl("txtGroup_GroupHeight"), TextBox).Text = panel.GetGroupProperty(itemID, "GroupHeight")
        ddl = mp.FindControl("ddlGroup_HideScrollBars")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetGroupProperty(itemID, "HideScrollBars")).Selected = True
        ddl = mp.FindControl("ddlGroup_AdjustHeightOnItemClick")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetGroupProperty(itemID, "AdjustHeightOnItemClick")).Selected = True
        CType(mp.FindControl("txtGroup_GroupCssClass"), TextBox).Text = panel.GetGroupProperty(itemID, "GroupCssClass")
        CType(mp.FindControl("txtGroup_DisabledItemCssClass"), TextBox).Text = panel.GetGroupProperty(itemID, "DisabledItemCssClass")
        CType(mp.FindControl("txtGroup_DefaultItemCssClass"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultItemCssClass")
        CType(mp.FindControl("txtGroup_DefaultItemOverCssClass"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultItemOverCssClass")
        CType(mp.FindControl("txtGroup_DefaultItemSelectCssClass"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultItemSelectCssClass")
        ddl = mp.FindControl("ddlGroup_DefaultItemApplyCaptionOnly")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetGroupProperty(itemID, "DefaultItemApplyCaptionOnly")).Selected = True
        ddl = mp.FindControl("ddlGroup_DefaultItemNowrap")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetGroupProperty(itemID, "DefaultItemNowrap")).Selected = True
        ddl = mp.FindControl("ddlGroup_DefaultItemAlign")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetGroupProperty(itemID, "DefaultItemAlign")).Selected = True
        ddl = mp.FindControl("ddlGroup_DefaultItemOver")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetGroupProperty(itemID, "DefaultItemOver")).Selected = True
        CType(mp.FindControl("txtGroup_DefaultItemWidth"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultItemWidth")
        CType(mp.FindControl("txtGroup_DefaultItemHeight"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultItemHeight")
        CType(mp.FindControl("txtGroup_DefaultLeftIcon"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultLeftIcon")
        CType(mp.FindControl("txtGroup_DefaultLeftIconClosed"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultLeftIconClosed")
        CType(mp.FindControl("txtGroup_DefaultLeftIconOpen"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultLeftIconOpen")
        CType(mp.FindControl("txtGroup_DefaultLeftIconOver"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultLeftIconOver")
        CType(mp.FindControl("txtGroup_DefaultLeftIconSelect"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultLeftIconSelect")
        CType(mp.FindControl("txtGroup_DefaultLeftIconWidth"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultLeftIconWidth")
        CType(mp.FindControl("txtGroup_DefaultRightIcon"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultRightIcon")
        CType(mp.FindControl("txtGroup_DefaultRightIconOver"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultRightIconOver")
        CType(mp.FindControl("txtGroup_DefaultRightIconSelect"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultRightIconSelect")
        CType(mp.FindControl("txtGroup_DefaultRightIconWidth"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultRightIconWidth")
        CType(mp.FindControl("txtGroup_DefaultAboveIcon"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultAboveIcon")
        CType(mp.FindControl("txtGroup_DefaultAboveIconOver"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultAboveIconOver")
        CType(mp.FindControl("txtGroup_DefaultAboveIconSelect"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultAboveIconSelect")
        CType(mp.FindControl("txtGroup_DefaultAboveIconHeight"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultAboveIconHeight")
        CType(mp.FindControl("txtGroup_DefaultBelowIcon"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultBelowIcon")
        CType(mp.FindControl("txtGroup_DefaultBelowIconOver"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultBelowIconOver")
        CType(mp.FindControl("txtGroup_DefaultBelowIconSelect"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultBelowIconSelect")
        CType(mp.FindControl("txtGroup_DefaultBelowIconHeight"), TextBox).Text = panel.GetGroupProperty(itemID, "DefaultBelowIconHeight")
    End Sub

    ''''''' Load Item Properties '''''''''''''''''
    Private Sub LoadItemProperties(ByVal itemID As String)
        ' The item's kind comes from the tree's selected node, not from itemID, so callers must
        ' have the tree selection on the same item. A child of the root is a group header, a
        ' deeper node with children is a subgroup, and anything else is a plain item. Both flags
        ' start False.
        Dim ddl As DropDownList
        Dim itemType As String
        Dim isSubgroup, isGroupHeader As Boolean
        Dim itemTreeNode As Microsoft.Web.UI.WebControls.TreeNode = tv.GetNodeFromIndex(tv.SelectedNodeIndex)
        If itemTreeNode.Parent.ID = PANEL_ROOT_ITEM_ID Then
            isGroupHeader = True
        ElseIf itemTreeNode.Nodes.Count > 0 Then
            isSubgroup = True
        End If
        CType(mp.FindControl("txtItem_Caption"), TextBox).Text = panel.GetItemProperty(itemID, "Caption")
        ddl = mp.FindControl("ddlItem_Type")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetItemProperty(itemID, "Type")).Selected = True
        ' Type picks the visible field panels. A type other than the three listed keeps whatever
        ' visibility the previous call left.
        itemType = panel.GetItemProperty(itemID, "Type")
        If itemType = "Text" Then
            CType(mp.FindControl("pnlItem_Text1"), Panel).Visible = True
            CType(mp.FindControl("pnlItem_Text2"), Panel).Visible = True
            CType(mp.FindControl("pnlItem_Image"), Panel).Visible = False
            CType(mp.FindControl("pnlItem_ServerControl"), Panel).Visible = False
            CType(mp.FindControl("pnlItem_ItemCss"), Panel).Visible = True
        ElseIf itemType = "Image" Then
            CType(mp.FindControl("pnlItem_Text1"), Panel).Visible = True
            CType(mp.FindControl("pnlItem_Text2"), Panel).Visible = True
            CType(mp.FindControl("pnlItem_Image"), Panel).Visible = True
            CType(mp.FindControl("pnlItem_ServerControl"), Panel).Visible = False
            CType(mp.FindControl("pnlItem_ItemCss"), Panel).Visible = True
        ElseIf itemType = "ServerControl" Then
            CType(mp.FindControl("pnlItem_Text1"), Panel).Visible = False
            CType(mp.FindControl("pnlItem_Text2"), Panel).Visible = False
            CType(mp.FindControl("pnlItem_Image"), Panel).Visible = False
            CType(mp.FindControl("pnlItem_ServerControl"), Panel).Visible = True
            CType(mp.FindControl("pnlItem_ItemCss"), Panel).Visible = False
        End If
        ' For a ServerControl, only its control ID is loaded here, plus Visible at the end; all
        ' text, image, link and icon fields are skipped.
        If CType(mp.FindControl("pnlItem_ServerControl"), Panel).Visible = True Then
            CType(mp.FindControl("txtItem_ServerControlID"), TextBox).Text = panel.GetItemProperty(itemID, "ServerControlID")
        Else
            If CType(mp.FindControl("pnlItem_Image"), Panel).Visible = True Then
                CType(mp.FindControl("txtItem_Image"), TextBox).Text = panel.GetItemProperty(itemID, "Image")
                ' Group headers get an open-state image instead of hover and selected images.
                If isGroupHeader = True Then
                    CType(mp.FindControl("pnlItem_ImageOpen"), Panel).Visible = True
                    CType(mp.FindControl("pnlItem_ImageOver"), Panel).Visible = False
                    CType(mp.FindControl("pnlItem_ImageSelect"), Panel).Visible = False
                    CType(mp.FindControl("txtItem_ImageOpen"), TextBox).Text = panel.GetItemProperty(itemID, "ImageOpen")
                Else
                    CType(mp.FindControl("pnlItem_ImageOpen"), Panel).Visible = False
                    CType(mp.FindControl("pnlItem_ImageOver"), Panel).Visible = True
                    CType(mp.FindControl("pnlItem_ImageSelect"), Panel).Visible = True
                    CType(mp.FindControl("txtItem_ImageOver"), TextBox).Text = panel.GetItemProperty(itemID, "ImageOver")
                    CType(mp.FindControl("txtItem_ImageSelect"), TextBox).Text = panel.GetItemProperty(itemID, "ImageSelect")
                End If
                CType(mp.FindControl("txtItem_ImageToolTip"), TextBox).Text = panel.GetItemProperty(itemID, "ImageToolTip")
                CType(mp.FindControl("txtItem_ImageWidth"), TextBox).Text = panel.GetItemProperty(itemID, "ImageWidth")
                CType(mp.FindControl("txtItem_ImageHeight"), TextBox).Text = panel.GetItemProperty(itemID, "ImageHeight")
            End If
            CType(mp.FindControl("txtItem_HotKey"), TextBox).Text = panel.GetItemProperty(itemID, "HotKey")
            CType(mp.FindControl("txtItem_ClientCall"), TextBox).Text = panel.GetItemProperty(itemID, "ClientCall")
            CType(mp.FindControl("txtItem_PostBackValue"), TextBox).Text = panel.GetItemProperty(itemID, "PostBackValue")
            CType(mp.FindControl("txtItem_URL"), TextBox).Text = panel.GetItemProperty(itemID, "URL")
            CType(mp.FindControl("txtItem_Target"), TextBox).Text = panel.GetItemProperty(itemID, "Target")
            CType(mp.FindControl("txtItem_ItemCssClass"), TextBox).Text = panel.GetItemProperty(itemID, "ItemCssClass")
            ' Three layouts. Group headers show open-state CSS and icons. Subgroups show closed
            ' and open icons plus the subgroup settings. Plain items show hover and selected CSS
            ' and icons, and the above and below icons.
            If isGroupHeader = True Then
                CType(mp.FindControl("pnlItem_Subgroup"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_ItemOpenCssClass"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_ItemOverCssClass"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_ItemSelectCssClass"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_LeftIcon"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_LeftIconClosed"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_LeftIconOpen"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_LeftIconOver"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_LeftIconSelect"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_RightIcon"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_RightIconClosed"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_RightIconOpen"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_RightIconOver"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_RightIconSelect"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_AboveBelowIcons"), Panel).Visible = False
                CType(mp.FindControl("txtItem_ItemOpenCssClass"), TextBox).Text = panel.GetItemProperty(itemID, "ItemOpenCssClass")
                CType(mp.FindControl("txtItem_LeftIconOpen"), TextBox).Text = panel.GetItemProperty(itemID, "LeftIconOpen")
                CType(mp.FindControl("txtItem_RightIconOpen"), TextBox).Text = panel.GetItemProperty(itemID, "RightIconOpen")
            ElseIf isSubgroup = True Then
                CType(mp.FindControl("pnlItem_Subgroup"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_ItemOpenCssClass"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_ItemOverCssClass"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_ItemSelectCssClass"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_LeftIcon"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_LeftIconClosed"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_LeftIconOpen"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_LeftIconOver"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_LeftIconSelect"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_RightIcon"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_RightIconClosed"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_RightIconOpen"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_RightIconOver"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_RightIconSelect"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_AboveBelowIcons"), Panel).Visible = False
                ddl = mp.FindControl("ddlItem_SubgroupInitiallyOpen")
                ddl.SelectedIndex = -1
                ddl.Items.FindByText(panel.GetItemProperty(itemID, "SubgroupInitiallyOpen")).Selected = True
                CType(mp.FindControl("txtItem_SubgroupIndentLeft"), TextBox).Text = panel.GetItemProperty(itemID, "SubgroupIndentLeft")
                CType(mp.FindControl("txtItem_ItemOverCssClass"), TextBox).Text = panel.GetItemProperty(itemID, "ItemOverCssClass")
                CType(mp.FindControl("txtItem_ItemSelectCssClass"), TextBox).Text = panel.GetItemProperty(itemID, "ItemSelectCssClass")
                CType(mp.FindControl("txtItem_LeftIconClosed"), TextBox).Text = panel.GetItemProperty(itemID, "LeftIconClosed")
                CType(mp.FindControl("txtItem_LeftIconOpen"), TextBox).Text = panel.GetItemProperty(itemID, "LeftIconOpen")
                CType(mp.FindControl("txtItem_RightIconClosed"), TextBox).Text = panel.GetItemProperty(itemID, "RightIconClosed")
                CType(mp.FindControl("txtItem_RightIconOpen"), TextBox).Text = panel.GetItemProperty(itemID, "RightIconOpen")
            Else
                CType(mp.FindControl("pnlItem_Subgroup"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_ItemOpenCssClass"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_ItemOverCssClass"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_ItemSelectCssClass"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_LeftIcon"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_LeftIconClosed"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_LeftIconOpen"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_LeftIconOver"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_LeftIconSelect"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_RightIcon"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_RightIconClosed"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_RightIconOpen"), Panel).Visible = False
                CType(mp.FindControl("pnlItem_RightIconOver"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_RightIconSelect"), Panel).Visible = True
                CType(mp.FindControl("pnlItem_AboveBelowIcons"), Panel).Visible = True
                CType(mp.FindControl("txtItem_ItemOverCssClass"), TextBox).Text = panel.GetItemProperty(itemID, "ItemOverCssClass")
                CType(mp.FindControl("txtItem_ItemSelectCssClass"), TextBox).Text = panel.GetItemProperty(itemID, "ItemSelectCssClass")
                CType(mp.FindControl("txtItem_LeftIconOver"), TextBox).Text = panel.GetItemProperty(itemID, "LeftIconOver")
                CType(mp.FindControl("txtItem_RightIconOver"), TextBox).Text = panel.GetItemProperty(itemID, "RightIconOver")
                CType(mp.FindControl("txtItem_AboveIcon"), TextBox).Text = panel.GetItemProperty(itemID, "AboveIcon")
                CType(mp.FindControl("txtItem_AboveIconOver"), TextBox).Text = panel.GetItemProperty(itemID, "AboveIconOver")
                CType(mp.FindControl("txtItem_AboveIconSelect"), TextBox).Text = panel.GetItemProperty(itemID, "AboveIconSelect")
                CType(mp.FindControl("txtItem_AboveIconHeight"), TextBox).Text = panel.GetItemProperty(itemID, "AboveIconHeight")
                CType(mp.FindControl("txtItem_BelowIcon"), TextBox).Text = panel.GetItemProperty(itemID, "BelowIcon")
                CType(mp.FindControl("txtItem_BelowIconOver"), TextBox).Text = panel.GetItemProperty(itemID, "BelowIconOver")
                CType(mp.FindControl("txtItem_BelowIconSelect"), TextBox).Text = panel.GetItemProperty(itemID, "BelowIconSelect")
                CType(mp.FindControl("txtItem_BelowIconHeight"), TextBox).Text = panel.GetItemProperty(itemID, "BelowIconHeight")
            End If
            ddl = mp.FindControl("ddlItem_ItemApplyCaptionOnly")
            ddl.SelectedIndex = -1
            ddl.Items.FindByText(panel.GetItemProperty(itemID, "ItemApplyCaptionOnly")).Selected = True
            ddl = mp.FindControl("ddlItem_ItemNowrap")
            ddl.SelectedIndex = -1
            ddl.Items.FindByText(panel.GetItemProperty(itemID, "ItemNowrap")).Selected = True
            ddl = mp.FindControl("ddlItem_ItemAlign")
            ddl.SelectedIndex = -1
            ddl.Items.FindByText(panel.GetItemProperty(itemID, "ItemAlign")).Selected = True
            ddl = mp.FindControl("ddlItem_ItemOver")
            ddl.SelectedIndex = -1
            ddl.Items.FindByText(panel.GetItemProperty(itemID, "ItemOver")).Selected = True
            CType(mp.FindControl("txtItem_ItemWidth"), TextBox).Text = panel.GetItemProperty(itemID, "ItemWidth")
            CType(mp.FindControl("txtItem_ItemHeight"), TextBox).Text = panel.GetItemProperty(itemID, "ItemHeight")
            CType(mp.FindControl("txtItem_ItemToolTip"), TextBox).Text = panel.GetItemProperty(itemID, "ItemToolTip")
            ' Status text applies to items only, so the field is hidden for group headers and not
            ' filled.
            If isGroupHeader = True Then
                CType(mp.FindControl("pnlItem_ItemStatus"), Panel).Visible = False
            Else
                CType(mp.FindControl("pnlItem_ItemStatus"), Panel).Visible = True
                CType(mp.FindControl("txtItem_ItemStatus"), TextBox).Text = panel.GetItemProperty(itemID, "ItemStatus")
            End If
            CType(mp.FindControl("txtItem_LeftIcon"), TextBox).Text = panel.GetItemProperty(itemID, "LeftIcon")
            CType(mp.FindControl("txtItem_LeftIconSelect"), TextBox).Text = panel.GetItemProperty(itemID, "LeftIconSelect")
            CType(mp.FindControl("txtItem_LeftIconWidth"), TextBox).Text = panel.GetItemProperty(itemID, "LeftIconWidth")
            CType(mp.FindControl("txtItem_RightIcon"), TextBox).Text = panel.GetItemProperty(itemID, "RightIcon")
            CType(mp.FindControl("txtItem_RightIconSelect"), TextBox).Text = panel.GetItemProperty(itemID, "RightIconSelect")
            CType(mp.FindControl("txtItem_RightIconWidth"), TextBox).Text = panel.GetItemProperty(itemID, "RightIconWidth")
            ddl = mp.FindControl("ddlItem_Enabled")
            ddl.SelectedIndex = -1
            ddl.Items.FindByText(panel.GetItemProperty(itemID, "Enabled")).Selected = True
        End If
        ' Visible applies to every item type, including ServerControl.
        ddl = mp.FindControl("ddlItem_Visible")
        ddl.SelectedIndex = -1
        ddl.Items.FindByText(panel.GetItemProperty(itemID, "Visible")).Selected = True
    End Sub

    ''''''' Item Control Command Buttons '''''''''''''''''
    Private Sub ibAddItem_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibAddItem.Click
        ' Adds a child under the selected node. The counter is advanced and reused in the ID: with
        ' txtItemCount at "7", the new ID is Item8 and the box then holds "8". The new item
        ' becomes the selection so RefreshPage selects it and shows its tab.
        Dim itemType As String
        Dim newItemID, newItemName As String
        itemType = panel.GetItemProperty(selectedItemID, "Type")
        ' A ServerControl item is kept as a leaf, so it cannot receive children.
        If itemType = "ServerControl" Then
            lblStatus.Text = "ServerControl can't have items."
        Else
            ' The text box is parsed, incremented and written back as text; a non-numeric value
            ' makes CInt throw.
            txtItemCount.Text = CInt(txtItemCount.Text) + 1
            newItemID = "Item" & txtItemCount.Text
            newItemName = "New Item"
            Call panel.AddNewItem(selectedItemID, newItemID, newItemName)
            selectedItemID = newItemID
            Call RefreshPage()
        End If
    End Sub

    ''' <summary>
    ''' The root (index "0") is refused. Otherwise the parent is taken from the tree before the item
    ''' is removed, so the refresh can select a node that still exists.
    ''' </summary>
    Private Sub ibDelete_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibDelete.Click
        Dim thisItemID As String
        Dim tn As Microsoft.Web.UI.WebControls.TreeNode
        If tv.SelectedNodeIndex = "0" Then
            lblStatus.Text = "Panel root can't be removed."
        Else
            thisItemID = selectedItemID
            tn = tv.GetNodeFromIndex(tv.SelectedNodeIndex).Parent
            selectedItemID = tn.ID                            ' parent group becomes selected item
            Call panel.RemoveItem(thisItemID)                 ' must call PanelSourceXml after removing item
            Call RefreshPage()
        End If
    End Sub

    ''' <summary>
    ''' When panel.MoveUp reports False, the tree and txtXml are left untouched and only the message
    ''' is shown. The other three move handlers follow the same pattern.
    ''' </summary>
    Private Sub ibMoveUp_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibMoveUp.Click
        Dim thisItemID As String
        Dim success As Boolean
        If tv.SelectedNodeIndex = "0" Then
            lblStatus.Text = "Panel root can't move up."
        Else
            thisItemID = selectedItemID
            success = panel.MoveUp(thisItemID)                ' must call PanelSourceXml after moving item
            If success = False Then
                lblStatus.Text = "Item can't move up."
            Else
                Call RefreshPage()
            End If
        End If
    End Sub

    Private Sub ibMoveDown_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibMoveDown.Click
        Dim thisItemID As String
        Dim success As Boolean
        If tv.SelectedNodeIndex = "0" Then
            lblStatus.Text = "Panel root can't move down."
        Else
            thisItemID = selectedItemID
            success = panel.MoveDown(thisItemID)              ' must call PanelSourceXml after moving item
            If success = False Then
                lblStatus.Text = "Item can't move down."
            Else
                Call RefreshPage()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same guard-and-refresh pattern as MoveUp, using panel.MoveLeft's success flag.
    ''' </summary>
    Private Sub ibMoveLeft_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibMoveLeft.Click
        Dim thisItemID As String
        Dim success As Boolean
        If tv.SelectedNodeIndex = "0" Then
            lblStatus.Text = "Panel root can't move left."
        Else
            thisItemID = selectedItemID
            success = panel.MoveLeft(thisItemID)
            If success = False Then
                lblStatus.Text = "Item can't move left."
            Else
                Call RefreshPage()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same guard-and-refresh pattern as MoveUp, using panel.MoveRight's success flag.
    ''' </summary>
    Private Sub ibMoveRight_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibMoveRight.Click
        Dim thisItemID As String
        Dim success As Boolean
        If tv.SelectedNodeIndex = "0" Then
            lblStatus.Text = "Panel root can't move right."
        Else
            thisItemID = selectedItemID
            success = panel.MoveRight(thisItemID)
            If success = False Then
                lblStatus.Text = "Item can't move right."
            Else
                Call RefreshPage()
            End If
        End If
    End Sub

    ''''''' TabCtrl_PanelTree_SelectedIndexChange() '''''''''''''''''
    Private Sub tv_SelectedIndexChange(sender As Object, e As TreeViewSelectEventArgs) Handles tv.SelectedIndexChange
        ' Switches tabs and reloads their fields for selectedItemID, which Page_Load took from the
        ' tree's selection.
        Call RefreshTabs()
    End Sub

    ''''''' Each OnSetting routine managing related controls of each properties '''''''''''''''''
    Public Sub txtPanel_CssFile_OnTextChanged(sender As Object, e As EventArgs)
        ' The new path is read before it is stored, so the CSS box shows that file's content.
        ' RefreshPage then writes the XML and rebuilds the tree and tabs.
        Dim cssFile As String
        cssFile = CType(sender, TextBox).Text
        Call InitializePanelCssText(cssFile)
        panel.SetPanelProperty("CssFile", cssFile)
        Call RefreshPage()
    End Sub

    ''' <summary>
    ''' Shared by panel text boxes; the sender's ID names the property it edits.
    ''' </summary>
    Public Sub Panel_OnTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim controlID, controlText As String
        controlID = CType(sender, TextBox).ID
        controlText = CType(sender, TextBox).Text
        Call SetPanelProperty(controlID, controlText)
    End Sub

    ''' <summary>
    ''' Stores the choice and then reloads every panel field, which also rereads the CSS file.
    ''' </summary>
    Public Sub ddlPanel_ShowHide_OnSelectedIndexChanged(sender As Object, e As EventArgs)
        Dim controlID, controlText As String
        controlID = CType(sender, DropDownList).ID
        controlText = CType(sender, DropDownList).SelectedItem.Text
        Call SetPanelProperty(controlID, controlText)
        LoadPanelProperties() ' since DropDownList property is used for "hide/show control" flag
    End Sub

    ''' <summary>
    ''' Shared by panel dropdowns whose choice does not change which fields are shown.
    ''' </summary>
    Public Sub Panel_OnSelectedIndexChanged(sender As Object, e As EventArgs)
        Dim controlID, controlText As String
        controlID = CType(sender, DropDownList).ID
        controlText = CType(sender, DropDownList).SelectedItem.Text
        Call SetPanelProperty(controlID, controlText)
    End Sub

    ''' <summary>
    ''' Turns a control ID into a property name by dropping its first 9 characters, the length of
    ''' both "txtPanel_" and "ddlPanel_". For example, "txtPanel_BaseURL" becomes "BaseURL", so new
    ''' panel controls must follow this naming. SavePanelXml then puts the change into txtXml so it
    ''' survives the postback.
    ''' </summary>
    Private Sub SetPanelProperty(controlID As String, value As String)
        Dim prop As String
        prop = Right(controlID, Len(controlID) - 9)
        panel.SetPanelProperty(prop, value)
        Call SavePanelXml()
    End Sub

    ''' <summary>
    ''' Group handlers update the group whose header is selected in the tree, through
    ''' selectedItemID.
    ''' </summary>
    Public Sub Group_OnTextChanged(sender As Object, e As EventArgs)
        Dim controlID, controlText As String
        controlID = CType(sender, TextBox).ID
        controlText = CType(sender, TextBox).Text
        Call SetGroupProperty(controlID, controlText)
    End Sub

    Public Sub ddlGroup_Scroll_OnSelectedIndexChanged(sender As Object, e As EventArgs)
        Dim controlID, controlText As String
        controlID = CType(sender, DropDownList).ID
        controlText = CType(sender, DropDownList).SelectedItem.Text
        Call SetGroupProperty(controlID, controlText)
        LoadGroupProperties(selectedItemID) ' since DropDownList property is used for "hide/show control" flag
    End Sub

    Public Sub ddlGroup_Filter_OnSelectedIndexChanged(sender As Object, e As EventArgs)
        Dim controlID, controlText As String
        controlID = CType(sender, DropDownList).ID
        controlText = CType(sender, DropDownList).SelectedItem.Text
        Call SetGroupProperty(controlID, controlText)
        ' Reloading the group tab shows the settings panel for the filter just chosen.
        LoadGroupProperties(selectedItemID)
    End Sub

    Public Sub ddlGroup_Transition_OnSelectedIndexChanged(sender As Object, e As EventArgs)
        Dim controlID, controlText As String
        controlID = CType(sender, DropDownList).ID
        controlText = CType(sender, DropDownList).SelectedItem.Text
        Call SetGroupProperty(controlID, controlText)
        ' Reloading the group tab shows the settings panel for the transition just chosen.
        LoadGroupProperties(selectedItemID)
    End Sub

    Public Sub ddlGroup_Marquee_OnSelectedIndexChanged(sender As Object, e As EventArgs)
        Dim controlID, controlText As String
        controlID = CType(sender, DropDownList).ID
        controlText = CType(sender, DropDownList).SelectedItem.Text
        Call SetGroupProperty(controlID, controlText)
        LoadGroupProperties(selectedItemID) ' since DropDownList property is used for "hide/show control" flag
    End Sub

    ''' <summary>
    ''' Shared by group dropdowns that do not change which fields are shown.
    ''' </summary>
    Public Sub Group_OnSelectedIndexChanged(sender As Object, e As EventArgs)
        Dim controlID, controlText As String
        controlID = CType(sender, DropDownList).ID
        controlText = CType(sender, DropDownList).SelectedItem.Text
        Call SetGroupProperty(controlID, controlText)
    End Sub

    Private Sub SetGroupProperty(controlID As String, value As String)
        Dim prop As String
        ' "txtGroup_" and "ddlGroup_" are also 9 characters. For example,
        ' "ddlGroup_Filter_Rotation_Rotation" (33 characters) keeps its last 24,
        ' "Filter_Rotation_Rotation".
        prop = Right(controlID, Len(controlID) - 9)
        panel.SetGroupProperty(selectedItemID, prop, value)
        Call SavePanelXml()
    End Sub

    Public Sub txtItem_Caption_OnTextChanged(sender As Object, e As EventArgs)
        Dim controlID, controlText As String
        controlID = CType(sender, TextBox).ID
        controlText = CType(sender, TextBox).Text
        Call SetItemProperty(controlID, controlText)
        ' The tree shows the name from panel.GetItemName, so the tree is rebuilt after a caption
        ' change; the tabs are left as they are.
        Call LoadPanelIntoTreeView()
    End Sub

    Public Sub Item_OnTextChanged(sender As Object, e As EventArgs)
        Dim controlID, controlText As String
        controlID = CType(sender, TextBox).ID
        controlText = CType(sender, TextBox).Text
        Call SetItemProperty(controlID, controlText)
    End Sub

    ''' <summary>
    ''' Refuses ServerControl for a group header or for an item with children. In that case it shows
    ''' a message and puts the dropdown back on index 0 ("Text") without storing anything. Otherwise
    ''' the type is stored and the item tab reloaded so the matching field panels appear.
    ''' </summary>
    Public Sub ddlItemType_OnSelectedIndexChanged(sender As Object, e As EventArgs)
        Dim controlID, controlText, parentItemID As String
        Dim itemChildrenCount As Integer
        Dim itemTreeNode As Microsoft.Web.UI.WebControls.TreeNode
        controlID = CType(sender, DropDownList).ID
        controlText = CType(sender, DropDownList).SelectedItem.Text
        itemTreeNode = tv.GetNodeFromIndex(tv.SelectedNodeIndex)
        parentItemID = itemTreeNode.Parent.ID
        itemChildrenCount = itemTreeNode.Nodes.Count
        ' For example, choosing ServerControl on a node directly under the root stops here and the
        ' stored type stays unchanged.
        If controlText = "ServerControl" And parentItemID = PANEL_ROOT_ITEM_ID Then
            lblStatus.Text = "GroupHeader can't be a ServerControl."
            CType(sender, DropDownList).SelectedIndex = 0 ' Text is selected
            Exit Sub
        ElseIf controlText = "ServerControl" And itemChildrenCount > 0 Then
            lblStatus.Text = "ServerControl can't have items."
            CType(sender, DropDownList).SelectedIndex = 0 ' Text is selected
            Exit Sub
        End If
        Call SetItemProperty(controlID, controlText)
        ' Reloading is needed because the type decides which field panels are visible.
        Call LoadItemProperties(selectedItemID)
    End Sub

    Public Sub Item_OnSelectedIndexChanged(sender As Object, e As EventArgs)
        Dim controlID, controlText As String
        controlID = CType(sender, DropDownList).ID
        controlText = CType(sender, DropDownList).SelectedItem.Text
        ' Shared by item dropdowns that do not change which fields are shown.
        Call SetItemProperty(controlID, controlText)
    End Sub

    Private Sub SetItemProperty(controlID As String, value As String)
        Dim prop As String
        ' Item control IDs use 8-character prefixes, "txtItem_" or "ddlItem_"; for example,
        ' "txtItem_Caption" gives "Caption".
        prop = Right(controlID, Len(controlID) - 8)
        panel.SetItemProperty(selectedItemID, prop, value)
        Call SavePanelXml()
    End Sub

    ''''''' XML Panel Read/Write Methods '''''''''''''''''
    Private Sub ibNewPanel_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibNewPanel.Click

        ' Same reset as on the first request, but without adding dropdown items again.
        Call LoadBlankPanel()

    End Sub

    ''' <summary>
    ''' The file path is checked on the server. After loading, the steps mirror LoadBlankPanel, and
    ''' the counter is set from the existing IDs so new items do not reuse them. Any exception from
    ''' loading or refreshing shows one generic message.
    ''' </summary>
    Private Sub ibOpenPanel_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibOpenPanel.Click
        Dim fileName As String
        fileName = BrowseText.Value
        If File.Exists(fileName) Then
            Try
                panel.Load(fileName)              ' Load FileName
                txtPanelCss.Text = ""             ' reset CssFile 
                selectedItemID = PANEL_ROOT_ITEM_ID
                Call RefreshPage()                ' refresh page
                Call LoadPanelProperties()        ' initialize Panel Property inputs
                ' For example, a file containing Item3 and Item12 sets the counter to "12", so the
                ' next added item is Item13.
                txtItemCount.Text = GetHighestItemID()
                lblPanelModified.Visible = False  ' remove "Modified" word
            Catch
                lblStatus.Text = "Panel XML file cannot be loaded."
            End Try
        Else
            lblStatus.Text = "File not found."
        End If
    End Sub

    ''' <summary>
    ''' Saves the XML first, then the CSS file named in the panel. SaveCssFile reports its own
    ''' errors, so a CSS failure still leaves the modified label hidden.
    ''' </summary>
    Private Sub ibSavePanel_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibSavePanel.Click
        Dim fileName As String
        fileName = BrowseText.Value       ' get filename
        If fileName = "" Then
            lblStatus.Text = "Filename cannot be blank."
        Else
            Try
                panel.Save(fileName)              ' save FileName
                lblPanelModified.Visible = False ' remove "Modified" word
                Call SaveCssFile()                ' save CssFile
            Catch
                lblStatus.Text = "Panel XML file cannot be saved."
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reads one panel by ID from three tables, each query using an OLE DB positional "?"
    ''' parameter. The filled DataSet is bound to up, and the XML it then reports becomes the new
    ''' panel. The remaining steps match opening a file, and any error text appears in the status
    ''' label.
    ''' </summary>
    Private Sub ibOpenDB_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibOpenDB.Click
        Dim conn As String
        conn = txtConnStr.Text
        If conn <> "" Then
            Dim id As String
            id = txtPanelID.Text
            If id <> "" Then
                Try
                    Dim panelCmd As OleDbDataAdapter
                    panelCmd = New OleDbDataAdapter("SELECT * FROM BelleviaPanel WHERE (ID = ?)", conn)
                    panelCmd.SelectCommand.Parameters.AddWithValue("?", id)
                    Dim groupCmd As OleDbDataAdapter
                    groupCmd = New OleDbDataAdapter("SELECT * FROM BelleviaPanelGroup WHERE (PanelID = ?)", conn)
                    groupCmd.SelectCommand.Parameters.AddWithValue("?", id)
                    Dim itemCmd As OleDbDataAdapter
                    ' Sorted by parent and then by position, the same two columns SaveItemsToDB
                    ' writes (the parent ID and a 1-based sort order).
                    itemCmd = New OleDbDataAdapter("SELECT * FROM BelleviaPanelItem WHERE (PanelID = ?) ORDER BY ParentItemID, SortOrder", conn)
                    itemCmd.SelectCommand.Parameters.AddWithValue("?", id)
                    Dim ds As DataSet
                    ds = New DataSet("UltimatePanel")
                    panelCmd.Fill(ds, "BelleviaPanel")
                    groupCmd.Fill(ds, "BelleviaPanelGroup")
                    itemCmd.Fill(ds, "BelleviaPanelItem")
                    up.DataSource = ds
                    up.DataBind()
                    ' Reads the XML back only after DataBind, so the panel reflects the rows just
                    ' bound.
                    panel.LoadXml(up.PanelSourceXml)
                    txtPanelCss.Text = ""             ' reset CssFile 
                    selectedItemID = PANEL_ROOT_ITEM_ID
                    Call RefreshPage()                ' refresh page
                    Call LoadPanelProperties()        ' initialize Panel Property inputs
                    txtItemCount.Text = GetHighestItemID()
                    lblPanelModified.Visible = False  ' remove "Modified" word
                Catch ex As Exception
                    lblStatus.Text = ex.Message
                End Try
            Else
                lblStatus.Text = "PanelID must be provided."
            End If
        Else
            lblStatus.Text = "Connection String must be provided."
        End If
    End Sub

    ''' <summary>
    ''' Replaces the stored panel. All rows for the ID are deleted, then the panel row, groups and
    ''' items are inserted again from the current XML. Each helper opens and closes its own
    ''' connection, so the steps run as separate operations. On an error, its message is shown and
    ''' the modified label stays as it was.
    ''' </summary>
    Private Sub ibSaveDB_Click(ByVal sender As System.Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ibSaveDB.Click
        Dim conn As String
        conn = txtConnStr.Text
        If conn <> "" Then
            Dim id As String
            id = txtPanelID.Text
            If id <> "" Then
                Try
                    Dim xmlDoc As XmlDocument = New XmlDocument()
                    xmlDoc.LoadXml(panel.GetPanel())
                    Dim panelNode As XmlNode
                    panelNode = xmlDoc.DocumentElement
                    ' Only a parsed document with a root element leads to deletion and insertion.
                    If Not panelNode Is Nothing Then
                        Call DeletePanelFromDB(id, conn)
                        Call SavePanelToDB(panelNode, id, conn)
                        Dim firstGroupNode As XmlNode
                        firstGroupNode = panelNode.FirstChild
                        If Not firstGroupNode Is Nothing Then
                            ' Top-level group headers are written with the parent ID "PanelRoot".
                            Call SaveItemsToDB(firstGroupNode, id, "PanelRoot", conn)
                        End If
                    End If
                    lblPanelModified.Visible = False 'after save, panel is no longer modified
                    Call SaveCssFile()               ' save CssFile
                Catch ex As Exception
                    lblStatus.Text = ex.Message
                End Try
            Else
                lblStatus.Text = "PanelID must be provided."
            End If
        Else
            lblStatus.Text = "Connection String must be provided."
        End If
    End Sub

    ''' <summary>
    ''' Walks one group's items in order and gives each a 1-based SortOrder. An item with children
    ''' is a subgroup header: its first child is saved first so the generated group ID can go into
    ''' the item's GroupID, then the walk recurses with the item's ID attribute as parent. For
    ''' example, A (holding B and C) followed by D writes Group1, A (PanelRoot, 1, Group1), B (A,
    ''' 1), C (A, 2), D (PanelRoot, 2).
    ''' </summary>
    Private Sub SaveItemsToDB(ByRef groupNode As XmlNode, panelIdStr As String, parentItemIdStr As String, connString As String)
        Dim groupIdStr As String
        Dim itemNode As XmlNode
        Dim index As Integer = 1
        For Each itemNode In groupNode.ChildNodes
            If itemNode.HasChildNodes Then
                groupIdStr = Me.SaveGroupToDB(itemNode.FirstChild, panelIdStr, connString)
                SaveItemToDB(itemNode, groupIdStr, panelIdStr, parentItemIdStr, index, connString)
                ' Each item with children needs an ID attribute; otherwise Attributes("ID") yields
                ' Nothing and reading Value throws, ending the save.
                Me.SaveItemsToDB(itemNode.FirstChild, panelIdStr, itemNode.Attributes("ID").Value, connString)
            Else
                SaveItemToDB(itemNode, "", panelIdStr, parentItemIdStr, index, connString)
            End If
            index += 1
        Next
    End Sub

    ''' <summary>
    ''' Removes the panel's rows from all three tables by panel ID. Finally closes the connection
    ''' even when a delete throws, and the exception still reaches ibSaveDB_Click.
    ''' </summary>
    Private Sub DeletePanelFromDB(panelIdStr As String, connString As String)
        Dim command_Panel, command_Group, command_Item As OleDbCommand
        Dim conn As OleDbConnection
        conn = New OleDbConnection(connString)
        command_Panel = New OleDbCommand("DELETE FROM BelleviaPanel WHERE (ID = ?)", conn)
        command_Panel.Parameters.AddWithValue("?", panelIdStr)
        command_Group = New OleDbCommand("DELETE FROM BelleviaPanelGroup WHERE (PanelID = ?)", conn)
        command_Group.Parameters.AddWithValue("?", panelIdStr)
        command_Item = New OleDbCommand("DELETE FROM BelleviaPanelItem WHERE (PanelID = ?)", conn)
        command_Item.Parameters.AddWithValue("?", panelIdStr)
        Call conn.Open
        Try
            command_Panel.ExecuteNonQuery
            command_Group.ExecuteNonQuery
            command_Item.ExecuteNonQuery
        Finally
            Call conn.Close
        End Try
    End Sub

    ''' <summary>
    ''' Builds the INSERT from the panel element's attributes. Each attribute name becomes a column
    ''' and its value a quoted literal with single quotes doubled, and the panel ID goes first. For
    ''' example, ImagePath="img/" and ScriptPath="js/" with ID P1 give columns
    ''' ID,ImagePath,ScriptPath and values 'P1','img/','js/'. Attribute names must therefore match
    ''' column names.
    ''' </summary>
    Private Sub SavePanelToDB(ByRef panelNode As XmlNode, panelIdStr As String, connString As String)
        Dim attrib As XmlAttribute
        Dim fields, values As String 'db field names
        Dim command As OleDbCommand
        Dim conn As OleDbConnection
        For Each attrib In panelNode.Attributes
            fields = fields & attrib.Name & ","
            values = values & "'" & Replace(attrib.Value, "'", "''") & "',"
        Next
        ' Drops the trailing comma. With no attributes, fields is empty, so Left receives a length
        ' of -1 and throws, which ibSaveDB_Click reports.
        fields = "ID," & Left(fields, Len(fields) - 1)
        values = "'" & Replace(panelIdStr, "'", "''") & "'," & Left(values, Len(values) - 1)
        ' Every & in the values, the ID included, is stored as &amp;. For example, a value a=1&b=2
        ' is stored as a=1&amp;b=2.
        values = Replace(values,"&","&amp;")                'deal with invalid character
        conn = New OleDbConnection(connString)
        command = New OleDbCommand("INSERT INTO BelleviaPanel (" & fields & ") values (" & values & ")", conn)
        Call conn.Open
        Try
            command.ExecuteNonQuery
        Finally
            Call conn.Close
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the group element's attributes as one group row and returns its generated ID,
    ''' "Group" followed by the next groupCount. A group with no attributes is not inserted and
    ''' Nothing is returned. SaveItemToDB treats that like an empty string and writes no GroupID.
    ''' </summary>
    Private Function SaveGroupToDB(ByRef groupNode As XmlNode, panelIdStr As String, connString As String) As String
        Dim attrib As XmlAttribute
        Dim fields, values As String 'db field names
        Dim command As OleDbCommand
        Dim conn As OleDbConnection
        Dim groupIdStr As String
        For Each attrib In groupNode.Attributes
            fields = fields & attrib.Name & ","
            values = values & "'" & Replace(attrib.Value, "'", "''") & "',"
        Next
        If fields <> "" Then
            groupCount += 1
            groupIdStr = "Group" & groupCount
            fields = "PanelID," & fields
            values = "'" & Replace(panelIdStr, "'", "''") & "'," & values
            fields = "ID," & Left(fields, Len(fields) - 1)
            ' Final column order is ID, PanelID, then the attributes; the generated ID is not
            ' quote-escaped since it is built only from "Group" and a number.
            values = "'" & groupIdStr & "'," & Left(values, Len(values) - 1)
            values = Replace(values,"&","&amp;")                'deal with invalid character
            conn = New OleDbConnection(connString)
            command = New OleDbCommand("INSERT INTO BelleviaPanelGroup (" & fields & ") values (" & values & ")", conn)
            Call conn.Open
            Try
                command.ExecuteNonQuery
            Finally
                Call conn.Close
            End Try
        End If
        Return groupIdStr
    End Function

    ''' <summary>
    ''' Inserts one item row. Columns are prepended in reverse, so the final order is ParentItemID,
    ''' SortOrder, PanelID, GroupID when present, then the item's attributes. The integer position
    ''' passed by SaveItemsToDB arrives here already converted to text.
    ''' </summary>
    Private Sub SaveItemToDB(ByRef itemNode As XmlNode, groupIdStr As String, panelIdStr As String, parentItemIdStr As String, sortOrderStr As String, connString As String)
        Dim attrib As XmlAttribute
        Dim fields, values As String 'db field names
        Dim command As OleDbCommand
        Dim conn As OleDbConnection
        For Each attrib In itemNode.Attributes
            fields = fields & attrib.Name & ","
            values = values & "'" & Replace(attrib.Value, "'", "''") & "',"
        Next
        If groupIdStr <> "" Then
            fields = "GroupID," & fields
            values = "'" & Replace(groupIdStr, "'", "''") & "'," & values
        End If
        fields = "PanelID," & fields
        values = "'" & Replace(panelIdStr, "'", "''") & "'," & values
        fields = "SortOrder," & fields
        values = "'" & Replace(sortOrderStr, "'", "''") & "'," & values
        ' Drops the comma left last by the earlier steps. Because PanelID is always added, an item
        ' with no attributes still yields a valid column list.
        fields = "ParentItemID," & Left(fields, Len(fields) - 1)
        values = "'" & Replace(parentItemIdStr, "'", "''") & "'," & Left(values, Len(values) - 1)
        ' Same &amp; rewriting as for panel and group rows, applied to every value including the
        ' parent ID.
        values = Replace(values,"&","&amp;")                'deal with invalid character
        conn = New OleDbConnection(connString)
        command = New OleDbCommand("INSERT INTO BelleviaPanelItem (" & fields & ") values (" & values & ")", conn)
        Call conn.Open
        Try
            command.ExecuteNonQuery
        Finally
            Call conn.Close
        End Try
    End Sub

    ''' <summary>
    ''' Writes the CSS box to the file named by the panel's CssFile property. Nothing happens when
    ''' both are blank. Text without a file name is refused with a message. A named file is created
    ''' or overwritten, and an empty box leaves it empty.
    ''' </summary>
    Private Sub SaveCssFile()
        Dim cssFile As String
        cssFile = panel.GetPanelProperty("CssFile")
        If cssFile = "" And txtPanelCss.Text = "" Then ' do nothing if no file is specified
            Exit Sub
        End If
        If cssFile = "" And txtPanelCss.Text <> "" Then
            lblStatus.Text = "PanelCssFile cannot be blank."
        Else
            Try
                ' Mapped the same way InitializePanelCssText reads it; any mapping or write error
                ' shows one fixed message.
                cssFile = MapPath(cssFile)
                Dim writer As StreamWriter = New StreamWriter(cssFile)
                writer.Write(txtPanelCss.Text)
                writer.Close
            Catch e As Exception
                lblStatus.Text = "PanelCssFile is either read-only or not a valid URL."
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns the largest number found in IDs of the form "item" plus a number, as text, or "0"
    ''' when none match. Callers store it in txtItemCount.
    ''' </summary>
    Private Function GetHighestItemID() As String
        Dim xmlDoc As XmlDocument = New XmlDocument()
        Dim firstGroupNode As XmlNode
        Dim highestItemID As Integer = 0
        xmlDoc.LoadXml(panel.GetPanel())
        firstGroupNode = xmlDoc.DocumentElement.FirstChild
        If Not firstGroupNode Is Nothing Then
            Call FindHighestItemID(firstGroupNode, highestItemID)
        End If
        Return highestItemID
    End Function

    Private Sub FindHighestItemID(ByVal groupNode As XmlNode, ByRef highestItemID As Integer)
        Dim i, GroupNodesCount, itemIdInt As Integer
        Dim itemID As String
        Dim itemNode As XmlNode
        Dim groupNodes As XmlNodeList
        groupNodes = groupNode.ChildNodes
        GroupNodesCount = groupNodes.Count
        For i = 0 To GroupNodesCount - 1
            itemNode = groupNodes(i)
            itemID = panel.GetItemID(itemNode)
            ' The prefix is compared case-insensitively. "Item12" and "ITEM12" give 12 and
            ' "Item007" gives 7, while "Item" (length 4), "ItemA" and "Group3" are skipped.
            If Len(itemID) > 4 AndAlso (LCase(Left(itemID, 4)) = "item" And IsNumeric(Right(itemID, Len(itemID) - 4))) Then
                itemIdInt = CInt(Right(itemID, Len(itemID) - 4))
                If itemIdInt > highestItemID Then
                    highestItemID = itemIdInt
                End If
            End If
            ' The recursion follows the same item-then-first-child nesting as LoadGroup, carrying
            ' the running maximum ByRef.
            If itemNode.HasChildNodes Then
                Call FindHighestItemID(itemNode.FirstChild, highestItemID)
            End If
        Next
    End Sub

    Private Sub txtPanelCss_TextChanged(sender As Object, e As EventArgs) Handles txtPanelCss.TextChanged
        ' A hand edit of the CSS marks the panel modified because the CSS file is written along
        ' with every save.
        lblPanelModified.Visible = True
    End Sub

    Private Sub ibRefreshPanel_Click(sender As Object, e As ImageClickEventArgs) Handles ibRefreshPanel.Click
        ' Page_PreRender sets this too; the button simply triggers a round-trip that applies the
        ' edited CSS without other changes.
        up.PanelCssText = txtPanelCss.Text ' get new panel css from tabstrip textbox
    End Sub

    Private Sub up_Click(ByVal sender As Object, ByVal e As EventArgs) Handles up.Click
        ' Shows the value carried by the click event; e must be a PanelClickEventArgs, or the cast
        ' throws.
        lblStatus.Text = "PostBackValue: " & CType(e, PanelClickEventArgs).PostBackValue
    End Sub

End Class
