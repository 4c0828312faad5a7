' Stand-in for the Telerik.Web.UI control library (Telerik UI for ASP.NET AJAX), which no
' package registry here serves. It holds only what the add-folder page and its markup use,
' built on System.Web's own controls: no AJAX, skins or client-side objects.

Namespace Telerik.Web.UI

    ' Holds the markup's client script block.
    Public Class RadCodeBlock
        Inherits PlaceHolder
    End Class

    Public Class RadScriptManager
        Inherits ScriptManager
    End Class

    ' Alert shows the message in the browser once the answer has loaded.
    Public Class RadAjaxManager
        Inherits Control

        Public Sub Alert(ByVal message As String)
            ScriptManager.RegisterStartupScript(Page, GetType(RadAjaxManager), "Alert", "alert(" & HttpUtility.JavaScriptStringEncode(message, True) & ");", True)
        End Sub
    End Class

    Public Class RadTabStrip
        Inherits Panel
    End Class

    Public Class RadMultiPage
        Inherits Panel
    End Class

    Public Class RadPageView
        Inherits Panel
    End Class

    Public Class RadAjaxPanel
        Inherits Panel
    End Class

    ' A plain text area: Content is the text that the user typed.
    Public Class RadEditor
        Inherits TextBox

        Public Sub New()
            TextMode = TextBoxMode.MultiLine
        End Sub

        ' Mono indents the text within the text area, which would add to the Content at each postback.
        Protected Overrides Sub Render(ByVal writer As HtmlTextWriter)
            Dim indent As Integer = writer.Indent
            writer.Indent = 0
            MyBase.Render(writer)
            writer.Indent = indent
        End Sub

        Public Property Content() As String
            Get
                Return Text
            End Get
            Set(ByVal value As String)
                Text = value
            End Set
        End Property
    End Class

    ' A drop-down list; its items go in through Items.Insert as RadComboBoxItems.
    Public Class RadComboBox
        Inherits DropDownList

        ' Mono leaves the disabled attribute off a disabled list.
        Public Overrides ReadOnly Property SupportsDisabledAttribute As Boolean
            Get
                Return True
            End Get
        End Property
    End Class

    Public Class RadComboBoxItem
        Public Property Text As String
        Public Property Value As String
        Public Property Selected As Boolean

        Public Shared Widening Operator CType(ByVal item As RadComboBoxItem) As ListItem
            Return New ListItem(item.Text, item.Value) With {.Selected = item.Selected}
        End Operator
    End Class

End Namespace
