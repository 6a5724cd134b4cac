' ASP.NET application class whose constructor only creates an empty component container; every
' application, session and request event handler has an empty body, so it adds no behavior of its
' own.
Imports System.Web
Imports System.Web.SessionState

Public Class [Global]
    Inherits System.Web.HttpApplication

#Region " コンポーネント デザイナー生成コード "

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        'この初期化の後で初期化を追加する場合は、上に追加します

    End Sub

    'Global.asax で必須
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは、コンポーネント デザイナで必要です。
    'コンポーネント デザイナを使って変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#End Region

    Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' アプリケーションが起動したときに実行します。

    End Sub

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' セッションが起動したときに実行します

    End Sub

    Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' 各要求の開始時に実行します。

    End Sub

    Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
        ' 使用しようとするセキュリティ モードで認証を試みた場合 
        ' に実行します。

    End Sub

    ''' <summary>
    ''' With this handler empty, an unhandled error is not cleared here and goes on to ASP.NET's
    ''' default error handling.
    ''' </summary>
    Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
        ' エラーが発生したときに実行します

    End Sub

    Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
        ' セッションが終了したときに実行します

    End Sub

    Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
        ' アプリケーションが終了したときに実行します

    End Sub

End Class
