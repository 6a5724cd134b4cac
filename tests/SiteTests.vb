Imports Xunit

''' <summary>What both sites do alike on their shipped data: 山田太郎 has three articles, in two
''' 著者別 groups in the second site, and O'Brien has one.</summary>
Public MustInherit Class SiteTests

    Protected ReadOnly host As Site

    Protected Sub New(ByVal host As Site)
        Me.host = host
    End Sub

    <Fact>
    Public Sub ClickingAnAuthorListsAndCountsAllTheirArticlesAndSelectsTheRow()
        Dim page As String = host.Click(host.Open(), "山田太郎")
        Assert.Equal("山田太郎さんのデータは3件です", Site.Label(page))
        Assert.Equal({"月号|分類|タイトル|回数|サブタイトル|ページ数",
                      "2004年1月号|連載|VB.NET入門|1|変数と型|8",
                      "2004年2月号|連載|VB.NET入門|2|クラスを作る|8",
                      "2004年3月号|連載|VB.NET入門|3|例外処理|10"}, Site.Articles(page))
        Assert.Equal("山田太郎", Site.Selected(page))
    End Sub

    <Fact>
    Public Sub NameWithApostropheFindsItsArticle()
        Dim page As String = host.Click(host.Open(), "O'Brien")
        Assert.Equal("O'Brienさんのデータは1件です", Site.Label(page))
        Assert.Equal("2004年4月号|特集|ADO.NET再入門|1|DataTableの活用|14", Site.Articles(page)(1))
    End Sub

End Class
