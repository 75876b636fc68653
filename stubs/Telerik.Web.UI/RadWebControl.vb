' Stand-in for the commercial Telerik.Web.UI library (Telerik UI for ASP.NET AJAX), which no registry
' serves. Only what the page uses: base classes and the items of the list controls.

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

        Public Sub New()
        End Sub

        Public Sub New(text As String, value As String)
            Me.Text = text
            Me.Value = value
        End Sub
    End Class

    Public Class RadComboBoxItemCollection
        Inherits List(Of RadComboBoxItem)
    End Class

    Public Class RadListBoxItem
        Inherits ControlItem

        Public Sub New()
        End Sub

        Public Sub New(text As String, value As String)
            Me.Text = text
            Me.Value = value
        End Sub
    End Class

    Public Class RadListBoxItemCollection
        Inherits List(Of RadListBoxItem)
    End Class

    ''' <summary>
    ''' What the two select-based controls share: their items live in view state as text and value
    ''' pairs, the post selects them, and they render as option elements.
    ''' </summary>
    Friend Module SelectItems
        Function Save(baseState As Object, items As IEnumerable(Of ControlItem)) As Object
            Return New Pair(baseState, items.SelectMany(Function(i) {i.Text, i.Value}).ToArray())
        End Function

        Sub Load(Of T As {ControlItem, New})(pair As Pair, items As List(Of T))
            Dim pairs As String() = pair.Second
            For i As Integer = 0 To pairs.Length - 1 Step 2
                items.Add(New T() With {.Text = pairs(i), .Value = pairs(i + 1)})
            Next
        End Sub

        Sub SelectPosted(items As IEnumerable(Of ControlItem), posted As String())
            For Each item In items
                item.Selected = posted IsNot Nothing AndAlso posted.Contains(item.Value)
            Next
        End Sub

        Sub RenderOptions(writer As HtmlTextWriter, items As IEnumerable(Of ControlItem))
            For Each item In items
                writer.WriteBeginTag("option")
                writer.WriteAttribute("value", item.Value, True)
                If item.Selected Then writer.WriteAttribute("selected", "selected")
                writer.Write(HtmlTextWriter.TagRightChar)
                writer.WriteEncodedText(item.Text)
                writer.WriteEndTag("option")
            Next
        End Sub
    End Module
End Namespace
