' Stand-in for RadListBox of the commercial Telerik.Web.UI library, which no registry serves: a plain
' select whose items survive postbacks, with a client object for $find that gives the selected item.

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
        Inherits RadSelectControl(Of RadListBoxItem, RadListBoxItemCollection)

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

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            If Sort = RadListBoxSort.Ascending Then
                Dim sorted = Items.OrderBy(Function(i) i.Text, StringComparer.CurrentCultureIgnoreCase).ToList()
                Items.Clear()
                Items.AddRange(sorted)
            End If
            ' The client object here has only get_selectedItem, and its item only get_value and
            ' get_text; the client RadListBox in Telerik has many more methods, such as get_items.
            RegisterClientObject("get_selectedItem:function(){var s=$get(this.get_id());return s.selectedIndex<0?null:" &
                "{get_value:function(){return s.value;},get_text:function(){return s.options[s.selectedIndex].text;}};}")
        End Sub

        Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Size, "10")
            If SelectionMode = ListBoxSelectionMode.Multiple Then writer.AddAttribute(HtmlTextWriterAttribute.Multiple, "multiple")
            MyBase.AddAttributesToRender(writer)
        End Sub
    End Class
End Namespace
