Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' Drives the Directivos page as a browser does: every post carries the page's hidden fields, text
''' boxes and list selections back, with the fields a test sets.
''' </summary>
<Collection("Program")>
Public Class DirectivosTests
    ''' <summary>
    ''' This is the name prefix of the content page's controls under the master page's MainContent
    ''' placeholder; Post adds it to each field name that does not start with two underscores.
    ''' </summary>
    Private Const Prefix = "ctl00$MainContent$"
    Private ReadOnly program As ProgramFixture
    ''' <summary>
    ''' Holds the page as last returned; each Post replaces it, so later fields, lists and rows are
    ''' read from the latest response.
    ''' </summary>
    Private html As String

    Public Sub New(program As ProgramFixture)
        Me.program = program
        ' xUnit builds a new instance for each test, so every test starts from a fresh GET, but
        ' the running program is shared by the whole collection, so each test uses its own nomina
        ' values.
        html = program.Get("/Directivos").Body
    End Sub

    ''' <summary>The page's hidden fields and text boxes by name, with their values.</summary>
    Private Function Inputs() As Dictionary(Of String, String)
        ' Submit buttons are left out, so a post names only the button a test passes; a repeated
        ' name makes ToDictionary throw, and a tag without a value gives an empty string.
        Return Regex.Matches(html, "<input (?![^>]*submit)[^>]*>").Cast(Of Match)().ToDictionary(
            Function(tag) Regex.Match(tag.Value, "name=""([^""]+)""").Groups(1).Value,
            Function(tag) WebUtility.HtmlDecode(Regex.Match(tag.Value, "value=""([^""]*)""").Groups(1).Value))
    End Function

    Private Sub Post(ParamArray fields As String())
        Dim form = Inputs()
        ' Each drop-down sends its option marked selected, or else its first option, as a browser
        ' does; a list with no options is not sent, and the pattern expects selected before value
        ' in the tag.
        For Each list As Match In Regex.Matches(html, "<select name=""([^""]+)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim chosen = Regex.Match(list.Groups(2).Value, "selected=""selected"" value=""([^""]*)""")
            If Not chosen.Success Then chosen = Regex.Match(list.Groups(2).Value, "value=""([^""]*)""")
            If chosen.Success Then form(list.Groups(1).Value) = chosen.Groups(1).Value
        Next
        For Each setting In fields
            Dim pair = setting.Split("="c)
            ' Test fields override the page's values; a name such as __EVENTTARGET is used as is,
            ' and a value containing = is cut there, so "a=b=c" sends b.
            form(If(pair(0).StartsWith("__"), pair(0), Prefix & pair(0))) = pair(1)
        Next
        ' The status must be 200, so a redirect or an error page fails the test at once.
        Dim page = program.Get("/Directivos", String.Join("&", form.Select(Function(f) Uri.EscapeDataString(f.Key) & "=" & Uri.EscapeDataString(f.Value))))
        Assert.Equal(200, page.Status)
        html = page.Body
    End Sub

    Private Sub Add(nomina As String, nombre As String)
        Post("txt_no=" & nomina, "txt_nom=" & nombre, "txt_ap=Ruiz", "txt_am=Paz", "txt_rfc=RUPA800101AB1", "txt_curp=RUPA800101MJCZZN09", "txt_sex=M", "Bt_agregar=Agregar")
    End Sub

    Private Function Field(name As String) As String
        Return Inputs()(Prefix & name)
    End Function

    Private Function Options(list As String) As String
        Return Regex.Match(html, "<select name=""" & Regex.Escape(Prefix & list) & """.*?</select>", RegexOptions.Singleline).Value
    End Function

    ''' <summary>The grid's data rows, each as its cells' text.</summary>
    Private Function Rows() As List(Of String())
        ' A data row is a tr whose first cell is a td, so a header row of th cells is skipped;
        ' nomina sits at index 1 and nombre at 2.
        Return Regex.Matches(html, "<tr>\s*<td>(.*?)</tr>", RegexOptions.Singleline).Cast(Of Match)().
            Select(Function(row) Regex.Matches(row.Value, "<td>(.*?)</td>").Cast(Of Match)().Select(Function(c) WebUtility.HtmlDecode(c.Groups(1).Value)).ToArray()).ToList()
    End Function

    Private Function Row(nomina As String) As String()
        ' Gives Nothing when no row has that nomina, which the Eliminar test relies on.
        Return Rows().FirstOrDefault(Function(cells) cells(1) = nomina)
    End Function

    <Fact>
    Public Sub ListsCascadeFromStateToMunicipalityToLocality()
        Assert.Contains("value=""005""", Options("ddl_municipios"))
        Assert.Contains("value=""0239""", Options("ddl_localidades"))
        ' Setting __EVENTTARGET to the list replays its auto-postback, as the page's script would.
        Post("__EVENTTARGET=" & Prefix & "ddl_estados", "ddl_estados=14")
        Assert.DoesNotContain("value=""005""", Options("ddl_municipios"))
        Assert.Contains("value=""120""", Options("ddl_municipios"))
        Assert.Contains("value=""0044""", Options("ddl_localidades"))
        Post("__EVENTTARGET=" & Prefix & "ddl_municipios", "ddl_municipios=120")
        Assert.Contains("value=""0208""", Options("ddl_localidades"))
        Assert.DoesNotContain("value=""0044""", Options("ddl_localidades"))
    End Sub

    <Fact>
    Public Sub AgregarShowsRowsClearsFormAndRejectsExistingNomina()
        Post("__EVENTTARGET=" & Prefix & "ddl_estados", "ddl_estados=14")
        Add("add1", "Ana")
        Add("add2", "Eva")
        ' The place cells come from the state posted first and the municipality and locality the
        ' lists then held.
        Assert.Equal({"add1", "Ana", "Ruiz", "Paz", "RUPA800101AB1", "RUPA800101MJCZZN09", "M", "Jalisco", "Tlajomulco de Zúñiga", "San Sebastián el Grande"}, Row("add1").Skip(1))
        Assert.Equal("Eva", Row("add2")(2))
        Assert.Equal("", Field("txt_no"))
        Dim before = Rows().Count
        Add("add1", "Otra")
        Assert.Equal(before, Rows().Count)
        Assert.Equal("Ana", Row("add1")(2))
        Assert.Equal("Otra", Field("txt_nom"))
        Assert.Contains("alert(", html)
    End Sub

    <Fact>
    Public Sub SelectFillsTheTextBoxesFromTheRowAsStored()
        Post("txt_no=sel1", "txt_nom=Begoña & Cía", "txt_ap=Ruiz", "txt_rfc=RUPA800101AB1", "txt_curp=RUPA800101MJCZZN09", "txt_sex=M", "Bt_agregar=Agregar")
        ' Select$ takes the row's zero-based index among the data rows of the current grid.
        Post("__EVENTTARGET=" & Prefix & "GV_directivos", "__EVENTARGUMENT=Select$" & Rows().FindIndex(Function(cells) cells(1) = "sel1"))
        ' The ampersand and ñ come back through HTML encoding, and txt_am, never posted, comes
        ' back empty.
        Assert.Equal({"sel1", "Begoña & Cía", "Ruiz", "", "RUPA800101AB1", "RUPA800101MJCZZN09", "M"},
                     {"txt_no", "txt_nom", "txt_ap", "txt_am", "txt_rfc", "txt_curp", "txt_sex"}.Select(AddressOf Field))
    End Sub

    <Fact>
    Public Sub ModificarChangesTheRowWithThatNominaOnly()
        Add("mod1", "Sol")
        Post("txt_no=mod1", "txt_nom=Mar", "Bt_modificar=Modificar")
        Assert.Equal("Mar", Row("mod1")(2))
        Dim before = Rows().Select(Function(cells) String.Join("|", cells)).ToList()
        Post("txt_no=nadie", "txt_nom=Mar", "Bt_modificar=Modificar")
        ' A nomina with no row changes nothing: each row's joined cells match those from before
        ' the post.
        Assert.Equal(before, Rows().Select(Function(cells) String.Join("|", cells)))
    End Sub

    <Fact>
    Public Sub EliminarRemovesTheRowWithThatNomina()
        Add("del1", "Iris")
        Assert.NotNull(Row("del1"))
        Post("txt_no=del1", "Bt_eliminar=Eliminar")
        Assert.Null(Row("del1"))
    End Sub
End Class
