' Stand-in for Microsoft.AspNet.FriendlyUrls, which NuGet does not serve here: only what
' RouteConfig.vb calls. A request for ~/Name is served by ~/Name.aspx when that page exists;
' a request for ~/Name.aspx is served as is (RedirectMode.Off).
Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.Hosting
Imports System.Web.Routing

Public Enum RedirectMode
    Off
End Enum

Public Class FriendlyUrlSettings
    Public Property AutoRedirectMode As RedirectMode
End Class

Public Module FriendlyUrlsRouteCollectionExtensions
    <Extension()>
    Public Sub EnableFriendlyUrls(routes As RouteCollection, settings As FriendlyUrlSettings)
        routes.Add(New FriendlyUrlRoute())
    End Sub
End Module

Friend Class FriendlyUrlRoute
    Inherits RouteBase

    Public Overrides Function GetRouteData(httpContext As HttpContextBase) As RouteData
        Dim page = httpContext.Request.AppRelativeCurrentExecutionFilePath.TrimEnd("/"c) & ".aspx"
        If Not HostingEnvironment.VirtualPathProvider.FileExists(page) Then Return Nothing
        Return New RouteData(Me, New PageRouteHandler(page))
    End Function

    Public Overrides Function GetVirtualPath(requestContext As RequestContext, values As RouteValueDictionary) As VirtualPathData
        Return Nothing
    End Function
End Class
