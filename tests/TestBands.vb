Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

' WinForms under Mono is not safe for parallel use.
<Assembly: CollectionBehavior( DisableTestParallelization:=True )>

''' <summary>
''' A band author's task band: two tab stops, the Enter key taken by the band itself, and the
''' streams that it was handed for its state.
''' </summary>
<Guid( "5A0C3B8E-1F27-4D3A-9C61-2B7E4F0D8A15" )>
<DeskBand( DeskBandPlacement.TaskBand, "Test Band", "A band for the tests" )>
<DeskBandHook( True, False )>
Public Class TestBand
	Inherits DeskBandBase

	Public ReadOnly FirstBox As New TextBox()
	Public ReadOnly SecondBox As New TextBox()
	Public StateMaximumSize As Long = 1024
	Public WrittenTo As IStream
	Public ReadFrom As IStream

	Public Sub New()
		Me.SecondBox.Top = 30
		Me.Controls.Add( Me.FirstBox )
		Me.Controls.Add( Me.SecondBox )
	End Sub

	Protected Overrides Function TranslateAcceleratorKeyDownIO( ByRef message As Message ) As Boolean
		Return message.wParam.ToInt32() = Keys.Enter
	End Function

	Protected Overrides Sub WriteState( ByVal stream As IStream )
		Me.WrittenTo = stream
	End Sub

	Protected Overrides Sub ReadState( ByVal stream As IStream )
		Me.ReadFrom = stream
	End Sub

	Protected Overrides Function GetStateMaximumSize() As Long
		Return Me.StateMaximumSize
	End Function

End Class

''' <summary>
''' An Explorer toolbar with no control of its own, so that it takes the focus itself.
''' </summary>
<Guid( "C3E1D7A2-8B4F-4E6A-A0D9-7F2B5C8E1A34" )>
<DeskBand( DeskBandPlacement.ExplorerToolBar, "Test Toolbar", "A toolbar for the tests" )>
Public Class TestToolBar
	Inherits DeskBandBase
End Class

''' <summary>
''' A class without DeskBand.
''' </summary>
<Guid( "9D4B2E61-3C7A-4F85-B1E0-6A8C2D5F7B93" )>
Public Class PlainBand
	Inherits DeskBandBase
End Class
