' Stand-in for the AJAX controls of the commercial Telerik.Web.UI library, which no registry serves.
' RadScriptManager is ASP.NET's own ScriptManager; the manager and panels are plain containers and
' every postback is a whole page (no partial postbacks); the loading panel stays hidden until its
' client object's show().

Namespace Telerik.Web.UI
    Public Class RadScriptManager
        Inherits ScriptManager
    End Class

    Public Class RadCodeBlock
        Inherits Control
    End Class

    Public Class AjaxUpdatedControl
        Public Property ControlID As String
    End Class

    Public Class AjaxUpdatedControlsCollection
        Inherits List(Of AjaxUpdatedControl)
    End Class

    Public Class AjaxSetting
        Public Property AjaxControlID As String
        Public ReadOnly Property UpdatedControls As New AjaxUpdatedControlsCollection()
    End Class

    Public Class AjaxSettingsCollection
        Inherits List(Of AjaxSetting)
    End Class

    ''' <summary>Holds the page's AJAX settings; renders nothing.</summary>
    Public Class RadAjaxManager
        Inherits WebControl

        Public ReadOnly Property AjaxSettings As New AjaxSettingsCollection()

        Protected Overrides Sub Render(writer As HtmlTextWriter)
        End Sub
    End Class

    Public Class RadAjaxPanel
        Inherits WebControl

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub
    End Class

    Public Class RadAjaxLoadingPanel
        Inherits RadWebControl

        Public Sub New()
            MyBase.New(HtmlTextWriterTag.Div)
        End Sub

        Protected Overrides Sub OnPreRender(e As EventArgs)
            MyBase.OnPreRender(e)
            Style(HtmlTextWriterStyle.Display) = "none"
            RegisterClientObject("show:function(target){var p=$get(this.get_id()),b=$get(target).getBoundingClientRect();" &
                "p.style.position='absolute';p.style.left=(b.left+window.pageXOffset)+'px';" &
                "p.style.top=(b.top+window.pageYOffset)+'px';p.style.display='block';}")
        End Sub
    End Class
End Namespace
