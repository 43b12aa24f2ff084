Imports PrinoRix.PrinoRix
Imports System.Math
Imports System.ComponentModel

Namespace Global.PrinoRix
Partial Class formDebug
	''' <summary>
	''' formDebug Initializing
	''' </summary>
	Public Sub New()
		'
		' The Me.InitializeComponent call is required for Windows Forms designer support.
		'
		Me.InitializeComponent()
	End Sub
	
End Class
End Namespace
