' Stand-in for the Telerik UI for ASP.NET AJAX controls that the site uses: plain
' ASP.NET controls with the Telerik names. Ajax requests become full postbacks.

''' <summary>The page's script manager.</summary>
Public Class RadScriptManager
    Inherits ScriptManager
End Class

''' <summary>Ajax settings holder; renders nothing, so postbacks stay full.</summary>
Public Class RadAjaxManager
    Inherits Control
End Class

''' <summary>An ajax-enabled panel, rendered as a plain panel whose contents are not indented:
''' Mono writes the indent into a multi-line text box, where it would stand as text.</summary>
Public Class RadAjaxPanel
    Inherits Panel

    Protected Overrides Sub RenderContents(ByVal writer As HtmlTextWriter)
        writer.Indent -= 1
        MyBase.RenderContents(writer)
        writer.Indent += 1
    End Sub
End Class

''' <summary>Holds markup and script, rendered as it stands.</summary>
Public Class RadCodeBlock
    Inherits PlaceHolder
End Class

''' <summary>A combo box, rendered as a plain select.</summary>
Public Class RadComboBox
    Inherits DropDownList
End Class

''' <summary>An item of a RadComboBox.</summary>
Public Class RadComboBoxItem
    Public Property Text As String
    Public Property Value As String

    Public Shared Widening Operator CType(ByVal item As RadComboBoxItem) As ListItem
        Return New ListItem(item.Text, item.Value)
    End Operator
End Class
