' Enables extensionless friendly URLs, with automatic redirection of .aspx addresses to them
' turned off.
Imports System.Web
Imports System.Web.Routing
Imports Microsoft.AspNet.FriendlyUrls

Public Module RouteConfig
    Public Sub RegisterRoutes(routes As RouteCollection)
        Dim settings = New FriendlyUrlSettings() With {
                .AutoRedirectMode = RedirectMode.Off
        }
        routes.EnableFriendlyUrls(settings)
    End Sub
End Module
