' Hosts a Windows Forms control as a shell band object: Explorer drives it through the IDeskBand,
' IInputObject, IObjectWithSite and IPersistStream members, and the control answers from its own
' properties. SetSite stores the host site, raises SiteChanging and SiteChanged, and looks up the
' browser object. GetBandInfo reports title, sizes, mode and background, and records the band id
' and view mode that IsVertical reads. Focus changes are reported back through the stored site,
' and persistence hands off to overridable ReadState and WriteState around a shared dirty flag.
' The shared register and unregister functions write or remove registry keys according to the
' type's DeskBandAttribute.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Imports Microsoft.Win32

<ComVisible( True )>
Partial Public Class DeskBandBase
	Implements IDeskBand
	Implements IInputObject
	Implements IObjectWithSite
	Implements IPersistStream

#Region " IsCCComponent Fields "

	''' <summary>
	''' Host site stored by SetSite, or Nothing when the object passed does not implement
	''' IInputObjectSite; focus changes are reported through it and GetSite hands it back.
	''' </summary>
	Private inputObjectSite As IInputObjectSite
	''' <summary>
	''' Read by IsDirty and changed only through SetDirty, which Load and Save call to clear it.
	''' </summary>
	Private isDirtyValue As Boolean


	Private titleValue As String
	Private isRotarySizeValue As Boolean
	Private actualSizeValue As Size
	Private integralSizeValue As Size
	Private modeValue As DeskBandInfoMode


	''' <summary>
	''' Both are recorded on every GetBandInfo call, so Id, ViewMode and IsVertical keep their
	''' defaults until Explorer first asks for band info.
	''' </summary>
	Private idValue As Integer
	Private viewModeValue As DeskBandInfoViewMode

	Private Shared ReadOnly GuidOfIWebBrowser As Guid = New Guid( "0002DF05-0000-0000-C000-000000000046" )

	Private Shared ReadOnly GuidOfIUnknown As Guid = New Guid( "00000000-0000-0000-C000-000000000046" )

	''' <summary>
	''' Browser object obtained from the site in OnSiteChanged; Nothing when that lookup fails or
	''' the site is cleared.
	''' </summary>
	Private explorerValue As SHDocVw.WebBrowser

	''' <summary>
	''' Cache for ClassId, filled on first read from the type's GuidAttribute.
	''' </summary>
	Private classIdValue As Nullable( Of Guid )
#End Region

