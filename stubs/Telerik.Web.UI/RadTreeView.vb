' Stand-in for RadTreeView of the commercial Telerik.Web.UI library, which no registry serves: nested
' lists of check boxes, read back from each post. CheckChildNodes is done in the browser; images,
' animations and collapsing are kept as set but not drawn.

Imports System.Collections.Specialized

Namespace Telerik.Web.UI
    Public Enum AnimationType
        None
        OutQuint
    End Enum

    Public Class AnimationSettings
        Public Property Type As AnimationType
        Public Property Duration As Integer
    End Class

    Public Class RadTreeNode
        Inherits ControlItem

        Public ReadOnly Property Nodes As New RadTreeNodeCollection()
        Public Property ImageUrl As String
        Public Property Expanded As Boolean
        Public Property Checked As Boolean
    End Class

    Public Class RadTreeNodeCollection
        Inherits List(Of RadTreeNode)
    End Class

    Public Class RadTreeView
        Inherits RadWebControl
        Implements IPostBackDataHandler

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Public ReadOnly Property Nodes As New RadTreeNodeCollection()
        Public Property CausesValidation As Boolean
        Public Property CheckChildNodes As Boolean
        Public Property CheckBoxes As Boolean
        ''' <summary>
        ''' MultipleSelect is kept but unused: this stub renders no node selection and never sets a
        ''' node's Selected, whereas in Telerik the user selects nodes by clicking, several at once
        ''' when this is set.
        ''' </summary>
        Public Property MultipleSelect As Boolean
        Public ReadOnly Property CollapseAnimation As New AnimationSettings()
        Public ReadOnly Property ExpandAnimation As New AnimationSettings()

        ''' <summary>Every checked node, parents included, in document order.</summary>
        Public ReadOnly Property CheckedNodes As IList(Of RadTreeNode)
            Get
                Return AllNodes().Where(Function(entry) entry.Value.Checked).Select(Function(entry) entry.Value).ToList()
            End Get
        End Property

        ''' <summary>Each node with its path of indexes ("0", "0_3"), which names its check box.</summary>
        Private Iterator Function AllNodes(Optional nodes As RadTreeNodeCollection = Nothing, Optional prefix As String = "") As IEnumerable(Of KeyValuePair(Of String, RadTreeNode))
            nodes = If(nodes, Me.Nodes)
            For i As Integer = 0 To nodes.Count - 1
                Dim path As String = prefix & i
                Yield New KeyValuePair(Of String, RadTreeNode)(path, nodes(i))
                For Each child In AllNodes(nodes(i).Nodes, path & "_")
                    Yield child
                Next
            Next
        End Function

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            If CheckBoxes Then Page.RegisterRequiresPostBack(Me)
        End Sub

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            RenderNodes(writer, Nodes, "")
        End Sub

        Private Sub RenderNodes(writer As HtmlTextWriter, nodes As RadTreeNodeCollection, prefix As String)
            writer.AddStyleAttribute(HtmlTextWriterStyle.ListStyleType, "none")
            writer.RenderBeginTag(HtmlTextWriterTag.Ul)
            For i As Integer = 0 To nodes.Count - 1
                Dim path As String = prefix & i
                writer.RenderBeginTag(HtmlTextWriterTag.Li)
                If CheckBoxes Then
                    writer.AddAttribute(HtmlTextWriterAttribute.Type, "checkbox")
                    ' Each check box posts its path under the tree's own name; Telerik keeps the
                    ' checked state in a hidden client-state field instead, so posts built for
                    ' this stub do not fit the library.
                    writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
                    writer.AddAttribute(HtmlTextWriterAttribute.Value, path)
                    writer.AddAttribute(HtmlTextWriterAttribute.Id, ClientID & "_" & path)
                    If nodes(i).Checked Then writer.AddAttribute(HtmlTextWriterAttribute.Checked, "checked")
                    If CheckChildNodes AndAlso nodes(i).Nodes.Count > 0 Then
                        writer.AddAttribute(HtmlTextWriterAttribute.Onclick, "var c=this.parentNode.getElementsByTagName('input');for(var i=0;i<c.length;i++)c[i].checked=this.checked;")
                    End If
                    writer.RenderBeginTag(HtmlTextWriterTag.Input)
                    writer.RenderEndTag()
                    writer.AddAttribute(HtmlTextWriterAttribute.For, ClientID & "_" & path)
                End If
                writer.RenderBeginTag(HtmlTextWriterTag.Label)
                writer.WriteEncodedText(nodes(i).Text)
                writer.RenderEndTag()
                If nodes(i).Nodes.Count > 0 Then RenderNodes(writer, nodes(i).Nodes, path & "_")
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()
        End Sub

        Public Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim posted As String() = If(postCollection.GetValues(postDataKey), New String() {})
            For Each entry In AllNodes()
                entry.Value.Checked = posted.Contains(entry.Key)
            Next
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub
    End Class
End Namespace
