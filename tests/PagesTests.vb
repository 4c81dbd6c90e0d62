Imports System.Text.RegularExpressions
Imports Xunit

<Collection("Program")>
Public Class PagesTests
    Private ReadOnly program As ProgramFixture

    Public Sub New(program As ProgramFixture)
        Me.program = program
    End Sub

    <Fact>
    Public Sub HomeIsServedAtRootAndDefault()
        For Each url In {"/", "/Default"}
            Dim page = program.Get(url)
            Assert.Equal(200, page.Status)
            Assert.Contains("Registro de directivos.", page.Body)
            Assert.Contains("<a href=""/Directivos"">Directivos</a>", page.Body)
        Next
    End Sub

    <Fact>
    Public Sub AboutIsServedWithAndWithoutExtensionWithoutRedirect()
        For Each url In {"/About", "/About.aspx"}
            Dim page = program.Get(url)
            Assert.Equal(200, page.Status)
            Assert.Contains("Acerca de.", page.Body)
        Next
    End Sub

    <Fact>
    Public Sub ContactIsServed()
        Assert.Contains("Contacto.", program.Get("/Contact").Body)
    End Sub

    <Fact>
    Public Sub LinkedStyleBundleServesTheStylesheet()
        Dim link = Regex.Match(program.Get("/Contact").Body, "<link href=""(/Content/css\?v=[^""]+)"" rel=""stylesheet""/>")
        Assert.True(link.Success)
        Dim bundle = program.Get(link.Groups(1).Value)
        Assert.Equal(200, bundle.Status)
        Assert.Contains("nav{padding:1em 0", bundle.Body)
    End Sub

    <Fact>
    Public Sub MadeUpSignInCookieIsStillServed()
        Dim page = program.Get("/About", cookie:=".AspNet.ApplicationCookie=made-up-value")
        Assert.Equal(200, page.Status)
        Assert.Contains("Acerca de.", page.Body)
    End Sub
End Class
