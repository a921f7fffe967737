Imports System
Imports System.ComponentModel
Imports System.Web
Imports System.Web.SessionState

''' <summary>
''' ASP.NET wires the Sub procedures below to application and session events by their names alone,
''' so renaming one unhooks it without any error.
''' </summary>
Public Class [Global]
	Inherits System.Web.HttpApplication

#Region " コンポーネントデザイナで生成されたコード "

	''' <summary>
	''' The designer's InitializeComponent must run here, because it creates the component container
	''' that the field below holds.
	''' </summary>
	Public Sub New()
		MyBase.New()

		'この呼び出しは、コンポーネント デザイナで必要です。
		InitializeComponent()

		'InitializeComponent() 呼び出しの後で初期化を追加します。

	End Sub

	'Component は、コンポーネント デザイナによって必要です。
	'コンポーネント デザイナを使用して変更してください。
	'コード エディタを使って変更しないでください。
	Private components As System.ComponentModel.IContainer

	'メモ: 以下のプロシージャは、コンポーネント デザイナで必要です。
	'コンポーネント デザイナを使用して変更してください。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		components = New System.ComponentModel.Container
	End Sub

#End Region

	''' <summary>
	''' Every event handler in this class is empty, so these events currently change nothing in
	''' request or session processing.
	''' </summary>
	Sub Application_Start(ByVal sender As Object, ByVal e As EventArgs)
		' アプリケーションが開始されたときに起動するコードをここに入力します

	End Sub

	Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
		' 新規セッションが開始したときに起動するコードをここに入力します

	End Sub

	Sub Application_BeginRequest(ByVal sender As Object, ByVal e As EventArgs)
		' 新規のページ要求ごとに起動するコードをここに入力します

	End Sub

	Sub Application_AuthenticateRequest(ByVal sender As Object, ByVal e As EventArgs)
		' 対話を必要とする要求を認証中に起動するコードをここに入力します

	End Sub

	Sub Application_Error(ByVal sender As Object, ByVal e As EventArgs)
		' エラーが発生したときに起動するコードをここに入力します

	End Sub

	Sub Session_End(ByVal sender As Object, ByVal e As EventArgs)
		' セッションが終了したときに起動するコードをここに入力します

	End Sub

	Sub Application_End(ByVal sender As Object, ByVal e As EventArgs)
		' アプリケーションが終了したときに起動するコードをここに入力します

	End Sub

End Class
