' Lists the distinct authors from one XML file in a paged grid and, when an author link is
' clicked, shows that author's articles from a second XML file in another grid. On every request
' Page_Load reloads the author XML and rebuilds authorDt before any event handler runs, so the
' paging, selection and link handlers always bind freshly built data. The link handler stores the
' chosen author in ViewState, DataShow queries by that name with XPath and saves the match count
' in ViewState, and the handler then writes that count to Label1.
Option Explicit On 
Option Strict On

Imports System.Xml
Imports System.Xml.XPath
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Text

Public Class WebForm1
    'WebFormデザイナでは色々やる
    'ちゃんと宣言する
    'これをとれば.aspxファイルをHTML表示顔にもどれる
    '
    Inherits System.Web.UI.Page

#Region " Web フォーム デザイナで生成されたコード "

    '''<summary>
    '''デザイナ サポートに必要なメソッドです。
    '''コード エディタで変更しないでください。
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

#End Region

    Private designerPlaceholderDeclaration As System.Object

    Dim xmldoc As XPathDocument
    Dim xdoc As XmlDocument
    Dim dt As DataTable
    Dim authorDt As DataTable
    Dim filePath As String

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: ASP.NET Web フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resolves the parent of the current page's folder, so both XML files are read from its
        ' data subfolder.
        filePath = Server.MapPath("../")
        '著者のデータセットをつくる
        xdoc = New System.Xml.XmlDocument
        ' With no resolver, external DTDs and entities referenced by the XML are not fetched.
        xdoc.XmlResolver = Nothing
        xdoc.Load(filePath + "data/vb_dotnetData.xml")
        authorDt = New DataTable
        authorDt.Columns.Add(New DataColumn("著者", GetType(String)))

        AuthorShow()
    End Sub
    Public Sub AuthorShow()
        'vb_dotnetData.xmlの著者データをきめられたテーブルで表示
        Dim xnCol As XmlNodeList = xdoc.SelectNodes("//著者")
        Dim aDr As DataRow
        Dim sb As New StringBuilder
        Dim place As Integer
        For i As Integer = 0 To xnCol.Count - 1
            ' InStr returns 0 when the comma-wrapped name is absent; e.g. with names A, AB, A the
            ' seen string grows to ",A," then ",A,,AB,", so the second A is found and skipped, and
            ' each author gets one row in first-seen order.
            place = InStr(sb.ToString(), "," + xnCol(i).InnerText + ",")
            If place = 0 Then
                aDr = authorDt.NewRow()
                aDr(0) = xnCol(i).InnerText
                authorDt.Rows.Add(aDr)
            End If
            'カンマを入れとかないとＰａｕｌがきてＰになった場合、あたってしまう
            sb.Append(",").Append(xnCol(i).InnerText).Append(",")
        Next
        MyDataBind2()
    End Sub
    Public Sub MyDataBind2()
        DataGrid2.DataSource = authorDt
        DataGrid2.DataBind()
    End Sub
    Public Sub DataShow()
        'リンクがクリックされた時に、そのリンクの人のデータをクエリ文を使って表示
        dt = New DataTable
        Dim dr As DataRow
        Dim x As XPathNodeIterator
        Dim nv As XPathNavigator
        ' XPathLiteral treats a Nothing value as an empty name.
        Dim selectAuthor As String = CStr(ViewState("selectAuthor"))
        With dt.Columns
            .Add(New DataColumn("月号", GetType(String)))
            .Add(New DataColumn("分類", GetType(String)))
            .Add(New DataColumn("タイトル", GetType(String)))
            .Add(New DataColumn("回数", GetType(String)))
            .Add(New DataColumn("サブタイトル", GetType(String)))
            .Add(New DataColumn("ページ数", GetType(String)))

        End With
        xmldoc = New XPathDocument(filePath + "data/element_large2.xml")
        nv = xmldoc.CreateNavigator()
        '"雑誌/記事情報[著者='著者名']/月号"
        '　　　　　　　　　　　　　　　↑o(>ω<)o いや〜
        '注意してよく見てみよう
        '//はどこからでも在り ROOT限定なら/
        Dim nvp As XPathExpression = nv.Compile("雑誌/記事情報[著者=" + XPathLiteral(selectAuthor) + "]/月号")
        x = nv.Select(nvp)
        ' Count is taken before iterating and saved so AuthorSelectGo can read it after this
        ' method returns.
        ViewState("dataCount") = x.Count
        While x.MoveNext()
            dr = dt.NewRow()
            nv = x.Current
            dr(0) = nv.Value
            ' Fields are read by stepping through the following sibling elements of 月号, so the
            ' columns depend on the element order in the XML, and the fifth sibling is skipped
            ' before ページ数; if a sibling is missing, MoveToNext returns False and stays put, so the
            ' previous value repeats.
            nv.MoveToNext() : dr(1) = nv.Value
            nv.MoveToNext() : dr(2) = nv.Value
            nv.MoveToNext() : dr(3) = nv.Value
            nv.MoveToNext() : dr(4) = nv.Value
            nv.MoveToNext() : nv.MoveToNext() : dr(5) = nv.Value

            dt.Rows.Add(dr)
        End While
        MyDataBind()
    End Sub
    Private Function XPathLiteral(ByVal value As String) As String
        'XPath の文字列リテラルにする
        If value Is Nothing Then value = ""
        If value.IndexOf("'"c) < 0 Then Return "'" + value + "'"
        ' A value with only single quotes is wrapped in double quotes, e.g. x'y becomes "x'y".
        If value.IndexOf(""""c) < 0 Then Return """" + value + """"
        ' With both quote kinds, each ' is split out as a double-quoted piece, e.g. a'b"c becomes
        ' concat('a',"'",'b"c').
        Return "concat('" + value.Replace("'", "',""'"",'") + "')"
    End Function
    Public Sub MyDataBind()
        'データバインド
        With DataGrid1
            .DataSource = dt
            .DataBind()
        End With
    End Sub
    Private Sub DataGrid2_PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DataGrid2.PageIndexChanged
        '2ページ目への移動を許可する
        DataGrid2.CurrentPageIndex = e.NewPageIndex
        MyDataBind2()
    End Sub
    Public Sub AuthorSelectGo(ByVal sender As Object, ByVal e As System.EventArgs)
        'リンクボタンをクリックすると飛んできてデータ表示に行く
        Dim lb As LinkButton = CType(sender, LinkButton)
        Dim selectAuthor As String = lb.Text
        ViewState("selectAuthor") = selectAuthor
        DataShow()
        Dim dataCount As Integer = CInt(ViewState("dataCount"))
        Label1.Text = selectAuthor + "さんのデータは" + dataCount.ToString() + "件です"
    End Sub
    Private Sub DataGrid2_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataGrid2.ItemDataBound
        '全ページの数を表示する。
        'ItemDataBoundは、項目がデータソースにバインドされた時に発生する。
        If e.Item.ItemType = ListItemType.Footer Then
            ' For example, on the first of three pages CurrentPageIndex is 0 and PageCount is 3,
            ' giving 1/3 in the first footer cell.
            e.Item.Cells(0).Text = CStr(DataGrid2.CurrentPageIndex + 1) + "/" + CStr(DataGrid2.PageCount)
            e.Item.Cells(0).Style("text-align") = "right"
        End If
    End Sub

    Private Sub DataGrid2_ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid2.ItemCommand
        ' ItemIndex is the row's position on the current page, and rebinding renders the grid with
        ' that row selected.
        DataGrid2.SelectedIndex = e.Item.ItemIndex
        MyDataBind2()
    End Sub

End Class