#Region "コントロールの初期化 ( Region Control ) "

	''' <summary>
	''' 初期化
	''' </summary>
	Public Sub New()
		MyBase.New()

		Me.InitializeComponent()

	End Sub

#End Region

#Region " IDeskBand Members "


#Region " Implemented IDockingWindow & IOleWindow "

	''' <summary>
	''' Disposes the control when Explorer closes the band; the reserved argument is ignored.
	''' </summary>
	Public Sub CloseDW( ByVal dwReserved As Integer ) Implements IDeskBand.CloseDW, IDockingWindow.CloseDW
		Me.Dispose( True )
	End Sub

	Public Overridable Sub ContextSensitiveHelp( ByVal fEnterMode As Boolean ) Implements IDeskBand.ContextSensitiveHelp, IDockingWindow.ContextSensitiveHelp, IOleWindow.ContextSensitiveHelp
	End Sub

	''' <summary>
	''' Explorer passes a mask of wanted fields, and each block below fills a field only when its
	''' mask bit is set; the id and view mode are stored first so IsVertical reflects this call.
	''' </summary>
	Public Sub GetBandInfo( ByVal dwBandID As Integer, ByVal dwViewMode As DeskBandInfoViewMode, ByRef pdbi As DeskBandInfo ) Implements IDeskBand.GetBandInfo

		Me.idValue = dwBandID
		Me.viewModeValue = dwViewMode

		If ( pdbi.dwMask And DeskBandInfoMask.Title ) <> 0 Then
			pdbi.wszTitle = Me.titleValue
		End If


		'	バンドで使用するサイス(通常は Min, Max, Integer, Actual で 揃えるが、要件に合わせて設定指定も可能)
		If ( pdbi.dwMask And DeskBandInfoMask.Sizes ) <> 0 Then
			'	移動不可(Lockサイズ) の場合は pt(Min/Max/Integer) に 同じ値を設定する。
			If Not Me.IsVertical OrElse Me.IsRotarySize Then
				pdbi.ptMinSize = Me.MinimumSize
			Else
				' Vertical and not rotary: width and height are swapped, so a 100x24 minimum is
				' reported as 24x100.
				pdbi.ptMinSize = New Size( Me.MinimumSize.Height, Me.MinimumSize.Width )
			End If
		End If
		' The x of the maximum is always -1; y comes from MaximumSize.Height, or from Width when
		' vertical and not rotary, and a value of zero or less sends -1 for y as well.
		If ( pdbi.dwMask And DeskBandInfoMask.Sizes ) <> 0 Then
			If Not Me.IsVertical OrElse Me.IsRotarySize Then
				If Me.MaximumSize.Height <= 0 Then
					pdbi.ptMaxSize = New Size( -1, -1 )
				Else
					pdbi.ptMaxSize = New Size( -1, Me.MaximumSize.Height )
				End If
			Else
				If Me.MaximumSize.Width <= 0 Then
					pdbi.ptMaxSize = New Size( -1, -1 )
				Else
					pdbi.ptMaxSize = New Size( -1, Me.MaximumSize.Width )
				End If
			End If
		End If

		If ( pdbi.dwMask And DeskBandInfoMask.Sizes ) <> 0 Then
			If Not Me.IsVertical OrElse Me.IsRotarySize Then
				' The step size follows the same rule: x is -1, and y takes IntegralSize.Height,
				' or Width in the swapped case.
				pdbi.ptIntegral = New Size( -1, Me.IntegralSize.Height )
			Else
				pdbi.ptIntegral = New Size( -1, Me.IntegralSize.Width )
			End If
		End If
		If ( pdbi.dwMask And DeskBandInfoMask.Sizes ) <> 0 Then
			If Not Me.IsVertical OrElse Me.IsRotarySize Then
				' ActualSize is reported unchanged, or with width and height swapped for a
				' vertical band that is not rotary.
				pdbi.ptActual = Me.actualSizeValue
			Else
				pdbi.ptActual = New Size( Me.actualSizeValue.Height, Me.actualSizeValue.Width )
			End If
		End If

		'	バンドの動作方法( DBIMF_XXXXXXX / DORF_XXXXXX )
		If ( pdbi.dwMask And DeskBandInfoMask.Mode ) <> 0 Then
			pdbi.dwModeFlags = Me.Mode
		End If


		'	テーマ・チラツク問題を回避するため
		'	透過指定がある時は  指定を外しておく。
		If ( pdbi.dwMask And DeskBandInfoMask.BackgroundColor ) <> 0 Then
			' When transparency is requested by the mode flags or by a Transparent BackColor, the
			' background bit is removed from the mask and the transparency flag is cleared, so no
			' colour is sent.
			If ( pdbi.dwModeFlags And DeskBandInfoMode.AllowTransparency ) <> 0 OrElse
				Me.BackColor = Color.Transparent Then
				pdbi.dwMask = pdbi.dwMask And Not DeskBandInfoMask.BackgroundColor
				pdbi.dwModeFlags = pdbi.dwModeFlags And Not DeskBandInfoMode.AllowTransparency	'	透過指定を外す
			Else
				' Packs the colour with red in the low byte: R=16, G=32, B=48 gives 48*65536 +
				' 32*256 + 16 = 3153936, which is 0x302010.
				pdbi.crBkgnd =
									( Me.BackColor.B * 256 * 256 ) +
									( Me.BackColor.G * 256 ) +
									   Me.BackColor.R
			End If
		End If
	End Sub

	Public Sub GetWindow( ByRef phwnd As IntPtr ) Implements IDeskBand.GetWindow, IDockingWindow.GetWindow, IOleWindow.GetWindow
		' Reading Handle creates the window if it does not exist yet, so Explorer always receives
		' a valid window to parent.
		phwnd = Me.Handle
	End Sub

	Public Sub ResizeBorderDW( ByVal prcBorder As IntPtr, ByVal punkToolbarSite As Object, ByVal fReserved As Boolean ) Implements IDeskBand.ResizeBorderDW, IDockingWindow.ResizeBorderDW
		'	Resize されると：IDeskBand.GetBandInfo() が呼ばれるので、ここでは処理の必要なし。
	End Sub

	Public Sub ShowDW( ByVal fShow As Boolean ) Implements IDeskBand.ShowDW, IDockingWindow.ShowDW
		If fShow Then
			Me.Show()
		Else
			Me.Hide()
		End If
	End Sub


