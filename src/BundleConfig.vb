Imports System.Web.Optimization

Public Module BundleConfig
    ''' <summary>
    ''' Registers the style bundle that Site.Master renders in its head.
    ''' </summary>
    Public Sub RegisterBundles(bundles As BundleCollection)
        bundles.Add(New StyleBundle("~/Content/css").Include("~/Content/Site.css"))
    End Sub
End Module
