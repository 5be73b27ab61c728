' Stand-in for Microsoft.Web.UI.WebControls, the IE web controls (TreeView, TabStrip, MultiPage),
' which no registry here serves. It holds only the members that webform1.aspx.vb calls and renders
' them as plain HTML: a click on a tree node or a tab sets the control's hidden field and posts the
' form back, so the new selection is in place before Page_Load.
Imports System.Collections.ObjectModel
Imports System.Web
Imports System.Web.UI

Namespace Global.Microsoft.Web.UI.WebControls

    ''' <summary>
    ''' Carries no data in this stub. In the IE web controls, TreeViewSelectEventArgs gives the
    ''' previous and the new node index as OldNode and NewNode.
    ''' </summary>
    Public Class TreeViewSelectEventArgs
        Inherits EventArgs
    End Class

    ''' <summary>
    ''' ID is the item ID the page stores on the node, not a control ID.
    ''' </summary>
    Public Class TreeNode
        Private nodeID As String = ""
        Private nodeText As String = ""
        Private ReadOnly childNodes As TreeNodeCollection
        Friend ParentNode As TreeNode
        Friend OwnerCollection As TreeNodeCollection

        Public Sub New()
            childNodes = New TreeNodeCollection(Me, Nothing)
        End Sub

        Public Property ID() As String
            Get
                Return nodeID
            End Get
            Set(ByVal value As String)
                nodeID = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return nodeText
            End Get
            Set(ByVal value As String)
                nodeText = value
            End Set
        End Property

        Public ReadOnly Property Nodes() As TreeNodeCollection
            Get
                Return childNodes
            End Get
        End Property

        Public ReadOnly Property Parent() As TreeNode
            Get
                Return ParentNode
            End Get
        End Property

        ''' <summary>
        ''' The dotted index: "0" for the first top node, "0.2" for its third child.
        ''' </summary>
        Public Function GetNodeIndex() As String
            Dim index As String = CStr(OwnerCollection.IndexOf(Me))
            If ParentNode Is Nothing Then
                Return index
            End If
            Return ParentNode.GetNodeIndex() & "." & index
        End Function

        ''' <summary>
        ''' A selection inside the removed subtree goes back to "0".
        ''' </summary>
        Public Sub Remove()
            Dim tree As TreeView = OwnerCollection.GetTreeView()
            Dim index As String = GetNodeIndex()
            If tree.SelectedNodeIndex = index OrElse tree.SelectedNodeIndex.StartsWith(index & ".") Then
                tree.SelectedNodeIndex = "0"
            End If
            OwnerCollection.Remove(Me)
        End Sub
    End Class

    Public Class TreeNodeCollection
        Inherits Collection(Of TreeNode)
        Private ReadOnly owner As TreeNode
        Private ReadOnly tree As TreeView

        Friend Sub New(ByVal owner As TreeNode, ByVal tree As TreeView)
            Me.owner = owner
            Me.tree = tree
        End Sub

        Friend Function GetTreeView() As TreeView
            If owner Is Nothing Then
                Return tree
            End If
            Return owner.OwnerCollection.GetTreeView()
        End Function

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As TreeNode)
            item.ParentNode = owner
            item.OwnerCollection = Me
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    <ParseChildren(True, "Nodes")> _
    Public Class TreeView
        Inherits Control
        Implements IPostBackDataHandler

        Private ReadOnly topNodes As TreeNodeCollection

        Public Event SelectedIndexChange(ByVal sender As Object, ByVal e As TreeViewSelectEventArgs)

        Public Sub New()
            topNodes = New TreeNodeCollection(Nothing, Me)
        End Sub

        <PersistenceMode(PersistenceMode.InnerDefaultProperty)> _
        Public ReadOnly Property Nodes() As TreeNodeCollection
            Get
                Return topNodes
            End Get
        End Property

        Public Property SelectedNodeIndex() As String
            Get
                Dim index As Object = ViewState("SelectedNodeIndex")
                If index Is Nothing Then
                    Return "0"
                End If
                Return CStr(index)
            End Get
            Set(ByVal value As String)
                ViewState("SelectedNodeIndex") = value
            End Set
        End Property

        Public Function GetNodeFromIndex(ByVal index As String) As TreeNode
            Dim found As TreeNode = Nothing
            Dim level As TreeNodeCollection = topNodes
            For Each part As String In index.Split("."c)
                found = level(CInt(part))
                level = found.Nodes
            Next
            Return found
        End Function

        ' The nodes are kept in view state as nested arrays of {ID, Text, children}.
        Protected Overrides Function SaveViewState() As Object
            Return New Pair(MyBase.SaveViewState(), SaveNodes(topNodes))
        End Function

        Protected Overrides Sub LoadViewState(ByVal savedState As Object)
            Dim state As Pair = CType(savedState, Pair)
            MyBase.LoadViewState(state.First)
            topNodes.Clear()
            LoadNodes(topNodes, CType(state.Second, Object()))
        End Sub

        Private Shared Function SaveNodes(ByVal nodes As TreeNodeCollection) As Object()
            Dim saved(nodes.Count - 1) As Object
            For i As Integer = 0 To nodes.Count - 1
                saved(i) = New Object() {nodes(i).ID, nodes(i).Text, SaveNodes(nodes(i).Nodes)}
            Next
            Return saved
        End Function

        Private Shared Sub LoadNodes(ByVal nodes As TreeNodeCollection, ByVal saved As Object())
            For Each entry As Object() In saved
                Dim node As New TreeNode
                node.ID = CStr(entry(0))
                node.Text = CStr(entry(1))
                nodes.Add(node)
                LoadNodes(node.Nodes, CType(entry(2), Object()))
            Next
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim posted As String = postCollection(postDataKey)
            If posted Is Nothing OrElse posted = SelectedNodeIndex Then
                Return False
            End If
            SelectedNodeIndex = posted
            Return True
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
            RaiseEvent SelectedIndexChange(Me, New TreeViewSelectEventArgs)
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            writer.Write("<input type=""hidden"" name=""{0}"" id=""{1}"" value=""{2}"" />", UniqueID, ClientID, SelectedNodeIndex)
            RenderNodes(writer, topNodes)
        End Sub

        Private Sub RenderNodes(ByVal writer As HtmlTextWriter, ByVal nodes As TreeNodeCollection)
            If nodes.Count = 0 Then
                Return
            End If
            writer.Write("<ul>")
            For Each node As TreeNode In nodes
                Dim index As String = node.GetNodeIndex()
                Dim caption As String = HttpUtility.HtmlEncode(node.Text)
                If index = SelectedNodeIndex Then
                    caption = "<strong class=""selected"">" & caption & "</strong>"
                End If
                writer.Write("<li><a href=""#"" onclick=""{0}"">{1}</a>", PostBackScript(ClientID, index), caption)
                RenderNodes(writer, node.Nodes)
                writer.Write("</li>")
            Next
            writer.Write("</ul>")
        End Sub
    End Class

    Public Class TabItem
        Private itemEnabled As Boolean = True
        Private itemText As String = ""

        Public Property Enabled() As Boolean
            Get
                Return itemEnabled
            End Get
            Set(ByVal value As Boolean)
                itemEnabled = value
            End Set
        End Property

        Public Property Text() As String
            Get
                Return itemText
            End Get
            Set(ByVal value As String)
                itemText = value
            End Set
        End Property
    End Class

    Public Class Tab
        Inherits TabItem
    End Class

    Public Class TabSeparator
        Inherits TabItem
    End Class

    Public Class TabItemCollection
        Inherits Collection(Of TabItem)
    End Class

    ''' <summary>
    ''' Items holds the tabs and the separators between them; SelectedIndex counts tabs only and
    ''' selects the page view of the same index in the MultiPage named by TargetID.
    ''' </summary>
    <ParseChildren(True, "Items")> _
    Public Class TabStrip
        Inherits Control
        Implements IPostBackDataHandler

        Private ReadOnly tabItems As New TabItemCollection
        Private targetMultiPageID As String = ""

        <PersistenceMode(PersistenceMode.InnerDefaultProperty)> _
        Public ReadOnly Property Items() As TabItemCollection
            Get
                Return tabItems
            End Get
        End Property

        Public Property TargetID() As String
            Get
                Return targetMultiPageID
            End Get
            Set(ByVal value As String)
                targetMultiPageID = value
            End Set
        End Property

        Public Property SelectedIndex() As Integer
            Get
                Dim index As Object = ViewState("SelectedIndex")
                If index Is Nothing Then
                    Return 0
                End If
                Return CInt(index)
            End Get
            Set(ByVal value As Integer)
                ViewState("SelectedIndex") = value
            End Set
        End Property

        Protected Overrides Function SaveViewState() As Object
            Dim enabled(tabItems.Count - 1) As Boolean
            For i As Integer = 0 To tabItems.Count - 1
                enabled(i) = tabItems(i).Enabled
            Next
            Return New Pair(MyBase.SaveViewState(), enabled)
        End Function

        Protected Overrides Sub LoadViewState(ByVal savedState As Object)
            Dim state As Pair = CType(savedState, Pair)
            MyBase.LoadViewState(state.First)
            Dim enabled As Boolean() = CType(state.Second, Boolean())
            For i As Integer = 0 To enabled.Length - 1
                tabItems(i).Enabled = enabled(i)
            Next
        End Sub

        Public Function LoadPostData(ByVal postDataKey As String, ByVal postCollection As Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim posted As String = postCollection(postDataKey)
            If Not posted Is Nothing Then
                SelectedIndex = CInt(posted)
            End If
            Return False
        End Function

        ''' <summary>
        ''' Does nothing in this stub, and LoadPostData always returns False, so a newly posted tab
        ''' index is stored but no change event follows. The IE web controls' TabStrip raises
        ''' SelectedIndexChange when the selection changes.
        ''' </summary>
        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            Dim target As MultiPage = CType(NamingContainer.FindControl(TargetID), MultiPage)
            target.SelectedIndex = SelectedIndex
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim tabIndex As Integer = 0
            writer.Write("<div class=""tabstrip""><input type=""hidden"" name=""{0}"" id=""{1}"" value=""{2}"" />", UniqueID, ClientID, SelectedIndex)
            For Each item As TabItem In tabItems
                If TypeOf item Is TabSeparator Then
                    writer.Write(" | ")
                Else
                    Dim caption As String = HttpUtility.HtmlEncode(item.Text)
                    If tabIndex = SelectedIndex Then
                        writer.Write("<strong class=""selected"">{0}</strong>", caption)
                    ElseIf item.Enabled Then
                        writer.Write("<a href=""#"" onclick=""{0}"">{1}</a>", PostBackScript(ClientID, CStr(tabIndex)), caption)
                    Else
                        writer.Write("<span class=""disabled"">{0}</span>", caption)
                    End If
                    tabIndex += 1
                End If
            Next
            writer.Write("</div>")
        End Sub
    End Class

    ''' <summary>
    ''' Renders only the selected PageView; the others keep their state but are not sent.
    ''' </summary>
    Public Class MultiPage
        Inherits Control

        Private selectedPageIndex As Integer = 0

        Public Property SelectedIndex() As Integer
            Get
                Return selectedPageIndex
            End Get
            Set(ByVal value As Integer)
                selectedPageIndex = value
            End Set
        End Property

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim pageIndex As Integer = 0
            For Each child As Control In Controls
                If TypeOf child Is PageView Then
                    If pageIndex = SelectedIndex Then
                        child.RenderControl(writer)
                    End If
                    pageIndex += 1
                End If
            Next
        End Sub
    End Class

    Public Class PageView
        Inherits Control
    End Class

    Friend Module PostBack
        ''' <summary>
        ''' Client script that puts value in the hidden field and submits its form.
        ''' </summary>
        Friend Function PostBackScript(ByVal hiddenFieldID As String, ByVal value As String) As String
            Return String.Format("var f=document.getElementById('{0}');f.value='{1}';f.form.submit();return false;", hiddenFieldID, value)
        End Function
    End Module

End Namespace
