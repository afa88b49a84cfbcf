<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DeskBandBase
	Inherits System.Windows.Forms.UserControl

#Region " コントロールの終了処理 ( Region Dispose ) "

	''' <summary>
	''' 終了処理
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose( ByVal disposing As Boolean )

		Try

			If disposing Then
				If ( Not ( components ) Is Nothing ) Then
					components.Dispose()
				End If
			End If

		Finally
			MyBase.Dispose( disposing )
		End Try

	End Sub

#End Region

	Private components As System.ComponentModel.IContainer

#Region " Contorol InitializeComponent "

	''' <summary>
	''' コントロールの初期化
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		components = New System.ComponentModel.Container()
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
	End Sub

#End Region

End Class