#End Region

#Region " Implemented IObjectWithSite "

	Public Sub GetSite( ByRef riid As Guid, ByRef ppvSite As Object ) Implements IObjectWithSite.GetSite
		' The requested interface id is ignored; the stored site is returned as is, possibly
		' Nothing.
		ppvSite = Me.inputObjectSite
	End Sub

	Public Sub SetSite( ByVal pUnkSite As Object ) Implements IObjectWithSite.SetSite
		Try
			' Passing the current site again does nothing. Otherwise SiteChanging runs while the
			' old site is still stored, the old site's COM reference is released, and SiteChanged
			' runs after the new one is stored. Any exception in this sequence is caught and
			' discarded, so SetSite returns without raising.
			If pUnkSite IsNot Me.inputObjectSite Then
				Me.OnSiteChanging( EventArgs.Empty )
				If Me.inputObjectSite IsNot Nothing Then
					Marshal.ReleaseComObject( Me.inputObjectSite )
				End If
				' A site that does not implement IInputObjectSite, or Nothing when Explorer
				' detaches, leaves the field Nothing.
				Me.inputObjectSite = TryCast( pUnkSite, IInputObjectSite )

				Me.OnSiteChanged( EventArgs.Empty )
			End If
		Catch ex As Exception
		End Try
	End Sub

	Public Sub GetClassID( ByRef pClassID As Guid ) Implements IPersistStream.GetClassID
		' ClassId reads the GuidAttribute of the runtime type, so a derived band reports its own
		' class id.
		pClassID = Me.ClassId
	End Sub


	Public Sub GetSizeMax( ByRef pcbSize As Long ) Implements IPersistStream.GetSizeMax
		' A negative value from an override is rejected with NotSupportedException instead of
		' being passed back to the caller.
		Dim maxSize As Long = Me.GetStateMaximumSize()
		If maxSize < 0 Then
			Throw New NotSupportedException( "GetStateMaximumSize メソッドが負の値を返しました。" )
		Else
			pcbSize = maxSize
		End If
	End Sub

	Protected Overridable Function GetStateMaximumSize() As Long

		' Default upper bound of 1024 bytes; override this when WriteState can write more.
		Return 1024

	End Function

#End Region

