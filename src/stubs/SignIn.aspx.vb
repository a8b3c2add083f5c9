''' <summary>
''' Stand-in for the larger program's sign-in: keeps the user name in the session, then returns.
''' </summary>
Public Class SignIn
    Inherits UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If Request.Form("user") <> "" Then
            Session("UserName") = Request.Form("user")
            Response.Redirect(Request.QueryString("ReturnUrl"))
        End If
    End Sub
End Class
