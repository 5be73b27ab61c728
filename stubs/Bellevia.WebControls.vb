' Stand-in for the panel control Bellevia.WebControls.UltimatePanel, which ships apart from this
' program and no registry serves. It is no rebuild of the DHTML panel: it renders the panel in
' PanelSourceXml as plain nested lists of captions under its CSS text, posts back a click on an
' item that has a PostBackValue, and turns a DataSet of the three panel tables back into panel XML.
Imports System.Text
Imports System.Web
Imports System.Web.UI
Imports System.Xml

Namespace Global.Bellevia.WebControls

    Public Class PanelClickEventArgs
        Inherits EventArgs
        Private ReadOnly clickedPostBackValue As String

        Public Sub New(ByVal postBackValue As String)
            clickedPostBackValue = postBackValue
        End Sub

        Public ReadOnly Property PostBackValue() As String
            Get
                Return clickedPostBackValue
            End Get
        End Property
    End Class

    Public Class UltimatePanel
        Inherits Control
        Implements IPostBackEventHandler

        Private Const PANEL_ROOT_PARENT_ID As String = "PanelRoot"

        Private sourceXml As String = ""
        Private cssText As String = ""
        Private panelDataSource As Object

        Public Event Click As EventHandler

        Public Property PanelSourceXml() As String
            Get
                Return sourceXml
            End Get
            Set(ByVal value As String)
                sourceXml = value
            End Set
        End Property

        Public Property PanelCssText() As String
            Get
                Return cssText
            End Get
            Set(ByVal value As String)
                cssText = value
            End Set
        End Property

        ''' <summary>
        ''' A DataSet with the tables BelleviaPanel, BelleviaPanelGroup and BelleviaPanelItem.
        ''' </summary>
        Public Property DataSource() As Object
            Get
                Return panelDataSource
            End Get
            Set(ByVal value As Object)
                panelDataSource = value
            End Set
        End Property

        ''' <summary>
        ''' Builds PanelSourceXml from DataSource. Stored text goes into the XML as it stands, so the
        ''' "&amp;" that the page writes for "&" reads back as "&".
        ''' </summary>
        Public Overrides Sub DataBind()
            MyBase.DataBind()
            Dim data As DataSet = CType(panelDataSource, DataSet)
            Dim items As DataTable = data.Tables("BelleviaPanelItem")
            Dim xml As New StringBuilder
            xml.Append("<Panel")
            AppendAttributes(xml, data.Tables("BelleviaPanel").Rows(0), "ID")
            xml.Append(">")
            If HasChildItems(items, PANEL_ROOT_PARENT_ID) Then
                ' Groups and items are in no namespace, as PanelDesigner.AddNewItem makes them.
                xml.Append("<Group xmlns="""">")
                AppendItems(xml, data, PANEL_ROOT_PARENT_ID)
                xml.Append("</Group>")
            End If
            xml.Append("</Panel>")
            sourceXml = xml.ToString()
        End Sub

        ' Rows come ordered by ParentItemID, SortOrder.
        Private Sub AppendItems(ByVal xml As StringBuilder, ByVal data As DataSet, ByVal parentItemID As String)
            For Each item As DataRow In data.Tables("BelleviaPanelItem").Rows
                If CStr(item("ParentItemID")) = parentItemID Then
                    Dim itemID As String = CStr(item("ID"))
                    xml.Append("<Item")
                    AppendAttributes(xml, item, "ParentItemID", "SortOrder", "PanelID", "GroupID")
                    xml.Append(">")
                    Dim hasChildren As Boolean = HasChildItems(data.Tables("BelleviaPanelItem"), itemID)
                    If parentItemID = PANEL_ROOT_PARENT_ID OrElse Not IsDBNull(item("GroupID")) OrElse hasChildren Then
                        xml.Append("<Group")
                        If Not IsDBNull(item("GroupID")) Then
                            For Each group As DataRow In data.Tables("BelleviaPanelGroup").Rows
                                If CStr(group("ID")) = CStr(item("GroupID")) Then
                                    AppendAttributes(xml, group, "ID", "PanelID")
                                End If
                            Next
                        End If
                        xml.Append(">")
                        AppendItems(xml, data, itemID)
                        xml.Append("</Group>")
                    End If
                    xml.Append("</Item>")
                End If
            Next
        End Sub

        Private Shared Function HasChildItems(ByVal items As DataTable, ByVal parentItemID As String) As Boolean
            For Each item As DataRow In items.Rows
                If CStr(item("ParentItemID")) = parentItemID Then
                    Return True
                End If
            Next
            Return False
        End Function

        Private Shared Sub AppendAttributes(ByVal xml As StringBuilder, ByVal row As DataRow, ByVal ParamArray skipped As String())
            For Each column As DataColumn In row.Table.Columns
                If Array.IndexOf(skipped, column.ColumnName) < 0 AndAlso Not IsDBNull(row(column)) Then
                    xml.Append(" " & column.ColumnName & "=""" & CStr(row(column)) & """")
                End If
            Next
        End Sub

        Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            RaiseEvent Click(Me, New PanelClickEventArgs(eventArgument))
        End Sub

        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim panel As New XmlDocument
            panel.LoadXml(sourceXml)
            writer.Write("<div id=""{0}""><style type=""text/css"">{1}</style>", ClientID, cssText)
            RenderGroup(writer, panel.DocumentElement)
            writer.Write("</div>")
        End Sub

        ' An element's first child is its Group, which holds the Items.
        Private Sub RenderGroup(ByVal writer As HtmlTextWriter, ByVal owner As XmlNode)
            Dim group As XmlNode = owner.FirstChild
            If group Is Nothing OrElse Not group.HasChildNodes Then
                Return
            End If
            writer.Write("<ul>")
            For Each item As XmlNode In group.ChildNodes
                Dim caption As String = ""
                If Not item.Attributes("Caption") Is Nothing Then
                    caption = HttpUtility.HtmlEncode(item.Attributes("Caption").Value)
                End If
                Dim postBackValue As XmlAttribute = item.Attributes("PostBackValue")
                writer.Write("<li>")
                If postBackValue Is Nothing Then
                    writer.Write(caption)
                Else
                    writer.Write("<a href=""{0}"">{1}</a>", HttpUtility.HtmlAttributeEncode(Page.ClientScript.GetPostBackClientHyperlink(Me, postBackValue.Value)), caption)
                End If
                RenderGroup(writer, item)
                writer.Write("</li>")
            Next
            writer.Write("</ul>")
        End Sub
    End Class

End Namespace
