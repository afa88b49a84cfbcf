Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.ComTypes

''' <summary>
''' A sample task band: one TextBox, whose text the band keeps in its state.
''' </summary>
<Guid( "7E2A9C41-5B3D-4F60-8A17-D94C0B6E2F58" )>
<DeskBand( DeskBandPlacement.TaskBand, "Sample Band", "A sample desk band with one text box" )>
Public Class SampleBand
	Inherits DeskBandBase

	Private ReadOnly textBoxValue As New TextBox()

	Public Sub New()
		Me.Title = "Sample Band"
		Me.MinimumSize = New Size( 200, 24 )
		Me.textBoxValue.Dock = DockStyle.Fill
		Me.Controls.Add( Me.textBoxValue )
		AddHandler Me.textBoxValue.TextChanged, Sub( sender, e ) Me.SetDirty( True )
	End Sub

	Protected Overrides Sub WriteState( ByVal stream As IStream )
		Dim bytes As Byte() = System.Text.Encoding.UTF8.GetBytes( Me.textBoxValue.Text )
		stream.Write( bytes, bytes.Length, IntPtr.Zero )
	End Sub

	Protected Overrides Sub ReadState( ByVal stream As IStream )
		Dim bytes( CInt( Me.GetStateMaximumSize() ) - 1 ) As Byte
		Dim count As IntPtr = Marshal.AllocHGlobal( 4 )
		Try
			stream.Read( bytes, bytes.Length, count )
			Me.textBoxValue.Text = System.Text.Encoding.UTF8.GetString( bytes, 0, Marshal.ReadInt32( count ) )
		Finally
			Marshal.FreeHGlobal( count )
		End Try
	End Sub

End Class
