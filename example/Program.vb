''' <summary>
''' Does for SampleBand what regasm and the taskbar do on Windows, and no more.
''' </summary>
Public Module Program

	Private ReadOnly StatePath As String = IO.Path.Combine( Environment.GetFolderPath( Environment.SpecialFolder.LocalApplicationData ), "SampleBand.state" )

	''' <summary>
	''' With /u, what regasm /u does; otherwise what regasm does, then the taskbar's part.
	''' </summary>
	<STAThread()>
	Public Sub Main( ByVal args As String() )
		If args.Contains( "/u" ) Then
			Regasm.Unregister( GetType( SampleBand ) )
			Return
		End If
		Regasm.Register( GetType( SampleBand ) )

		Dim band As New SampleBand()
		Dim deskBand As IDeskBand = band
		Dim persist As IPersistStream = band
		CType( band, IObjectWithSite ).SetSite( New ExplorerBandSite() )
		If IO.File.Exists( Program.StatePath ) Then
			Using file As IO.Stream = IO.File.OpenRead( Program.StatePath )
				persist.Load( New ExplorerStream( file ) )
			End Using
		End If

		Dim info As New DeskBandInfo() With {
			.dwMask = DeskBandInfoMask.Sizes Or DeskBandInfoMask.Title Or DeskBandInfoMask.Mode Or DeskBandInfoMask.BackgroundColor
		}
		deskBand.GetBandInfo( 0, 0, info )
		Console.WriteLine( "Title ""{0}"", minimum {1}, maximum {2}, integral {3}, actual {4}, mode {5}, mask {6}, background {7:X6}",
			info.wszTitle, info.ptMinSize, info.ptMaxSize, info.ptIntegral, info.ptActual, info.dwModeFlags, info.dwMask, info.crBkgnd )

		Dim handle As IntPtr
		deskBand.GetWindow( handle )
		Using taskbar As New Form() With { .Text = info.wszTitle, .ClientSize = info.ptMinSize }
			' The taskbar sizes the band's window to its own.
			Dim window As Control = Control.FromHandle( handle )
			window.Dock = DockStyle.Fill
			taskbar.Controls.Add( window )
			deskBand.ShowDW( True )
			taskbar.ShowDialog()
			If persist.IsDirty() = HResult.SOk Then
				Using file As IO.Stream = IO.File.Create( Program.StatePath )
					persist.Save( New ExplorerStream( file ), True )
				End Using
			End If
			deskBand.CloseDW( 0 )
		End Using
	End Sub

End Module
