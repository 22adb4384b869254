' Code-behind for the default page; its Load handler runs no code.
Imports System.Web.UI

Partial Public Class _Default
    Inherits Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

    End Sub

End Class
