Partial Public Class error_recordnotfound
    Inherits System.Web.UI.Page

    Protected WithEvents FunctionCall As System.Web.UI.WebControls.Label

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Shows whatever FunctionCall text the session holds, such as the page and method that
        ' sent the user here.
        FunctionCall.Text = Session("FunctionCall")
    End Sub

End Class
