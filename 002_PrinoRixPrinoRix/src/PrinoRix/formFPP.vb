Imports PrinoRix.PrinoRix
Imports System
Imports System.Windows.Forms

Imports DshEngClass

Imports TYPE = System.Int32		'型差し替えに対応
Namespace Global.PrinoRix
Partial Class formFPP

	'******************************************************************************
	'コンストラクタ
	'******************************************************************************
	Public Sub New()
		' この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub

End Class
End Namespace
