' Runs a timed fade sequence on every fifth minute, driven by Timer1 ticks. Each tick first checks
' whether ViewerState.SettingsDate is overdue. Once a run starts, the flags move it in order
' through fade-in of ViewerState.AlphaMax, a hold, fade-out, and a reset that shows "時報終了". While
' a run is active, each tick also hides the main viewer and refreshes the second viewer.
Option Strict On
Partial Public Class TimeSignalForm
#Region "コンストラクタ"
	Public Sub New()

		' この呼び出しはデザイナで必要です。
		InitializeComponent()

		' InitializeComponent() 呼び出しの後で初期化を追加します。

	End Sub
#End Region

	Private i開始処理_済 As Boolean = False
	Private i時報取得_済 As Boolean = False
	Private i時報表示_済 As Boolean = False
	Private i時報消去_済 As Boolean = False
	Private i終了時報時刻 As Date
	Private i終了処理_済 As Boolean = False

	Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
		時報終了検出()

		Dim dt秒 As Integer = Now.Second               '時分秒 開始時刻
		Dim dt分5 As Integer = Now.Minute
		dt分5 = CInt(dt分5 Mod 5)                       '5分毎判定に利用
		' At, for example, 12:04:59 the minute gives 4 mod 5 = 4, so a run starts; the start flag
		' blocks another start until the reset stage clears it.
		If dt秒 = 59 And dt分5 = 4 And Me.i開始処理_済 = False Then
			Me.i開始処理_済 = True
			Me.i時報取得_済 = True
			Me.i終了時報時刻 = Now                '終了時報時刻 経過時間チェック用
		End If

		If Me.i開始処理_済 = False Then Exit Sub

		Dim dt As Integer = Now.Millisecond         'ms：0～999の整数
		Text = CStr(dt)
		If Me.i時報取得_済 Then
			Dim d計 As Double
			' Maps 0–999 ms to 0–204.795; at 500 ms this gives 102.5. AlphaMax rises until a
			' tick's value is not above it, which ends fade-in.
			d計 = dt / 1000 * 205                   '秒は00から59まで、さらに 59 に0～1 秒までの端数が続くので
			If ViewerState.AlphaMax < d計 Then
				ViewerState.AlphaMax = CInt(d計)
			Else
				Me.i時報表示_済 = True
				Me.i時報取得_済 = False
				App.Settings.Core.Imaging2.CanvasController.f遷移実行(区分_遷移機械.時報検出)
			End If
		ElseIf Me.i時報表示_済 Then
			ViewerState.AlphaMax = 255
			Dim dtDiff As Integer
			Dim dt現在 As Date
			dt現在 = Now
			' The start time was recorded at second 59, so the hold ends once the gap exceeds two
			' whole seconds.
			dtDiff = CInt(DateDiff(DateInterval.Second, dt現在, Me.i終了時報時刻))      '時報終了時刻判定
			If Math.Abs(dtDiff) > 2 Then
				Me.i時報表示_済 = False
				Me.i時報消去_済 = True
			End If
		ElseIf Me.i時報消去_済 Then
			Dim d計 As Double
			' Falls from 255 toward 0; at 250 ms this gives 191.25. Once a tick's value is not
			' below AlphaMax, alpha is forced to 0.
			d計 = (1 - dt / 1000) * 255
			If ViewerState.AlphaMax > d計 Then
				ViewerState.AlphaMax = CInt(d計)
			Else
				ViewerState.AlphaMax = 0
				Me.i時報消去_済 = False
				Me.i終了処理_済 = True
			End If
		ElseIf Me.i終了処理_済 Then
			App.Settings.Core.Imaging2.CanvasController.f状態初期化()
			ViewerState.NotYetText = "時報終了"
			App.Settings.Core.Imaging2.CanvasController.f状態表示()
			Me.i終了処理_済 = False
			Me.i開始処理_済 = False
		End If
		ViewerState.ViewerWindowInstance.Hide()
		ViewerState.SecondViewerInstance.Show()
		ViewerState.SecondViewerInstance.sub秒表示()
		ViewerState.SecondViewerInstance.f表示_終日()

	End Sub

	Private Sub 時報終了検出()
		Dim sc秒 As Integer = Now.Second '時分秒 時報終了時刻

		' Only seconds 0–4 and 56–59 reach the overdue check.
		Dim pc10分判定が不成立 As Boolean = 5 <= sc秒 And sc秒 <= 55
		If pc10分判定が不成立 Then Exit Sub

		Dim dc時差時報終了時刻から現在 As Date = Now
		Dim rc時差時報終了時刻から現在 As Long = CLng(DateDiff(DateInterval.Second, dc時差時報終了時刻から現在, ViewerState.SettingsDate)) '時報終了時刻 10/60
		If rc時差時報終了時刻から現在 <= 10 Then
			' Fires only when SettingsDate lies more than 60 seconds before now.
			If rc時差時報終了時刻から現在 < -60 Then
				App.Settings.Core.Imaging2.CanvasController.f遷移実行(区分_遷移機械.許容時間外検出)
				ViewerState.NotYetText = "時報経過過多"
				App.Settings.Core.Imaging2.CanvasController.f状態表示()
			End If
		End If

	End Sub
End Class
