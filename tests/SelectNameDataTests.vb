Imports Xunit

Public Class SelectNameDataSite
    Inherits Site
    Public Sub New()
        ' Same startup as the other fixture, run on this site's folder.
        MyBase.New("001_selectNameData")
    End Sub
End Class

''' <summary>001_selectNameData: the authors of vb_dotnetData.xml, the articles of
''' element_large2.xml.</summary>
Public Class SelectNameDataTests
    Inherits SiteTests
    Implements IClassFixture(Of SelectNameDataSite)

    Public Sub New(ByVal host As SelectNameDataSite)
        MyBase.New(host)
    End Sub

    <Fact>
    Public Sub ListsEachAuthorOnceInDocumentOrderWithPAfterPaul()
        Dim page As String = host.Open()
        ' P stays a separate author right after Paul, and five names fill the first page, leaving
        ' two for page 2.
        Assert.Equal({"山田太郎", "佐藤花子", "Paul", "P", "O'Brien"}, Site.Authors(page))
        Assert.Equal("1/2", Site.Footer(page))
    End Sub

    <Fact>
    Public Sub PagerShowsTheRestWithoutTheRepeatedName()
        Dim page As String = host.Click(host.Open(), "2")
        Assert.Equal({"鈴木一郎", "高橋三郎"}, Site.Authors(page))
        Assert.Equal("2/2", Site.Footer(page))
    End Sub

    <Fact>
    Public Sub AuthorWithoutArticlesOnSecondPageGivesZero()
        ' Clicking from the second page's markup posts back that page's hidden state. 高橋三郎 has no
        ' articles, so DataGrid1 keeps only its header row.
        Dim page As String = host.Click(host.Click(host.Open(), "2"), "高橋三郎")
        Assert.Equal("高橋三郎さんのデータは0件です", Site.Label(page))
        Assert.Single(Site.Articles(page))
        Assert.Equal("高橋三郎", Site.Selected(page))
    End Sub

End Class
