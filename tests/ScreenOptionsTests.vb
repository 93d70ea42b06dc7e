''' <summary>
''' Drives the Screen Options page over HTTP through the shared Site fixture and checks both its
''' markup and the XML store it writes. Each test starts with the store deleted, so the page first
''' opens with no saved account and with editing allowed. Tests then post the opened form back with
''' Site.Post and reopen the page to read what Page_Load restored.
''' </summary>
Public Class ScreenOptionsTests
    Implements IClassFixture(Of Site)

    ''' <summary>
    ''' The trailing // sets the startup script that SaveButton_Click registers apart from the
    ''' Cancel link's onclick="CloseWindow();".
    ''' </summary>
    Private Const ClosesWindow As String = "CloseWindow();//"

    Public Sub New(site As Site)
        ' xUnit builds a new instance for each test, so every test begins with no store file.
        IO.File.Delete(Site.Store)
    End Sub

    Private Shared Function Field(page As String, id As String) As String
        ' Returns an empty string when no such field exists, which makes Assert.NotEmpty fail.
        Return Regex.Match(page, "<(input|select)[^>]*id=""" & id & """[^>]*>").Value
    End Function

    <Fact>
    Public Sub OpensWithItsTabsFieldsAndLinks()
        Dim page As String = Site.Open()
        Assert.Matches("<title>\s*Screen Options\s*</title>", page)
        For Each tab As String In {"Number Of Records", "Grid Paging Style", "Statistics"}
            Assert.Contains(">" & tab & "</a>", page)
        Next
        For Each id As String In {"HostsRecords", "HostsPagerStyleRadioButton_0", "ShowRemoteSessionStats", "RefreshRemoteSessionGraph", "RemoteSessionGraphType_0", "RemoteSessionGraphTheme"}
            Assert.NotEmpty(Field(page, id))
        Next
        Assert.Contains("javascript:__doPostBack(&#39;SaveButton&#39;", page)
        Assert.Contains("onclick=""CloseWindow();""", page)
        Assert.DoesNotContain("policy module", page)
    End Sub

    Private Shared Function Save(page As String, records As String) As String
        Return Site.Post(page, New NameValueCollection From {{"__EVENTTARGET", "SaveButton"}, {"HostsRecords", records}})
    End Function

    Private Shared Function SavedRecords() As String
        ' Reads the value attribute that comes before id="HostsRecords"; \d* gives an empty string
        ' when nothing was saved.
        Return Regex.Match(Site.Open(), "value=""(\d*)""[^>]*id=""HostsRecords""").Groups(1).Value
    End Function

    <Fact>
    Public Sub SaveThenReopenShowsEverySavedValue()
        Dim saved As String = Site.Post(Site.Open(), New NameValueCollection From {
            {"__EVENTTARGET", "SaveButton"}, {"HostsRecords", "25"}, {"HostsPagerStyleRadioButton", "Numeric Pages"},
            {"ShowRemoteSessionStats", "on"}, {"RefreshRemoteSessionGraph", "15"}, {"RemoteSessionGraphType", "column"},
            {"RemoteSessionGraphTheme", "metroblack"}})
        Assert.Contains(ClosesWindow, saved)
        Dim page As String = Site.Open()
        Assert.Equal("25", SavedRecords())
        Assert.Contains("checked", Field(page, "HostsPagerStyleRadioButton_2"))
        Assert.Contains("checked", Field(page, "ShowRemoteSessionStats"))
        Assert.Contains("<option value=""15"" selected", page)
        Assert.Contains("checked", Field(page, "RemoteSessionGraphType_2"))
        Assert.Contains("<option value=""metroblack"" selected", page)
    End Sub

    <Fact>
    Public Sub RecordsAreBoundedAndOnlyWholeNumbersAreKept()
        Save(Site.Open(), "5000")
        ' 5000 is clamped by Math.Min(Math.Max(5000, 1), 1000) to 1000, and 0 is raised to 1.
        Assert.Equal("1000", SavedRecords())
        Save(Site.Open(), "0")
        Assert.Equal("1", SavedRecords())
        ' "<5" fails Long.TryParse, so the 1 saved before is kept.
        Save(Site.Open(), "<5")
        Assert.Equal("1", SavedRecords())
        ' ASP.NET request validation refuses "<b>" with status 500 before the page saves, so the
        ' store still holds 1.
        Dim refused As WebException = Assert.Throws(Of WebException)(Function() Save(Site.Open(), "<b>"))
        Assert.Equal(HttpStatusCode.InternalServerError, CType(refused.Response, HttpWebResponse).StatusCode)
        Assert.Equal("1", SavedRecords())
    End Sub

    <Fact>
    Public Sub PolicyNoDisablesTheDialogAndSaveStoresNothing()
        ' Opened while no store exists, so this form still carries an enabled Save.
        Dim openedBefore As String = Site.Open()
        Dim store As String = "<UserPreferences><User Name="""" ModifyUserPreferences=""No"" HostsRecords=""7"" /></UserPreferences>"
        File.WriteAllText(Site.Store, store)
        Dim page As String = Site.Open()
        Assert.Contains("policy module", page)
        Assert.Contains("disabled", Field(page, "HostsRecords"))
        Assert.Contains("disabled", Field(page, "RemoteSessionGraphTheme"))
        Assert.DoesNotContain("__doPostBack(&#39;SaveButton&#39;", page)
        ' On this post Page_Load disables Save, so SaveButton_Click returns without saving or
        ' closing, and the store text stays exactly as written.
        Assert.DoesNotContain(ClosesWindow, Save(openedBefore, "50"))
        Assert.Equal(store, File.ReadAllText(Site.Store))
    End Sub

    <Fact>
    Public Sub CancelStoresNothing()
        ' The constructor deleted the store, so its absence shows that Cancel wrote nothing.
        Site.Post(Site.Open(), New NameValueCollection From {{"__EVENTTARGET", "CancelButton"}, {"HostsRecords", "50"}})
        Assert.False(File.Exists(Site.Store))
    End Sub
End Class
