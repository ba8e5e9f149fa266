' Stand-in for the commercial Telerik.Web.UI control library: the script manager, AJAX manager
' and AJAX panel that the page builds, with only the members that it calls. Here every postback
' is a whole-page postback; the AJAX settings are kept but refresh nothing on their own.
Namespace Telerik.Web.UI

    Public Class RadScriptManager
        Inherits ScriptManager
    End Class

    Public Class RadAjaxManager
        Inherits WebControl

        Public ReadOnly Property AjaxSettings As New AjaxSettingsCollection

        ''' <summary>
        ''' The manager has no markup of its own.
        ''' </summary>
        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
        End Sub
    End Class

    Public Class AjaxSettingsCollection
        Inherits List(Of AjaxSetting)
    End Class

    Public Class AjaxSetting
        Public Property AjaxControlID As String
        Public ReadOnly Property UpdatedControls As New AjaxUpdatedControlsCollection
    End Class

    Public Class AjaxUpdatedControlsCollection
        Inherits List(Of AjaxUpdatedControl)
    End Class

    Public Class AjaxUpdatedControl
        Public Property ControlID As String
        Public Property UpdatePanelRenderMode As UpdatePanelRenderMode
    End Class

    Public Class RadAjaxPanel
        Inherits Panel
    End Class

End Namespace