#Region " Implemented IPersistStream "

	''' <summary>
	'''	オブジェクトの状態インフォメーションに変更があったかどうかを示します。
	''' </summary>
	''' <remarks>
	'''	<para>
	'''	<pre>
	''' [out] HRESULT;	IsDirty( void );
	''' </pre>
	'''	</para>
	'''	
	'''	<para>
	'''		TRUE;	IDirty: オブジェクトは、初期化された後に変更を行った 場合
	'''	</para>
	'''	<para>
	'''		FALSE;	S_FALSE: オブジェクトが初期化される以後の 変更が行われなかった 場合。
	'''	</para>
	''' </remarks>
	Public Function IsDirty() As HResult Implements IPersistStream.IsDirty
		' A dirty object maps to S_OK and a clean one to S_FALSE, the COM convention for a success
		' that answers true or false.
		If Me.isDirtyValue Then
			Return HResult.SOk
		Else
			Return HResult.SFalse
		End If
	End Function
	''' <summary>
	''' IStream インターフェイス・ポインタから、ロードされるオブジェクトの状態インフォメーションが含まれています。
	''' そのため、オブジェクトはメモリー上に保存されている情報からプロパティを初期化できます。
	''' </summary>
	''' <remarks>
	'''	<para>
	'''	<pre>
	''' [in] HRESULT	Load( [in, unique] IStream *pStm /* load from this stream */ );
	''' </pre>
	'''	</para>
	'''</remarks>
	''' <param name="pStm">	
	''' オブジェクトをロードする元 の IStream インターフェイス・ポインタへのポインタを指定する
	''' </param>
	Public Shadows Sub Load( ByVal pStm As System.Runtime.InteropServices.ComTypes.IStream ) Implements IPersistStream.Load
		' State is read before the flag is cleared, so freshly loaded state counts as unchanged.
		Me.ReadState( pStm )
		Me.SetDirty( False )
	End Sub
	''' <summary>
	''' Empty by default; override it to read what WriteState wrote, in the same order.
	''' </summary>
	Protected Overridable Sub ReadState( ByVal stream As System.Runtime.InteropServices.ComTypes.IStream )
	End Sub
	''' <summary>
	''' オブジェクトに関連する情報を格納する IStream インターフェイス・ポインタが含まれています。
	''' そのため、オブジェクトはそれ自体がメモリー上に保存している すべてのプロパティ・データを保存できます。
	''' </summary>
	''' <param name="pStm">			オブジェクトを保存する先の IStream インターフェイス・ポインタへのポインタを指定する。</param>
	''' <param name="fClearDirty">	最後の保存したものから更新があったかどうかを示す値。	
	'''								更新あり: FALSE; 更新なし: TRUE。</param>
	''' <remarks>
	'''	<para>
	'''	<pre>
	''' [in] HRESULT	Save( [in, unique] IStream *pStm,/* save here */  BOOL fClearDirty /* TRUE to clear IDirty */)
	''' </pre>
	'''	</para>
	'''</remarks>
	Public Overloads Sub Save( ByVal pStm As System.Runtime.InteropServices.ComTypes.IStream, ByVal fClearDirty As Boolean ) Implements IPersistStream.Save
		' The state is always written, but the dirty flag is cleared only when the caller asks, so
		' a save with fClearDirty False leaves it set.
		Me.WriteState( pStm )
		If fClearDirty Then
			Me.SetDirty( False )
		End If
	End Sub
	''' <summary>
	''' Empty by default; override it together with ReadState and keep GetStateMaximumSize large
	''' enough for what is written.
	''' </summary>
	Protected Overridable Sub WriteState( ByVal stream As System.Runtime.InteropServices.ComTypes.IStream )
	End Sub

#End Region

