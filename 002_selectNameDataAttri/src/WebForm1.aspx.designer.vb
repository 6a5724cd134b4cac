Partial Public Class WebForm1

    '''<summary>
    '''DataGrid1 コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されたフィールド。
    '''変更するには、フィールドの宣言をデザイナ ファイルから
    '''コード ビハインド ファイルに移動します。
    '''</remarks>
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''DataGrid2 コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されたフィールド。
    '''変更するには、フィールドの宣言をデザイナ ファイルから
    '''コード ビハインド ファイルに移動します。
    '''</remarks>
    Protected WithEvents DataGrid2 As System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''Label1 コントロール。
    '''</summary>
    '''<remarks>
    '''自動生成されたフィールド。
    '''変更するには、フィールドの宣言をデザイナ ファイルから
    '''コード ビハインド ファイルに移動します。
    '''</remarks>
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label

End Class
