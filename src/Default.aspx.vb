' Page code-behind whose load handler is empty, adding no server-side behavior.
Imports System.Web.UI

Public Class _Default
    Inherits Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

    End Sub
End Class
