''' <summary>
''' One test a job of the Subjects page, run against the started site. Each test names its
''' subjects with a prefix of its own and finds them again through the filter.
''' </summary>
Public Class SubjectsTests
    ''' <summary>
    ''' One Browser per test object keeps that test's session cookie, so signing in, the search
    ''' panel and the grid's sort all carry over between its posts.
    ''' </summary>
    Private ReadOnly page As New Browser
    ''' <summary>
    ''' The first 8 hex digits of a GUID, in lower case, so each test's subjects can be filtered
    ''' apart from others in the shared table.
    ''' </summary>
    Private ReadOnly prefix As String = Guid.NewGuid().ToString("N").Substring(0, 8)

    ''' <summary>
    ''' Opening the page without a session lands on Login.aspx; posting the user name there
    ''' redirects back to subjects.aspx.
    ''' </summary>
    Private Shared Sub SignIn(ByVal browser As Browser)
        browser.Open("subjects.aspx")
        browser.Post("txtUser", "tester", "cmdLogin", "Sign in")
    End Sub

    Private Sub Add(ByVal name As String)
        ' Post sends only the named button, so the page sees an Insert click with the typed name.
        page.Post("TextBox2", name, "cmdSubmit", "Insert")
    End Sub

    ''' <summary>Searches, then filters the names on the prefix.</summary>
    Private Function Find() As String()()
        ' The first post shows the search panel; only then do the filter fields exist to be
        ' posted.
        page.Post("cmdSearch", "Search")
        page.Post("DropSearch", "SubjectDesc", "TxtSearch", prefix, "cmdFilter", "Filter")
        Return page.Rows
    End Function

    ''' <summary>Finds the prefix's subjects and picks the first; returns the rows found.</summary>
    Private Function Pick() As String()()
        Pick = Find()
        ' Select$0 picks the first row on the grid's current page, loading it into the form.
        page.Post("__EVENTTARGET", "GV", "__EVENTARGUMENT", "Select$0")
    End Function

    Private Sub AssertInsertMode()
        Assert.Equal("", page.Field("TextBox1"))
        Assert.Equal("", page.Field("TextBox2"))
        Assert.Equal("Insert", page.Field("cmdSubmit"))
        ' Field gives Nothing when the input is absent, so this checks that no Delete button is
        ' shown.
        Assert.Null(page.Field("cmdDelete"))
    End Sub

    <Fact>
    Public Sub SignInLeadsBackToThePageWithItsMenu()
        page.Open("subjects.aspx")
        Assert.EndsWith("/Login.aspx", page.Address.AbsolutePath)
        page.Post("txtUser", "tester", "cmdLogin", "Sign in")
        Assert.EndsWith("/subjects.aspx", page.Address.AbsolutePath)
        Assert.Matches("<title>\s*Subjects Entry\s*</title>", page.Html)
        Assert.Contains("<a href=""subjects.aspx"">Subjects</a>", page.Html)
    End Sub

    <Fact>
    Public Sub InsertGivesConsecutiveCodes()
        SignIn(page)
        ' An empty name is expected to save nothing and show no message.
        Add("")
        Assert.Equal("", page.Message)
        Add(prefix & " first")
        Assert.Equal("Insert Successfully", page.Message)
        AssertInsertMode()
        Add(prefix & " second")
        Assert.Equal("Insert Successfully", page.Message)
        Dim rows = Find()
        ' Newest first: the grid lists these names in descending order.
        Assert.Equal({prefix & " second", prefix & " first"}, rows.Select(Function(r) r(1)))
        Assert.Matches("^\d{3}$", rows(1)(0))
        ' The second insert's code is one more than the first's, for example 041 then 042.
        Assert.Equal(CInt(rows(1)(0)) + 1, CInt(rows(0)(0)))
    End Sub

    <Fact>
    Public Sub DuplicateNamesAreRefusedButAnUnchangedNameSaves()
        SignIn(page)
        Add(prefix & " Name")
        ' Padded and in upper case, this name must still count as the same as the first.
        Add("  " & prefix.ToUpper() & " NAME  ")
        Assert.Equal("Duplicate Record, Please Try Again!", page.Message)
        Assert.Single(Pick())
        page.Post("cmdSubmit", "Update")
        Assert.Equal("Update Successfully", page.Message)
    End Sub

    <Fact>
    Public Sub SearchFiltersSortsAndPages()
        SignIn(page)
        For i = 1 To 11
            Add(prefix & " " & i.ToString("00"))
        Next
        page.Post("cmdSearch", "Search")
        Dim names = page.Rows.Select(Function(r) r(1)).ToArray()
        ' Without a filter, names come in descending order, ignoring case.
        Assert.Equal(names.OrderByDescending(Function(n) n, StringComparer.OrdinalIgnoreCase), names)
        page.Post("DropSearch", "SubjectCode", "TxtSearch", "000", "cmdFilter", "Filter")
        Assert.Empty(page.Rows)
        Dim named = Function(numbers As IEnumerable(Of Integer)) numbers.Select(Function(i) prefix & " " & i.ToString("00"))
        ' Eleven names but ten shown: 11 down to 02, which puts 01 on page 2.
        Dim descending = named(Enumerable.Range(2, 10).Reverse())
        Assert.Equal(descending, Find().Select(Function(r) r(1)))
        page.Post("__EVENTTARGET", "GV", "__EVENTARGUMENT", "Sort$SubjectDesc")
        Assert.Equal(named(Enumerable.Range(1, 10)), page.Rows.Select(Function(r) r(1)))
        ' Another session signs in between, and the next sort still flips this one's order back,
        ' so each session keeps its own sort direction.
        SignIn(New Browser)
        page.Post("__EVENTTARGET", "GV", "__EVENTARGUMENT", "Sort$SubjectDesc")
        Assert.Equal(descending, page.Rows.Select(Function(r) r(1)))
        page.Post("__EVENTTARGET", "GV", "__EVENTARGUMENT", "Page$2")
        ' With ten rows a page, the eleventh row, 01, is alone on page 2.
        Assert.Equal(named({1}), page.Rows.Select(Function(r) r(1)))
    End Sub

    <Fact>
    Public Sub PickedSubjectUpdates()
        SignIn(page)
        Add(prefix & " old")
        ' The picked row's code is kept, so the update can be checked to keep the same code.
        Dim code = Pick()(0)(0)
        Assert.Equal(code, page.Field("TextBox1"))
        Assert.Equal(prefix & " old", page.Field("TextBox2"))
        Assert.Equal("Update", page.Field("cmdSubmit"))
        Assert.NotNull(page.Field("cmdDelete"))
        page.Post("TextBox2", prefix & " new", "cmdSubmit", "Update")
        Assert.Equal("Update Successfully", page.Message)
        Assert.Equal({code, prefix & " new"}, Find().Single())
    End Sub

    <Fact>
    Public Sub PickedSubjectDeletes()
        SignIn(page)
        Add(prefix & " gone")
        Pick()
        page.Post("cmdDelete", "Delete")
        Assert.Equal("Delete Successfully", page.Message)
        Assert.Empty(Find())
    End Sub

    <Fact>
    Public Sub ResetEmptiesTheFormAndCloseHidesTheSearch()
        SignIn(page)
        Add(prefix & " kept")
        Pick()
        page.Post("cmdReset", "Reset")
        Assert.Equal("", page.Message)
        AssertInsertMode()
        Find()
        page.Post("cmdSearchClose", "Close")
        Assert.Null(page.Field("TxtSearch"))
        Assert.DoesNotContain("id=""GV""", page.Html)
    End Sub

    <Fact>
    Public Sub RefusedInsertKeepsTheTypedName()
        SignIn(page)
        ' This 68-character name is expected to be refused, and the form must keep what was typed.
        Dim name = prefix & New String("x"c, 60)
        Add(name)
        Assert.Equal("Insert Failed", page.Message)
        Assert.Equal(name, page.Field("TextBox2"))
    End Sub
End Class