#Region " Implemented IInputObject "

	Public Function HasFocusIO() As HResult Implements IInputObject.HasFocusIO
		' ContainsFocus is also true when a child control holds the focus.
		If Me.ContainsFocus Then
			Return HResult.SOk
		Else
			Return HResult.SFalse
		End If
	End Function


	Public Function TranslateAcceleratorIO( ByRef lpMsg As Message ) As HResult Implements IInputObject.TranslateAcceleratorIO

		'	メッセージ キーが押下されたとき( WM_KEYDOWN )独自処理、
		'	処理されなかった メッセージ は Explorer へ......
		If lpMsg.message = &H100 Then

			' Overrides get the first look at each key-down; returning True marks it handled and
			' skips the Tab handling.
			If Me.TranslateAcceleratorKeyDownIO( lpMsg ) Then
				Return HResult.SOk
			End If

			'	バンドオブジェクトのコントロールレベルで Tabキー の制御
			If lpMsg.wparam = Keys.Tab OrElse lpMsg.wparam = Keys.F6 Then
				' Tab or F6 moves through tab stops, backwards with Shift held and without
				' wrapping. At the first or last control SelectNextControl returns False, the key
				' falls through to S_FALSE, and Explorer can move focus out of the band.
				If Me.SelectNextControl(
						Me.ActiveControl,
						Not CBool( Control.ModifierKeys And Keys.Shift ),
						True, True, False
				) Then
					Return HResult.SOk
				End If
			End If
		End If

		'	このメソッドで処理を行うので、Explorer には 処理していない旨を通知。
		Return HResult.SFalse
	End Function

	''' <summary>
	''' Explorer が 受信したメッセージをバンドオブジェクトへルーティングする処理を定義します。
	''' </summary>
	''' <param name="message">Explorer から受信したメッセージ情報</param>
	''' <returns>キーごとに、異なります。(処理している内容によって処理結果に差が出ます。)</returns>
	''' <remarks>処理が終了したら制御は返さないといけない。</remarks>
	Protected Overridable Function TranslateAcceleratorKeyDownIO( ByRef message As Message ) As Boolean

		' The default handles nothing, so every key-down reaches the Tab and F6 logic.
		Return False

	End Function
	Public Sub UIActivateIO( ByVal fActive As Boolean, ByRef plMsg As Message ) Implements IInputObject.UIActivateIO
		If fActive Then

			'	Explorer が 前進/後退 の記録を保持するには、Explorer にフォーカスを 1度移した後...
			Dim nextControl As Control = Me.GetNextControl( Me, True )
			If ( Control.ModifierKeys And Keys.Shift ) <> Keys.None Then
				nextControl = Me.GetNextControl( nextControl, False )
			End If
			If nextControl IsNot Nothing Then
				nextControl.Select()
			End If

			'	フォーカスを(自分自身)に移す。
			Me.Focus()
		End If
	End Sub

#End Region

#End Region

