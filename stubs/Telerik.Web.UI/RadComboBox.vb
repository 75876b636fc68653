' Stand-in for RadComboBox of the commercial Telerik.Web.UI library, which no registry serves: a
' plain select that posts back on change when AutoPostBack is set. Filtering and custom text are kept
' as set but not done.

Imports System.Collections.Specialized

Namespace Telerik.Web.UI
    Public Enum RadComboBoxFilter
        None
        StartsWith
        Contains
    End Enum

    Public Class RadComboBox
        Inherits RadSelectControl(Of RadComboBoxItem, RadComboBoxItemCollection)

        Public Property MaxHeight As Unit
        Public Property DropDownWidth As Unit
        Public Property NoWrap As Boolean
        Public Property AutoPostBack As Boolean
        Public Property CausesValidation As Boolean
        Public Property Filter As RadComboBoxFilter
        Public Property AllowCustomText As Boolean
        Public Property MarkFirstMatch As Boolean

        Public Event SelectedIndexChanged As EventHandler

        ''' <summary>The value of the selected item; the first item counts as selected when none is.</summary>
        Public ReadOnly Property SelectedValue As String
            Get
                Dim item = If(Items.FirstOrDefault(Function(i) i.Selected), Items.FirstOrDefault())
                Return If(item Is Nothing, "", item.Value)
            End Get
        End Property

        Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
            If AutoPostBack Then writer.AddAttribute(HtmlTextWriterAttribute.Onchange, Page.ClientScript.GetPostBackEventReference(Me, ""))
            MyBase.AddAttributesToRender(writer)
        End Sub

        Public Overrides Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean
            Dim before As String = SelectedValue
            MyBase.LoadPostData(postDataKey, postCollection)
            Return SelectedValue <> before
        End Function

        Public Overrides Sub RaisePostDataChangedEvent()
            RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
        End Sub
    End Class
End Namespace
