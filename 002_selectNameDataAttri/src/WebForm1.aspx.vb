' On every request the page loads an XML file from the data folder under the parent directory,
' puts each 著者 attribute of each 著者別 element into a one-column table and binds it to DataGrid2. A
' LinkButton click handled by AuthorSelectGo stores the clicked author in ViewState and then calls
' DataShow. DataShow reads the same file again, builds one six-column row per matching article and
' binds the rows to DataGrid1. The match count goes back through ViewState to fill the label.
' DataShow depends on filePath, which Page_Load sets earlier in the same request.
Imports System.Xml
Imports System.Xml.XPath
Imports System.Web.UI

Public Class WebForm1
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' These fields are rebuilt on each request and are not kept across postbacks; only ViewState
    ''' carries the selected author and count.
    ''' </summary>
    Dim xmldoc As XPathDocument
    Dim xdoc As XmlDocument
    Dim dt As DataTable
    Dim authorDt As DataTable


#Region " Web フォーム デザイナで生成されたコード "

    '呼び出しは Web フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    '注: 次のプレースホルダ宣言は、Web フォーム デザイナで必要です。
    'Web フォーム デザイナを使用して変更してください。
    'コード エディタを使用して、削除または変更しないでください。
    Private designerPlaceholderDeclaration As System.Object


    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: この呼び出しは、Web フォーム デザイナで必要です。
        'コード エディタを使用して変更しないでください。
        InitializeComponent()
    End Sub

#End Region

    Dim filePath As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '著者別の取得の場合
        filePath = Server.MapPath("../")
        xdoc = New XmlDocument()
        xdoc.Load(filePath & "data/attribute_large.xml")
        ' The author table is rebuilt and bound on every load, so the paging and selection
        ' handlers only need to rebind it.
        authorDt = New DataTable()
        authorDt.Columns.Add(New DataColumn("著者", GetType(String)))

        AuthorShow()


    End Sub

    Sub AuthorShow()
        Dim dr As DataRow

        ' Matches 著者別 elements at any depth, in document order, and keeps duplicate names as
        ' separate rows.
        Dim nodes As XmlNodeList = xdoc.SelectNodes("//著者別/@著者")

        For i As Integer = 0 To nodes.Count - 1
            dr = authorDt.NewRow
            dr(0) = nodes(i).InnerText
            authorDt.Rows.Add(dr)
        Next

        MyDataBind2()
    End Sub

    Sub MyDataBind2()
        DataGrid2.DataSource = authorDt
        DataGrid2.DataBind()
    End Sub

    Sub DataShow()
        Dim dr As DataRow
        dt = New DataTable()
        Dim iter As XPathNodeIterator
        Dim nav As XPathNavigator
        Dim expr As XPathExpression
        Dim selectAuthor As String = CType(ViewState("selectAuthor"), String)

        With dt.Columns
            .Add(New DataColumn("月号", GetType(String)))
            .Add(New DataColumn("分類", GetType(String)))
            .Add(New DataColumn("タイトル", GetType(String)))
            .Add(New DataColumn("回数", GetType(String)))
            .Add(New DataColumn("サブタイトル", GetType(String)))
            .Add(New DataColumn("ページ数", GetType(String)))
        End With

        xmldoc = New XPathDocument(filePath & "data/attribute_large.xml")
        ' The compiled path starts at the root, so it matches only when 雑誌 is the document
        ' element.
        nav = xmldoc.CreateNavigator()

        'XPath式を作成
        expr = nav.Compile("雑誌/著者別[@著者=" & XPathLiteral(selectAuthor) & "]/記事情報/月号")

        'XPath式で選択されたノードを指すXPathNodeIteratorオブジェクトを作成
        'データを回して出力
        iter = nav.Select(expr)

        ' Count is read before the loop so AuthorSelectGo can read it from ViewState after this
        ' method returns.
        ViewState("dataCount") = iter.Count

        Do While iter.MoveNext

            dr = dt.NewRow

            ' Each MoveToNext steps to the next sibling. With siblings 月号,A,B,C,D,E,F the row
            ' becomes 月号,A,B,C,D,F, because E is skipped. If a sibling is missing, the navigator
            ' stays put and the last value repeats.
            nav = iter.Current

            dr(0) = nav.Value
            nav.MoveToNext()
            dr(1) = nav.Value
            nav.MoveToNext()
            dr(2) = nav.Value
            nav.MoveToNext()
            dr(3) = nav.Value
            nav.MoveToNext()
            dr(4) = nav.Value

            nav.MoveToNext()
            nav.MoveToNext()
            dr(5) = nav.Value


            dt.Rows.Add(dr)
        Loop


        MyDataBind()

    End Sub

    ''' <summary>
    ''' XPath 1.0 literals have no escape character, so the quote type is chosen to fit the value:
    ''' O'Brien becomes "O'Brien", and a'b"c becomes concat('a',"'",'b"c').
    ''' </summary>
    Private Function XPathLiteral(ByVal value As String) As String
        If value Is Nothing Then Return "''"
        If value.IndexOf("'"c) < 0 Then Return "'" & value & "'"
        If value.IndexOf(""""c) < 0 Then Return """" & value & """"
        Return "concat('" & value.Replace("'", "',""'"",'") & "')"
    End Function

    Sub MyDataBind()
        With DataGrid1
            .DataSource = dt
            .DataBind()
        End With
    End Sub

    Private Sub DataGrid2_PageIndexChanged(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DataGrid2.PageIndexChanged

        Me.DataGrid2.CurrentPageIndex = e.NewPageIndex
        MyDataBind2()
    End Sub

    ''' <summary>
    ''' Throws if the sender is not a LinkButton; its Text is used as the author name.
    ''' </summary>
    Sub AuthorSelectGo(ByVal sender As Object, ByVal e As EventArgs)
        Dim selectAuthor As String
        Dim lb As System.Web.UI.WebControls.LinkButton
        Dim count As Integer

        lb = CType(sender, System.Web.UI.WebControls.LinkButton)
        selectAuthor = lb.Text

        ViewState("selectAuthor") = selectAuthor

        DataShow()

        count = CInt(ViewState("dataCount"))

        ' The n0 format adds group separators, so 1234 shows as 1,234 under a culture that uses
        ' commas.
        Label1.Text = selectAuthor & "さんのデータは" & String.Format("{0:n0}件です", count)


    End Sub

    Private Sub DataGrid2_ItemDataBound(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataGridItemEventArgs) Handles DataGrid2.ItemDataBound
        If e.Item.ItemType = System.Web.UI.WebControls.ListItemType.Footer Then
            ' CurrentPageIndex is zero-based, so the first of five pages shows 1/5.
            e.Item.Cells(0).Text = CStr(Me.DataGrid2.CurrentPageIndex + 1) & "/" & CStr(Me.DataGrid2.PageCount)
            e.Item.Cells(0).Style("text-align") = "right"
        End If
    End Sub

    Private Sub DataGrid2_ItemCommand(ByVal source As System.Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGrid2.ItemCommand
        Me.DataGrid2.SelectedIndex = e.Item.ItemIndex
        MyDataBind2()
    End Sub

End Class
