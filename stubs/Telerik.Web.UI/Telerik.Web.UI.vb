' Stand-in for Telerik.Web.UI (not served by any registry here): only the types and members that the
' page's files use, doing their work plainly. Full postbacks stand in for the ajax manager's partial ones.
Namespace Telerik.Web.UI

    ''' <summary>Renders its content as it is.</summary>
    Public Class RadCodeBlock
        Inherits Control
    End Class

    Public Class RadScriptManager
        Inherits ScriptManager
    End Class

    Public Class AjaxUpdatedControl
        Public Property ControlID As String
    End Class

    Public Class AjaxSetting
        Public Property AjaxControlID As String
        Public ReadOnly Property UpdatedControls As New List(Of AjaxUpdatedControl)
    End Class

    Public Class RadAjaxManager
        Inherits WebControl

        Public ReadOnly Property AjaxSettings As New List(Of AjaxSetting)

        ''' <summary>The browser shows the message when the response loads.</summary>
        Public Sub Alert(message As String)
            Page.ClientScript.RegisterStartupScript(GetType(RadAjaxManager), message, "alert(" & HttpUtility.JavaScriptStringEncode(message, True) & ");", True)
        End Sub
    End Class

    ''' <summary>Renders a div around its content.</summary>
    Public Class RadAjaxPanel
        Inherits Panel
    End Class

    Public Enum TabStripOrientation
        HorizontalTop
    End Enum

    Public Class RadTab
        Inherits Control
        Public Property Text As String
    End Class

    Public Class RadTabStrip
        Inherits WebControl

        Public Property Orientation As TabStripOrientation
        Public Property SelectedIndex As Integer
        Public Property MultiPageID As String
        Public Property Skin As String
        Public Property CausesValidation As Boolean
        Public ReadOnly Property Tabs As New List(Of RadTab)

        Protected Overrides ReadOnly Property TagKey As HtmlTextWriterTag
            Get
                Return HtmlTextWriterTag.Div
            End Get
        End Property

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            For Each tab As RadTab In Tabs
                writer.Write("<span class=""rtsTab"">" & HttpUtility.HtmlEncode(tab.Text) & "</span>")
            Next
        End Sub
    End Class

    Public Class RadPageView
        Inherits Panel
    End Class

    ''' <summary>Renders its selected page view alone.</summary>
    Public Class RadMultiPage
        Inherits Panel

        Public Property SelectedIndex As Integer

        Protected Overrides Sub RenderContents(writer As HtmlTextWriter)
            Controls.OfType(Of RadPageView)().ElementAt(SelectedIndex).RenderControl(writer)
        End Sub
    End Class

End Namespace
