Imports Xunit

Public Class SelectNameDataAttriSite
    Inherits Site
    Public Sub New()
        ' The folder name goes to serve.sh through the base constructor, and as a class fixture
        ' one running site is shared by every test in this class.
        MyBase.New("002_selectNameDataAttri")
    End Sub
End Class

''' <summary>002_selectNameDataAttri: the 著者別 groups of attribute_large.xml.</summary>
Public Class SelectNameDataAttriTests
    Inherits SiteTests
    Implements IClassFixture(Of SelectNameDataAttriSite)

    Public Sub New(ByVal host As SelectNameDataAttriSite)
        MyBase.New(host)
    End Sub

    <Fact>
    Public Sub ListsTheAuthorOfEachGroupInDocumentOrder()
        Dim page As String = host.Open()
        ' 山田太郎 has two groups here, so he heads the first page and shows up again on the second.
        Assert.Equal({"山田太郎", "佐藤花子", "O'Brien", "鈴木一郎", "Paul"}, Site.Authors(page))
        Assert.Equal("1/2", Site.Footer(page))
    End Sub

    <Fact>
    Public Sub PagerShowsTheRepeatedAuthorOnTheSecondPage()
        Dim page As String = host.Click(host.Open(), "2")
        Assert.Equal({"山田太郎"}, Site.Authors(page))
        Assert.Equal("2/2", Site.Footer(page))
    End Sub

End Class
