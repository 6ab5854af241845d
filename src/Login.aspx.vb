''' <summary>
''' Stand-in for the program's sign-in, which is not part of this code: it signs in whoever gives
''' a user name and goes back to the page that sent the visitor here.
''' </summary>
Partial Public Class _login
    Inherits System.Web.UI.Page
    Protected Sub cmdLogin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLogin.Click
        If Not IsValid Then Exit Sub
        Session("Login") = True
        Session("mPassUserCode") = Trim(txtUser.Text)
        Session("mpassUesrName") = Trim(txtUser.Text)
        Response.Redirect(Session("mLastLink"))
    End Sub
End Class
