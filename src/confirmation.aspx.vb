''' <summary>
''' Code-behind for the confirmation page; its Load handler is empty.
''' </summary>
Public Class confirmation
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

End Class
