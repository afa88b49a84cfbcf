''' <summary>
''' Marks a band class with its placement and its menu and help texts, which the registration code
''' in DeskBandBase reads to write the registry entries. The constructor checks every argument, so a
''' bad value surfaces as an ArgumentException when the attribute is read through reflection. The
''' values never change after construction.
''' </summary>
<AttributeUsage( AttributeTargets.Class )>
<System.Runtime.InteropServices.ComVisible( False )>
Public NotInheritable Class DeskBandAttribute
	Inherits System.Attribute
#Region " Fields "

	Private menuTextValue As String
	Private helpTextValue As String
	Private placementValue As DeskBandPlacement

#End Region

#Region " Constructor "

	''' <summary>
	''' DeskBand Member Attribute class.
	''' </summary>
	''' <param name="menuText">メニューに表示するテキスト</param>
	''' <param name="helpText">説明文</param>
	Public Sub New( ByVal placement As DeskBandPlacement, ByVal menuText As String, ByVal helpText As String )
		' Only the four listed placements pass, and any other value, such as an integer cast to
		' the enum, is rejected. An empty or Nothing menu or help text is rejected too.
		Select Case placement
			Case DeskBandPlacement.ExplorerToolBar,
					   DeskBandPlacement.HorizontalExplorerBar,
					   DeskBandPlacement.TaskBand,
					   DeskBandPlacement.VerticalExplorerBar

			Case Else
				Throw New ArgumentException( "適切な DeskBandPlacement の値が指定されていません。", "placement" )
		End Select
		If String.IsNullOrEmpty( menuText ) Then
			Throw New ArgumentException( "String.Empty あるいは Nothing ( C# では null ) を指定出ません。", "menuText" )
		End If
		If String.IsNullOrEmpty( helpText ) Then
			Throw New ArgumentException( "String.Empty あるいは Nothing ( C# では null ) を指定出ません。", "helpText" )
		End If

		Me.placementValue = placement
		Me.menuTextValue = menuText
		Me.helpTextValue = helpText

	End Sub

#End Region

#Region " Properties "

	''' <summary>
	''' DeskBand Explorer Menu Text .
	''' </summary>
	Public ReadOnly Property MenuText() As String
		Get
			Return Me.menuTextValue
		End Get
	End Property
	''' <summary>
	''' DeskBand Help Text.
	''' </summary>
	Public ReadOnly Property HelpText() As String
		Get
			Return Me.helpTextValue
		End Get
	End Property
	Public ReadOnly Property Placement As DeskBandPlacement
		Get
			Return Me.placementValue
		End Get
	End Property

#End Region

End Class
