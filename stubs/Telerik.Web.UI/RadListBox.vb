' Stand-in for RadListBox of the commercial Telerik.Web.UI library, which no registry serves: a plain
' select whose items survive postbacks, with a client object for $find that gives the selected item.

Imports System.Collections.Specialized

Namespace Telerik.Web.UI
    Public Enum ListBoxSelectionMode
        [Single]
        Multiple
    End Enum

    Public Enum RadListBoxSort
        None
        Ascending
    End Enum

    Public Class RadListBox
        Inherits RadWebControl
        Implements IPostBackDataHandler

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Select)
        End Sub

        Public ReadOnly Property Items As New RadListBoxItemCollection()
        Public Property SelectionMode As ListBoxSelectionMode
        Public Property Sort As RadListBoxSort

        Public ReadOnly Property SelectedItems As IList(Of RadListBoxItem)
            Get
                Return Items.Where(Function(i) i.Selected).ToList()
            End Get
        End Property

        Public Function FindItemByValue(value As String) As RadListBoxItem
            Return Items.FirstOrDefault(Function(i) i.Value = value)
        End Function

        Protected Overrides Function SaveViewState() As Object
            Return SelectItems.Save(MyBase.SaveViewState(), Items)
        End Function

        Protected Overrides Sub LoadViewState(savedState As Object)
            MyBase.LoadViewState(savedState.First)
            SelectItems.Load(savedState, Items)
        End Sub

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            If Sort = RadListBoxSort.Ascending Then
                Dim sorted = Items.OrderBy(Function(i) i.Text, StringComparer.CurrentCultureIgnoreCase).ToList()
                Items.Clear()
                Items.AddRange(sorted)
            End If
            RegisterClientObject("get_selectedItem:function(){var s=$get(this.get_id());return s.selectedIndex<0?null:" &
                "{get_value:function(){return s.value;},get_text:function(){return s.options[s.selectedIndex].text;}};}")
        End Sub

        Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            writer.AddAttribute(HtmlTextWriterAttribute.Size, "10")
            If SelectionMode = ListBoxSelectionMode.Multiple Then writer.AddAttribute(HtmlTextWriterAttribute.Multiple, "multiple")
            MyBase.AddAttributesToRender(writer)
        End Sub

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            SelectItems.RenderOptions(writer, Items)
        End Sub

        Public Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            SelectItems.SelectPosted(Items, postCollection.GetValues(postDataKey))
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub
    End Class
End Namespace
