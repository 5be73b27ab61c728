Imports System.IO
Imports System.Xml

''' <summary>
''' One test for each job of JOBS.md, driven through the served pages as a user drives them.
''' </summary>
<Collection("Builder")> _
Public Class BuilderJobTests
    ''' <summary>
    ''' This is the exact txtXml text of a panel with nothing in it: the declaration, then the root
    ''' in the panel namespace with no attributes and no children. Tests compare it with Equal, so
    ''' any change in quoting, declaration or empty-element form of that output fails them.
    ''' </summary>
    Private Const BLANK_PANEL As String = "<?xml version=""1.0"" encoding=""utf-8""?><Panel xmlns=""http://schemas.bellevia.com/WebControls/UltimatePanel""></Panel>"
    ''' <summary>
    ''' xUnit supplies this from the fixture of the Builder collection, so the tests of this class
    ''' share one served application and, being in one collection, do not run in parallel with each
    ''' other.
    ''' </summary>
    Private ReadOnly server As BuilderServer

    Public Sub New(ByVal server As BuilderServer)
        Me.server = server
    End Sub

    ''' <summary>
    ''' Opens webform1.aspx anew. A test calls it again to get a page with no state from an earlier
    ''' one, as OpenFromDatabaseGivesTheSamePanel does to read back what another page saved.
    ''' </summary>
    Private Function Builder() As BuilderPage
        Return server.Open("webform1.aspx")
    End Function

    ' A file under the application folder, which is where the panel's CssFile (a URL path) points.
    Private Function AppFile(ByVal name As String) As String
        ' Files a test writes here get a GUID in their name and are deleted in a Finally block,
        ' because this folder is the served application's own.
        Return Path.Combine(server.Root, "src", name)
    End Function

    <Fact> _
    Public Sub OpenBuilderShowsBlankPanelWithDefaults()
        ' The tree text puts each node's children in brackets after its caption and separates
        ' siblings with commas: "[Panel[A[B]]]" is B under A under the root, and "[Panel[B,A]]" is
        ' two items under the root.
        Dim page As BuilderPage = Builder()
        Assert.Equal("[Panel]", page.Tree)
        Assert.Equal("Panel", page.SelectedTab)
        Assert.False(page.TabEnabled("Group"))
        Assert.Equal("100", page.Field("txtPanel_PanelWidth"))
        Assert.Equal("10", page.Field("txtPanel_GroupSpacing"))
        Assert.Equal("MatchPathAndQuery", page.Field("ddlPanel_PathFindingMethod"))
        Assert.Equal(BLANK_PANEL, page.Field("txtXml"))
        ' The expected CSS is read from the file at run time, so the test follows whatever
        ' BelleviaPanelStyles.css holds.
        Assert.Equal(File.ReadAllText(AppFile("BelleviaPanelStyles.css")), page.Field("txtPanelCss"))
        Assert.Contains("2002-2004 Bellevia LLC. All rights reserved.", page.Html)
        Assert.False(page.Modified)
    End Sub

    <Fact> _
    Public Sub NewPanelStartsOver()
        ' Click returns the page it acts on and changes that page in place. The later page.Click
        ' is not reassigned, yet the assertions after it see its effect.
        Dim page As BuilderPage = Builder().Click("ibAddItem")
        Assert.True(page.Modified)
        page.Click("ibNewPanel")
        Assert.Equal("[Panel]", page.Tree)
        Assert.Equal(BLANK_PANEL, page.Field("txtXml"))
        Assert.False(page.Modified)
    End Sub

    <Fact> _
    Public Sub AddItemGoesUnderTheSelectedNode()
        Dim page As BuilderPage = Builder().Click("ibAddItem")
        ' The first added item goes under the root and becomes the selected node, so the second
        ' add nests under it. IDs count up in creation order (Item1, then Item2), and an item's
        ' children sit in a Group with no attributes.
        Assert.Equal("[Panel[New Item]]", page.Tree)
        Assert.Equal("New Item", page.SelectedNode)
        page.Click("ibAddItem")
        Assert.Equal("[Panel[New Item[New Item]]]", page.Tree)
        Assert.Contains("<Item ID=""Item1"" Caption=""New Item""><Group><Item ID=""Item2"" Caption=""New Item"" /></Group></Item>", page.Field("txtXml"))
        ' Item2 is a leaf, so changing it to ServerControl is allowed. Add then refuses to give it
        ' a child and leaves the tree as it was.
        page.Change("ddlItem_Type", "ServerControl").Click("ibAddItem")
        Assert.Equal("ServerControl can't have items.", page.Status)
        Assert.Equal("[Panel[New Item[New Item]]]", page.Tree)
    End Sub

    <Fact> _
    Public Sub SelectingANodeShowsItsTab()
        ' SelectTab takes an index that counts tabs only: 0 is Panel, 1 Group, 2 Item. After an
        ' add under the root, the new item is shown on the Group tab, so the Item tab must be
        ' chosen before its caption is set. Node indexes are dotted positions: "0" is the root,
        ' "0.0" its first item, "0.0.0" that item's first child.
        Dim page As BuilderPage = Builder().Click("ibAddItem").SelectTab("2").Change("txtItem_Caption", "Header")
        ' Child is nested one level deeper, and such items open on the Item tab (as 0.0.0 does
        ' below), so no SelectTab is needed here.
        page.Click("ibAddItem").Change("txtItem_Caption", "Child").Change("txtItem_URL", "/child.aspx")
        page.SelectNode("0")
        Assert.Equal("Panel", page.SelectedTab)
        Assert.False(page.TabEnabled("Item"))
        ' Items right under the root carry a group and open on the Group tab with the Item tab
        ' enabled. Deeper items open on the Item tab with the Group tab disabled.
        page.SelectNode("0.0")
        Assert.Equal("Group", page.SelectedTab)
        Assert.True(page.TabEnabled("Item"))
        ' A new group's Display defaults to InitiallyOpen.
        Assert.Equal("InitiallyOpen", page.Field("ddlGroup_Display"))
        page.SelectTab("2")
        Assert.Equal("Item", page.SelectedTab)
        Assert.Equal("Header", page.Field("txtItem_Caption"))
        page.SelectNode("0.0.0")
        Assert.Equal("Item", page.SelectedTab)
        Assert.False(page.TabEnabled("Group"))
        Assert.Equal("Child", page.Field("txtItem_Caption"))
        Assert.Equal("/child.aspx", page.Field("txtItem_URL"))
        ' Enabled was never set, so True is the item default.
        Assert.Equal("True", page.Field("ddlItem_Enabled"))
    End Sub

    <Fact> _
    Public Sub DeleteRemovesTheSubtreeAndSelectsItsParent()
        Dim page As BuilderPage = Builder().Click("ibAddItem").SelectTab("2").Change("txtItem_Caption", "Header")
        page.Click("ibAddItem").Click("ibAddItem")
        ' Node 0.0.0 holds the third added item as its child, so deleting it removes both. That
        ' leaves Header under the root, and Header becomes selected.
        page.SelectNode("0.0.0").Click("ibDelete")
        Assert.Equal("[Panel[Header]]", page.Tree)
        Assert.Equal("Header", page.SelectedNode)
        page.Click("ibDelete")
        ' Deleting the last item gives back exactly the blank panel XML, with no empty Group left
        ' under the root.
        Assert.Equal(BLANK_PANEL, page.Field("txtXml"))
        page.Click("ibDelete")
        ' The root is selected after its last child goes, and deleting it is refused.
        Assert.Equal("Panel root can't be removed.", page.Status)
    End Sub

    <Fact> _
    Public Sub MovesFollowThePanelRules()
        Dim page As BuilderPage = Builder().Click("ibAddItem").SelectTab("2").Change("txtItem_Caption", "A")
        ' Selecting the root before adding makes B a sibling after A, and B stays selected for the
        ' moves below.
        page.SelectNode("0").Click("ibAddItem").SelectTab("2").Change("txtItem_Caption", "B")
        page.Click("ibMoveUp")
        Assert.Equal("[Panel[B,A]]", page.Tree)
        page.Click("ibMoveUp")
        Assert.Equal("Item can't move up.", page.Status)
        ' A top-level item has no parent item to move out to, so left is refused.
        page.Click("ibMoveLeft")
        Assert.Equal("Item can't move left.", page.Status)
        page.Click("ibMoveDown")
        Assert.Equal("[Panel[A,B]]", page.Tree)
        page.Click("ibMoveDown")
        Assert.Equal("Item can't move down.", page.Status)
        ' Right makes B a child of its previous sibling A. A second right is refused because B
        ' then has no previous sibling under A.
        page.Click("ibMoveRight")
        Assert.Equal("[Panel[A[B]]]", page.Tree)
        page.Click("ibMoveRight")
        Assert.Equal("Item can't move right.", page.Status)
        ' Left moves B out of A to just after it.
        page.Click("ibMoveLeft")
        Assert.Equal("[Panel[A,B]]", page.Tree)
        page.SelectNode("0")
        For Each button As String In New String() {"ibMoveUp", "ibMoveDown", "ibMoveLeft", "ibMoveRight"}
            page.Click(button)
            ' Mid from position 7 drops the "ibMove" prefix: "ibMoveUp" gives "Up", which LCase
            ' turns into "up", so the expected text is "Panel root can't move up.".
            Assert.Equal("Panel root can't move " & LCase(Mid(button, 7)) & ".", page.Status)
        Next
    End Sub

    <Fact> _
    Public Sub PanelPropertiesAreStored()
        ' The GUID name keeps this CSS file apart from any other in the application folder. It is
        ' written before the page reads it and removed in Finally even if an assertion fails.
        Dim cssFile As String = "panel-" & Guid.NewGuid().ToString("N") & ".css"
        File.WriteAllText(AppFile(cssFile), ".Header { color: red; }")
        Try
            Dim page As BuilderPage = Builder().Change("txtPanel_PanelWidth", "250")
            Assert.Contains("PanelWidth=""250""", page.Field("txtXml"))
            Assert.True(page.Modified)
            ' The show/hide section is absent until ShowHide is set to True, and its position list
            ' then starts at Left.
            Assert.False(page.Has("pnlPanel_ShowHide"))
            page.Change("ddlPanel_ShowHide", "True")
            Assert.True(page.Has("pnlPanel_ShowHide"))
            Assert.Equal("Left", page.Field("ddlPanel_ShowHidePosition"))
            ' CssFile is a URL path under /BelleviaPanelBuilder/. Setting it loads that file's
            ' text into txtPanelCss and writes the path into the XML.
            page.Change("txtPanel_CssFile", "/BelleviaPanelBuilder/" & cssFile)
            Assert.Equal(".Header { color: red; }", page.Field("txtPanelCss"))
            Assert.Contains("CssFile=""/BelleviaPanelBuilder/" & cssFile & """", page.Field("txtXml"))
        Finally
            File.Delete(AppFile(cssFile))
        End Try
    End Sub

    <Fact> _
    Public Sub GroupKindsShowTheirSections()
        Dim page As BuilderPage = Builder().Click("ibAddItem")
        ' Each kind's section appears only once that kind is chosen, and it comes with its
        ' defaults filled in.
        Assert.False(page.Has("pnlGroup_Filter_Transparent_"))
        page.Change("ddlGroup_Filter", "Transparent")
        Assert.True(page.Has("pnlGroup_Filter_Transparent_"))
        Assert.Equal("50", page.Field("txtGroup_Filter_Transparent_Opacity"))
        page.Change("txtGroup_Filter_Transparent_Opacity", "70")
        page.Change("ddlGroup_Transition", "Iris")
        Assert.True(page.Has("pnlGroup_Transition_Iris_"))
        Assert.Equal("Circle", page.Field("ddlGroup_Transition_Iris_IrisStyle"))
        page.Change("ddlGroup_Marquee", "True")
        Assert.True(page.Has("pnlGroup_Marquee"))
        Assert.Equal("85", page.Field("txtGroup_Marquee_ScrollDelay"))
        ' Only values that were set reach the XML. Opacity appears as 70 because it was changed,
        ' while the shown defaults for IrisStyle (Circle) and ScrollDelay (85) are absent. This
        ' expected text also fixes the attribute order.
        Assert.Contains("<Group Filter=""Transparent"" Filter_Transparent_Opacity=""70"" Transition=""Iris"" Marquee=""True"" />", page.Field("txtXml"))
        page.Change("ddlGroup_Filter", "None")
        ' Switching the filter back to None hides its section again.
        Assert.False(page.Has("pnlGroup_Filter_Transparent_"))
    End Sub

    <Fact> _
    Public Sub ItemPropertiesAndTypeRules()
        Dim page As BuilderPage = Builder().Click("ibAddItem").SelectTab("2")
        ' The caption edit shows in the tree at once.
        page.Change("txtItem_Caption", "Home")
        Assert.Equal("[Panel[Home]]", page.Tree)
        ' Item1 sits right under the root as a group header, so ServerControl is refused and the
        ' type list falls back to Text.
        page.Change("ddlItem_Type", "ServerControl")
        Assert.Equal("GroupHeader can't be a ServerControl.", page.Status)
        Assert.Equal("Text", page.Field("ddlItem_Type"))
        page.Change("ddlItem_Type", "Image")
        Assert.True(page.Has("pnlItem_Image"))
        Assert.True(page.Has("pnlItem_ImageOpen"))
        ' Two adds make 0.0.0 and its child 0.0.0.0. ServerControl is refused for 0.0.0 because it
        ' has an item, and accepted for the leaf below it.
        page.Click("ibAddItem").Click("ibAddItem").SelectNode("0.0.0")
        page.Change("ddlItem_Type", "ServerControl")
        Assert.Equal("ServerControl can't have items.", page.Status)
        page.SelectNode("0.0.0.0").Change("ddlItem_Type", "ServerControl")
        ' A ServerControl shows its own section and hides pnlItem_Text1. The leaf is the third
        ' item created, hence Item3 in the XML.
        Assert.True(page.Has("pnlItem_ServerControl"))
        Assert.False(page.Has("pnlItem_Text1"))
        Assert.Contains("<Item ID=""Item3"" Caption=""New Item"" Type=""ServerControl"" />", page.Field("txtXml"))
    End Sub

    <Fact> _
    Public Sub SavePanelWritesTheXmlAndTheCss()
        Dim xmlFile As String = Path.GetTempFileName()
        Dim cssFile As String = "saved-" & Guid.NewGuid().ToString("N") & ".css"
        Try
            ' Saving with no file name is refused before anything is written.
            Dim page As BuilderPage = Builder().Click("ibSavePanel")
            Assert.Equal("Filename cannot be blank.", page.Status)
            page.Change("txtPanel_CssFile", "/BelleviaPanelBuilder/" & cssFile).Click("ibAddItem")
            ' Submit posts the given name/value pairs together with the named button: here, the
            ' target path in BrowseText and new CSS text.
            page.Submit(New String() {"BrowseText", xmlFile, "txtPanelCss", ".Saved { }"}, "ibSavePanel")
            ' An empty status means the save went through, and the page no longer counts as
            ' modified.
            Assert.Equal("", page.Status)
            Assert.False(page.Modified)
            Dim saved As New XmlDocument
            ' XmlDocument.Load drops whitespace-only text by default, so line breaks or
            ' indentation in the saved file do not affect the comparison with txtXml.
            saved.Load(xmlFile)
            Assert.Equal(page.Field("txtXml"), saved.OuterXml)
            ' The edited CSS went to the file that CssFile names, under the application folder.
            Assert.Equal(".Saved { }", File.ReadAllText(AppFile(cssFile)))
        Finally
            File.Delete(xmlFile)
            File.Delete(AppFile(cssFile))
        End Try
    End Sub

    <Fact> _
    Public Sub OpenPanelLoadsTheFile()
        Dim xmlFile As String = Path.GetTempFileName()
        Try
            File.WriteAllText(xmlFile, "<Panel xmlns=""http://schemas.bellevia.com/WebControls/UltimatePanel"" PanelWidth=""300""><Group xmlns="""">" & _
                "<Item ID=""Item7"" Caption=""Seven""><Group Display=""AlwaysOpen""><Item ID=""Menu9"" Caption=""Nine"" /></Group></Item></Group></Panel>")
            Dim page As BuilderPage = Builder().Submit(New String() {"BrowseText", xmlFile}, "ibOpenPanel")
            Assert.Equal("[Panel[Seven[Nine]]]", page.Tree)
            Assert.Equal("300", page.Field("txtPanel_PanelWidth"))
            Assert.False(page.Modified)
            page.SelectNode("0.0")
            Assert.Equal("AlwaysOpen", page.Field("ddlGroup_Display"))
            page.Click("ibAddItem")
            ' The new item gets Item8, one above Item7, so the ID Menu9 does not count toward the
            ' next number.
            Assert.Contains("<Item ID=""Item8"" Caption=""New Item"" />", page.Field("txtXml"))
            ' A missing file gives only a status message.
            page.Submit(New String() {"BrowseText", xmlFile & ".missing"}, "ibOpenPanel")
            Assert.Equal("File not found.", page.Status)
            File.WriteAllText(xmlFile, "<Panel><Group>")
            page.Submit(New String() {"BrowseText", xmlFile}, "ibOpenPanel")
            ' Broken XML is refused and leaves the loaded panel as it was, including the added
            ' item.
            Assert.Equal("Panel XML file cannot be loaded.", page.Status)
            Assert.Equal("[Panel[Seven[Nine,New Item]]]", page.Tree)
            ' Groups and items that inherit the panel's default namespace are found too.
            File.WriteAllText(xmlFile, "<Panel xmlns=""http://schemas.bellevia.com/WebControls/UltimatePanel""><Group>" & _
                "<Item ID=""Item7"" Caption=""Seven""><Group Display=""AlwaysOpen""><Item ID=""Item9"" Caption=""Nine"" /></Group></Item></Group></Panel>")
            page.Submit(New String() {"BrowseText", xmlFile}, "ibOpenPanel").SelectNode("0.0")
            Assert.Equal("AlwaysOpen", page.Field("ddlGroup_Display"))
        Finally
            File.Delete(xmlFile)
        End Try
    End Sub

    Private Function NewDatabase() As String
        ' Each call makes a new SQLite file in the temp folder and runs src/BelleviaPanel.sql on
        ' it through the sqlite3 shell. It returns an OLE DB style connection string whose Data
        ' Source is that file; the caller deletes the file.
        Dim database As String = Path.Combine(Path.GetTempPath(), "panels-" & Guid.NewGuid().ToString("N") & ".db")
        server.Shell("sqlite3 " & database & " < src/BelleviaPanel.sql")
        Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & database
    End Function

    ' A panel with two groups, nested items, and set panel, group and item properties.
    Private Function BuildSamplePanel() As BuilderPage
        ' Trace: the first add makes Item1 under the root with a Shadow group, the next makes
        ' Item2 under it ("A & B", PostBackValue ab), and the next makes Item3 under Item2. The
        ' loop adds Item4 to Item13 under Item1, and the last add puts Item14 under the root, 14
        ' items in all. The caption with & checks that the text survives a database round trip.
        Dim page As BuilderPage = Builder().Change("txtPanel_PanelWidth", "250")
        page.Click("ibAddItem").Change("ddlGroup_Filter", "Shadow").Change("txtGroup_Filter_Shadow_Color", "#123456")
        page.Click("ibAddItem").Change("txtItem_Caption", "A & B").Change("txtItem_PostBackValue", "ab")
        page.Click("ibAddItem")
        For i As Integer = 1 To 10
            page.SelectNode("0.0").Click("ibAddItem")
        Next
        page.SelectNode("0").Click("ibAddItem")
        Return page
    End Function

    <Fact> _
    Public Sub SaveToDatabaseWritesTheRows()
        Dim connectionString As String = NewDatabase()
        ' InStr is 1-based and "Data Source=" is 12 characters long, so Mid from its position plus
        ' 12 gives the file path: for "...;Data Source=/tmp/p.db" it yields "/tmp/p.db".
        Dim database As String = Mid(connectionString, InStr(connectionString, "Data Source=") + 12)
        Try
            ' The connection string is checked before the PanelID.
            Dim page As BuilderPage = BuildSamplePanel().Click("ibSaveDB")
            Assert.Equal("Connection String must be provided.", page.Status)
            page.Submit(New String() {"txtConnStr", connectionString}, "ibSaveDB")
            Assert.Equal("PanelID must be provided.", page.Status)
            ' Only txtPanelID is posted here. The connection string posted before is still in the
            ' form, so the save goes through.
            page.Submit(New String() {"txtPanelID", "P1"}, "ibSaveDB")
            Assert.Equal("", page.Status)
            Assert.False(page.Modified)
            ' The checks below see one panel row and 14 item rows after this second save of the
            ' same panel, so a repeated save replaces rows rather than adding to them.
            page.Click("ibSaveDB")
            ' sqlite3 prints each row as its columns joined by | with a newline after it, and
            ' prints a null as nothing, hence the empty GroupID of Item14 below.
            Assert.Equal("P1|250" & vbLf, server.Shell("sqlite3 " & database & " 'SELECT ID, PanelWidth FROM BelleviaPanel'"))
            Assert.Equal("Group1|P1|Shadow|#123456" & vbLf, server.Shell("sqlite3 " & database & " 'SELECT ID, PanelID, Filter, Filter_Shadow_Color FROM BelleviaPanelGroup'"))
            ' Items under the root are stored with ParentItemID PanelRoot and SortOrder counting
            ' from 1. The group table holds a single row, Group1, tied to P1.
            Assert.Equal("PanelRoot|1|Group1|Item1" & vbLf & "PanelRoot|2||Item14" & vbLf, _
                server.Shell("sqlite3 " & database & " ""SELECT ParentItemID, SortOrder, GroupID, ID FROM BelleviaPanelItem WHERE ParentItemID = 'PanelRoot'"""))
            Assert.Equal("14" & vbLf, server.Shell("sqlite3 " & database & " ""SELECT COUNT(*) FROM BelleviaPanelItem WHERE PanelID = 'P1'"""))
        Finally
            File.Delete(database)
        End Try
    End Sub

    <Fact> _
    Public Sub OpenFromDatabaseGivesTheSamePanel()
        Dim connectionString As String = NewDatabase()
        Try
            Dim saved As BuilderPage = BuildSamplePanel()
            saved.Submit(New String() {"txtConnStr", connectionString, "txtPanelID", "P1"}, "ibSaveDB")
            ' A new builder page reads the panel back, so nothing comes over from the page that
            ' saved it.
            Dim page As BuilderPage = Builder().Submit(New String() {"txtConnStr", connectionString, "txtPanelID", "P1"}, "ibOpenDB")
            Assert.Equal("", page.Status)
            ' The two texts are compared through Canonical, because reading rows back can change
            ' attribute order or empty-element form.
            Assert.Equal(Canonical(saved.Field("txtXml")), Canonical(page.Field("txtXml")))
            Assert.Equal(saved.Tree, page.Tree)
            Assert.Equal("250", page.Field("txtPanel_PanelWidth"))
            page.SelectNode("0.0")
            Assert.Equal("#123456", page.Field("txtGroup_Filter_Shadow_Color"))
            page.SelectNode("0.0.0")
            Assert.Equal("A & B", page.Field("txtItem_Caption"))
            page.SelectNode("0").Click("ibAddItem")
            ' After loading, the next new item is numbered above the highest stored one, Item14.
            Assert.Contains("ID=""Item15""", page.Field("txtXml"))
        Finally
            File.Delete(Mid(connectionString, InStr(connectionString, "Data Source=") + 12))
        End Try
    End Sub

    ' Elements with their attributes sorted, so that attribute order and empty-element form do not count.
    Private Shared Function Canonical(ByVal panelXml As String) As String
        Dim document As New XmlDocument
        document.LoadXml(panelXml)
        Return Canonical(document.DocumentElement)
    End Function

    ''' <summary>
    ''' Writes name(sorted attributes)[children]: &lt;Item ID="Item1" Caption="X"/&gt; becomes
    ''' "Item(Caption=X ID=Item1)[]". Attribute names are kept as written, so an xmlns attribute
    ''' counts like any other. Children are cast to XmlElement, so a text node in the panel XML
    ''' makes the loop throw.
    ''' </summary>
    Private Shared Function Canonical(ByVal element As XmlElement) As String
        Dim attributes As New List(Of String)
        For Each attribute As XmlAttribute In element.Attributes
            attributes.Add(attribute.Name & "=" & attribute.Value)
        Next
        attributes.Sort()
        Dim text As String = element.Name & "(" & String.Join(" ", attributes) & ")["
        For Each child As XmlElement In element.ChildNodes
            text &= Canonical(child)
        Next
        Return text & "]"
    End Function

    <Fact> _
    Public Sub EditedCssRefreshesThePreview()
        Dim page As BuilderPage = Builder().Click("ibAddItem")
        ' Refresh puts the edited CSS text into the preview's style block and marks the panel
        ' modified.
        page.Submit(New String() {"txtPanelCss", ".Edited { color: blue; }"}, "ibRefreshPanel")
        Assert.True(page.Modified)
        Assert.Contains("<style type=""text/css"">.Edited { color: blue; }</style>", page.Preview)
    End Sub

    <Fact> _
    Public Sub PreviewClickShowsThePostBackValue()
        Dim page As BuilderPage = Builder().Click("ibAddItem").SelectTab("2").Change("txtItem_Caption", "Products")
        page.Click("ibAddItem").Change("txtItem_Caption", "Tools").Change("txtItem_PostBackValue", "tools")
        ' Products has no PostBackValue and shows as plain text. Tools links to a postback of
        ' control "up" with argument "tools", its quotes encoded as &#39; inside the href. Line
        ' breaks are stripped before matching.
        Assert.Matches("^<style[^>]*>[^<]*</style><ul><li>Products<ul><li><a href=""javascript:__doPostBack\(&#39;up&#39;,&#39;tools&#39;\)"">Tools</a></li></ul></li></ul>$", page.Preview.Replace(vbCr, "").Replace(vbLf, ""))
        ' Posting __EVENTTARGET and __EVENTARGUMENT as the link would raises the panel's Click,
        ' and the page reports the value in its status.
        page.Submit(New String() {"__EVENTTARGET", "up", "__EVENTARGUMENT", "tools"})
        Assert.Equal("PostBackValue: tools", page.Status)
    End Sub

    <Fact> _
    Public Sub SamplesPageShowsItsHeader()
        Dim page As BuilderPage = server.Open("Samples.aspx")
        Assert.Contains("<span id=""lblHeader"">Panel Builder Samples</span>", page.Html)
        Assert.True(page.Has("imgBellevia"))
    End Sub
End Class
