' Stand-in for the larger program's sign-in page, which is not part of this site: it signs every
' visitor in as the user "stand-in" and sends the browser back to ReturnUrl.
Imports System.Web.SessionState

Namespace ASP

    Public Class login_aspx
        Inherits System.Web.UI.Page
        Implements IRequiresSessionState

        Protected Overrides Sub OnLoad(ByVal e As EventArgs)
            Session("UserId") = "stand-in"
            Response.Redirect(Request("ReturnUrl"), False)
        End Sub

    End Class

End Namespace
