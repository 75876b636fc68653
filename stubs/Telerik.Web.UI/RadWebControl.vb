' Stand-in for the commercial Telerik.Web.UI library (Telerik UI for ASP.NET AJAX), which no registry
' serves. Only what the page uses: base classes and the items of the list controls.

Imports System.Collections.Specialized

Namespace Telerik.Web.UI
    ''' <summary>
    ''' Base of the stand-in's visible controls. Skin is kept but not drawn: the controls render as
    ''' plain HTML. A control with a client object registers it for $find once ASP.NET AJAX is loaded.
    ''' </summary>
    Public MustInherit Class RadWebControl
        Inherits WebControl

        Protected Sub New(tag As HtmlTextWriterTag)
            MyBase.New(tag)
        End Sub

        Public Property Skin As String

        ''' <summary>
        ''' Adds an object with get_id() and the given members to Sys.Application, so $find(ClientID)
        ''' returns it from pageLoad on.
        ''' </summary>
        Protected Sub RegisterClientObject(members As String)
            Dim script As String = "Sys.Application.addComponent({get_id:function(){return '" & ClientID &
                "';},dispose:function(){}," & members & "});"
            ScriptManager.RegisterStartupScript(Me, GetType(RadWebControl), ClientID, script, True)
        End Sub
    End Class

    ''' <summary>
    ''' An item of a list control or tree. A Control, as in the library, so ApplyStyleSheetSkin can
    ''' be called on it.
    ''' </summary>
    Public Class ControlItem
        Inherits Control

        Public Property Text As String
        Public Property Value As String
        Public Property Selected As Boolean
    End Class

    Public Class RadComboBoxItem
        Inherits ControlItem
    End Class

    Public Class RadComboBoxItemCollection
        Inherits List(Of RadComboBoxItem)
    End Class

    Public Class RadListBoxItem
        Inherits ControlItem
    End Class

    Public Class RadListBoxItemCollection
        Inherits List(Of RadListBoxItem)
    End Class

    ''' <summary>
    ''' What the two select-based controls share: their items and selection live in view state, each
    ''' post selects them anew, and they render as a select's options.
    ''' </summary>
    Public MustInherit Class RadSelectControl(Of TItem As {ControlItem, New}, TCollection As {List(Of TItem), New})
        Inherits RadWebControl
        Implements IPostBackDataHandler

        Protected Sub New()
            MyBase.New(HtmlTextWriterTag.Select)
        End Sub

        Public ReadOnly Property Items As New TCollection()

        Protected Overrides Function SaveViewState() As Object
            Return New Pair(MyBase.SaveViewState(), Items.SelectMany(Function(i) {i.Text, i.Value, If(i.Selected, "1", "")}).ToArray())
        End Function

        Protected Overrides Sub LoadViewState(savedState As Object)
            MyBase.LoadViewState(savedState.First)
            Dim fields As String() = savedState.Second
            For i As Integer = 0 To fields.Length - 1 Step 3
                Items.Add(New TItem() With {.Text = fields(i), .Value = fields(i + 1), .Selected = fields(i + 2) <> ""})
            Next
        End Sub

        ''' <summary>A select with nothing chosen posts nothing: this has LoadPostData clear it then too.</summary>
        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            Page.RegisterRequiresPostBack(Me)
        End Sub

        Protected Overrides Sub AddAttributesToRender(writer As HtmlTextWriter)
            writer.AddAttribute(HtmlTextWriterAttribute.Name, UniqueID)
            MyBase.AddAttributesToRender(writer)
        End Sub

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            For Each item In Items
                writer.WriteBeginTag("option")
                writer.WriteAttribute("value", item.Value, True)
                If item.Selected Then writer.WriteAttribute("selected", "selected")
                writer.Write(HtmlTextWriter.TagRightChar)
                writer.WriteEncodedText(item.Text)
                writer.WriteEndTag("option")
            Next
        End Sub

        Public Overridable Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Dim posted As String() = If(postCollection.GetValues(postDataKey), New String() {})
            For Each item In Items
                item.Selected = posted.Contains(item.Value)
            Next
            Return False
        End Function

        Public Overridable Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub
    End Class
End Namespace
