Public Class ScreenOptionsTests
    Implements IClassFixture(Of Site)

    Private Const ClosesWindow As String = "CloseWindow();//"

    Public Sub New(site As Site)
        IO.File.Delete(Site.Store)
    End Sub

    Private Shared Function Field(page As String, id As String) As String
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
End Class
