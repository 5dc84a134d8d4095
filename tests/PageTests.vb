Imports System.IO
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

' The screen's jobs over HTTP against the site that `./run.sh test` starts, on the sample data.
Public Class PageTests

    ''' <summary>
    ''' SITE_URL, when set, replaces the default page address.
    ''' </summary>
    Private ReadOnly _url As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080/ProcedureRate.aspx")
    Private ReadOnly _client As New HttpClient()
    Private _response As HttpResponseMessage
    ''' <summary>
    ''' Holds the last page received. Send copies its hidden fields into the next post. xUnit builds
    ''' a new instance for each test, so each test starts from a fresh GET.
    ''' </summary>
    Private _html As String
    ''' <summary>
    ''' Four levels up from the test output directory to the site's log. Tests note its length first
    ''' and then read only the text added after that point.
    ''' </summary>
    Private ReadOnly _log As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "src", "App_Data", "error.log")

    ' Opens the page, or posts it back with its hidden state and the given name/value pairs.
    Private Function Send(ParamArray fields() As String) As String
        Dim form As New Dictionary(Of String, String)
        ' The first call fetches the page. With no fields it just returns it; otherwise it posts
        ' at once with the state it just fetched.
        If _html Is Nothing Then
            _response = _client.GetAsync(_url).Result
            _html = _response.Content.ReadAsStringAsync().Result
            If fields.Length = 0 Then Return _html
        End If
        ' Copies every field named "__…" (such as the view state) whose tag lists name, id and
        ' value in that order.
        For Each m As Match In Regex.Matches(_html, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            form(m.Groups(1).Value) = m.Groups(2).Value
        Next
        ' Arguments are read as name/value pairs. They overwrite copied hidden fields of the same
        ' name, such as __EVENTTARGET.
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        _response = _client.PostAsync(_url, New FormUrlEncodedContent(form)).Result
        _html = _response.Content.ReadAsStringAsync().Result
        Return _html
    End Function

    Private Shared Function Codes(ByVal html As String) As String()
        ' Procedure codes are cells holding P and three digits, kept in page order.
        Return Regex.Matches(html, "<td>(P\d{3})</td>").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Private Shared Function Checked(ByVal html As String) As String()
        ' Only ids whose attribute appears before checked="checked" in the same tag are picked up.
        Return Regex.Matches(html, "id=""(\w+)""[^>]*checked=""checked""").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact>
    Public Sub OpenListsCategoriesAndDecimalsWithOPChosen()
        Dim html As String = Send()
        Assert.Matches("<option value="""">--Select--</option>\s*<option value=""GEN"">GENERAL</option>", html)
        Assert.Contains("id=""hiddecimalcount"" type=""hidden"" value=""2""", html)
        Assert.Equal({"chkOP"}, Checked(html))
        Assert.Contains("<div id=""divScheme"" style=""display:none;"">", html)
    End Sub

    <Fact>
    Public Sub SearchListsMatchingRates()
        ' IPOP is the radio group. Its value names the chosen button.
        Dim html As String = Send("txtPocedure", "Dressing", "cmbCategory", "GEN", "IPOP", "chkOP", "chkOthers", "on", "btnProcedureSearch", "Search")
        Assert.Equal({"P002", "P001"}, Codes(html))
        Assert.Contains("$('#SearchListDiv').show();", html)
    End Sub

    <Fact>
    Public Sub NoMatchEmptiesTheGridAndWarns()
        ' Fills the grid first, so the test can see that a later empty search hides it.
        Send("btnProcedureSearch", "Search")
        Dim html As String = Send("txtPocedure", "no such thing", "btnProcedureSearch", "Search")
        Assert.Empty(Codes(html))
        Assert.Contains("$('#SearchListDiv').hide();", html)
        Assert.Contains("ShowError('Warning','No procedures found in a given criteria');", html)
    End Sub

    <Fact>
    Public Sub PagesThroughResultsAtTheHeightsPageSize()
        ' With hidHeight 4 the grid shows four rows per page.
        Assert.Equal({"P005", "P004", "P009", "P010"}, Codes(Send("hidHeight", "4", "btnProcedureSearch", "Search")))
        ' Posting the grid as __EVENTTARGET with Page$2 asks for the second page, which continues
        ' the same order.
        Assert.Equal({"P008", "P013", "P002", "P001"}, Codes(Send("hidHeight", "4", "__EVENTTARGET", "grdProcedureSearch", "__EVENTARGUMENT", "Page$2")))
    End Sub

    <Fact>
    Public Sub SchemeListsTheChosenSchemesRates()
        ' Naming chkScheme as __EVENTTARGET makes the post act as that checkbox's postback.
        Dim html As String = Send("chkScheme", "on", "__EVENTTARGET", "chkScheme")
        Assert.Contains("<div id=""divScheme"" style=""display:block;"">", html)
        Assert.Contains("<option value=""INS1"">STAR HEALTH</option>", html)
        html = Send("chkScheme", "on", "cmbScheme", "INS1", "IPOP", "chkIP", "btnProcedureSearch", "Search")
        Assert.Equal({"P004"}, Codes(html))
        Assert.Contains("<td>STAR HEALTH</td><td>16000.00</td>", html)
        ' The post leaves out the chkScheme field, so the box reads as unchecked and the panel
        ' hides again.
        Assert.Contains("<div id=""divScheme"" style=""display:none;"">", Send("__EVENTTARGET", "chkScheme"))
    End Sub

    <Fact>
    Public Sub ExportDownloadsEveryMatchingRow()
        Send("hidHeight", "4", "btnProcedureSearch", "Search")
        Dim before As Long = If(File.Exists(_log), New FileInfo(_log).Length, 0)
        Dim xls As String = Send("hidHeight", "4", "__EVENTTARGET", "btnExportExcel")
        Assert.Equal("ProcedureSearchResult.xls", _response.Content.Headers.ContentDisposition.FileName)
        ' The export holds all 13 matching rows, although the grid shows four per page.
        Assert.Equal(13, Codes(xls).Length)
        Assert.DoesNotContain("<form", xls)
        Assert.DoesNotContain("btnExportExcel", If(File.Exists(_log), File.ReadAllText(_log).Substring(CInt(before)), ""))
    End Sub

    <Theory>
    <InlineData("btnClear")>
    <InlineData("btnExit")>
    Public Sub ClearAndExitResetEveryField(ByVal button As String)
        ' Opens the scheme panel first, so that cmbScheme can be posted along with the other
        ' fields.
        Send("chkScheme", "on", "__EVENTTARGET", "chkScheme")
        Dim fields() As String = {"txtPocedure", "ultra", "IPOP", "chkIP", "chkRadiology", "on", "chkScheme", "on", "cmbScheme", "CORP"}
        ' Checks that the search finds rows, so the later empty grid is due to the button.
        Assert.NotEmpty(Codes(Send(fields.Concat({"btnProcedureSearch", "Search"}).ToArray())))
        Dim html As String = Send(fields.Concat({"__EVENTTARGET", button}).ToArray())
        Assert.Empty(Codes(html))
        Assert.Equal({"chkOP"}, Checked(html))
        Assert.Contains("id=""txtPocedure"" type=""text"" value=""""", html)
        Assert.Contains("<div id=""divScheme"" style=""display:none;"">", html)
    End Sub

    <Fact>
    Public Sub FailedSearchIsLoggedAndReported()
        Dim before As Long = If(File.Exists(_log), New FileInfo(_log).Length, 0)
        ' An hidHeight of 1e10 is expected to make the search fail. The test then looks for the
        ' warning and for the method name in the new log text.
        Dim html As String = Send("hidHeight", "1e10", "btnProcedureSearch", "Search")
        Assert.Contains("ShowError('Warning','Failed to search procedure rates');", html)
        Assert.Contains("Method : ProcedureSearch", File.ReadAllText(_log).Substring(CInt(before)))
    End Sub

End Class
