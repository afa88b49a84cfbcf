''' <summary>
''' フックにより Windows API では取得出来ない メッセージ を取得する。
''' </summary>
<AttributeUsage( AttributeTargets.Class )>
<System.Runtime.InteropServices.ComVisible( False )>
Public NotInheritable Class DeskBandHookAttribute
	Inherits Attribute
#Region " Fields "

	Private keyboardHookValue As Boolean
	Private mouseHookValue As Boolean

#End Region

#Region " Constructor "


	''' <summary>
	''' DeskBand Member Hook Attribute class.
	''' </summary>
	''' <param name="keyboardHook">キーボード メッセージの取得 指定があったときは true を指定する</param>
	''' <param name="mouseHook">マウス メッセージの取得 指定があった時は true を指定する</param>
	Public Sub New( ByVal keyboardHook As Boolean, ByVal mouseHook As Boolean )
		' The two flags are fixed at construction and exposed read-only. The attribute is
		' allowed on classes only, once per class.
		Me.keyboardHookValue = keyboardHook
		Me.mouseHookValue = mouseHook
	End Sub

#End Region

#Region " Properties "

	''' <summary>
	''' キーボード メッセージを取得するかどうか。
	''' </summary>
	Public ReadOnly Property KeyboardHook() As Boolean
		Get
			Return Me.keyboardHookValue
		End Get
	End Property
	''' <summary>
	''' マウス メッセージを取得するかどうか。
	''' </summary>
	Public ReadOnly Property MouseHook() As Boolean
		Get
			Return Me.mouseHookValue
		End Get
	End Property

#End Region

End Class
