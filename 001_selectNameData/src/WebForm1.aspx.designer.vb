Option Strict On
Option Explicit On

'''<summary>
'''WebForm1.aspx クラス用自動生成コード
'''</summary>
'''<remarks>
'''自動生成
'''</remarks>
Partial Public Class WebForm1

    '''<summary>
    '''DataGrid1 コントロール
    '''</summary>
    '''<remarks>
    '''自動生成
    '''</remarks>
    Protected WithEvents DataGrid1 As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''DataGrid2 コントロール
    '''</summary>
    '''<remarks>
    '''自動生成
    '''</remarks>
    Protected WithEvents DataGrid2 As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''Label1 コントロール
    '''</summary>
    '''<remarks>
    '''自動生成
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
End Class
