Imports System.Text.RegularExpressions
Imports Xunit

<Collection("Program")>
Public Class PagesTests
    Private ReadOnly program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.program = program
    End Sub

    ''' <summary>Each URL answers 200 itself, with no redirect, with a page that holds the text.</summary>
    Private Sub AssertServed(text As String, ParamArray urls As String())
        ' The fixture does not follow redirects, so a 3xx answer fails the status check instead of
        ' reaching the target page.
        For Each url In urls
            Dim page = program.Get(url)
            Assert.Equal(200, page.Status)
            Assert.Contains(text, page.Body)
        Next
    End Sub

    <Fact>
    Public Sub HomeIsServedAtRootAndDefaultWithTheNav()
        AssertServed("Registro de directivos.", "/", "/Default")
        AssertServed("<a href=""/Directivos"">Directivos</a>", "/")
    End Sub

    <Fact>
    Public Sub AboutIsServedWithAndWithoutExtension()
        AssertServed("Acerca de.", "/About", "/About.aspx")
    End Sub

    <Fact>
    Public Sub ContactIsServed()
        AssertServed("Contacto.", "/Contact")
    End Sub

    <Fact>
    Public Sub LinkedStyleBundleServesTheStylesheet()
        ' The bundle link carries a version query string; the pattern captures the whole href,
        ' which must then serve the stylesheet text.
        Dim link = Regex.Match(program.Get("/Contact").Body, "<link href=""(/Content/css\?v=[^""]+)"" rel=""stylesheet""/>")
        Assert.True(link.Success)
        AssertServed("nav{padding:1em 0", link.Groups(1).Value)
    End Sub

    <Fact>
    Public Sub MadeUpSignInCookieIsStillServed()
        ' A cookie with the sign-in cookie's name but a value that cannot be read must still give
        ' the page, not an error.
        Dim page = program.Get("/About", cookie:=".AspNet.ApplicationCookie=made-up-value")
        Assert.Equal(200, page.Status)
        Assert.Contains("Acerca de.", page.Body)
    End Sub
End Class
