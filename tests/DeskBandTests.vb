Imports Microsoft.Win32

#Region " Attributes "

Public Class AttributeTests

	<Fact>
	Public Sub DeskBandRefusesAnUnnamedPlacementAndAMissingText()
		Assert.Throws( Of ArgumentException )( Function() New DeskBandAttribute( CType( 99, DeskBandPlacement ), "Menu", "Help" ) )
		Assert.Throws( Of ArgumentException )( Function() New DeskBandAttribute( DeskBandPlacement.TaskBand, "", "Help" ) )
		Assert.Throws( Of ArgumentException )( Function() New DeskBandAttribute( DeskBandPlacement.TaskBand, "Menu", Nothing ) )
	End Sub

	<Fact>
	Public Sub DeskBandHookCarriesItsTwoFlags()
		Dim hook As DeskBandHookAttribute = Attribute.GetCustomAttribute( GetType( TestBand ), GetType( DeskBandHookAttribute ) )
		Assert.True( hook.KeyboardHook )
		Assert.False( hook.MouseHook )
	End Sub

End Class

#End Region

#Region " Registration "

Public Class RegistrationTests

	Private Const ToolbarKey As String = "SOFTWARE\Microsoft\Internet Explorer\Toolbar"

	Private Shared Function ClassKey( ByVal bandType As Type ) As RegistryKey
		Return Registry.ClassesRoot.OpenSubKey( "CLSID\" & bandType.GUID.ToString( "B" ) )
	End Function

	<Fact>
	Public Sub RegisterWritesTheTextsAndTheCategoryOfThePlacement()
		Try
			Regasm.Register( GetType( TestBand ) )
			Dim key As RegistryKey = RegistrationTests.ClassKey( GetType( TestBand ) )
			Assert.Equal( "Test Band", key.GetValue( "" ) )
			Assert.Equal( "Test Band", key.GetValue( "MenuText" ) )
			Assert.Equal( "A band for the tests", key.GetValue( "HelpText" ) )
			Assert.Equal( "{00021492-0000-0000-C000-000000000046}", Assert.Single( key.OpenSubKey( "Implemented Categories" ).GetSubKeyNames() ), ignoreCase:=True )
		Finally
			Regasm.Unregister( GetType( TestBand ) )
		End Try
	End Sub

	<Fact>
	Public Sub UnregisterRemovesTheClassKeyAndSwallowsAMissingOne()
		Regasm.Register( GetType( TestBand ) )
		Regasm.Unregister( GetType( TestBand ) )
		Assert.Null( RegistrationTests.ClassKey( GetType( TestBand ) ) )
		Regasm.Unregister( GetType( TestBand ) )
	End Sub

	<Fact>
	Public Sub AnExplorerToolBarIsListedUnderTheToolbarKeyUntilUnregistered()
		Dim name As String = GetType( TestToolBar ).GUID.ToString( "B" )
		Regasm.Register( GetType( TestToolBar ) )
		Assert.Equal( "Test Toolbar", Registry.LocalMachine.OpenSubKey( RegistrationTests.ToolbarKey ).GetValue( name ) )
		Assert.Empty( RegistrationTests.ClassKey( GetType( TestToolBar ) ).OpenSubKey( "Implemented Categories" ).GetSubKeyNames() )
		Regasm.Unregister( GetType( TestToolBar ) )
		Assert.Null( Registry.LocalMachine.OpenSubKey( RegistrationTests.ToolbarKey ).GetValue( name ) )
		Assert.Null( RegistrationTests.ClassKey( GetType( TestToolBar ) ) )
	End Sub

	<Fact>
	Public Sub AClassWithoutDeskBandWritesNothing()
		Regasm.Register( GetType( PlainBand ) )
		Assert.Null( RegistrationTests.ClassKey( GetType( PlainBand ) ) )
	End Sub

End Class

#End Region

#Region " Band Info "

Public Class BandInfoTests

	Private Const AllMasks As DeskBandInfoMask = DeskBandInfoMask.Sizes Or DeskBandInfoMask.Title Or DeskBandInfoMask.Mode Or DeskBandInfoMask.BackgroundColor

	Private Shared Function NewBand() As TestBand
		Return New TestBand() With {
			.Title = "Test Band",
			.MinimumSize = New Size( 100, 24 ),
			.MaximumSize = New Size( 300, 40 ),
			.IntegralSize = New Size( 1, 2 ),
			.ActualSize = New Size( 150, 24 ),
			.BackColor = Color.FromArgb( &H10, &H20, &H30 )
		}
	End Function

	Private Shared Function GetBandInfo( ByVal band As IDeskBand, ByVal viewMode As DeskBandInfoViewMode ) As DeskBandInfo
		Dim info As New DeskBandInfo() With { .dwMask = BandInfoTests.AllMasks }
		band.GetBandInfo( 7, viewMode, info )
		Return info
	End Function

	<Fact>
	Public Sub GetBandInfoAnswersTheBand()
		Using band As TestBand = BandInfoTests.NewBand()
			Dim info As DeskBandInfo = BandInfoTests.GetBandInfo( band, 0 )
			Assert.Equal( 7, band.Id )
			Assert.False( band.IsVertical )
			Assert.Equal( "Test Band", info.wszTitle )
			Assert.Equal( New Size( 100, 24 ), info.ptMinSize )
			Assert.Equal( New Size( -1, 40 ), info.ptMaxSize )
			Assert.Equal( New Size( -1, 2 ), info.ptIntegral )
			Assert.Equal( New Size( 150, 24 ), info.ptActual )
			Assert.Equal( DeskBandInfoMode.Normal, info.dwModeFlags )
			Assert.Equal( BandInfoTests.AllMasks, info.dwMask )
			Assert.Equal( &H302010, info.crBkgnd )
		End Using
	End Sub

	<Fact>
	Public Sub VerticalViewSwapsTheSizesUnlessTheyAreRotary()
		Using band As TestBand = BandInfoTests.NewBand()
			Dim info As DeskBandInfo = BandInfoTests.GetBandInfo( band, DeskBandInfoViewMode.Vertical )
			Assert.True( band.IsVertical )
			Assert.Equal( New Size( 24, 100 ), info.ptMinSize )
			Assert.Equal( New Size( -1, 300 ), info.ptMaxSize )
			Assert.Equal( New Size( -1, 1 ), info.ptIntegral )
			Assert.Equal( New Size( 24, 150 ), info.ptActual )

			band.IsRotarySize = True
			info = BandInfoTests.GetBandInfo( band, DeskBandInfoViewMode.Vertical )
			Assert.Equal( New Size( 100, 24 ), info.ptMinSize )
			Assert.Equal( New Size( -1, 40 ), info.ptMaxSize )
			Assert.Equal( New Size( -1, 2 ), info.ptIntegral )
			Assert.Equal( New Size( 150, 24 ), info.ptActual )
		End Using
	End Sub

	<Fact>
	Public Sub NoMaximumIsMinusOneInBothViews()
		Using band As TestBand = BandInfoTests.NewBand()
			band.MaximumSize = Size.Empty
			Assert.Equal( New Size( -1, -1 ), BandInfoTests.GetBandInfo( band, 0 ).ptMaxSize )
			Assert.Equal( New Size( -1, -1 ), BandInfoTests.GetBandInfo( band, DeskBandInfoViewMode.Vertical ).ptMaxSize )
		End Using
	End Sub

	<Fact>
	Public Sub ATransparentBandClearsTheColourMaskAndTheTransparencyFlag()
		Using band As TestBand = BandInfoTests.NewBand()
			band.BackColor = Color.Transparent
			Dim info As DeskBandInfo = BandInfoTests.GetBandInfo( band, 0 )
			Assert.Equal( BandInfoTests.AllMasks And Not DeskBandInfoMask.BackgroundColor, info.dwMask )
			Assert.Equal( DeskBandInfoMode.Normal, info.dwModeFlags )
			Assert.Equal( 0, info.crBkgnd )
		End Using
	End Sub

End Class

#End Region

#Region " Window, Site, Focus and Keys "

Public Class WindowTests

	''' <summary>
	''' Shows the band in a Form that stands for the taskbar, beside a button that can take the focus.
	''' </summary>
	Private Shared Function Host( ByVal band As DeskBandBase ) As Form
		Dim taskbar As New Form()
		taskbar.Controls.Add( New Button() )
		taskbar.Controls.Add( band )
		taskbar.Show()
		Return taskbar
	End Function

	<Fact>
	Public Sub TheWindowIsHandedShownHiddenAndClosed()
		Using band As New TestBand()
			Dim window As IDeskBand = band
			Dim handle As IntPtr
			window.GetWindow( handle )
			Assert.Equal( band.Handle, handle )
			window.ShowDW( False )
			Assert.False( band.Visible )
			window.ShowDW( True )
			Assert.True( band.Visible )
			window.CloseDW( 0 )
			Assert.True( band.IsDisposed )
		End Using
	End Sub

	<Fact>
	Public Sub SetSiteKeepsTheSiteAndFindsTheBrowserOnce()
		Using band As New TestBand()
			Dim site As New ExplorerBandSite()
			Dim events As New List( Of String )
			AddHandler band.SiteChanging, Sub( sender, e ) events.Add( "changing" )
			AddHandler band.SiteChanged, Sub( sender, e ) events.Add( "changed" )
			Dim withSite As IObjectWithSite = band
			withSite.SetSite( site )
			withSite.SetSite( site )
			Dim handed As Object = Nothing
			withSite.GetSite( GetType( IInputObjectSite ).GUID, handed )
			Assert.Equal( { "changing", "changed" }, events )
			Assert.Same( site, handed )
			Assert.Same( site.WebBrowser, band.Explorer )
		End Using
	End Sub

	<Fact>
	Public Sub ASiteThatIsNoInputObjectSiteIsKeptAsNothing()
		Using band As New TestBand()
			Dim changed As Boolean = False
			AddHandler band.SiteChanged, Sub( sender, e ) changed = True
			Dim withSite As IObjectWithSite = band
			withSite.SetSite( New Object() )
			Dim handed As Object = Nothing
			withSite.GetSite( GetType( IInputObjectSite ).GUID, handed )
			Assert.True( changed )
			Assert.Null( handed )
			Assert.Null( band.Explorer )
		End Using
	End Sub

	<Fact>
	Public Sub FocusChangesReachTheSite()
		Using band As New TestToolBar(), taskbar As Form = WindowTests.Host( band )
			Dim site As New ExplorerBandSite()
			Dim input As IInputObject = band
			CType( band, IObjectWithSite ).SetSite( site )
			input.UIActivateIO( True, New Message() )
			Assert.Equal( HResult.SOk, input.HasFocusIO() )
			taskbar.Controls( 0 ).Focus()
			Assert.Equal( HResult.SFalse, input.HasFocusIO() )
			Assert.Equal( { True, False }, site.FocusChanges )
		End Using
	End Sub

	<Fact>
	Public Sub TabMovesOverTheTabStopsAndHandsTheKeyBackAtTheLast()
		Using band As New TestBand(), taskbar As Form = WindowTests.Host( band )
			Dim input As IInputObject = band
			Dim tab As New Message() With { .message = &H100, .wParam = New IntPtr( Keys.Tab ) }
			band.ActiveControl = band.FirstBox
			Assert.Equal( HResult.SOk, input.TranslateAcceleratorIO( tab ) )
			Assert.Same( band.SecondBox, band.ActiveControl )
			Assert.Equal( HResult.SFalse, input.TranslateAcceleratorIO( tab ) )
			Assert.Same( band.SecondBox, band.ActiveControl )
		End Using
	End Sub

	<Fact>
	Public Sub OnlyAKeyDownThatTheBandTakesIsKept()
		Using band As New TestBand(), taskbar As Form = WindowTests.Host( band )
			Dim input As IInputObject = band
			Assert.Equal( HResult.SOk, input.TranslateAcceleratorIO( New Message() With { .message = &H100, .wParam = New IntPtr( Keys.Enter ) } ) )
			Assert.Equal( HResult.SFalse, input.TranslateAcceleratorIO( New Message() With { .message = &H101, .wParam = New IntPtr( Keys.Enter ) } ) )
			Assert.Equal( HResult.SFalse, input.TranslateAcceleratorIO( New Message() With { .message = &H100, .wParam = New IntPtr( Keys.A ) } ) )
		End Using
	End Sub

End Class

#End Region

#Region " State "

Public Class StateTests

	<Fact>
	Public Sub SaveAndLoadHandTheStreamOnAndCleanTheBand()
		Using band As New TestBand()
			Dim persist As IPersistStream = band
			Dim stream As New ExplorerStream( New IO.MemoryStream() )
			Dim classId As Guid
			persist.GetClassID( classId )
			Assert.Equal( GetType( TestBand ).GUID, classId )
			Assert.Equal( HResult.SFalse, persist.IsDirty() )
			band.SetDirty( True )
			Assert.Equal( HResult.SOk, persist.IsDirty() )
			persist.Save( stream, True )
			Assert.Same( stream, band.WrittenTo )
			Assert.Equal( HResult.SFalse, persist.IsDirty() )
			band.SetDirty( True )
			persist.Load( stream )
			Assert.Same( stream, band.ReadFrom )
			Assert.Equal( HResult.SFalse, persist.IsDirty() )
			Dim size As Long
			persist.GetSizeMax( size )
			Assert.Equal( 1024L, size )
		End Using
	End Sub

	<Fact>
	Public Sub SaveWithoutCleaningStaysDirtyAndANegativeSizeIsRefused()
		Using band As New TestBand()
			Dim persist As IPersistStream = band
			band.SetDirty( True )
			persist.Save( New ExplorerStream( New IO.MemoryStream() ), False )
			Assert.Equal( HResult.SOk, persist.IsDirty() )
			band.StateMaximumSize = -1
			Assert.Throws( Of NotSupportedException )( Sub() persist.GetSizeMax( Nothing ) )
		End Using
	End Sub

End Class

#End Region