#Region " IsCCComponents Properties "

	<DefaultValue( "" )>
	<Category( "Appearance" )>
	<Browsable( True )>
	<Description( "バンド・オブジェクトのタイトルテキストを取得または設定します。" )>
	Public Property Title() As String
		Get
			Return Me.titleValue
		End Get
		Set( ByVal value As String )
			Me.titleValue = value
		End Set
	End Property

	<Browsable( True )>
	<DefaultValue( "False" )>
	<Category( "Behavior" )>
	<Description( "垂直表示の時にサイズの取り扱いが９０度回転するかどうかを取得または設定します。" )>
	Public Property IsRotarySize() As Boolean
		Get
			Return Me.isRotarySizeValue
		End Get
		Set( ByVal value As Boolean )
			Me.isRotarySizeValue = value
		End Set
	End Property

	<Browsable( True )>
	<Category( "Behavior" )>
	<Description( "バンド・オブジェクトの理想的なサイズを取得または設定します。" )>
	Public Property ActualSize() As Size
		Get
			Return Me.actualSizeValue
		End Get
		Set( ByVal value As Size )
			Me.actualSizeValue = value
		End Set
	End Property


	<Browsable( True )>
	<Category( "Behavior" )>
	<Description( "バンド・オブジェクトのサイズ変更の段階値を取得または設定します。" )>
	Public Property IntegralSize() As Size
		Get
			Return Me.integralSizeValue
		End Get
		Set( ByVal value As Size )
			Me.integralSizeValue = value
		End Set
	End Property

	<Browsable( True )>
	<Category( "Behavior" )>
	<Description( "バンド・オブジェクトの動作方法を取得または設定します。" )>
	Public Property Mode() As DeskBandInfoMode
		Get
			Return Me.modeValue
		End Get
		Set( ByVal value As DeskBandInfoMode )
			Me.modeValue = value
		End Set
	End Property

	Public ReadOnly Property Id() As Integer
		Get
			Return Me.idValue
		End Get
	End Property

	Public ReadOnly Property ViewMode() As DeskBandInfoViewMode
		Get
			Return Me.viewModeValue
		End Get
	End Property
	''' <summary>
	''' 現在の表示状態が、垂直表示なのか。
	''' </summary>
	Public ReadOnly Property IsVertical As Boolean
		Get
			' Tests the Vertical bit of the view mode recorded by GetBandInfo; that method swaps
			' sizes on this result unless IsRotarySize is set.
			Return ( Me.viewModeValue And DeskBandInfoViewMode.Vertical ) <> 0
		End Get
	End Property
#End Region

#Region " IsCCComponents Events "
	''' <summary>
	''' EXPLORER のオブジェクトの連絡が変わるときに OnSiteChanging メソッドで発生します。
	''' </summary>
	Public Event SiteChanging As EventHandler

	Protected Overridable Sub OnSiteChanging( ByVal e As EventArgs )
		' Handlers run before the browser reference is released, so they can still use Explorer
		' during the change.
		RaiseEvent SiteChanging( Me, e )
		If Me.explorerValue IsNot Nothing Then
			Marshal.ReleaseComObject( Me.explorerValue )
		End If
	End Sub
	''' <summary>
	''' EXPLORER のオブジェクトの連絡が変わった後で OnSiteChanged メソッドで発生します。
	''' </summary>
	Public Event SiteChanged As EventHandler

	Protected Overridable Sub OnSiteChanged( ByVal e As EventArgs )
		' Asks the site's service provider for the browser object, and a failed lookup sets
		' explorerValue to Nothing. A site without IServiceProvider leaves the field as it was.
		' SiteChanged is raised last in every case.
		If Me.inputObjectSite IsNot Nothing Then
			If TypeOf Me.inputObjectSite Is IServiceProvider Then
				Try
					Dim service As Object = Nothing
					CType( Me.inputObjectSite, IServiceProvider ).QueryService(
							DeskBandBase.GuidOfIWebBrowser, DeskBandBase.GuidOfIUnknown, service
					)
					Me.explorerValue = CType( service, SHDocVw.WebBrowser )
				Catch ex As Exception
					Me.explorerValue = Nothing
				End Try
			End If
		Else
			Me.explorerValue = Nothing
		End If
		RaiseEvent SiteChanged( Me, e )
	End Sub


	Protected Overrides Sub OnGotFocus( ByVal e As System.EventArgs )
		MyBase.OnGotFocus( e )
		Try
			If Me.inputObjectSite IsNot Nothing Then
				' Tells the host that this band gained focus so Explorer can track the active
				' input object; any failure is ignored.
				Me.inputObjectSite.OnFocusChangeIS( Me, True )
			End If
		Catch ex As Exception

		End Try
	End Sub
	Protected Overrides Sub OnLostFocus( ByVal e As System.EventArgs )
		MyBase.OnLostFocus( e )
		Try
			If Me.inputObjectSite IsNot Nothing Then
				' Reports the loss of focus the same way, again ignoring failures.
				Me.inputObjectSite.OnFocusChangeIS( Me, False )
			End If
		Catch ex As Exception

		End Try
	End Sub

	Public ReadOnly Property Explorer As SHDocVw.WebBrowser
		Get
			Return Me.explorerValue
		End Get
	End Property
#End Region

#Region " IsCCComponents Methods "
	Public ReadOnly Property ClassId() As Guid
		Get
			' Requires a GuidAttribute on the concrete type; its value is parsed once and then
			' served from classIdValue.
			If ( Me.classIdValue Is Nothing ) Then
				Dim idAttribute As GuidAttribute =
						DirectCast( System.Attribute.GetCustomAttribute( Me.GetType(), GetType( GuidAttribute ) ),
							GuidAttribute
				)
				Me.classIdValue = New Guid( idAttribute.Value )
			End If
			Return Me.classIdValue
		End Get
	End Property

#End Region

#Region " IsCCComponents Methods "

	Public Sub SetDirty( ByVal isDirty As Boolean )
		' Derived classes call this when their persisted state changes, so that IsDirty answers
		' S_OK and the host saves.
		Me.isDirtyValue = isDirty
	End Sub

	''' <summary>
	''' Runs during COM registration for each registered type; a type without DeskBandAttribute gets
	''' no registry entries.
	''' </summary>
	<ComRegisterFunction()>
	Friend Shared Sub RegisterFunction( ByVal registeredType As Type )

		Dim bandAttribute As DeskBandAttribute = Nothing

		'	レジストリの値を更新
		Dim customAttributes As Object() =
			registeredType.GetCustomAttributes( GetType( DeskBandAttribute ), False
		)
		If ( Not ( customAttributes Is Nothing ) ) AndAlso
				( customAttributes.Length > 0 ) Then
			' Only the first DeskBandAttribute is used, and AttributeUsage allows at most one per
			' class.
			bandAttribute = TryCast( customAttributes( 0 ), DeskBandAttribute )
		End If

		If Not bandAttribute Is Nothing Then

			'	登録
			Dim registryKeyClass As RegistryKey =
				Registry.ClassesRoot.CreateSubKey( "CLSID\" &
					registeredType.GUID.ToString( "B" )
			)
			Dim registryKeyCategory As RegistryKey = registryKeyClass.CreateSubKey( "Implemented Categories" )

			' Under HKCR\CLSID\{guid}, where the "B" format wraps the GUID in braces, both the
			' default value and MenuText hold the menu text, and HelpText holds the help text.
			registryKeyClass.SetValue( Nothing, bandAttribute.MenuText )
			registryKeyClass.SetValue( "MenuText", bandAttribute.MenuText )
			registryKeyClass.SetValue( "HelpText", bandAttribute.HelpText )

			' The placement picks one category subkey under Implemented Categories.
			' ExplorerToolBar instead adds a value named by the CLSID under the machine-wide
			' toolbar key and leaves the category key empty.
			Select Case bandAttribute.Placement
				Case DeskBandPlacement.TaskBand
					registryKeyCategory.CreateSubKey( "{00021492-0000-0000-C000-000000000046}" ).Close()
				Case DeskBandPlacement.VerticalExplorerBar
					registryKeyCategory.CreateSubKey( "{00021493-0000-0000-C000-000000000046}" ).Close()
				Case DeskBandPlacement.HorizontalExplorerBar
					registryKeyCategory.CreateSubKey( "{00021494-0000-0000-C000-000000000046}" ).Close()
				Case DeskBandPlacement.ExplorerToolBar
					Using registryKeyToolbar As RegistryKey = Registry.LocalMachine.CreateSubKey(
							"SOFTWARE\Microsoft\Internet Explorer\Toolbar"
					)
						registryKeyToolbar.SetValue(
							registeredType.GUID.ToString( "B" ), bandAttribute.MenuText
						)
					End Using
			End Select
			registryKeyCategory.Close()
			registryKeyClass.Close()

		End If
	End Sub
	<ComUnregisterFunction()>
	Friend Shared Sub UnregisterFunction( ByVal unregisteredType As Type )
		' Every exception is swallowed so unregistration does not fail, including when the keys
		' were already removed.
		Try
			Dim bandAttribute As DeskBandAttribute = Nothing
			Dim customAttributes As Object() =
				unregisteredType.GetCustomAttributes( GetType( DeskBandAttribute ), False
			)
			If ( Not ( customAttributes Is Nothing ) ) AndAlso
					( customAttributes.Length > 0 ) Then
				bandAttribute = TryCast( customAttributes( 0 ), DeskBandAttribute )
			End If

			'	レジストリの削除(If exist)
			If ( Not ( bandAttribute Is Nothing ) ) Then
				Dim clsid As String =
						unregisteredType.GUID.ToString( "B" )
				' DeleteValue with False does not throw when the value is missing; CreateSubKey
				' opens the toolbar key, creating it if it is absent.
				If bandAttribute.Placement = DeskBandPlacement.ExplorerToolBar Then
					Registry.LocalMachine.CreateSubKey(
							"SOFTWARE\Microsoft\Internet Explorer\Toolbar"
					).DeleteValue( clsid, False )
				End If
				' Removes the whole CLSID subtree, including the category subkeys written at
				' registration.
				Registry.ClassesRoot.CreateSubKey( "CLSID" ).DeleteSubKeyTree( clsid )
			End If

		Catch ex As Exception
			'	レジストリ削除エラーは握りつぶす。
		End Try
	End Sub

#End Region

End Class
