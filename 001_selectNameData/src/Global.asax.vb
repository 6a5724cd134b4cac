' Hosts the web application's lifecycle hooks: the constructor runs the designer's
' InitializeComponent, which only creates an empty component container, and each application,
' session, request, authentication and error handler below has an empty body, so none of these
' events changes any state or output.
Option Explicit On 
Option Strict On

Public Class [Global]
    Inherits System.Web.HttpApplication

#Region " コンポーネント デザイナで生成されたコード "

    Public Sub New()
        MyBase.New()

        'この呼び出しは、コンポーネント デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化処理を追加します。

    End Sub

    'Global.asax で必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 次のプロシージャは、コンポーネント デザイナで必要です。
    'コンポーネント デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    ''' <summary>
    ''' Runs once when the application starts; with an empty body it leaves no shared state for
    ''' later requests to rely on.
    ''' </summary>
    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' アプリケーションがスタートしたときに発動されます。

    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' セッションがスタートしたときに発動されます。

    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' アプリケーションがリクエストをスタートしたときに発動されます。
    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' リクエストした人に対してセキュリテイを確認する時に発動されます。
    End Sub

    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' エラーが発生した時に発動されます。

    End Sub

    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' セッションが終了する時に発動されます。

    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' アプリケーションが終了した時に発動されます。

    End Sub

End Class
